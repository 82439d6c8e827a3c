''' <summary>
''' Dialog for choosing, creating and deleting title identifiers, with each action using its own
''' clsNewTitleKanri. GetTitle fills the list, shows the form modally and, on OK, looks up the
''' selected entry. When that entry's user is empty, it fills the user, password, schema and type
''' from the current connection. btUse_Click sets the OK result that ends the modal loop, asking for
''' confirmation first when the entry starts with the 【使用中】 marker. btNew_Click adds and selects a
''' new, unused name, and btDel_Click removes the selected entry from storage and from the list.
''' </summary>
Public Class frmTitleList

    Private Sub SetList(ByRef i_aryList As ArrayList)

        Me.lbTitleList.Items.Clear()
        For Each str_Title As String In i_aryList
            Me.lbTitleList.Items.Add(str_Title)
        Next

    End Sub

    Public Function GetTitle(ByRef i_DBKanri As clsDbDataKanri) As clsTitleData

        Dim objTitleData As clsTitleData = Nothing

        Dim objTitleKanri As New clsNewTitleKanri()

        SetList(objTitleKanri.MakeTitleList)

        If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' btUse_Click sets OK only after checking that an item is selected, so on that path
            ' intNum is a valid index.
            Dim intNum As Integer = Me.lbTitleList.SelectedIndex
            Dim strTitle As String = CStr(Me.lbTitleList.Items(intNum))
            objTitleData = objTitleKanri.GetTitle(strTitle)

            ' Password, schema and type are copied only together with an empty user, never on their own.
            If objTitleData.User = "" Then
                objTitleData.User = i_DBKanri.NowDB.UserID
                objTitleData.Password = i_DBKanri.NowDB.Password
                objTitleData.Schema = i_DBKanri.NowDB.Schema
                objTitleData.DBType = i_DBKanri.NowDB.DBType

            End If


        End If

        Return objTitleData

    End Function

    Private Sub btNew_Click(sender As Object, e As EventArgs) Handles btNew.Click
        Dim strRet As String
        strRet = InputBox("Windowsタイトルを見分ける固有識別名を入力してください", "識別名の設定", "")
        If strRet Is Environ(255) Then
            Exit Sub
        End If

        Dim objTitleKanri As New clsNewTitleKanri()

        ' An empty answer adds nothing; a name that IsTitle already finds is rejected.
        If strRet <> "" Then
            Dim titledata As clsTitleData = objTitleKanri.IsTitle(strRet)
            If titledata IsNot Nothing Then
                MsgBox("この名称は他で使われています。", MsgBoxStyle.Critical, "識別名の設定")
                Exit Sub
            Else
                titledata = objTitleKanri.MakeNewTitle(strRet)
                Me.lbTitleList.Items.Add(titledata.GetTitle)
                ' Selects the new entry so a following Use acts on it.
                Me.lbTitleList.SelectedIndex = Me.lbTitleList.Items.Count - 1


                objTitleKanri.RemoveTitle(titledata, False)
            End If

        End If

    End Sub

    Private Sub btUse_Click(sender As Object, e As EventArgs) Handles btUse.Click, lbTitleList.DoubleClick

        Dim selIndex As Integer
        selIndex = Me.lbTitleList.SelectedIndex

        If selIndex = -1 Then
            MsgBox("タイトルを選択してください", MsgBoxStyle.Critical, "実行")
            Exit Sub
        End If


        ' IndexOf = 0 means the text starts with the marker; a marker elsewhere in the text does
        ' not prompt.
        If CStr(Me.lbTitleList.Items(selIndex)).IndexOf("【使用中】") = 0 Then
            Dim ret As MsgBoxResult = MsgBox("他で使用していないか確認してください。本当に良いですか？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "実行")
            If ret = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ' Setting DialogResult on a modal form closes it, so ShowDialog in GetTitle returns OK.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btDel_Click(sender As Object, e As EventArgs) Handles btDel.Click

        Dim selIndex As Integer
        Dim strTitle As String
        selIndex = Me.lbTitleList.SelectedIndex

        If selIndex = -1 Then
            MsgBox("タイトルを選択してください", MsgBoxStyle.Critical, "実行")
            Exit Sub
        End If

        strTitle = CStr(Me.lbTitleList.Items(selIndex))


        If strTitle.IndexOf("【使用中】") = 0 Then
            Dim ret As MsgBoxResult = MsgBox("他で使用していないか確認してください。本当に良いですか？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "実行")
            If ret = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        Dim objTitleKanri As New clsNewTitleKanri()

        Dim objTitleData As clsTitleData = objTitleKanri.IsTitle(strTitle)

        objTitleKanri.RemoveTitle(objTitleData, True)


        ' The list entry is removed only after the storage removal, at the index checked above.
        Me.lbTitleList.Items.RemoveAt(selIndex)

    End Sub
End Class
