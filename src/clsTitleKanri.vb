''' <summary>
''' Keeps a table of title records keyed by title and stores it in title.lst as Shift_JIS text, with
''' three lines per record: title data, favourites list and history list. Every lookup or update
''' function first reloads the table from the file. The functions that change it then write the
''' whole table back, so between calls the file, not TitleList, holds the current state. OpenFlg
''' marks a title as in use. SetTitle and both GetTitle overloads set it to "1", and RemoveTitle
''' either clears it to "0" or drops the entry.
''' </summary>
Public Class clsTitleKanri

    ''' <summary>
    ''' Keys are titles and values the matching clsTitleData. Loops over a Hashtable's Keys follow
    ''' no defined order, so the entry GetTitle() picks and the record order in the saved file are
    ''' not the insertion order.
    ''' </summary>
    Public TitleList As Hashtable = New Hashtable
    Private Const FILE_NAME As String = "title.lst"

    '----------------------------------------------------------------------
    ' D e l e t e F i l e
    '----------------------------------------------------------------------
    Sub DeleteFile()
        ' The path is relative to the current working directory, as with every use of FILE_NAME.
        ' File.Delete does nothing when the file is absent.
        IO.File.Delete(FILE_NAME)
    End Sub

    '----------------------------------------------------------------------
    ' L o a d
    '----------------------------------------------------------------------
    Sub Load()

        Me.Load(FILE_NAME)

    End Sub
    Sub Load(ByRef i_strFile As String)

        ' A missing file leaves TitleList untouched, because Clear runs only after this check, so
        ' a table loaded by an earlier call survives.
        If IO.File.Exists(i_strFile) = False Then
            Exit Sub
        End If

        Dim l_sr As IO.StreamReader = Nothing
        Dim l_strData As String

        ' Any exception silently ends reading. Entries added before it stay in TitleList, and the
        ' reader is still closed in Finally.
        Try

            'ファイル関連の処理
            TitleList.Clear()

            l_sr = New IO.StreamReader(i_strFile, System.Text.Encoding.GetEncoding("shift_jis"))
            ' Each record is three lines in the order title, favourites, history. A repeated
            ' title takes the later record's data, and the records after it are still read.
            While l_sr.Peek() > -1

                'タイトル情報読み込み
                l_strData = l_sr.ReadLine()
                Dim l_objData As New clsTitleData
                l_objData.LoadData(l_strData)

                'お気に入り情報読み込み
                l_strData = l_sr.ReadLine()
                ' If the file ends partway through a record, ReadLine returns Nothing, and that
                ' Nothing is handed on to the load method.
                l_objData.LoadFavoriteList(l_strData)

                'ファイル履歴情報読み込み
                l_strData = l_sr.ReadLine()
                l_objData.LoadHistoryList(l_strData)

                'ハッシュに追加
                TitleList(l_objData.Title) = l_objData

        End While

        Catch ex As Exception

        Finally

            If l_sr Is Nothing = False Then
                l_sr.Close()
                l_sr.Dispose()
            End If

        End Try

    End Sub

    Sub Save(ByRef i_strFile As String)

        Dim l_sw As IO.StreamWriter = Nothing
        Dim l_strData As String

        Try

            ' False overwrites the file, so the table replaces its previous contents entirely, and
            ' an empty table yields an empty file.
            l_sw = New IO.StreamWriter(i_strFile, False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' Writes the three lines in the order Load reads them. If an exception stops the loop,
            ' the file keeps only the records written so far.
            For Each l_strKey As String In TitleList.Keys

                Dim l_objData As clsTitleData = TitleList.Item(l_strKey)

                'タイトル情報書き込み
                l_strData = l_objData.SaveData()
                l_sw.WriteLine(l_strData)

                'お気に入り情報書き込み
                l_strData = l_objData.SaveFavoriteList()
                l_sw.WriteLine(l_strData)

                'ファイル履歴情報書き込み
                l_strData = l_objData.SaveHistoryList()
                l_sw.WriteLine(l_strData)

            Next

        Catch ex As Exception

        Finally

            If l_sw Is Nothing = False Then
                l_sw.Close()
                l_sw.Dispose()
            End If

        End Try

    End Sub

    Function RemoveTitle(ByRef i_objData As clsTitleData, Optional ByVal i_blInfinity As Boolean = False) As Boolean

        Dim l_blnReturn As Boolean = False

        ' Reloading replaces the in-memory table with the file's contents, so the save below
        ' writes the file's entries plus this one change.
        Load(FILE_NAME)

        If TitleList.ContainsKey(i_objData.Title) = True Then

            ' True drops the entry. Otherwise the caller's object itself replaces the stored one
            ' with OpenFlg "0", so any other changes made to it are saved as well.
            If i_blInfinity = True Then
                TitleList.Remove(i_objData.Title)
            Else
                'フラグを消し、ハッシュテーブルに反映
                i_objData.OpenFlg = "0"
                TitleList(i_objData.Title) = i_objData
            End If

            Save(FILE_NAME)

            l_blnReturn = True

        End If

        ' The result is False only when the title is not in the file, and the file is then not
        ' rewritten.
        Return l_blnReturn

    End Function

    Function SetTitle(ByRef i_objData As clsTitleData) As Boolean

        Dim l_blnReturn As Boolean = False

        Load(FILE_NAME)

        If TitleList.ContainsKey(i_objData.Title) = True Then
            'あったら、フラグを立て、ハッシュテーブルに反映
            i_objData.OpenFlg = "1"
            ' An existing entry is replaced by the caller's own object, so later changes to that
            ' object show in TitleList.
            TitleList(i_objData.Title) = i_objData
        Else
            'なかったら複製し、フラグを立て、ハッシュテーブルに反映
            Dim l_objData As New clsTitleData
            ' A new entry stores a separate object filled by CopyData instead. Only that copy is
            ' flagged, and the caller's OpenFlg stays as it was.
            l_objData.CopyData(i_objData)
            l_objData.OpenFlg = "1"
            TitleList.Add(i_objData.Title, l_objData)
        End If

        Save(FILE_NAME)

        ' The result is always True, whether or not the save succeeded.
        l_blnReturn = True

        Return l_blnReturn

    End Function

    Function GetTitle() As clsTitleData

        Dim l_objReturn As New clsTitleData

        Load(FILE_NAME)

        ' Takes the first entry met with OpenFlg "0", sets it to "1" and saves. If there is none,
        ' it returns a fresh clsTitleData and writes nothing.
        For Each l_strKey As String In TitleList.Keys

            '取得
            Dim l_objData As clsTitleData = TitleList.Item(l_strKey)

            If l_objData.OpenFlg = "0" Then

                'あったらフラグを立てる
                l_objData.OpenFlg = "1"
                l_objReturn = l_objData

                '保存
                Save(FILE_NAME)

                Exit For

            End If

        Next

        Return l_objReturn

    End Function

    Function GetTitle(ByRef i_strTitle As String) As clsTitleData

        Dim l_objReturn As New clsTitleData

        Load(FILE_NAME)

        For Each l_strKey As String In TitleList.Keys

            '取得
            Dim l_objData As clsTitleData = TitleList.Item(l_strKey)

            ' Matches on GetTitle() rather than on the key. A hit is flagged, saved and returned
            ' at once, so the code after the loop runs only on a miss.
            If l_objData.GetTitle() = i_strTitle Then

                'あったらフラグを立てる
                If l_objData.OpenFlg = "0" Then
                    l_objData.OpenFlg = "1"
                End If

                l_objReturn = l_objData

                '保存
                Save(FILE_NAME)

                Return l_objReturn

            End If

        Next

        ' On a miss, the fresh object gets the requested title and SetTitle stores a flagged copy
        ' of it. The object returned is the original, whose OpenFlg SetTitle leaves unchanged.
        If l_objReturn.Title = "" Then
            'なかったら作る
            l_objReturn.Title = i_strTitle
            Call SetTitle(l_objReturn)
        End If

        Return l_objReturn

    End Function

    Function IsTitle(ByRef i_strTitle As String) As clsTitleData

        Dim l_objReturn As clsTitleData = Nothing

        Load(FILE_NAME)

        For Each l_strKey As String In TitleList.Keys

            '取得
            Dim l_objData As clsTitleData = TitleList.Item(l_strKey)

            ' Read-only: returns the matching stored object, or Nothing when no title matches, and
            ' never saves.
            If l_objData.Title = i_strTitle Then
                l_objReturn = l_objData
                Exit For
            End If

        Next

        Return l_objReturn

    End Function

    Function MakeTitleList() As ArrayList

        Dim l_objReturn As New ArrayList

        Load(FILE_NAME)

        For Each l_strKey As String In TitleList.Keys

            '取得
            Dim l_objData As clsTitleData = TitleList.Item(l_strKey)
            ' Titles come out in hashtable order, one per entry.
            l_objReturn.Add(l_objData.GetTitle())

        Next

        Return l_objReturn

    End Function

End Class
