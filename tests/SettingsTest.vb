''' <summary>
''' タイトル、osh.dat、アップローダー設定、エディタのファイル、存在テーブルチェック（DB不要の処理）
''' </summary>
Public Class SettingsTest

    ''' <summary>
    ''' Every test file goes in one shared temp subfolder. An old file is deleted, so each test
    ''' starts without it; the path is returned without creating the file.
    ''' </summary>
    Private Function TempFile(ByVal i_strName As String) As String
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "sqlhelpers_test")
        IO.Directory.CreateDirectory(strDir)
        Dim strFile As String = IO.Path.Combine(strDir, i_strName)
        If IO.File.Exists(strFile) Then IO.File.Delete(strFile)
        Return strFile
    End Function

    <Fact>
    Public Sub TitlesAreSavedAndLoadedBackWithTheirLists()
        Dim objKanri As New clsNewTitleKanri
        ' Removes the whole title folder, and any titles saved in it, so the counts below start
        ' from zero.
        If IO.Directory.Exists(objKanri.MakeSaveFilePath) Then IO.Directory.Delete(objKanri.MakeSaveFilePath, True)

        Dim objTitle As clsTitleData = objKanri.MakeNewTitle("dev")
        objTitle.User = "scott"
        objTitle.Password = "tiger"
        objTitle.Schema = "sample"
        objTitle.DBType = 2
        objTitle.HistryList.Add("EMP")
        objTitle.FavoriteList.Add("select * from EMP")
        objKanri.SetTitle(objTitle)

        ' A new clsNewTitleKanri reads from disk, so the checks cover the saved file, not the
        ' objects in memory.
        Dim objLoaded As clsTitleData = New clsNewTitleKanri().IsTitle("dev")
        ' GetTitle is built as 【使用中】 + user@schema + a space + the title.
        Assert.Equal("【使用中】scott@sample dev", objLoaded.GetTitle)
        Assert.Equal("tiger", objLoaded.Password)
        Assert.Equal(2, objLoaded.DBType)
        Assert.Equal(New Object() {"EMP"}, objLoaded.HistryList.ToArray)
        Assert.Equal(New Object() {"select * from EMP"}, objLoaded.FavoriteList.ToArray)

        ' 読み直した後の新規タイトルは既存のファイルを上書きしない
        Dim objSecond As clsTitleData = New clsNewTitleKanri().MakeNewTitle("test")
        ' After reading the saved title back, the next title takes data02.cfg instead of reusing a
        ' name already in use.
        Assert.Equal("data02.cfg", objSecond.FileName)
        Assert.Equal(2, New clsNewTitleKanri().MakeTitleList.Count)

        ' The second argument is True; the count then drops back to one.
        objKanri.RemoveTitle(New clsNewTitleKanri().IsTitle("test"), True)
        Assert.Equal(1, New clsNewTitleKanri().MakeTitleList.Count)

        ' a title set by its data that is not there yet is made
        Dim objNew As New clsTitleData
        objNew.Title = "prod"
        objNew.User = "sa"
        ' SetTitle of a title not yet saved creates it, and it reuses data02.cfg, which the
        ' removal of "test" freed.
        Assert.Equal("data02.cfg", New clsNewTitleKanri().SetTitle(objNew).FileName)
        ' With no schema set, nothing comes between "@" and the space.
        Assert.Equal("【使用中】sa@ prod", New clsNewTitleKanri().IsTitle("prod").GetTitle)
    End Sub

    <Fact>
    Public Sub OldTitleListIsReadPastARepeatedTitle()
        Dim strFile As String = TempFile("title.lst")
        ' Old-format records use <#KUGIRI#> between fields, and each is followed by two blank
        ' lines. "dev" appears twice.
        IO.File.WriteAllLines(strFile, New String() {"dev<#KUGIRI#>0<#KUGIRI#>scott", "", "", "dev<#KUGIRI#>0<#KUGIRI#>adams", "", "", "qa<#KUGIRI#>0<#KUGIRI#>sa", "", ""})
        Dim objOld As New clsTitleKanri
        objOld.Load(strFile)
        ' The repeated title does not stop reading: two titles result, and the later "qa" is still
        ' loaded.
        Assert.Equal(2, objOld.TitleList.Count)
        Assert.Equal("sa", CType(objOld.TitleList("qa"), clsTitleData).User)
    End Sub

    <Fact>
    Public Sub SettingsAndColoursAreSavedToOshDatAndReadBack()
        Dim strFile As String = TempFile("osh.dat")
        Dim objKanri As New clsDbDataKanri
        objKanri.NowDB.UserID = "scott"
        ' The '#' in the password must survive the <#KUGIRI#>-separated file format.
        objKanri.NowDB.Password = "tiger#1"
        objKanri.NowDB.Schema = "sample"
        objKanri.NowDB.DBType = 2
        Dim objSaved As New clsDbData
        objSaved.UserID = "sa"
        objSaved.Password = "pw"
        ' The schema itself holds '@', so the list entry below reads "sa@srv@db".
        objSaved.Schema = "srv@db"
        objKanri.DBList.Add(objSaved)
        objKanri.MeireiColor = Color.Purple
        objKanri.Width = 900
        ' The trailing backslash must be kept as it is.
        objKanri.InitialDirectory = "/work/sql\"
        objKanri.Save(strFile)

        Dim objLoaded As New clsDbDataKanri
        objLoaded.Load(strFile)
        Assert.Equal("tiger#1", objLoaded.NowDB.Password)
        Assert.Equal(2, objLoaded.NowDB.DBType)
        Assert.Equal(Color.Purple.ToArgb, objLoaded.MeireiColor.ToArgb)
        Assert.Equal(900, objLoaded.Width)
        Assert.Equal("/work/sql\", objLoaded.InitialDirectory)
        Assert.Equal(New Object() {"sa@srv@db"}, objLoaded.MakeDBList.ToArray)
        ' MatchData finds the saved connection by its full list text.
        Assert.Equal("pw", objLoaded.MatchData("sa@srv@db").Password)

        ' a colour line that cannot be read loses no saved connection
        Dim aryLine() As String = IO.File.ReadAllLines(strFile)
        ' The third line is taken to be a colour line; making it unreadable must not stop the
        ' lines after it from loading.
        aryLine(2) = "nosuchcolour<#KUGIRI#>"
        IO.File.WriteAllLines(strFile, aryLine)
        objLoaded = New clsDbDataKanri
        objLoaded.Load(strFile)
        Assert.Equal(New Object() {"sa@srv@db"}, objLoaded.MakeDBList.ToArray)
        ' Width, saved later in the file, still loads.
        Assert.Equal(900, objLoaded.Width)
    End Sub

    <Fact>
    Public Sub UploaderSettingsComeFromTheFileNameAndAreSavedAndLoaded()
        Dim objLoader As New clsSQLLoader
        ' The lower-case name parts give table EMP in upper case, a tab separator, a header, mode
        ' 2 for deladd, and SQL echo.
        objLoader.CheckFileName("/data/emp@tab@y@deladd@y.csv")
        Assert.Equal("EMP", objLoader.m_TableName)
        Assert.Equal(vbTab, objLoader.m_Kugiri)
        Assert.True(objLoader.m_HeaderFlg)
        Assert.Equal(2, objLoader.m_Mode)
        Assert.True(objLoader.m_OutSQL)
        ' GetKugiri turns the tab character back into the word used in file names.
        Assert.Equal("TAB", objLoader.GetKugiri)

        objLoader.m_ColumnList.AddRange(New String() {"EMPNO", "ENAME"})
        ' Each check entry lines up with the column at the same index.
        objLoader.m_CheckList.AddRange(New String() {"1", "0"})
        objLoader.m_KeyList.Add("EMPNO")
        Dim strFile As String = TempFile("emp.ldr")
        objLoader.SaveFile(strFile)

        Dim objLoaded As New clsSQLLoader
        objLoaded.LoadFile(strFile)
        Assert.Equal("EMP", objLoaded.m_TableName)
        Assert.Equal(2, objLoaded.m_Mode)
        Assert.True(objLoaded.m_HeaderFlg)
        ' m_DateType was never set, so this is the value the loader has without being told.
        Assert.Equal("YYYY/MM/DD FMHH24:MI:SS", objLoaded.m_DateType)
        Assert.Equal(New Object() {"EMPNO", "ENAME"}, objLoaded.m_ColumnList.ToArray)
        Assert.Equal(New Object() {"1", "0"}, objLoaded.m_CheckList.ToArray)
        Assert.Equal(New Object() {"EMPNO"}, objLoaded.m_KeyList.ToArray)
    End Sub

    <Fact>
    Public Sub EditorFilesAreSavedInShiftJisWithCrLfAndOpenedBack()
        Dim strFile As String = TempFile("edit.sql")
        Dim strText As String = "select ENAME as 社員名" & vbLf & "from EMP"
        ' The text has LF only; the saved file must hold CRLF.
        clsCommon.SaveText(strFile, strText)

        Dim bytFile As Byte() = IO.File.ReadAllBytes(strFile)
        ' The file bytes must equal the Shift_JIS encoding of the CRLF text, so no byte-order mark
        ' is written.
        Assert.Equal(System.Text.Encoding.GetEncoding("shift_jis").GetBytes(strText.Replace(vbLf, vbCrLf)), bytFile)
        ' GetCode must choose an encoding from the bytes alone that reads the Japanese back
        ' intact.
        Assert.Equal(strText, clsCommon.GetCode(bytFile).GetString(bytFile).Replace(vbCrLf, vbLf))
    End Sub

    <Fact>
    Public Sub TableUseReportListsEachKnownTableOnce()
        Dim strIn As String = TempFile("use.sql")
        ' "emp" is lower case and used twice, and both tables have aliases.
        IO.File.WriteAllText(strIn, "select * from emp e, DEPT d where e.deptno = d.deptno;" & vbCrLf & "select * from emp;")
        Dim strOut As String = TempFile("use.txt")
        Dim slTable As New SortedList
        slTable.Add("EMP", Nothing)
        slTable.Add("DEPT", Nothing)
        ' SALGRADE is known but not used, so it must not be listed.
        slTable.Add("SALGRADE", Nothing)

        clsUseTable.CheckUseTable(strIn, slTable, strOut)

        Dim aryLines() As String = IO.File.ReadAllLines(strOut)
        ' The first line names the input file.
        Assert.Equal(strIn & "内に存在するテーブル名一覧", aryLines(0))
        ' Each table used is listed once, in sorted order, whatever its case in the SQL.
        Assert.Equal(New String() {"DEPT", "EMP"}, New String() {aryLines(1), aryLines(2)})
        ' The count line is the fifth line; the fourth is not checked.
        Assert.Equal("2のテーブルが抽出されました", aryLines(4))
    End Sub
End Class
