''' <summary>
''' Dialog for editing the current database connection (user, password, schema, database type) and
''' an update flag. ShowExecute lists the saved connection keys and fills the fields from the
''' manager's current entry, then shows the form modally. On OK it writes the edits back to both the
''' current entry and the title data. If the add box is checked, it also saves the edits as an entry
''' keyed user@schema. It then rebuilds frmMain.KouhoKanri and the status text. Picking a list item
''' copies that saved entry into the fields.
''' </summary>
Public Class frmConnect

    Private Sub lbConnect_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbConnect.SelectedIndexChanged
        Dim strKey As String
        Dim li As Integer = lbConnect.SelectedIndex
        ' SelectedIndex is -1 when nothing is selected, for example after the list is cleared.
        If li <> -1 Then
            strKey = lbConnect.Items(li)
            Dim ldata As clsDbData = frmMain.DBDataKanri.MatchData(strKey)
            If ldata IsNot Nothing Then
                Me.tbUserName.Text = ldata.UserID
                Me.tbPassword.Text = ldata.Password
                Me.tbSchema.Text = ldata.Schema
                ' DBType is stored one-based and the combo index is zero-based, so DBType 1
                ' selects item 0.
                Me.cbDBType.SelectedIndex = ldata.DBType - 1
            End If
        End If
    End Sub

    Public Function ShowExecute(ByRef i_DBDatakanri As clsDbDataKanri, ByRef i_TitleData As clsTitleData) As Windows.Forms.DialogResult

        Dim li As ArrayList
        Dim strKey As String

        li = i_DBDatakanri.MakeDBList

        Me.lbConnect.Items.Clear()

        For Each strKey In li
            Me.lbConnect.Items.Add(strKey)
        Next strKey


        Me.tbUserName.Text = i_DBDatakanri.NowDB.UserID
        Me.tbPassword.Text = i_DBDatakanri.NowDB.Password
        Me.tbSchema.Text = i_DBDatakanri.NowDB.Schema
        Me.cbDBType.SelectedIndex = i_DBDatakanri.NowDB.DBType - 1
        ' Only the string "1" checks the box; any other value leaves it unchecked.
        Me.cbUpdate.Checked = (i_TitleData.UpdateEnable = "1")

        ShowExecute = Me.ShowDialog

        If ShowExecute = DialogResult.OK Then
            i_DBDatakanri.NowDB.UserID = tbUserName.Text
            i_DBDatakanri.NowDB.Password = tbPassword.Text
            i_DBDatakanri.NowDB.Schema = tbSchema.Text
            i_DBDatakanri.NowDB.DBType = cbDBType.SelectedIndex + 1

            i_TitleData.User = i_DBDatakanri.NowDB.UserID
            i_TitleData.Password = i_DBDatakanri.NowDB.Password
            i_TitleData.Schema = i_DBDatakanri.NowDB.Schema
            i_TitleData.DBType = cbDBType.SelectedIndex + 1
            i_TitleData.UpdateEnable = IIf(Me.cbUpdate.Checked, "1", "0")

            If cbAdd.Checked Then
                Dim li1 As New clsDbData
                Dim li2 As New clsDbData
                ' If an entry with this user@schema key exists, it is overwritten in place;
                ' otherwise the new object is appended first and filled afterwards, which works
                ' because the list holds the object reference.
                li2 = i_DBDatakanri.MatchData(i_DBDatakanri.NowDB.UserID & "@" & i_DBDatakanri.NowDB.Schema)
                If li2 Is Nothing Then
                    i_DBDatakanri.DBList.Add(li1)
                Else
                    li1 = li2
                End If
                li1.UserID = i_DBDatakanri.NowDB.UserID
                li1.Password = i_DBDatakanri.NowDB.Password
                li1.Schema = i_DBDatakanri.NowDB.Schema
                li1.DBType = i_DBDatakanri.NowDB.DBType
            End If

            ' Rebuilt from the just-updated current entry so that it uses the new connection
            ' settings.
            frmMain.KouhoKanri = New clsKouhoKanri(i_DBDatakanri.NowDB, i_DBDatakanri.InitialDirectory)

            frmMain.ssSchema.Text = tbUserName.Text & "@" & tbSchema.Text
        End If
    End Function
End Class
