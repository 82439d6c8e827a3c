' Reports which of a set of table names occur in a text file and appends that list to an output
' file. The input is read twice: once with StreamReader's default decoding and once with the
' system default code page. Each key of the SortedList is searched for in both texts, ignoring
' case, so a name can be found under either decoding. A Hashtable keeps each name to one line
' across both passes, and a count follows the list. A missing input file or any exception is
' logged to uterror.log instead.
Imports System.IO

Public Class clsUseTable

    Shared Sub CheckUseTable(ByRef i_strInFile As String, _
                             ByRef i_slTableList As SortedList, _
                             ByRef i_strOutFile As String)

        Dim l_objLog As New clsLog

        ' A missing input is logged, and nothing is written to the output file.
        If File.Exists(i_strInFile) = False Then
            l_objLog.Open("uterror.log", False)
            l_objLog.WriteData("チェックしたいファイルが存在しません：" & i_strInFile)
            l_objLog.Close()
            Return
        End If

        Dim l_sr1 As StreamReader = Nothing
        Dim l_sr2 As StreamReader = Nothing
        Dim l_sw As StreamWriter = Nothing
        Dim l_strData As String

        Try

            l_sr1 = New StreamReader(i_strInFile)
            l_sr2 = New StreamReader(i_strInFile, System.Text.Encoding.Default)
            ' True appends, so each call adds its own section after those from earlier calls.
            l_sw = New StreamWriter(i_strOutFile, True)

            l_strData = l_sr1.ReadToEnd()
            l_sw.WriteLine(i_strInFile & "内に存在するテーブル名一覧")

            Dim l_hshKakuninTmp As New Hashtable
            Dim l_intCnt As Integer = 0

            For Each l_key As String In i_slTableList.Keys

                ' This is a substring match, so the key "USER" also matches text containing
                ' "USERS". Keys come in the SortedList's sorted order.
                If l_strData.IndexOf(l_key, StringComparison.OrdinalIgnoreCase) <> -1 Then

                    If l_hshKakuninTmp.ContainsKey(l_key) = False Then
                        l_sw.WriteLine(l_key)
                        l_intCnt = l_intCnt + 1
                        l_hshKakuninTmp.Add(l_key, l_key)
                    End If

                End If
            Next

            ' The second pass adds only names the first decoding missed, so they follow the first
            ' pass's names rather than fitting into one sorted list.
            l_strData = l_sr2.ReadToEnd()

            For Each l_key As String In i_slTableList.Keys

                If l_strData.IndexOf(l_key, StringComparison.OrdinalIgnoreCase) <> -1 Then

                    If l_hshKakuninTmp.ContainsKey(l_key) = False Then
                        l_sw.WriteLine(l_key)
                        l_intCnt = l_intCnt + 1
                        l_hshKakuninTmp.Add(l_key, l_key)
                    End If

                End If
            Next

            l_sw.WriteLine("")
            l_sw.WriteLine(l_intCnt & "のテーブルが抽出されました")
            l_sw.WriteLine("")

        Catch ex As Exception
            l_objLog.Open("uterror.log", False)
            l_objLog.WriteData(ex.Message & "：" & i_strInFile)
            l_objLog.Close()
        Finally

            ' Finally closes whichever streams were opened, even when creating a later one failed.
            If l_sw Is Nothing = False Then
                l_sw.Close()
                l_sw.Dispose()
            End If

            If l_sr1 Is Nothing = False Then
                l_sr1.Close()
                l_sr1.Dispose()
            End If

            If l_sr2 Is Nothing = False Then
                l_sr2.Close()
                l_sr2.Dispose()
            End If

        End Try

    End Sub


End Class
