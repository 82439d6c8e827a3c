''' <summary>
''' Shows a SQL query's result in a grid and lets the user filter it, either locally or by running
''' the query again. Column names, row batches and the end signal arrive through OnColumn,
''' ShowExecutes, ShowAllDatas and Complete, which mostly record data and set Status. Timer1_Tick
''' polls Status and starts worker threads that fill the grid through Invoke, with CompleteFlg
''' gating when a new fill may start. Every displayed row is also kept in AllDataList as a Hashtable
''' keyed by display column name, and JokenGet scans that list to filter locally. btReGet_Click
''' instead wraps the SQL as a subquery with a WHERE clause from MakeWhere and runs it again,
''' keeping the existing columns.
''' </summary>
Public Class frmSQLResult


    ''' <summary>
    ''' Query text, loaded into the editor by btSQL_Click and wrapped as a subquery by
    ''' btReGet_Click.
    ''' </summary>
    Public SQL As String
    ''' <summary>
    ''' Passed along with the SQL to ExecuteSQL on a re-run.
    ''' </summary>
    Public Comment As String

    ''' <summary>
    ''' State polled by Timer1_Tick: -1 idle, 0 data set, 1 showing data, 2 batch queued, 3 showing
    ''' batch, 4 query finished, 5 filtering, 6 filter done.
    ''' </summary>
    Public Status As Integer = -1

    ''' <summary>
    ''' Queue of row batches from ShowAllDatas; ShowAllData takes the head, and Complete waits until
    ''' the queue is empty.
    ''' </summary>
    Private JobList As New ArrayList
    ''' <summary>
    ''' Batch currently being drawn by ShowAllData.
    ''' </summary>
    Private ViewDataList As ArrayList = Nothing
    ''' <summary>
    ''' Rows handed over by ShowExecutes for ShowExecute to draw.
    ''' </summary>
    Private DataList As ArrayList = Nothing
    ''' <summary>
    ''' One Hashtable per displayed row, mapping display column name to value; JokenGet filters this
    ''' list, and btReGet_Click clears it.
    ''' </summary>
    Private AllDataList As New ArrayList
    ''' <summary>
    ''' Display column names in result order; entry i names result column i, condition row i and
    ''' combo item i.
    ''' </summary>
    Private ColumnList As New ArrayList
    ''' <summary>
    ''' Maps each display name to its database column name, for MakeWhere.
    ''' </summary>
    Private ColumnHenkanList As Hashtable = Nothing
    ''' <summary>
    ''' True while no fill thread is running; the timer starts a fill only while it is set.
    ''' </summary>
    Public CompleteFlg As Boolean = True
    ''' <summary>
    ''' Set by a re-run so that OnColumn and MakeColumn keep the existing columns, condition rows
    ''' and combo items.
    ''' </summary>
    Private RegetFlg As Boolean = False
    ''' <summary>
    ''' Set by Cancel; each callback hands it back to the executor, and ShowAllData checks it before
    ''' every row.
    ''' </summary>
    Private CancelFlg As Boolean = False

    ''' <summary>
    ''' These delegates let Invoke run grid and combo methods on the form's thread from other
    ''' threads.
    ''' </summary>
    Delegate Function AddDelegate(ByVal a As String, _
                                    ByVal b As String) As Integer

    Delegate Function AddDelegate2(ByVal a As Object) As Integer

    Delegate Function IntDelegate() As Integer

    Delegate Sub VoidDelegate()
    Delegate Function BoolDelegate() As Boolean


    '********************************************************************************
    '　機能：項目取得完了後処理
    '********************************************************************************
    Public Sub OnColumn(ByRef i_aryColumn As ArrayList, ByRef i_blCancelFlg As Boolean)


        ' On a first run the display names and the name map are rebuilt; a duplicate display name
        ' makes Hashtable.Add throw. On a re-run the old lists stay, so rows are filled by
        ' position against the earlier columns.
        If Not Me.RegetFlg Then
            Me.ColumnHenkanList = New Hashtable
            Me.ColumnList = New ArrayList
            For Each DCol As clsColumnData In i_aryColumn
                Me.ColumnList.Add(DCol.ColumnJName)
                Me.ColumnHenkanList.Add(DCol.ColumnJName, DCol.ColumnName)
            Next
        End If

        MakeColumn()

        ' The cancel state goes back to the executor through the ByRef argument.
        i_blCancelFlg = Me.CancelFlg

    End Sub

    '********************************************************************************
    '　機能：項目表示
    '********************************************************************************
    Private Sub MakeColumn()

        ' Invoke marshals each grid call onto the form's thread.
        Me.Invoke(New VoidDelegate(AddressOf Me.dgvResult.Rows.Clear))

        'Column作成
        If Not Me.RegetFlg Then
            ' Result column i gets the name i as text and the display name as its header.
            ' Condition row i and combo item i get the same name, which keeps all three in step
            ' for cbColumnList_SelectedIndexChanged and dgvJoken_CellDoubleClick.
            Me.Invoke(New VoidDelegate(AddressOf Me.dgvResult.Columns.Clear))
            Me.Invoke(New VoidDelegate(AddressOf Me.dgvJoken.Rows.Clear))

            Dim intRow As Integer = 0
            Dim intCol As Integer = 0
            Dim x(1) As Object
            Dim o(0) As Object

            Try

                For Each Column As String In Me.ColumnList

                    x(0) = CStr(intCol)
                    x(1) = Column
                    Me.Invoke(New AddDelegate(AddressOf Me.dgvResult.Columns.Add), x)

                    intRow = Me.Invoke(New IntDelegate(AddressOf Me.dgvJoken.Rows.Add))
                    Me.dgvJoken.Rows.Item(intRow).Cells(0).Value = Column

                    o(0) = Column

                    Me.Invoke(New AddDelegate2(AddressOf Me.cbColumnList.Items.Add), o)

                    intCol += 1
                Next

            Catch ex As Exception
            Finally
                ' Runs even when an error is swallowed, so the flags are reset and Status 1 lets
                ' the timer show the row count; this happens only on a first run.
                Me.CompleteFlg = True
                Me.Status = 1
            End Try
        End If
    End Sub

    '********************************************************************************
    '　機能：データ取得完了後処理
    '********************************************************************************
    Public Sub Complete()

        ' Waits until no fill thread is running and no batch is queued, with DoEvents keeping
        ' messages and timer ticks flowing; Status 4 then lets the timer finish up.
        Do While Not Me.CompleteFlg OrElse (Not Me.JobList Is Nothing AndAlso Me.JobList.Count <> 0)
            Application.DoEvents()
            System.Threading.Thread.Sleep(300)
        Loop
        Me.Status = 4
    End Sub

    '********************************************************************************
    '　機能：データをセット
    '********************************************************************************
    Public Sub ShowExecutes(ByRef i_aryData As ArrayList, ByRef i_blCancelFlg As Boolean)

        ' Only records the rows; the timer sees Status 0 and starts ShowExecute.
        Me.DataList = i_aryData
        Me.Status = 0

        i_blCancelFlg = Me.CancelFlg

    End Sub


    '********************************************************************************
    '　機能：データをセット（全件）
    '********************************************************************************
    Public Sub ShowAllDatas(ByRef i_aryData As ArrayList, ByRef i_blCancelFlg As Boolean)

        ' Batches queue up in arrival order; the timer sees Status 2 and starts ShowAllData for
        ' the head of the queue.
        Me.JobList.Add(i_aryData)
        Me.Status = 2

        i_blCancelFlg = Me.CancelFlg

    End Sub

    '********************************************************************************
    '　機能：全件表示
    '********************************************************************************
    Private Sub ShowAllData()

        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim ht As Hashtable




        Dim flgFlg As Boolean = True

        Try

            ' Cleared so the timer starts no second fill while this one runs; Finally sets it back
            ' even after Exit Sub or an error.
            Me.CompleteFlg = False

            Me.ViewDataList = Me.JobList.Item(0)

            ' RemoveAt is retried until it succeeds, because ShowAllDatas adds to the same queue.
            Do While flgFlg
                Try
                    Me.JobList.RemoveAt(0)
                    flgFlg = False
                Catch ex As Exception
                End Try
            Loop

            Dim x(1) As Object


            For Each Row As ArrayList In Me.ViewDataList

                ' Cancel stops drawing mid-batch; rows already shown stay, both in the grid and in
                ' AllDataList.
                If Me.CancelFlg Then Exit Sub

                intRow = Me.Invoke(New IntDelegate(AddressOf Me.dgvResult.Rows.Add))
                intCol = 0

                ht = New Hashtable

                For Each Data As Object In Row
                    Me.dgvResult.Rows.Item(intRow).Cells(intCol).Value = Data
                    ' The i-th value is stored under ColumnList(i); a row longer than ColumnList
                    ' throws here, and the message appears in the title.
                    ht.Add(Me.ColumnList.Item(intCol), Data)
                    intCol += 1
                Next

                Me.AllDataList.Add(ht)

            Next

        Catch ex As Exception
            Me.Text = ex.Message
        Finally
            Me.CompleteFlg = True
        End Try
    End Sub

    '********************************************************************************
    '　機能：データの表示
    '********************************************************************************
    Private Sub ShowExecute()
        ' Draws DataList in one pass and stores each row in AllDataList as ShowAllData does; every
        ' value is read as a String.
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        Dim ht As Hashtable


        Me.Invoke(New VoidDelegate(AddressOf Me.dgvResult.Rows.Clear))
        Me.Invoke(New VoidDelegate(AddressOf Me.dgvResult.Columns.Clear))
        Me.Invoke(New VoidDelegate(AddressOf Me.dgvJoken.Rows.Clear))

        Try

            Dim x(1) As Object
            Dim o(0) As Object

            For Each Row As ArrayList In Me.DataList

                If intRow <> -1 Then

                    intRow = Me.Invoke(New IntDelegate(AddressOf Me.dgvResult.Rows.Add))
                    intCol = 0

                    ht = New Hashtable

                    For Each Data As String In Row
                        ht.Add(Me.ColumnList.Item(intCol), Data)
                        Me.dgvResult.Rows.Item(intRow).Cells(intCol).Value = Data
                        intCol += 1
                    Next

                    Me.AllDataList.Add(ht)


                End If
            Next
        Catch ex As Exception
            ' An error ends the fill and its message shows in the title.
            Me.Text = ex.Message
        Finally
            Me.CompleteFlg = True
        End Try
    End Sub


    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    Private Sub dgvJoken_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJoken.CellClick, dgvJoken.CellEnter, dgvResult.CellClick
        ' Clicking or entering a condition cell, or clicking a result cell, starts editing at once
        ' with the cell text selected.
        CType(sender, DataGridView).BeginEdit(True)
    End Sub

    Private Sub cbColumnList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbColumnList.SelectedIndexChanged
        ' Combo item i matches condition row i, so choosing a column jumps to that row's value
        ' cell in column 1.
        Me.dgvJoken.CurrentCell = Me.dgvJoken.Item(1, Me.cbColumnList.SelectedIndex)
        Me.cbColumnList.Focus()
    End Sub

    Private Sub btJoken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btJoken.Click
        ' This title stays until the timer sees Status 5.
        Me.Text = "SQL結果 - 抽出中"

        ' Filtering runs on its own thread over AllDataList; no query is sent.
        Dim thrJoken As New System.Threading.Thread(AddressOf Me.JokenGet)
        thrJoken.Start()
    End Sub

    Private Sub JokenGet()

        ' In each condition row, column 0 holds the display name, column 1 an exact value and
        ' column 2 a like pattern; a value wins over a pattern.
        Dim htEqual As New Hashtable
        Dim htLike As New Hashtable
        Dim intJokenCount As Integer = Me.dgvJoken.Rows.Count - 1
        Dim strValue As String
        Dim strJoken As String
        Dim strColumnName As String


        Try
            Me.Status = 5

            For i As Integer = 0 To intJokenCount
                strValue = CStr(Me.dgvJoken.Rows(i).Cells(1).Value)
                strJoken = CStr(Me.dgvJoken.Rows(i).Cells(2).Value)
                strColumnName = CStr(Me.dgvJoken.Rows(i).Cells(0).Value)

                ' Example: value "10" for a column keeps only rows holding "10" there; an empty
                ' value with pattern "ab%" keeps rows whose value starts with "ab".
                If strValue <> "" Then
                    htEqual.Add(strColumnName, strValue)
                ElseIf strJoken <> "" Then
                    htLike.Add(strColumnName, strJoken)
                End If
            Next


            'Like追加
            Me.Invoke(New VoidDelegate(AddressOf Me.dgvResult.Rows.Clear))
            Dim blFlg As Boolean = True
            Dim intCol As Integer
            Dim intRow As Integer
            Dim intLike As Integer
            Dim strLikeJoken As String

            For Each ht As Hashtable In Me.AllDataList

                blFlg = True
                ' Every equality must hold, and the first mismatch rejects the row.
                For Each column As String In htEqual.Keys
                    If ht.Item(column) <> htEqual.Item(column) Then
                        blFlg = False
                        Exit For
                    End If
                Next


                If blFlg Then
                    ' GoTo LP1 leaves the pattern loop at the first failed pattern, with blFlg
                    ' False.
                    For Each column As String In htLike.Keys

                        intLike = 0
                        strLikeJoken = htLike.Item(column)
                        If strLikeJoken.IndexOf("%") = 0 Then
                            intLike = 1
                            strLikeJoken = strLikeJoken.Substring(1)
                        End If
                        ' Example: "%ab%" loses the leading % (intLike 1), then the trailing %
                        ' (intLike 3), leaving "ab". A % inside the text is matched literally,
                        ' and "%" alone leaves "" with intLike 1, which every value holds.
                        If strLikeJoken <> "" AndAlso strLikeJoken.IndexOf("%") = strLikeJoken.Length - 1 Then
                            intLike = intLike + 2
                            strLikeJoken = strLikeJoken.Substring(0, strLikeJoken.Length - 1)
                        End If

                        ' Case 2 (trailing % only) requires the value to start with the text.
                        ' Cases 0, 1 and 3 accept it anywhere in the value. Values are compared
                        ' as text, a null as "".
                        Select Case intLike
                            Case 1
                                If (ht.Item(column) & "").IndexOf(strLikeJoken) < 0 Then
                                    blFlg = False
                                    GoTo LP1
                                End If
                            Case 2
                                If (ht.Item(column) & "").IndexOf(strLikeJoken) <> 0 Then
                                    blFlg = False
                                    GoTo LP1
                                End If
                            Case 0, 3
                                If (ht.Item(column) & "").IndexOf(strLikeJoken) = -1 Then
                                    blFlg = False
                                    GoTo LP1
                                End If

                        End Select

                    Next
LP1:
                    If blFlg Then

                        intRow = Me.Invoke(New IntDelegate(AddressOf Me.dgvResult.Rows.Add))
                        intCol = 0

                        ' Each match is redrawn in ColumnList order from its stored Hashtable.
                        For Each column As String In Me.ColumnList
                            Me.dgvResult.Rows.Item(intRow).Cells(intCol).Value = ht.Item(column)
                            intCol += 1
                        Next
                    End If
                End If

            Next


        Catch ex As Exception

        Finally
            ' Runs even after an error, so the timer reports the count.
            Me.Status = 6

        End Try

    End Sub

    ''' <summary>
    ''' Builds a WHERE clause from the condition rows, using the database column names from
    ''' ColumnHenkanList and doubling single quotes. The pattern is sent as it stands, so % acts as
    ''' the database's wildcard here. Example: value O'Neil on one column and pattern A% on another
    ''' give " where NAME  =  'O''Neil' " then a line break and "and CODE  like  'A%' ". With no
    ''' conditions it returns "".
    ''' </summary>
    Private Function MakeWhere() As String
        Dim strSQL As String = ""
        Dim strColumn As String = ""
        Dim strValue As String = ""
        Dim strJoken As String = ""
        Dim intCount As Integer = 0
        Dim blFlg As Boolean = False

        For i As Integer = 0 To Me.dgvJoken.Rows.Count - 1

            blFlg = False

            strValue = CStr(Me.dgvJoken.Rows(i).Cells(1).Value)
            If strValue <> "" Then

                If intCount = 0 Then '1回目
                    strSQL = " where "
                Else
                    strSQL = strSQL & vbCrLf & "and "
                End If

                strColumn = CStr(Me.ColumnHenkanList.Item(Me.dgvJoken.Rows(i).Cells(0).Value))
                strJoken = " = "
                strValue = "'" & strValue.Replace("'", "''") & "'"
                blFlg = True
            Else
                strValue = CStr(Me.dgvJoken.Rows(i).Cells(2).Value)
                If strValue <> "" Then
                    If intCount = 0 Then '1回目
                        strSQL = " where "
                    Else
                        strSQL = strSQL & vbCrLf & "and "
                    End If

                    strColumn = CStr(Me.ColumnHenkanList.Item(Me.dgvJoken.Rows(i).Cells(0).Value))
                    strJoken = " like "
                    strValue = "'" & strValue.Replace("'", "''") & "'"
                    blFlg = True

                End If
            End If

            If blFlg Then
                strSQL = strSQL & strColumn & " " & strJoken & " " & strValue & " "
                intCount += 1
            End If
        Next

        Return strSQL
    End Function

    Private Sub btReGet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btReGet.Click

        ' The buttons stay disabled until the timer reaches Status 4.
        Me.btJoken.Enabled = False
        Me.btReGet.Enabled = False
        Me.CancelFlg = False


        Dim strSQL As String
        Dim strWhere As String
        Dim SQLExec As clsSQLExecute


        strWhere = MakeWhere()

        ' The old SQL becomes a subquery, so the conditions apply to its output columns: "select *
        ' from (", then the SQL, then ") " and the WHERE clause.
        strSQL = "select * from (" & vbCrLf
        strSQL = strSQL & Me.SQL & vbCrLf
        strSQL = strSQL & ") " & vbCrLf
        strSQL = strSQL & strWhere




        ' Earlier rows are dropped so that filtering sees only the new result.
        Me.AllDataList.Clear()

        SQLExec = New clsSQLExecute(frmMain.DBDataKanri.NowDB, frmMain.KouhoKanri)
        SQLExec.Mode = 2
        ' Set before ExecuteSQL so that OnColumn keeps the current columns.
        Me.RegetFlg = True
        SQLExec.OnColumn = New OnSQLCompleteT(AddressOf Me.OnColumn)
        SQLExec.OnSQLComplete = New OnSQLCompleteT(AddressOf Me.ShowExecutes)
        SQLExec.OnSQLAllComplete = New OnSQLCompleteT(AddressOf Me.ShowAllDatas)
        SQLExec.OnComplete = New OnSQLAllCompleteT(AddressOf Me.Complete)
        SQLExec.ExecuteSQL(strSQL, Me.Comment)

        Me.CompleteFlg = True
        Me.dgvJoken.Focus()

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        ' Each tick moves the Status machine on by at most one step, on the form's thread.
        Select Case Me.Status
            Case 0
                ' Status is changed before the thread starts, so the next tick does not start the
                ' same fill again.
                Me.Status = 1
                If Me.CompleteFlg Then
                    Dim thrJoken As New System.Threading.Thread(AddressOf Me.ShowExecute)
                    thrJoken.Start()
                End If


            Case 2
                Me.Status = 3
                If Me.CompleteFlg Then
                    Dim thrJoken As New System.Threading.Thread(AddressOf Me.ShowAllData)
                    thrJoken.Start()

                End If


            Case 1, 3
                Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件取得済み"
                ' When a batch has finished and more are queued, Status 2 makes the next tick
                ' start the next batch.
                If CompleteFlg AndAlso (Me.Status = 3 And Me.JobList.Count <> 0) Then
                    Me.Status = 2
                End If
            Case 4
                Me.Status = -1
                Me.btJoken.Enabled = True
                Me.btReGet.Enabled = True
                ' Above 30000 rows the title asks for more conditions instead of showing the plain
                ' count.
                If Me.dgvResult.Rows.Count > 30000 Then
                    Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件 - 件数が多すぎます。全件表示できないため条件を追加してください。"

                ElseIf Me.CancelFlg Then
                    Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件 - 取得中にキャンセルしました。"
                Else
                    Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件"
                End If
                Me.CompleteFlg = False

            Case 5
                Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件抽出中"

            Case 6
                Me.Status = -1
                Me.Text = "SQL結果 - " & Me.dgvResult.Rows.Count & "件抽出しました"

        End Select

    End Sub

    Private Sub cbColumnList_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbColumnList.KeyUp
        ' KeyValue 13 is Enter, which returns focus to the condition grid.
        If e.KeyValue = 13 Then
            Me.dgvJoken.Focus()
        End If
    End Sub

    Private Sub btSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSQL.Click
        ' Opens another main form as a modal SQL editor that shares DBDataKanri and KouhoKanri
        ' with frmMain. frmHelper.NowMain points at the editor until the dialog closes, and the
        ' edited text replaces SQL only afterwards.
        Dim frmSQL As New frmMain
        frmHelper.NowMain = frmSQL
        frmSQL.KogamenMode = True
        frmSQL.DBDataKanri = frmMain.DBDataKanri
        frmSQL.KouhoKanri = frmMain.KouhoKanri
        frmSQL.mnuDB.Enabled = False
        frmSQL.mnuSettei.Enabled = False
        frmSQL.Meisho = "SQLの編集"
        ' The text is set before the editor has loaded, so TextChanged must not run yet.
        frmSQL.EditableFlg = False
        frmSQL.rtMain.Text = Me.SQL
        frmSQL.EditableFlg = True
        frmSQL.RedrawFlg = True
        frmSQL.ShowDialog()
        frmHelper.NowMain = My.Forms.frmMain
        Me.SQL = frmSQL.rtMain.Text
    End Sub

    Private Sub btCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancel.Click
        ' Only raises the flag; the executor sees it at its next callback, and ShowAllData sees it
        ' at its next row.
        Me.CancelFlg = True
    End Sub

    Private Sub dgvJoken_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvJoken.CellDoubleClick
        ' Condition row i stands for result column i, so double-clicking a condition moves the
        ' result grid to that column on the current row.
        If Me.dgvResult.Rows.Count <> 0 AndAlso e.RowIndex >= 0 Then
            Me.dgvResult.CurrentCell = Me.dgvResult.Item(e.RowIndex, Me.dgvResult.CurrentRow.Index)
        End If
    End Sub
End Class
