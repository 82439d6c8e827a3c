''' <summary>
''' The data uploader in its three modes, and its stop after too many failed rows.
''' </summary>
Public Class LoaderTest

    ''' <summary>
    ''' Upload loads the catalog, writes the file, lets the loader read its settings from the file
    ''' name, then runs the load and commits it.
    ''' </summary>
    Private Function Upload(ByVal i_objData As clsDbData, ByVal i_strFileName As String, ByVal i_strText As String) As List(Of String)
        Dim objKouho As New clsKouhoKanri(i_objData)
        WaitFor(Function() objKouho.CompleteFlg)
        Dim strFile As String = IO.Path.Combine(DataFolder, i_strFileName)
        ' Nothing skips writing, so the load runs against a file that does not exist.
        If i_strText IsNot Nothing Then IO.File.WriteAllText(strFile, i_strText)
        Dim objLoader As New clsSQLLoader
        ' The table, separator, header flag, mode and SQL-echo flag all come from the @-separated
        ' parts of the file name.
        objLoader.CheckFileName(strFile)
        ' The loader gets the column details of the table named in the file name, as read by
        ' clsKouhoKanri.
        objLoader.m_ColumnInfoList = objKouho.GetColumnList(objLoader.m_TableName)

        Dim aryMessage As New List(Of String)
        Dim blEnd As Boolean = False
        Using objPlus As New clsSQLHelperPlus(i_objData)
            objPlus.OnSimpleMessage = Sub(ByRef i_strMessage As String) aryMessage.Add(i_strMessage)
            ' SQL text and messages go into one list, so their relative order is kept.
            objPlus.OnSQLExecute = Sub(ByRef i_strSQL As String, ByRef i_blCancel As Boolean) aryMessage.Add(i_strSQL)
            objPlus.OnEnd = Sub() blEnd = True
            objPlus.ExecuteSQLFileLoad(objLoader)
            ' Commit only after OnEnd; committing inside Using makes the loaded rows visible to
            ' Query's separate connection.
            WaitFor(Function() blEnd)
            objPlus.Commit()
        End Using
        Return aryMessage
    End Function

    <Fact>
    Public Sub AppendWritesNullForEmptyFieldsAndDatesThroughToDate()
        ' The file name asks for comma, header, append, and no SQL echo.
        Dim objData As clsDbData = MakeDb("load0", 1)
        ' the header names three of the table's four columns
        Dim aryMessage As List(Of String) = Upload(objData, "emp@comma@y@append@n.csv",
            "EMPNO,社員名,HIREDATE" & vbCrLf & "8001,SCOTT,1987/04/19" & vbCrLf & "8002,,1987/05/23 10:30:05" & vbCrLf)
        ' The last message reports both rows as loaded.
        Assert.Equal("2件中2件登録しました。", aryMessage.Last)
        ' Split(…, 2)(1) drops Query's header line. The empty ENAME and the missing DEPTNO are
        ' stored as NULL, and a date given without a time gets 00:00:00.
        Assert.Equal("8001|SCOTT|1987-04-19 00:00:00|;8002||1987-05-23 10:30:05|;",
                     Query(objData, "select EMPNO || '|' || ifnull(ENAME, '') || '|' || HIREDATE || '|' || ifnull(DEPTNO, '') || ';' from EMP where EMPNO > 8000 order by EMPNO").Split(New Char() {vbLf}, 2)(1).Replace(vbLf, ""))
        ' The three SETUP rows, all below 8000, are untouched in append mode.
        Assert.Contains("|3|", "|" & Query(objData, "select count(*) from EMP where EMPNO < 8000").Replace(vbLf, "|"))
    End Sub

    <Fact>
    Public Sub DeleteAllFirstReplacesTheTable()
        Dim objData As clsDbData = MakeDb("load1", 1)
        ' Upper-case parts and LF-only line endings work too. ALLDELADD empties DEPT before the
        ' rows are inserted.
        Upload(objData, "DEPT@TAB@Y@ALLDELADD@N.tsv", "DEPTNO" & vbTab & "DNAME" & vbLf & "50" & vbTab & "HR" & vbLf)
        ' After the header, the first row must be the new one, so the SETUP rows 10 and 20 are
        ' gone.
        Assert.Equal("50|HR", Query(objData, "select DEPTNO || '|' || DNAME from DEPT").Split(New Char() {vbLf}, StringSplitOptions.RemoveEmptyEntries)(1))
    End Sub

    <Fact>
    Public Sub DeleteByKeyReplacesTheRowsWithTheSameKey()
        Dim objData As clsDbData = MakeDb("load2", 1)
        ' the key is not the first column of the file
        Dim aryMessage As List(Of String) = Upload(objData, "DEPT@COMMA@Y@DELADD@Y.csv", "DNAME,DEPTNO" & vbLf & "LAB,20" & vbLf & "SALES,30" & vbLf)
        ' The delete must use DEPTNO's value, 20, although DEPTNO is the second field of each
        ' line.
        Assert.Contains(aryMessage, Function(s) s.Contains("delete from DEPT") AndAlso s.Contains("where DEPTNO = 20"))
        ' Row 10 is untouched, row 20 is replaced by LAB, and 30 is simply added.
        Assert.Equal("10|ACCOUNTING;20|LAB;30|SALES;", Query(objData, "select DEPTNO || '|' || DNAME || ';' from DEPT order by DEPTNO").Split(New Char() {vbLf}, 2)(1).Replace(vbLf, ""))

        ' a file without the key column deletes nothing
        Upload(objData, "EMP@COMMA@Y@DELADD@N.csv", "ENAME,DEPTNO" & vbLf & "KING,10" & vbLf & "FORD,20" & vbLf)
        ' Three SETUP rows plus two inserted gives 5, so nothing was deleted.
        Assert.Contains("|5|", "|" & Query(objData, "select count(*) from EMP").Replace(vbLf, "|"))
    End Sub

    <Fact>
    Public Sub KeyColumnsAreAddedOnceEach()
        Dim objForm As New frmLoader
        Dim clbColumn As CheckedListBox = objForm.Controls.Find("clbColumn", True)(0)
        Dim lbKeyList As ListBox = objForm.Controls.Find("lbKeyList", True)(0)
        Dim btRight As Button = objForm.Controls.Find("btRight", True)(0)
        objForm.Show()
        clbColumn.Items.AddRange(New Object() {"DEPTNO_OLD", "DEPTNO"})
        ' Index 1 is added twice. DEPTNO_OLD starts with DEPTNO, so the duplicate check must
        ' compare whole names.
        For Each intIndex As Integer In New Integer() {0, 1, 1}
            clbColumn.SelectedIndex = intIndex
            btRight.PerformClick()
        Next
        ' Each key appears once, in the order added.
        Assert.Equal(New Object() {"DEPTNO_OLD", "DEPTNO"}, lbKeyList.Items.Cast(Of Object).ToArray)
        objForm.Close()
    End Sub

    <Fact>
    Public Sub TooManyFailedRowsStopTheLoad()
        Dim objData As clsDbData = MakeDb("loadng", 1)
        Dim strText As String = "DEPTNO,DNAME" & vbLf
        ' Twelve rows whose DEPTNO "x1" to "x12" is not a number, followed by one good row.
        For i As Integer = 1 To 12
            strText &= "x" & i & ",BAD" & vbLf
        Next
        strText &= "90,LAST" & vbLf
        Dim aryMessage As List(Of String) = Upload(objData, "DEPT@COMMA@Y@APPEND@N.csv", strText)
        ' The stop notice is expected among the messages.
        Assert.Contains("規定数以上の登録失敗が起きましたので、終了します。", aryMessage)
        ' Exactly 11 not-a-number errors are reported, so the load stops before the remaining rows
        ' are tried.
        Assert.Equal(11, aryMessage.Where(Function(s) s.Contains("数値ではありません")).Count)
        ' The valid last row is never loaded once the load has stopped.
        Assert.DoesNotContain("LAST", Query(objData, "select DNAME from DEPT"))

        ' a file gone before the load starts is reported, and the load ends
        aryMessage = Upload(objData, "DEPT@COMMA@Y@APPEND@N.gone", Nothing)
        ' The report names the missing file.
        Assert.Contains(aryMessage, Function(s) s.Contains("DEPT@COMMA@Y@APPEND@N.gone"))
    End Sub
End Class
