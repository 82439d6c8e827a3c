''' <summary>
''' Candidate lists read from the catalog and the failure path of a missing database.
''' </summary>
Public Class CandidateTest

    <Fact>
    Public Sub OracleTablesColumnsKeysJapaneseNamesAndStoredNames()
        ' MakeDb builds a fresh database named "ora" of DBType 1 from SETUP. WaitFor polls
        ' CompleteFlg, so the test never assumes the lists are loaded when the constructor
        ' returns.
        Dim objKouho As New clsKouhoKanri(MakeDb("ora", 1))
        WaitFor(Function() objKouho.CompleteFlg)
        ' An empty ErrorMessage is how a finished load shows that it did not fail.
        Assert.Equal("", objKouho.ErrorMessage)

        ' The table can be found both by its name and by its SETUP table comment. Key joins the
        ' padded name with that comment in 【】, and Data keeps the name with one trailing space.
        Assert.Equal("EMP   【社員】", CType(objKouho.GetTableList("EMP"), clsKouhoData).Key)
        Assert.Equal("EMP ", CType(objKouho.GetTableList("社員"), clsKouhoData).Data)
        Dim aryColumn As ArrayList = objKouho.GetColumnList("EMP")
        ' Columns come back in EMP's CREATE TABLE order, not in alphabetical order.
        Assert.Equal(New String() {"EMPNO", "ENAME", "HIREDATE", "DEPTNO"}, aryColumn.ToArray.Select(Function(o) CType(o, clsKouhoData).Data).ToArray)
        ' EMPNO is EMP's primary key in SETUP, so it alone of these two is flagged.
        Assert.True(CType(aryColumn(0), clsKouhoData).KeyFlg)
        Assert.False(CType(aryColumn(1), clsKouhoData).KeyFlg)
        ' The two NUMBER columns, EMPNO and DEPTNO, share code 3, while VARCHAR2 gives 1 and DATE
        ' gives 4.
        Assert.Equal(New Integer() {3, 1, 4, 3}, aryColumn.ToArray.Select(Function(o) CType(o, clsKouhoData).DataType).ToArray)

        Assert.Equal("社員", objKouho.GetJapanTable("EMP"))
        ' The comment "社員名;カナ" yields only the part before the semicolon.
        Assert.Equal("社員名", objKouho.GetJapanColumn("EMP", "ENAME"))
        ' DEPTNO has no column comment, so its own name comes back.
        Assert.Equal("DEPTNO", objKouho.GetJapanColumn("EMP", "DEPTNO"))

        Dim lbKouho As New ListBox
        ' The lower-case "pkg" still matches, and only the package is listed: the tables and
        ' RAISE_SAL do not start with it.
        objKouho.CheckList(lbKouho, "pkg")
        Assert.Equal(New Object() {"PKG_EMP"}, lbKouho.Items.Cast(Of Object).ToArray)
        ' An empty filter lists every method of PKG_EMP, each shown with "()" after its name.
        objKouho.CheckMethodList(lbKouho, "", "PKG_EMP")
        Assert.Equal(New Object() {"ADD_DEPT()"}, lbKouho.Items.Cast(Of Object).ToArray)
        objKouho.CheckColumnList(lbKouho, "en", "EMP")
        ' Contains rather than Equal, because other columns starting with "en" may be listed as
        ' well.
        Assert.Contains(Of Object)("ENAME", lbKouho.Items.Cast(Of Object))

        ' diff template of two pinned tables: no separator after the last shared column
        Dim htTable As New Hashtable From {{"1", "DEPT"}, {"2", "EMP"}}
        ' The hashtable keys "1" and "2" are the numbers used inside 【】 in the template name read
        ' next.
        objKouho.CheckColumnList(lbKouho, "select(", htTable)
        Dim strDiff As String = CType(objKouho.KouhoList("select(差違)【1】 = 【2】"), clsKouhoData).Data
        ' DEPT, pinned as 【1】, takes alias A in the from clause, and the generated column list
        ' ends at C_3 with no comma before the line break.
        Assert.Contains("end as C_3" & vbCrLf & "from " & vbTab & "DEPT A", strDiff)
    End Sub

    <Fact>
    Public Sub SqlServerTablesColumnsKeysAndProcedures()
        ' DBType 2 with the same SETUP script, so the same tables and rows are read through the
        ' other engine.
        Dim objKouho As New clsKouhoKanri(MakeDb("mss", 2))
        WaitFor(Function() objKouho.CompleteFlg)
        Assert.Equal("", objKouho.ErrorMessage)

        ' The keys come back ordered, so DEPT precedes EMP.
        Assert.Equal(New Object() {"DEPT", "EMP"}, objKouho.GetTableList.Keys.Cast(Of Object).ToArray)
        Dim aryColumn As ArrayList = objKouho.GetColumnList("EMP")
        ' Only EMPNO, the primary key, is flagged on this engine too.
        Assert.Equal(New Boolean() {True, False, False, False}, aryColumn.ToArray.Select(Function(o) CType(o, clsKouhoData).KeyFlg).ToArray)
        Assert.Equal(New Integer() {3, 1, 4, 3}, aryColumn.ToArray.Select(Function(o) CType(o, clsKouhoData).DataType).ToArray)

        Dim lbKouho As New ListBox
        objKouho.CheckList(lbKouho, "rai")
        ' RAISE_SAL, the stand-alone procedure from SETUP, is listed for a lower-case prefix.
        Assert.Equal(New Object() {"RAISE_SAL"}, lbKouho.Items.Cast(Of Object).ToArray)
    End Sub

    <Fact>
    Public Sub AFolderSetWhileTheListsLoadLeavesTheLoadWhole()
        ' The second argument gives a starting folder before any load has finished.
        Dim objKouho As New clsKouhoKanri(MakeDb("spool", 1), "/work/")
        ' a file opened at once sets the folder while the lists load
        objKouho.SetInitialDirectory("/tmp/sql/")
        WaitFor(Function() objKouho.CompleteFlg)
        Assert.Equal("", objKouho.ErrorMessage)
        ' The table list must still be complete after the folder was changed mid-load.
        Assert.True(objKouho.IsTable("EMP"))
    End Sub

    <Fact>
    Public Sub MissingDatabaseEndsTheLoadWithAnError()
        ' No MakeDb here, so no "nosuchdb.db" file exists, and Password and DBType keep their
        ' defaults.
        Dim objData As New clsDbData
        objData.UserID = "scott"
        objData.Schema = "nosuchdb"
        ' Only the folder is created, so the database file is the one thing missing.
        IO.Directory.CreateDirectory(DataFolder)
        Dim objKouho As New clsKouhoKanri(objData)
        WaitFor(Function() objKouho.CompleteFlg)
        ' The load still completes, and its error names the missing schema.
        Assert.Contains("nosuchdb", objKouho.ErrorMessage)
        ' A failed load leaves an empty table list rather than no list at all.
        Assert.Equal(0, objKouho.GetTableList.Count)
    End Sub
End Class
