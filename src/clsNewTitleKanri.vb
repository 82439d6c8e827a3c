' Keeps a set of title records in TitleList, keyed by each record's Title, and stores them as
' shift_jis .cfg files in a title folder beside the application. Each file holds records as groups
' of three lines (record data, favorite list, history list), which Load reads and Save writes in
' that same order. Lookup and update methods usually reload the whole list from disk with Load
' first, change a record's OpenFlg ("1" open, "0" free) or UseFlg, then call Save, which writes
' back only records whose UseFlg is True. New records get the lowest dataNN.cfg name not already
' used in the list.
Option Explicit On

Public Class clsNewTitleKanri
    ''' <summary>
    ''' Keyed by clsTitleData.Title; being a Hashtable, its enumeration order is unspecified, which
    ''' decides which record GetTitle() picks first.
    ''' </summary>
    Public TitleList As New Collections.Hashtable

    Public Sub Load()
        Dim strFilePath As String = MakeSaveFilePath()
        Dim strCfgAry() As String = Nothing
        Try
            ' AllDirectories also picks up .cfg files in subfolders; if the folder is missing
            ' GetFiles throws, the empty Catch leaves strCfgAry Nothing and the list ends up
            ' empty.
            strCfgAry = IO.Directory.GetFiles(strFilePath, "*.cfg", IO.SearchOption.AllDirectories)
        Catch ex As Exception

        End Try

        ' Cleared only after the file search, so every Load replaces the in-memory list with what
        ' is on disk and drops any change not yet saved.
        TitleList.Clear()

        If strCfgAry IsNot Nothing Then
            For Each tmpcfgFile As String In strCfgAry
                Load(tmpcfgFile)
            Next

        End If


    End Sub

    ''' <summary>
    ''' Reads three-line groups until end of file; a file may hold several groups, and all of them
    ''' get this file's name as FileName.
    ''' </summary>
    Public Sub Load(ByRef i_strFile As String)

        '初回起動判定
        If System.IO.File.Exists(i_strFile) Then

            Dim sr As System.IO.StreamReader = Nothing

            Try

                'ファイルを開く
                sr = New System.IO.StreamReader(i_strFile, System.Text.Encoding.GetEncoding("shift_jis"))

                While sr.Peek() > -1
                    Dim strInput As String = sr.ReadLine()
                    Dim objData As clsTitleData = New clsTitleData()
                    objData.LoadData(strInput)

                    strInput = sr.ReadLine()
                    objData.LoadFavoriteList(strInput)

                    strInput = sr.ReadLine()
                    objData.LoadHistoryList(strInput)

                    objData.FileName = ExtractFileName(i_strFile)

                    ' A title already in the list makes Add throw; the empty Catch then stops
                    ' reading this file, keeping the records added before it.
                    TitleList.Add(objData.Title, objData)

                End While

            Catch ex As Exception

            Finally

                'ファイルを閉じる
                If sr IsNot Nothing Then
                    sr.Close()
                    sr.Dispose()
                End If

            End Try


        End If

    End Sub

    Public Sub Save()
        Dim strFilePath As String = MakeSaveFilePath()
        If System.IO.Directory.Exists(strFilePath) = False Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If

        Dim objData As clsTitleData = Nothing
        ' Only records with UseFlg True are rewritten; the files of other records are left as they
        ' are on disk.
        For Each tmpName As String In TitleList.Keys
            objData = CType(TitleList(tmpName), clsTitleData)
            If objData.UseFlg Then
                Save(objData)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Opens with append False, so the file is replaced by this one record's three lines even if it
    ''' held several groups before.
    ''' </summary>
    Public Sub Save(ByRef i_objTitle As clsTitleData)

        Dim sw As System.IO.StreamWriter = Nothing
        Try
            Dim strSaveData As String

            'ファイルを開く
            Dim strFilePath As String = MakeSaveFilePath()
            strFilePath &= i_objTitle.FileName
            ' Any failure (bad path, write error) is swallowed by the empty Catch, and the file
            ' may be left partly written.
            sw = New System.IO.StreamWriter(strFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))


            strSaveData = i_objTitle.SaveData
            sw.WriteLine(strSaveData)


            strSaveData = i_objTitle.SaveFavoriteList()
            sw.WriteLine(strSaveData)

            strSaveData = i_objTitle.SaveHistoryList()
            sw.WriteLine(strSaveData)
        Catch ex As Exception

        Finally

            'ファイルを閉じる
            If sw IsNot Nothing Then
                sw.Close()
                sw.Dispose()
            End If

        End Try

    End Sub

    Public Function RemoveTitle(ByRef i_objData As clsTitleData, Optional i_blInfinity As Boolean = False) As Boolean
        Dim blRet As Boolean = False
        ' Permanent removal deletes the file and drops the entry; otherwise the record stays
        ' listed, is marked free with OpenFlg "0", and only its own file is rewritten.
        If i_blInfinity Then
            IO.File.Delete(MakeSaveFilePath() & i_objData.FileName)
            TitleList.Remove(i_objData.Title)

        Else
            i_objData.OpenFlg = "0"
            Save(i_objData)

        End If

        ' True is returned whenever the method ends normally; a failing File.Delete throws to the
        ' caller instead.
        blRet = True
        Return blRet
    End Function

    Public Function SetTitle(ByRef i_objData As clsTitleData) As clsTitleData
        Dim objRet As clsTitleData = Nothing

        ' Reloads first so the check below sees titles saved since the last Load.
        Load()

        If TitleList.ContainsKey(i_objData.Title) Then
            i_objData.OpenFlg = "1"
            TitleList(i_objData.Title) = i_objData
            i_objData.UseFlg = True
            objRet = i_objData
        Else
            ' MakeNewTitle reloads again, assigns a file name, and saves a blank record before
            ' CopyData fills it from the caller's object.
            Dim newData As clsTitleData = Me.MakeNewTitle(i_objData.Title)
            newData.CopyData(i_objData)
            newData.OpenFlg = "1"
            newData.UseFlg = True
            ' MakeNewTitle has already put newData in the list under its title.
            TitleList(newData.Title) = newData
            objRet = newData

        End If

        ' Writes every record with UseFlg True, including the one just opened.
        Save()
        Return objRet

    End Function

    ''' <summary>
    ''' After the reload, a title that already exists makes Hashtable.Add throw, and the exception
    ''' reaches the caller.
    ''' </summary>
    Public Function MakeNewTitle(ByRef i_strTitle As String) As clsTitleData
        Load()
        Dim objRet As New clsTitleData
        objRet.Title = i_strTitle

        ' Chosen after Load, so the name is checked against the records currently on disk.
        objRet.FileName = MakeFileName()
        objRet.UseFlg = True

        TitleList.Add(i_strTitle, objRet)
        Save()

        Return objRet
    End Function

    ''' <summary>
    ''' Does not reload; takes the first record with OpenFlg "0" in Hashtable order, and when there
    ''' is none returns a new empty object that is not in the list.
    ''' </summary>
    Public Function GetTitle() As clsTitleData
        Dim objRet As New clsTitleData
        Dim objData As clsTitleData = Nothing
        For Each tmpKey As String In TitleList.Keys
            objData = CType(TitleList(tmpKey), clsTitleData)
            If objData.OpenFlg = "0" Then
                objData.OpenFlg = "1"
                objRet = objData
                objData.UseFlg = True
                Save()
                Exit For
            End If
        Next
        Return objRet

    End Function

    ''' <summary>
    ''' Compares with GetTitle, not the Title key; a match is marked open and in use and everything
    ''' is saved.
    ''' </summary>
    Public Function GetTitle(ByRef i_strTitle As String) As clsTitleData
        Dim objRet As New clsTitleData
        Load()
        Dim objData As clsTitleData = Nothing
        For Each tmpKey As String In TitleList.Keys
            objData = CType(TitleList(tmpKey), clsTitleData)
            If objData.GetTitle = i_strTitle Then
                If objData.OpenFlg = "0" Then
                    objData.OpenFlg = "1"
                End If
                objData.UseFlg = True
                objRet = objData
                Save()
                Return objRet
            End If
        Next

        ' Reached only when nothing matched; the title is then created and stored through
        ' SetTitle.
        If objRet.Title = "" Then
            objRet.Title = i_strTitle
            SetTitle(objRet)
        End If


        Return objRet

    End Function

    ''' <summary>
    ''' Looks at both Title and GetTitle, returns Nothing when neither matches, and changes no flag
    ''' or file.
    ''' </summary>
    Public Function IsTitle(ByRef i_strTitle As String) As clsTitleData
        Dim objRet As clsTitleData = Nothing

        Load()

        Dim objData As clsTitleData = Nothing
        For Each tmpKey As String In TitleList.Keys
            objData = CType(TitleList(tmpKey), clsTitleData)
            If objData.Title = i_strTitle OrElse _
                    objData.GetTitle = i_strTitle Then
                objRet = objData
                Exit For
            End If
        Next

        Return objRet

    End Function

    Public Function MakeTitleList() As ArrayList
        Dim aryRet As New ArrayList
        Load()

        Dim objData As clsTitleData = Nothing
        For Each tmpKey As String In TitleList.Keys
            objData = CType(TitleList(tmpKey), clsTitleData)
            ' Display strings in Hashtable order, so the list order is not guaranteed stable.
            aryRet.Add(objData.GetTitle) 'タイトル表示用
        Next

        Return aryRet
    End Function

    ''' <summary>
    ''' Returns the lowest free number, checked only against the in-memory list: with data01.cfg and
    ''' data03.cfg used, the loop tries 01, finds it taken, then returns data02.cfg.
    ''' </summary>
    Public Function MakeFileName() As String
        Dim intNum As Integer = 0
        Dim strFileName As String = ""
        Dim blExist As Boolean = False
        Do
            blExist = False
            intNum += 1
            ' The "00" format pads to two digits (data07.cfg); from 100 on the name just grows
            ' (data100.cfg).
            strFileName = "data" & intNum.ToString("00") & ".cfg"
            For Each tmpTitle As String In TitleList.Keys
                If CType(TitleList(tmpTitle), clsTitleData).FileName = strFileName Then
                    blExist = True
                    Exit For
                End If
            Next
        Loop While blExist = True

        Return strFileName
    End Function

    Public Function MakeSaveFilePath() As String
        ' Ends with a backslash so callers can append a file name directly.
        Dim strFilePath As String = My.Application.Info.DirectoryPath & "\title\"
        Return strFilePath
    End Function

    ''' <summary>
    ''' Without a backslash or slash, LastIndexOfAny gives -1, so the whole string is returned.
    ''' </summary>
    Public Function ExtractFileName(ByRef i_strPath As String) As String
        'ファイル名のみ取得する
        Dim strFileName As String

        '最後の"\"か"/"以降を取得する
        strFileName = i_strPath.Substring(i_strPath.LastIndexOfAny("\/".ToCharArray) + 1)
        ' For "...\title\data01.cfg" the last backslash is found and "data01.cfg" is returned.
        Return strFileName
    End Function

End Class
