''' <summary>
''' Designer half declares controls WithEvents, so handlers here can attach with Handles clauses.
''' </summary>
Public Class frmStoredP

    ''' <summary>
    ''' Set only by ShowExecute and used by btExe_Click to run the procedure, so the form must be
    ''' opened through ShowExecute before anything can execute.
    ''' </summary>
    Private m_objPlus As clsSQLHelperPlus = Nothing
    ''' <summary>
    ''' Holds the method whose parameters fill the grid; it stays Nothing whenever the grid does not
    ''' match a fully loaded method, and btExe_Click does nothing while it is Nothing.
    ''' </summary>
    Private m_objMethod As clsSPMethod = Nothing

    ''' <summary>
    ''' スクリプト画面のセッションで表示する
    ''' </summary>
    Public Sub ShowExecute(ByRef i_objPlus As clsSQLHelperPlus)
        m_objPlus = i_objPlus
        ' Reset so that a method picked in an earlier session cannot be executed against the new
        ' one.
        m_objMethod = Nothing
        lbStoredList.Items.Clear()
        lbProcedureList.Items.Clear()
        dgvParameter.Rows.Clear()

        ' The stored objects and the packages with methods that the candidate lists hold.
        For Each strStored As String In frmMain.KouhoKanri.GetStoredList.Keys
            lbStoredList.Items.Add(strStored)
        Next
        For Each strStored As String In frmMain.KouhoKanri.GetMethodList.Keys
            ' Empty keys are skipped, and a package that is also in the stored list is added only
            ' once.
            If strStored <> "" AndAlso Not lbStoredList.Items.Contains(strStored) Then
                lbStoredList.Items.Add(strStored)
            End If
        Next
        Me.Show()
        Me.Activate()
    End Sub

    Private Sub lbStoredList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbStoredList.SelectedIndexChanged
        lbProcedureList.Items.Clear()
        dgvParameter.Rows.Clear()
        ' Cleared before the early exit, so deselecting an item also turns off execution.
        m_objMethod = Nothing
        If lbStoredList.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' A package lists its procedures and functions; a stored procedure stands for itself.
        Dim strStored As String = CStr(lbStoredList.SelectedItem)
        If frmMain.KouhoKanri.GetMethodList.ContainsKey(strStored) Then
            For Each objData As clsKouhoData In CType(frmMain.KouhoKanri.GetMethodList(strStored), ArrayList)
                ' A method key that appears more than once in the candidate list is shown only
                ' once.
                If Not lbProcedureList.Items.Contains(objData.Key) Then
                    lbProcedureList.Items.Add(objData.Key)
                End If
            Next
        Else
            lbProcedureList.Items.Add(strStored)
        End If
    End Sub

    Private Sub lbProcedureList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lbProcedureList.SelectedIndexChanged
        dgvParameter.Rows.Clear()
        m_objMethod = Nothing
        If lbProcedureList.SelectedIndex = -1 Then
            Exit Sub
        End If

        Dim objMethod As New clsSPMethod
        ' For a stand-alone stored procedure, this name and Name below are the same string.
        objMethod.ShikibetsuName = CStr(lbStoredList.SelectedItem)
        objMethod.Name = CStr(lbProcedureList.SelectedItem)
        Dim objEngine As clsBaseEngine = Nothing
        Try
            ' An engine is created for the current database on each selection and closed in
            ' Finally, even when the lookup fails.
            objEngine = clsDBEngineFactory.CreateDBEngine(frmMain.DBDataKanri.NowDB)
            objEngine.getParameter(objMethod)
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "パラメーター")
            ' After a failure m_objMethod is still Nothing, so the empty grid cannot be executed.
            Exit Sub
        Finally
            If objEngine IsNot Nothing Then objEngine.Close()
        End Try

        ' One row per parameter, named in its row header.
        For Each objParam As clsSPParam In objMethod.ParamList
            Dim intRow As Integer = dgvParameter.Rows.Add()
            dgvParameter.Rows(intRow).HeaderCell.Value = objParam.Name
        Next
        dgvParameter.AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders)
        ' Set only after the rows are built, so grid row i always matches ParamList item i.
        m_objMethod = objMethod
    End Sub

    Private Sub btExe_Click(sender As Object, e As EventArgs) Handles btExe.Click
        If m_objMethod Is Nothing Then
            Exit Sub
        End If
        If frmSQLPlus.m_OnStatus = True Then
            MsgBox("SQL実行中は実行できません。", MsgBoxStyle.Critical, "ストアド実行")
            Exit Sub
        End If

        ' Commits a value still being edited in a cell; without it the last typed value would be
        ' lost.
        dgvParameter.EndEdit()
        Dim aryValue As New ArrayList
        For Each objRow As DataGridViewRow In dgvParameter.Rows
            ' Values are taken in row order to match the parameter order, and untouched cells give
            ' Nothing.
            aryValue.Add(objRow.Cells(0).Value)
        Next
        m_objPlus.ExecuteStored(m_objMethod, aryValue)
    End Sub

    Private Sub btClear_Click(sender As Object, e As EventArgs) Handles btClear.Click
        For Each objRow As DataGridViewRow In dgvParameter.Rows
            ' Only the values are cleared; the rows and the loaded method stay, so execution is
            ' still possible.
            objRow.Cells(0).Value = Nothing
        Next
    End Sub

    Private Sub btClose_Click(sender As Object, e As EventArgs) Handles btClose.Click
        Me.Close()
    End Sub
End Class
