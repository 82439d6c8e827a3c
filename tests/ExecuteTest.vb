''' <summary>
''' SQL run to the clipboard text and to the grid callbacks, and column values.
''' </summary>
Public Class ExecuteTest

    <Fact>
    Public Sub ClipboardTextTakesTheHeaderComment()
        ' A clsKouhoKanri built without a database only serves as the place errors are reported.
        Dim objExec As New clsSQLExecute(MakeDb("clip", 1), New clsKouhoKanri)
        ' The second argument is a header comment: its leading "-- " is dropped and its
        ' tab-separated text becomes the first line in place of the column names.
        objExec.ExecuteSQL("select EMPNO, ENAME from EMP where DEPTNO = 20 order by EMPNO", "-- 番号" & vbTab & "名前")
        WaitFor(Function() objExec.EndFlg)
        Assert.False(objExec.ErrorFlg)
        ' The split accepts CRLF or LF and drops empty entries. Only DEPTNO 20 rows match, 7369
        ' and 7521, in EMPNO order.
        Assert.Equal(New String() {"番号" & vbTab & "名前", "7369" & vbTab & "SMITH", "7521" & vbTab & "WARD"},
                     objExec.ResultData.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))

        ' run again, EndFlg waits for the new result
        objExec.ExecuteSQL("select DNAME from DEPT where DEPTNO = 10", "")
        ' EndFlg must be cleared by the new run, or this wait would pass at once on the previous
        ' result.
        WaitFor(Function() objExec.EndFlg)
        ' With an empty header the column name DNAME heads the result.
        Assert.Equal(New String() {"DNAME", "ACCOUNTING"}, objExec.ResultData.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Sub

    <Fact>
    Public Sub ClipboardRunReportsAnSqlError()
        Dim objKouho As New clsKouhoKanri
        ' The error of a failed run is expected on the clsKouhoKanri passed in, not on
        ' clsSQLExecute itself.
        Dim objExec As New clsSQLExecute(MakeDb("clipng", 1), objKouho)
        objExec.ExecuteSQL("select NOSUCH from EMP", "")
        WaitFor(Function() objExec.EndFlg)
        Assert.True(objExec.ErrorFlg)
        Assert.Contains("NOSUCH", objKouho.ErrorMessage)
    End Sub

    <Fact>
    Public Sub GridGetsTheColumnsAndTheRowsInBatches()
        Dim aryColumn As ArrayList = Nothing
        Dim aryRows As New List(Of Object())
        Dim intBatch As Integer = 0
        Dim blComplete As Boolean = False
        Dim objExec As New clsSQLExecute(MakeDb("grid", 2), New clsKouhoKanri)
        ' Mode 2 sends results to the OnColumn and OnSQLAllComplete callbacks instead of to
        ' ResultData.
        objExec.Mode = 2
        ' ResultNum 2 is the batch size: three EMP rows arrive as batches of 2 and 1, so intBatch
        ' ends at 2.
        objExec.ResultNum = 2
        objExec.OnColumn = Sub(ByRef i_aryData As ArrayList, ByRef i_blCancel As Boolean) aryColumn = i_aryData
        objExec.OnSQLAllComplete = Sub(ByRef i_aryData As ArrayList, ByRef i_blCancel As Boolean)
                                       intBatch += 1
                                       For Each aryRow As ArrayList In i_aryData
                                           aryRows.Add(aryRow.ToArray)
                                       Next
                                   End Sub
        ' The test waits on OnComplete rather than EndFlg, because the rows reach it through the
        ' callbacks.
        objExec.OnComplete = Sub() blComplete = True
        objExec.ExecuteSQL("select EMPNO, HIREDATE from EMP order by EMPNO", "")
        WaitFor(Function() blComplete)

        Assert.Equal(New String() {"EMPNO", "HIREDATE"}, aryColumn.ToArray.Select(Function(o) CType(o, clsColumnData).ColumnName).ToArray)
        ' ToString is applied because the row values need not be strings.
        Assert.Equal(New Object() {"7369", "7499", "7521"}, aryRows.Select(Function(r) r(0).ToString).ToArray)
        Assert.Equal(2, intBatch)
    End Sub

    <Fact>
    Public Sub ColumnValuesAreDistinctAndFollowTheFilter()
        Dim objKouho As New clsKouhoKanri(MakeDb("value", 1))
        WaitFor(Function() objKouho.CompleteFlg)
        Dim lbValue As New ListBox

        ' GetValueList starts the value fetch; the result is read after the status reports 取込完了.
        objKouho.GetValueList("EMP", "DEPTNO")
        ' Pausing before polling makes it less likely that a 取込完了 already set by an earlier step
        ' ends the wait early.
        Threading.Thread.Sleep(300)
        WaitFor(Function() objKouho.StatusMessage = "取込完了")
        objKouho.CheckValueList(lbValue, "")
        ' EMP's three DEPTNO values 20, 10, 20 come back distinct and ordered as 10 and 20.
        Assert.Equal(New Object() {"10", "20"}, lbValue.Items.Cast(Of Object).ToArray)

        ' The filter value holds an apostrophe; no EMP row has ENAME O'NEIL, so the value list
        ' must be empty.
        objKouho.SetColumnData("EMP", "ENAME", "O'NEIL")
        objKouho.GetValueList("EMP", "DEPTNO")
        Threading.Thread.Sleep(300)
        WaitFor(Function() objKouho.StatusMessage = "取込完了")
        objKouho.CheckValueList(lbValue, "")
        Assert.Empty(lbValue.Items)
        ' Only the notice that the filter was set may remain in ErrorMessage; any other text, such
        ' as an SQL error caused by the quote, fails the test.
        Assert.Equal("", objKouho.ErrorMessage.Replace("ENAMEにO'NEILを設定しました", ""))
    End Sub
End Class
