' Runs a SQL editor window: text typed in rtMain drives candidate lookups done by KouhoKanri and
' shown by frmHelper, and NowMode, the pinned tables in NowTableList and NowPackage choose the
' kind of lookup. Shortcuts and menus pin tables, switch modes, recolor the text and hand the
' statement at the caret to clsSQLExecute, whose result goes to a frmSQLResult grid or, once
' Timer1 sees it finish, to the clipboard. lbHistory and lbFavorite mirror TitleData's two lists
' index for index and are saved through TitleKanri after every change. EditableFlg must be cleared
' around programmatic edits so the editor handlers ignore them.
Imports System.Threading

Public Class frmMain
    ''' <summary>
    ''' Caps lbHistory and TitleData.HistryList in AddHistory; FAVORITE_MAX_NUM caps lbFavorite and
    ''' TitleData.FavoriteList the same way in AddSQLHistory.
    ''' </summary>
    Private Const HISTORY_MAX_NUM As Integer = 20
    Private Const FAVORITE_MAX_NUM As Integer = 20
    ''' <summary>
    ''' Shown in the caption by Timer1 and written into TitleData.Title on close; while it is empty,
    ''' FormClosed leaves the title data alone.
    ''' </summary>
    Public Meisho As String
    ''' <summary>
    ''' When True, Load skips reading settings and titles, and the closing handlers skip their
    ''' prompts and saving, so DBDataKanri and KouhoKanri must already be set before the form loads:
    ''' Load still reads colors and geometry from DBDataKanri.
    ''' </summary>
    Public KogamenMode As Boolean = False

    'パラーメーターで受ける
    Public KouhoKanri As clsKouhoKanri = Nothing
    Public DBDataKanri As clsDbDataKanri = Nothing

    ''' <summary>
    ''' Non-Nothing while a run is being tracked; SQLExecute does nothing until it is cleared, which
    ''' happens at once for grid runs and in Timer1 for clipboard runs when EndFlg or ErrorFlg is
    ''' set.
    ''' </summary>
    Public SQLExecuter As clsSQLExecute = Nothing
    Public frmSQLExecutes As frmSQLResult


    ''' <summary>
    ''' Cleared while code replaces or recolors the text, so TextChanged neither marks the text
    ''' changed nor searches, and KeyDown ignores keys.
    ''' </summary>
    Public EditableFlg As Boolean = True
    Public UpdateFlg As Boolean = False
    ''' <summary>
    ''' A one-shot request: Timer1 resets it and reruns the candidate search in simple mode.
    ''' </summary>
    Public TableEditFlg As Boolean = False
    ''' <summary>
    ''' Picks the lookup in rtMain_TextChanged: 3 values, 4 and 5 their own checks, anything else
    ''' tables, package or plain words.
    ''' </summary>
    Public NowMode As Integer = 0

    ''' <summary>
    ''' Maps slot strings "1" to "9" to table names. Created at the end of Load; the key, mouse and
    ''' timer handlers read it without a null check, so they rely on Load having run.
    ''' </summary>
    Private NowTableList As Hashtable = Nothing 'テーブル列番
    Public NowPackageList As Hashtable = Nothing

    ''' <summary>
    ''' Set by SetHelperData when the word at the caret is a stored object; non-empty makes the
    ''' default lookup a package lookup unless tables are pinned.
    ''' </summary>
    Public NowPackage As String = ""
    Public workMoji As String

    ''' <summary>
    ''' Consumed either by the next Timer1 tick or at the end of a TextChanged pass, each of which
    ''' recolors and resets it.
    ''' </summary>
    Public RedrawFlg As Boolean = False
    Private SearchingFlg As Boolean = False
    Private SearchAgainFlg As Boolean = False
    Public TitleKanri As New clsNewTitleKanri
    Public TitleData As New clsTitleData

    ''' <summary>
    ''' Returns the word fragment left of the caret, for the candidate search. It walks back to the
    ''' nearest space, LF, '.', '(', quote or tab and returns what lies between it and the caret;
    ''' for "select a.col" with the caret at 12 it stops at the '.' at 8 and returns "col". The
    ''' result is typed Object.
    ''' </summary>
    Private Function GetMoji(ByRef rt As RichTextBox)
        Dim strReturn As Object = ""
        Dim strData As String = rt.Text
        Dim intPos As Integer = rt.SelectionStart
        Dim i As Integer = intPos
        Dim chrMoji As String = ""
        While i > 0
            i = i - 1
            chrMoji = strData.Substring(i, 1)
            If chrMoji = " " OrElse chrMoji = vbLf OrElse chrMoji = "." OrElse chrMoji = "(" OrElse chrMoji = "'" OrElse chrMoji = vbTab Then
                Exit While
            End If
        End While
        ' The loop ends either on a delimiter, which must be skipped, or at the start of the text
        ' with i = 0, where the first character belongs to the word. With the caret at 0 the loop
        ' never runs, chrMoji stays empty and Substring(0, 0) gives "".
        If chrMoji <> " " AndAlso chrMoji <> vbLf AndAlso chrMoji <> vbTab Then
            If chrMoji = "." OrElse chrMoji = "(" OrElse chrMoji = "'" Then
                strReturn = strData.Substring(i + 1, intPos - (i + 1))
            Else
                strReturn = strData.Substring(i, intPos - i)
            End If
        Else
            strReturn = strData.Substring(i + 1, intPos - (i + 1))
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the whole word under the caret, spreading both ways. The first loop walks back to a
    ''' delimiter, moving the caret position back one when the caret itself sits on one; the second
    ''' walks forward until ' ', LF, '.', quote, tab, ',', '@', '(' or ')'. It returns "" when the
    ''' caret is at the very end of the text.
    ''' </summary>
    Private Function GetMojiToEnd(ByRef rt As RichTextBox)
        Dim strReturn As Object = ""
        Dim strData As String = rt.Text
        Dim intPos As Integer = rt.SelectionStart
        Dim i As Integer = intPos + 1
        Dim chrMoji As String = ""
        Dim NextMoji As String = ""
        While i > 0
            i = i - 1
            If strData.Length > i Then
                chrMoji = strData.Substring(i, 1)
                Select Case chrMoji
                    Case " ", vbLf, ".", "(", "'", vbTab, "@"
                    Case Else
                        Continue While
                End Select
                If rt.SelectionStart = i Then
                    intPos = intPos - 1
                Else
                    Exit While
                End If
            Else
                Return strReturn
            End If
        End While

        ' For "ab cd ef" with the caret at 3 the first loop stopped at the space at i = 2; this
        ' loop stops on the space at 5, so the length becomes 5 - 3 = 2, i becomes 3 and the
        ' result is "cd".
        While intPos <= strData.Length - 2
            intPos = intPos + 1
            NextMoji = strData.Substring(intPos, 1)
            Select Case NextMoji
                Case " ", vbLf, ".", "'", vbTab, ",", "@", "(", ")"
                    Exit While
            End Select
        End While
        ' When no delimiter lay to the left, i is 0 and the word starts at 0; adding 1 here
        ' cancels the "- (i + 1)" below. For "cd ef" with the caret at 0, intPos goes 2, 3, then 3
        ' - 1 = 2, giving "cd".
        If i = 0 Then
            intPos = intPos + 1
        End If
        Select Case NextMoji
            Case " ", vbLf, vbTab
                intPos = intPos - (i + 1)
            Case ".", "'", ",", "@", "(", ")"
                intPos = intPos - (i + 1)
            Case Else
                intPos = intPos - i
        End Select
        Select Case chrMoji
            Case " ", vbLf, vbTab
                i = i + 1
            Case ".", "(", "'", "@"
                i = i + 1
        End Select
        strReturn = strData.Substring(i, intPos)
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the selection if there is one; otherwise the statement around the caret in rtMain,
    ''' or in i_strData scanned from position 4 when that is given. The start is the last LF
    ''' followed by "select" (found case-insensitively through ToLower), else the last run of three
    ''' line breaks, else just past the last "/" followed by two line breaks, else 0. The end is the
    ''' next run of three line breaks, else the character before the next "/" block, else the end of
    ''' text.
    ''' </summary>
    Private Function GetSQL(ByRef rt As RichTextBox, Optional ByRef i_strData As String = "") As String
        Dim strReturn As String = ""
        Dim strData As String = Trim(rtMain.Text)
        Dim intPos As Integer = rtMain.SelectionStart
        If rtMain.SelectionLength > 0 AndAlso i_strData = "" Then
            strReturn = rtMain.SelectedText
        Else
            ' Keeps the start index inside the string for the LastIndexOf and IndexOf calls below
            ' when the caret is at the end.
            If intPos = rtMain.TextLength Then
                intPos = intPos - 1
            End If
            If i_strData <> "" Then
                strData = i_strData
                intPos = 4
            End If
            If strData <> "" Then
                Dim iP1 As Integer = strData.ToLower.LastIndexOf(vbLf & "select", intPos)
                If iP1 = -1 Then
                    iP1 = strData.LastIndexOf(vbCrLf & vbCrLf & vbCrLf, intPos)
                    If iP1 = -1 Then
                        iP1 = strData.LastIndexOf(vbLf & vbLf & vbLf, intPos)
                        If iP1 = -1 Then
                            iP1 = strData.LastIndexOf("/" & vbLf & vbLf, intPos)
                            If iP1 = -1 Then
                                iP1 = strData.LastIndexOf("/" & vbCrLf & vbCrLf, intPos)
                                If iP1 = -1 Then
                                    iP1 = 0
                                Else
                                    iP1 = iP1 + ("/" & vbCrLf & vbCrLf).Length
                                End If
                            Else
                                iP1 = iP1 + ("/" & vbLf & vbLf).Length
                            End If
                        End If
                    End If
                End If
                Dim iP2 As Integer = strData.IndexOf(vbCrLf & vbCrLf & vbCrLf, intPos)
                If iP2 = -1 Then
                    iP2 = strData.IndexOf(vbLf & vbLf & vbLf, intPos)
                    If iP2 = -1 Then
                        ' Subtracting 1 turns a miss into -2, so "< -1" tests for a miss while a
                        ' hit lands on the character before the "/".
                        iP2 = strData.IndexOf("/" & vbLf & vbLf, intPos) - 1
                        If iP2 < -1 Then
                            iP2 = strData.IndexOf("/" & vbCrLf & vbCrLf, intPos) - 1
                            If iP2 < -1 Then
                                iP2 = strData.Length - 1
                            End If
                        End If
                    End If
                End If
                ' Trim also drops the line break that iP1 points at when the start was found by a
                ' line break before "select" or by a blank-line run.
                Dim istrReturn As String = Trim(strData.Substring(iP1, (iP2 - iP1) + 1))
                ' Statement terminators "/" and ";" are removed only where a line break, space or
                ' tab follows them.
                strReturn = istrReturn.Replace("/" & vbCrLf, "").Replace("/" & vbLf, "").Replace("/ ", "").Replace("/" & vbTab, "").Replace(";" & vbCrLf, "").Replace(";" & vbLf, "").Replace("; ", "").Replace(";" & vbTab, "")
            End If
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Reads the header line of a block written by SQLExecute: it finds the marker comment after
    ''' the caret (or after position 4 of i_strData), skips 5 characters so the marker's own "-- "
    ''' is not matched again, and returns the next "-- " line including that prefix. The line is cut
    ''' at the next CRLF, else the next LF; with neither it returns "".
    ''' </summary>
    Private Function GetColumnJ(ByRef rt As RichTextBox, Optional ByRef i_strData As String = "") As String
        Dim strReturn As String = ""
        Dim strData As String = rtMain.Text
        Dim intPos As Integer = rtMain.SelectionStart
        If intPos = rtMain.TextLength Then
            intPos = intPos - 1
        End If
        If i_strData <> "" Then
            strData = i_strData
            intPos = 4
        End If
        Dim ip As Integer = strData.IndexOf("-- ヘッダの出力", intPos)
        If ip <> -1 Then
            ip = ip + 5
            ip = strData.IndexOf("-- ", ip)
            If ip <> -1 Then
                Dim ip2 As Integer = strData.IndexOf(vbCrLf, ip)
                If ip2 = -1 Then
                    ip2 = strData.IndexOf(vbLf, ip)
                End If
                If ip2 <> -1 Then
                    strReturn = Trim(strData.Substring(ip, (ip2 - ip) + 1)).Replace(vbCrLf, "").Replace(vbLf, "")
                End If
            End If
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' The form's ActiveControl can itself be a container, so this recurses until it reaches the
    ''' focused leaf control; a container with nothing active is returned itself.
    ''' </summary>
    Public Shared Function GetRealActiveControl(ByVal parentControl As ContainerControl) As Control
        Dim activeControl As Control = parentControl.ActiveControl
        If activeControl Is Nothing Then
            Return parentControl
        ElseIf TypeOf activeControl Is ContainerControl Then
            Return GetRealActiveControl(activeControl)
        Else
            Return activeControl
        End If
    End Function

    ''' <summary>
    ''' Runs the statement taken from the focused control. i_intMode 0 copies the result to the
    ''' clipboard, 2 shows it in a grid; 3 and 5 do the same as 0 and 2 but go through the plus
    ''' execution path and, when frmSQLPlus is open, reuse its database, connection and transaction.
    ''' Every run is first recorded in the favorites list, header included.
    ''' </summary>
    Public Sub SQLExecute(ByRef i_intMode As Integer)
        If SQLExecuter Is Nothing Then
            Dim strData As String = ""
            Dim strDataJ As String = ""
            Dim tbMain As Control = GetRealActiveControl(Me)
            ' The editor gives the statement and header at the caret; history items are stored
            ' plain and used as they are; favorite items are stored tag-encoded, so they are
            ' decoded and parsed like editor text.
            If tbMain.Equals(rtMain) Then
                strData = GetSQL(rtMain)
                strDataJ = GetColumnJ(rtMain)
            ElseIf tbMain.Equals(lbHistory) Then
                strData = lbHistory.Items(lbHistory.SelectedIndex)
            ElseIf tbMain.Equals(lbFavorite) Then
                strData = GetSQL(rtMain, MakeDecodeTag(lbFavorite.Items(lbFavorite.SelectedIndex)))
                strDataJ = GetColumnJ(rtMain, MakeDecodeTag(lbFavorite.Items(lbFavorite.SelectedIndex)))
                If strDataJ <> "" Then
                    ' Decoded favorites use CRLF, so the header line is cut just after its CR; VB
                    ' Trim only removes spaces and neither line-break replace matches a lone CR,
                    ' so the last character is dropped here.
                    strDataJ = strDataJ.Substring(0, strDataJ.Length - 1)
                End If
            End If
            ' A bare table name is turned into a query for all of its rows.
            If KouhoKanri.IsTable(strData) Then
                strData = "select * from " & strData
            End If
            If strDataJ = "" Then
                AddSQLHistory(strData)
            Else
                ' Written in the layout GetColumnJ reads back: statement, blank lines, the marker
                ' comment, three line breaks, the header line.
                AddSQLHistory(strData & vbCrLf & vbCrLf & "-- ヘッダの出力" & vbCrLf & vbCrLf & vbCrLf & strDataJ & vbCrLf & vbCrLf)
            End If
            SQLExecuter = New clsSQLExecute(DBDataKanri.NowDB, KouhoKanri)
            SQLExecuter.Mode = i_intMode
            If i_intMode = 3 OrElse i_intMode = 5 Then
                ' Maps 3 to 0 and 5 to 2; i_intMode still tells the calls below which execution
                ' method to use.
                SQLExecuter.Mode = i_intMode - 3
                If frmSQLPlus.Visible Then
                    SQLExecuter.m_objDB = frmSQLPlus.m_objPlus.m_objDB
                    SQLExecuter.m_objCon = frmSQLPlus.m_objPlus.m_objConn
                    SQLExecuter.m_objTran = frmSQLPlus.m_objPlus.m_objTran
                End If
            End If
            ' A grid run wires the executer's callbacks to a new result window and releases
            ' SQLExecuter right away, so Timer1 never polls it and another run may start at once.
            If SQLExecuter.Mode = 2 Then
                frmSQLExecutes = New frmSQLResult
                frmSQLExecutes.SQL = strData
                frmSQLExecutes.Comment = strDataJ
                SQLExecuter.OnColumn = AddressOf frmSQLExecutes.OnColumn
                SQLExecuter.OnSQLComplete = AddressOf frmSQLExecutes.ShowExecutes
                SQLExecuter.OnSQLAllComplete = AddressOf frmSQLExecutes.ShowAllDatas
                SQLExecuter.OnComplete = AddressOf frmSQLExecutes.Complete
                frmSQLExecutes.Show()
                If i_intMode = 5 Then
                    SQLExecuter.ExecuteSQL_Plus(strData, strDataJ)
                Else
                    SQLExecuter.ExecuteSQL(strData, strDataJ)
                End If
                SQLExecuter = Nothing
                frmSQLExecutes.dgvJoken.Focus()
            ElseIf i_intMode = 3 Then
                SQLExecuter.ExecuteSQL_Plus(strData, strDataJ)
            Else
                SQLExecuter.ExecuteSQL(strData, strDataJ)
            End If
            ' Stays disabled until Timer1 releases a clipboard run or sees KouhoKanri.CompleteFlg.
            mnuSQLExecC.Enabled = False
        End If
    End Sub

    Private Sub rtMain_DragEnter(ByVal sender As Object, _
                            ByVal e As DragEventArgs) _
                        Handles rtMain.DragEnter
        'ファイルのドラッグアンドドロップの場合は、受け入れる
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Opens only the first of the dropped files, after confirming if the text is unsaved, and
    ''' makes it the default name for the next save.
    ''' </summary>
    Private Sub rtMain_DragDrop(ByVal sender As Object, _
                            ByVal e As DragEventArgs) _
                        Handles rtMain.DragDrop
        If UpdateFlg Then
            Dim msr As MsgBoxResult = MsgBox("保存されていませんがよろしいですか？", _
            MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "読み込み")
            If msr = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        'ドロップされたファイル名を取得する
        Dim fileName As String() = CType(e.Data.GetData(DataFormats.FileDrop, False), String())
        FileOpen(fileName(0))
        SaveFileDialog1.FileName = fileName(0)
        UpdateFlg = False
    End Sub

    ''' <summary>
    ''' Clearing EditableFlg and pumping messages before replacing the text keeps TextChanged from
    ''' searching or marking the new text as changed. Both DBDataKanri and KouhoKanri get the file's
    ''' folder, with a trailing backslash, as their start directory.
    ''' </summary>
    Private Sub FileOpen(ByRef i_strFileName As String)
        EditableFlg = False
        Application.DoEvents()
        DBDataKanri.InitialDirectory = System.IO.Path.GetDirectoryName(i_strFileName) & "\"
        KouhoKanri.SetInitialDirectory(DBDataKanri.InitialDirectory)
        ' Decoded as the script window decodes a file; the editor keeps LF line ends. A file that
        ' cannot be read leaves the text as it was.
        Try
            Dim bytFile As Byte() = System.IO.File.ReadAllBytes(i_strFileName)
            rtMain.Text = clsCommon.GetCode(bytFile).GetString(bytFile).Replace(vbCrLf, vbLf)
            changeFontColors()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "読み込み")
        End Try
        EditableFlg = True
        Application.DoEvents()
        UpdateFlg = False
    End Sub

    ''' <summary>
    ''' Places frmHelper at the caret in screen coordinates: the caret's position in rtMain plus the
    ''' form's origin, the left pane's width (splitter distance and width) and the menu height, plus
    ''' fixed offsets.
    ''' </summary>
    Public Sub SetHelperPosition()
        Dim point1 As Point = rtMain.GetPositionFromCharIndex(rtMain.SelectionStart)
        frmHelper.Left = Me.Left + point1.X + 12 + SplitContainer1.SplitterDistance + SplitContainer1.SplitterWidth
        frmHelper.Top = Me.Top + point1.Y + 45 + MenuStrip1.Height
    End Sub

    ''' <summary>
    ''' Refills the list from TitleData and restores the selection by position, not by item.
    ''' </summary>
    Private Sub SetFavorite(ByRef i_aryFavorite As ArrayList)
        Dim iIndex As Integer = lbFavorite.SelectedIndex
        lbFavorite.Items.Clear()
        For Each strFavorite As String In i_aryFavorite
            lbFavorite.Items.Add(strFavorite)
        Next
        lbFavorite.SelectedIndex = iIndex
    End Sub

    Private Sub SetHistory(ByRef i_aryHistory As ArrayList)
        Dim iIndex As Integer = lbHistory.SelectedIndex
        lbHistory.Items.Clear()
        For Each strHistory As String In i_aryHistory
            lbHistory.Items.Add(strHistory)
        Next
        lbHistory.SelectedIndex = iIndex
    End Sub

    ''' <summary>
    ''' Appends only when the text is not yet listed, with no cap, keeping the list box and
    ''' FavoriteList aligned.
    ''' </summary>
    Private Sub AddFavorite(ByRef i_strFavorite As String)
        If lbFavorite.Items.IndexOf(i_strFavorite) = -1 Then
            lbFavorite.Items.Add(i_strFavorite)
            TitleData.FavoriteList.Add(i_strFavorite)
            SaveTitleData()
        End If
    End Sub

    ''' <summary>
    ''' Moves the entry to the top: an existing copy is removed at the same index from both the list
    ''' box and HistryList, which only works while the two stay index for index. With 20 entries a
    ''' new one makes 21 and the last is dropped from both.
    ''' </summary>
    Public Sub AddHistory(ByRef i_strHistory As String)
        Dim iIndex As Integer = lbHistory.Items.IndexOf(i_strHistory)
        If iIndex <> -1 Then
            lbHistory.Items.RemoveAt(iIndex)
            TitleData.HistryList.RemoveAt(iIndex)
        End If
        lbHistory.Items.Insert(0, i_strHistory)
        TitleData.HistryList.Insert(0, i_strHistory)
        If TitleData.HistryList.Count > HISTORY_MAX_NUM Then
            lbHistory.Items.RemoveAt(TitleData.HistryList.Count - 1)
            TitleData.HistryList.RemoveAt(TitleData.HistryList.Count - 1)
        End If
        SaveTitleData()
    End Sub

    ''' <summary>
    ''' Same move-to-top and cap of 20 as AddHistory, but on the tag-encoded text, so a multi-line
    ''' statement is one list item and duplicates are found by their encoded form.
    ''' </summary>
    Public Sub AddSQLHistory(ByRef i_strHistory As String)
        Dim strHistory As String = MakeEncodeTag(i_strHistory)
        Dim Index As Integer = lbFavorite.Items.IndexOf(strHistory)
        If Index <> -1 Then
            lbFavorite.Items.RemoveAt(Index)
            TitleData.FavoriteList.RemoveAt(Index)
        End If
        lbFavorite.Items.Insert(0, strHistory)
        TitleData.FavoriteList.Insert(0, strHistory)
        If TitleData.FavoriteList.Count > FAVORITE_MAX_NUM Then
            lbFavorite.Items.RemoveAt(TitleData.FavoriteList.Count - 1)
            TitleData.FavoriteList.RemoveAt(TitleData.FavoriteList.Count - 1)
        End If
        SaveTitleData()
    End Sub

    ''' <summary>
    ''' Saves even when nothing was selected.
    ''' </summary>
    Public Sub DelHistory()
        'SQL履歴の削除
        Dim iIndex As Integer = lbHistory.SelectedIndex
        If iIndex <> -1 Then
            lbHistory.Items.RemoveAt(iIndex)
            TitleData.HistryList.RemoveAt(iIndex)
        End If
        SaveTitleData()
    End Sub

    Public Sub DelSQLHistory()
        'SQL履歴の削除
        Dim iIndex As Integer = lbFavorite.SelectedIndex
        If iIndex <> -1 Then
            lbFavorite.Items.RemoveAt(iIndex)
            TitleData.FavoriteList.RemoveAt(iIndex)
        End If
        SaveTitleData()
    End Sub

    ''' <summary>
    ''' CRLF is replaced before lone LF and CR, so "a" CRLF "b" becomes "a&lt;#LINE#&gt;b" with one
    ''' tag instead of two.
    ''' </summary>
    Private Function MakeEncodeTag(ByRef i_strData As String) As String
        Dim strReturn As String = i_strData
        strReturn = Replace(strReturn, vbTab, "<#TAB#>")
        strReturn = Replace(strReturn, vbCrLf, "<#LINE#>")
        strReturn = Replace(strReturn, vbLf, "<#LINE#>")
        strReturn = Replace(strReturn, vbCr, "<#LINE#>")
        Return strReturn
    End Function

    ''' <summary>
    ''' Every line tag becomes CRLF, so a statement typed with LF line ends comes back with CRLF.
    ''' </summary>
    Private Function MakeDecodeTag(ByRef i_strData As String) As String
        Dim strReturn As String = i_strData
        strReturn = Replace(strReturn, "<#TAB#>", vbTab)
        strReturn = Replace(strReturn, "<#LINE#>", vbCrLf)
        Return strReturn
    End Function

    Private Sub SaveTitleData()
        TitleKanri.Save(TitleData)
    End Sub

    ''' <summary>
    ''' Every real edit marks the text as changed and refreshes suggestions for the word before the
    ''' caret, according to NowMode. The searches pump messages while they wait, so a TextChanged
    ''' raised meanwhile only sets SearchAgainFlg, and the running search then looks once more at
    ''' the word as it stands.
    ''' </summary>
    Private Sub rtMain_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rtMain.TextChanged
        ' A blank word turns on the full candidate list for modes 5 and 4, and mode 3 always shows
        ' every value.
        If EditableFlg Then
            UpdateFlg = True
            If SearchingFlg Then
                SearchAgainFlg = True
                Exit Sub
            End If
            SearchingFlg = True
            Try
                Do
                    SearchAgainFlg = False
                    Dim strData As String = GetMoji(rtMain)
                    Select Case NowMode
                        Case 5
                            If strData = "" Then
                                KouhoKanri.AllFlg = True
                            End If
                            frmHelper.CheckMeireiS(KouhoKanri, strData)
                        Case 4
                            If strData = "" Then
                                KouhoKanri.AllFlg = True
                            End If
                            frmHelper.CheckKata(KouhoKanri, strData)
                        Case 3
                            ' Quotes are stripped so a value typed inside quotes still matches the
                            ' value list.
                            strData = strData.Replace("'", "")
                            frmHelper.AllFlg = True
                            frmHelper.CheckValueMoji(KouhoKanri, strData)
                        Case Else
                            ' Pinned tables win over a package, and a package over the plain word
                            ' search.
                            If NowTableList.Count <> 0 Then
                                frmHelper.CheckTableMoji(KouhoKanri, strData, NowTableList)
                            ElseIf NowPackage <> "" Then
                                frmHelper.CheckStoredMoji(KouhoKanri, strData, NowPackage)
                            Else
                                frmHelper.CheckMoji(KouhoKanri, strData)
                            End If
                    End Select
                Loop While SearchAgainFlg
            Finally
                SearchingFlg = False
            End Try
            ' Moved after the search so the helper follows the caret even when the text edit
            ' changed lines.
            SetHelperPosition()
            If RedrawFlg Then
                changeFontColors()
                RedrawFlg = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unless KogamenMode, loads settings, picks or creates the title, connects and builds
    ''' KouhoKanri; in both cases it then applies colors and geometry and creates the slot tables
    ''' before starting Timer1.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        rtMain.LanguageOption = RichTextBoxLanguageOptions.UIFonts
        rtMain.AllowDrop = True
        If Not KogamenMode Then
            DBDataKanri = New clsDbDataKanri
            DBDataKanri.Load("osh.dat")
            Dim TitleKanriOld As New clsTitleKanri
            Dim NewTitleKanri As New clsNewTitleKanri
            NewTitleKanri.Load()
            TitleKanriOld.Load()
            ' Titles from the old store are moved to the new store once: each joins the titles
            ' already there, is marked used, given a file name no other title uses and saved, and
            ' then the old file is deleted. A title already in the new store keeps its own data.
            If TitleKanriOld.TitleList.Count <> 0 Then
                Dim intNo As Integer = 1
                For Each strKey As String In TitleKanriOld.TitleList.Keys
                    Dim TData As clsTitleData = TitleKanriOld.TitleList(strKey)
                    If Not NewTitleKanri.TitleList.ContainsKey(strKey) Then
                        TData.UseFlg = True
                        TData.FileName = NewTitleKanri.MakeFileName
                        NewTitleKanri.TitleList.Add(strKey, TData)
                    End If
                    intNo = intNo + 1
                Next
                NewTitleKanri.Save()
                TitleKanriOld.DeleteFile()
            End If
            TitleKanri = NewTitleKanri
            frmTitleList.lbTitleList.BackColor = DBDataKanri.ScreenColor
            frmTitleList.lbTitleList.ForeColor = DBDataKanri.NormalColor
            ' If no title comes back from the list form, a numbered default name is tried from 1
            ' upward until IsTitle finds none. The TitleKanri declared inside this block hides the
            ' field, so lookup and creation go through a fresh instance.
            TitleData = frmTitleList.GetTitle(DBDataKanri)
            If TitleData Is Nothing Then
                Dim TitleKanri As New clsNewTitleKanri
                Dim intNo As Integer = 1
                While True
                    Dim Title As String = "名前なし-" & intNo
                    TitleData = TitleKanri.IsTitle(Title)
                    If TitleData Is Nothing Then
                        TitleData = TitleKanri.MakeNewTitle(Title)
                        Exit While
                    End If
                    intNo = intNo + 1
                End While
            End If
            ' A title with a stored user connects from its own data; otherwise the connect dialog
            ' asks for one.
            If TitleData.User <> "" Then
                DBDataKanri.NowDB.FromCopy(TitleData)
            Else
                frmConnect.ShowExecute(DBDataKanri, TitleData)
            End If
            KouhoKanri = New clsKouhoKanri(DBDataKanri.NowDB, DBDataKanri.InitialDirectory)
            Meisho = TitleData.Title
            SetFavorite(TitleData.FavoriteList)
            SetHistory(TitleData.HistryList)
        End If
        rtMain.BackColor = DBDataKanri.ScreenColor
        frmHelper.lbKouho.BackColor = DBDataKanri.ScreenColor
        lbFavorite.BackColor = DBDataKanri.ScreenColor
        lbFavorite.ForeColor = DBDataKanri.NormalColor
        lbHistory.BackColor = DBDataKanri.ScreenColor
        lbHistory.ForeColor = DBDataKanri.NormalColor
        ' Any failure while applying the saved geometry, such as a splitter distance the container
        ' rejects, resets all six values to fixed defaults and applies those.
        Try
            Me.Left = DBDataKanri.Left
            Me.Top = DBDataKanri.Top
            Me.Width = DBDataKanri.Width
            Me.Height = DBDataKanri.Height
            Me.SplitContainer1.SplitterDistance = DBDataKanri.FWidth
            Me.SplitContainer2.SplitterDistance = DBDataKanri.FHeight
        Catch ex As Exception
            DBDataKanri.Left = 0
            DBDataKanri.Top = 0
            DBDataKanri.Width = 813
            DBDataKanri.Height = 626
            DBDataKanri.FWidth = 111
            DBDataKanri.FHeight = 249
            Me.Left = DBDataKanri.Left
            Me.Top = DBDataKanri.Top
            Me.Width = DBDataKanri.Width
            Me.Height = DBDataKanri.Height
            Me.SplitContainer1.SplitterDistance = DBDataKanri.FWidth
            Me.SplitContainer2.SplitterDistance = DBDataKanri.FHeight
        End Try
        rtMain.RightMargin = 143165576
        frmHelper.NowMain = Me
        ssSchema.Text = DBDataKanri.NowDB.UserID & "@" & DBDataKanri.NowDB.Schema
        ' Created only here; many handlers read these without a null check.
        NowTableList = New Hashtable
        NowPackageList = New Hashtable
        Me.ActiveControl = rtMain
        ' Started last, as each tick reads KouhoKanri, NowTableList and DBDataKanri.
        Timer1.Enabled = True
    End Sub


    Private Sub rtMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtMain.KeyDown
        If EditableFlg Then
            Dim KeyValue As Integer = e.KeyCode
            Select Case KeyValue
                ' 9 is the Tab key code. With a selection, Shift+Tab removes one tab after each LF
                ' and one at the very start: TAB "a" LF TAB "b" gives "a" LF "b". Without a
                ' selection Tab is left to the box.
                Case 9
                    If rtMain.SelectionLength <> 0 Then
                        Dim SelectString As String = rtMain.SelectedText
                        If e.Shift Then
                            SelectString = SelectString.Replace(vbLf & vbTab, vbLf)
                            If SelectString.Substring(0, 1) = vbTab Then
                                SelectString = SelectString.Substring(1)
                            End If
                        Else
                            ' Indents each selected line. For "a" LF "b" LF this gives TAB "a" LF
                            ' TAB "b" LF: the tab added after a final LF is dropped, so the next
                            ' line is not indented.
                            SelectString = SelectString.Replace(vbLf, vbLf & vbTab)
                            If SelectString.EndsWith(vbLf & vbTab) Then
                                SelectString = SelectString.Substring(0, SelectString.Length - 1)
                            End If
                            SelectString = vbTab & SelectString
                        End If
                        rtMain.SelectedText = SelectString
                        e.Handled = True
                        Exit Sub
                    End If
                ' Moves focus into the candidate list, selecting the first entry if none is, so
                ' the arrows then step through candidates.
                Case Keys.Down, Keys.Up
                    If frmHelper.Visible And frmHelper.lbKouho.Items.Count <> 0 Then
                        If frmHelper.lbKouho.SelectedIndex = -1 Then
                            frmHelper.lbKouho.SelectedIndex = 0
                        End If
                        frmHelper.lbKouho.Focus()
                        e.Handled = True
                        Exit Sub
                    End If
                ' Not marked handled, so the caret still moves after the helper is hidden.
                Case Keys.Left, Keys.Right
                    If frmHelper.Visible Then
                        frmHelper.Visible = False
                        Exit Sub
                    End If
                Case Keys.Escape
                    If frmHelper.Visible Then
                        frmHelper.Visible = False
                        Exit Sub
                    End If
                Case Keys.Oem1
                    Select Case e.KeyData
                        Case (Keys.Control Or Keys.Oem1)
                            rtMain.SelectedText = Now.ToString("HH:mm:ss")
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.Oemplus
                    Select Case e.KeyData
                        Case (Keys.Control Or Keys.Oemplus)
                            rtMain.SelectedText = Now.ToString("yyyy/MM/dd")
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.W
                    Select Case e.KeyData
                        Case (Keys.W Or Keys.Control)
                            ' Uses the table in slot "1" with the column name and value read from
                            ' the caret's line.
                            If NowTableList.ContainsKey("1") Then
                                KouhoKanri.SetColumnData(CStr(NowTableList("1")), GetColumnName(), GetColumnValue())
                            End If
                            e.Handled = True
                            Exit Sub
                    End Select
                ' GetColumnName gives the word before " = ", " in " or " as " on the caret's line.
                ' For each pinned table, a word equal to the table name inserts GetJapanTable's
                ' result; otherwise GetJapanColumn's result is inserted when it differs from the
                ' word. Hashtable order decides which table wins when several match.
                Case Keys.D
                    Select Case e.KeyData
                        Case (Keys.D Or Keys.Control)
                            Dim TableName As String = GetColumnName()
                            If TableName <> "" Then
                                Dim cstrReturn As String = ""
                                For Each strT As String In NowTableList.Values
                                    If strT = TableName Then
                                        cstrReturn = KouhoKanri.GetJapanTable(strT)
                                        If cstrReturn <> "" Then
                                            rtMain.SelectedText = cstrReturn
                                            Exit For
                                        End If
                                    End If
                                    cstrReturn = KouhoKanri.GetJapanColumn(strT, TableName)
                                    If cstrReturn <> "" AndAlso cstrReturn <> TableName Then
                                        rtMain.SelectedText = cstrReturn
                                        Exit For
                                    End If
                                Next
                                ' With no Japanese name in any pinned table, the name itself is inserted.
                                If cstrReturn = TableName Then
                                    rtMain.SelectedText = cstrReturn
                                End If
                            End If
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.T
                    Select Case e.KeyData
                        Case (Keys.T Or Keys.Control)
                            SetMode(3, e)
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.R
                    Select Case e.KeyData
                        Case (Keys.R Or Keys.Control)
                            e.Handled = True
                            mnuReplace_Click(sender, e)
                            Exit Sub
                    End Select
                Case Keys.E
                    Select Case e.KeyData
                        Case (Keys.E Or Keys.Control)
                            e.Handled = True
                            mnuCodeColor_Click(sender, e)
                            Exit Sub
                    End Select
                Case Keys.F
                    Select Case e.KeyData
                        Case (Keys.F Or Keys.Control)
                            frmHelper.SimpleFlg = True
                            KouhoKanri.SimpleFlg = True
                            ' Reruns the candidate search on the current word without any text
                            ' change.
                            rtMain_TextChanged(rtMain, e)
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.H
                    Select Case e.KeyData
                        Case (Keys.H Or Keys.Control)
                            ' The list opens after this key is done, so its backspace character is
                            ' suppressed before the list's waits let it reach the editor.
                            e.SuppressKeyPress = True
                            BeginInvoke(New Action(Sub() SetMode(4, e)))
                            Exit Sub
                    End Select
                Case Keys.B
                    Select Case e.KeyData
                        Case (Keys.B Or Keys.Control)
                            SetMode(5, e)
                            e.Handled = True
                            Exit Sub
                    End Select
                Case Keys.Q
                    Select Case e.KeyData
                        Case (Keys.Q Or Keys.Control)
                            e.Handled = True
                            ' Ctrl+Q, G, P and O run the statement in modes 0, 2, 3 and 5; see
                            ' SQLExecute.
                            SQLExecute(0)
                            Exit Sub
                    End Select
                Case Keys.G
                    Select Case e.KeyData
                        Case (Keys.G Or Keys.Control)
                            e.Handled = True
                            SQLExecute(2)
                            Exit Sub
                    End Select
                Case Keys.P
                    If e.KeyData = (Keys.Control Or Keys.P) Then
                        e.Handled = True
                        SQLExecute(3)
                    End If
                Case Keys.O
                    Select Case e.KeyData
                        Case (Keys.O Or Keys.Control)
                            e.Handled = True
                            SQLExecute(5)
                            Exit Sub
                    End Select
                Case Keys.L
                    If e.KeyData = (Keys.Control Or Keys.L) Then
                        e.Handled = True
                        ' The statement's line ends are turned into CRLF before it goes to the
                        ' plus window, which is shown first and gets the text only when
                        ' UpdateEnable is "0" and it is not busy.
                        Dim strData As String = GetSQL(rtMain)
                        strData = strData.Replace(vbLf, vbCrLf)
                        frmSQLPlus.ShowExecute(DBDataKanri.NowDB)
                        If TitleData.UpdateEnable = "0" Then
                            If frmSQLPlus.m_OnStatus Then
                                MsgBox("SQL実行中は追加できません。", MsgBoxStyle.Critical, "SQL HelperS Plusへ投稿")
                            Else
                                frmSQLPlus.m_objPlus.ExecuteSQLs(strData)
                            End If
                        End If
                    End If
                ' Codes 97 to 105 are NumPad1 to NumPad9. With Ctrl, Ctrl+NumPad3 minus
                ' Ctrl+NumPad0 is 3, the slot number; a plain key gives a negative number and is
                ' left alone.
                Case 97 To 105
                    Dim intNo As Integer = e.KeyData - (Keys.Control Or Keys.NumPad0)
                    If intNo >= 0 Then
                        SetHelperData(intNo)
                        e.Handled = True
                        Exit Sub
                    End If
                ' Codes 49 to 57 are D1 to D9, handled the same way as the keypad digits.
                Case 49 To 57
                    Dim intNo As Integer = e.KeyData - (Keys.Control Or Keys.D0)
                    If intNo >= 0 Then
                        SetHelperData(intNo)
                        e.Handled = True
                        Exit Sub
                    End If
                ' Ctrl+0 clears every table slot and the package at once.
                Case Keys.D0, Keys.NumPad0
                    If (e.KeyData = (Keys.Control Or Keys.D0)) OrElse _
                       (e.KeyData = (Keys.Control Or Keys.NumPad0)) Then
                        ClearNowTableList()
                        NowPackage = ""
                        frmHelper.Visible = False
                        e.Handled = True
                        Exit Sub
                    End If
                Case Keys.Space
                    Select Case e.KeyData
                        Case (Keys.Space Or Keys.Control)
                            frmHelper.AllFlg = True
                            KouhoKanri.AllFlg = True
                            ' The space is typed here, after this key is done, as not every platform
                            ' types one for Ctrl+Space; the full list opens with it.
                            e.SuppressKeyPress = True
                            BeginInvoke(New Action(Sub() rtMain.SelectedText = " "))
                            Exit Sub
                    End Select
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Loads the value list of the column on the caret's line for the table in slot "1". It polls
    ''' KouhoKanri.StatusMessage every second, pumping messages and showing the status in the wait
    ''' window, until it equals the completion text compared here, then switches to mode 3 and shows
    ''' all values.
    ''' </summary>
    Private Sub ExecuteSetValue()
        Dim strColumn As String = GetColumnName()
        If strColumn <> "" Then
            frmHelper.lbKouho.Items.Clear()
            KouhoKanri.GetValueList(NowTableList("1"), strColumn)
            Thread.Sleep(100)
            Application.DoEvents()
            frmHelper.WaitOpen(KouhoKanri.StatusMessage)
            While KouhoKanri.StatusMessage <> "取込完了"
                Thread.Sleep(1000)
                Application.DoEvents()
                frmHelper.WaitOpen(KouhoKanri.StatusMessage)
            End While
            NowMode = 3
            frmHelper.AllFlg = True
            frmHelper.CheckValueMoji(KouhoKanri, "")
            frmHelper.WaitClose()
        Else
            ' Only updates the mode menu marks; slots and package stay as they are.
            SetMode(0)
        End If
    End Sub

    ''' <summary>
    ''' Pins, moves or unpins the word at the caret. A table already in another slot leaves it
    ''' first; asking for the slot it already had unpins it, so if "emp" is in slot 2, Ctrl+2 unpins
    ''' it and Ctrl+3 moves it to 3. A stored object becomes NowPackage; any other word empties the
    ''' slot and the package.
    ''' </summary>
    Private Sub SetHelperData(ByVal i_intNo As Integer)
        Dim strNo As String = i_intNo
        Dim strTable As String = NowData()
        NowMode = 0
        If KouhoKanri.ExistTable(strTable) Then
            Dim strBeforeNo As String = ExistTableList(strTable)
            If strBeforeNo <> "0" Then
                NowTableList.Remove(strBeforeNo)
            End If
            If i_intNo = strBeforeNo Then
                SetMode(0)
                Exit Sub
            Else
                If NowTableList.ContainsKey(strNo) Then
                    NowTableList(strNo) = strTable
                Else
                    NowTableList.Add(strNo, strTable)
                End If
            End If
        ElseIf KouhoKanri.ExistStored(strTable) Then
            NowPackage = strTable
        Else
            If NowTableList.ContainsKey(strNo) Then
                NowTableList.Remove(strNo)
            End If
            NowPackage = ""
            frmHelper.Visible = False
        End If
        SetMode(0)
    End Sub

    ''' <summary>
    ''' Inverts the slot map into table to slot, keeping the first slot met in Hashtable order for a
    ''' table pinned twice. "0" means not pinned; slots start at "1".
    ''' </summary>
    Private Function ExistTableList(ByRef i_strTable As String) As String
        Dim strReturn As String = "0"
        Dim htTable As New Hashtable
        Dim strNo As String
        For Each strkey As String In NowTableList.Keys
            strNo = NowTableList(strkey)
            If Not htTable.ContainsKey(strNo) Then
                htTable.Add(strNo, strkey)
            End If
        Next
        If htTable.ContainsKey(i_strTable) Then
            strReturn = htTable(i_strTable)
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Pins into the first free slot from 1 to 9; with all nine taken, slot "9" is overwritten.
    ''' Already pinned tables are left where they are.
    ''' </summary>
    Public Sub SetNowTableList(ByRef i_strTable As String)
        If ExistTableList(i_strTable) = "0" Then
            Dim strNo As String = "9"
            Dim strNo2 As String
            For intNo As Integer = 1 To 9
                strNo2 = intNo
                If Not NowTableList.ContainsKey(strNo2) Then
                    strNo = strNo2
                    NowTableList.Add(strNo, i_strTable)
                    Exit For
                End If
            Next
            NowTableList(strNo) = i_strTable
        End If
    End Sub

    ''' <summary>
    ''' Also drops KouhoKanri's cached values, which belong to the pinned tables.
    ''' </summary>
    Public Sub ClearNowTableList()
        NowTableList.Clear()
        KouhoKanri.ClearValueData()
        NowMode = 0
        SetMode(0)
    End Sub

    ''' <summary>
    ''' Returns the whole word around the caret: back to space, LF, '.' or tab, and forward to
    ''' space, CR, '.', tab or LF. Unlike GetMoji it includes the part right of the caret and does
    ''' not stop at '(' or quotes. "" when nothing lies between the two bounds.
    ''' </summary>
    Private Function NowData() As String
        Dim strReturn As String = ""
        Dim strData As String = rtMain.Text
        Dim intPos As Integer = rtMain.SelectionStart
        Dim intStartPos As Integer = intPos
        Dim chrMoji As String = ""
        While intStartPos > 0
            intStartPos = intStartPos - 1
            chrMoji = strData.Substring(intStartPos, 1)
            If chrMoji = " " OrElse chrMoji = vbLf OrElse chrMoji = "." Or chrMoji = vbTab Then
                intStartPos = intStartPos + 1
                Exit While
            End If
        End While
        While intPos < strData.Length
            chrMoji = strData.Substring(intPos, 1)
            If chrMoji = " " OrElse chrMoji = vbCr OrElse chrMoji = "." Or chrMoji = vbTab OrElse chrMoji = vbLf Then
                Exit While
            End If
            intPos = intPos + 1
        End While
        If intPos <> 0 AndAlso intPos <> intStartPos Then
            Try
                strReturn = strData.Substring(intStartPos, intPos - intStartPos)
            Catch ex As Exception
                KouhoKanri.ErrorMessage = ex.Message
            End Try
        End If
        Return strReturn
    End Function

    Private Sub mnuFileOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileOpen.Click
        If UpdateFlg Then
            Dim msr As MsgBoxResult = MsgBox("保存されていませんがよろしいですか？", _
            MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "読み込み")
            If msr = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' The opened path also becomes the default for the next save.
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileOpen(OpenFileDialog1.FileName)
            SaveFileDialog1.FileName = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Always asks for a path. On failure UpdateFlg stays set and the start directories keep their
    ''' old value.
    ''' </summary>
    Private Sub mnuFileSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFileSave.Click
        If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            EditableFlg = False
            Application.DoEvents()
            Try
                clsCommon.SaveText(SaveFileDialog1.FileName, rtMain.Text)
                DBDataKanri.InitialDirectory = System.IO.Path.GetDirectoryName(SaveFileDialog1.FileName) & "\"
                KouhoKanri.SetInitialDirectory(DBDataKanri.InitialDirectory)
                UpdateFlg = False
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "保存")
            End Try
            EditableFlg = True
            Application.DoEvents()
        End If
    End Sub

    Private Sub mnuDBConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDBConnect.Click
        frmConnect.ShowExecute(DBDataKanri, TitleData)
    End Sub

    ''' <summary>
    ''' Paints everything normal, then each keyword case-insensitively, then long words, then
    ''' comments and strings last, so a keyword inside a comment or string ends in the comment
    ''' color. Keywords with a space or tab in them only match where that character follows or
    ''' precedes. The caret and selection are restored at the end.
    ''' </summary>
    Public Sub changeFontColors()
        Dim intStart As Integer = rtMain.SelectionStart
        Dim intLength As Integer = rtMain.SelectionLength
        rtMain.SelectionStart = 0
        rtMain.SelectionLength = rtMain.TextLength
        rtMain.SelectionColor = DBDataKanri.NormalColor
        changeFontColor("select", DBDataKanri.MeireiColor)
        changeFontColor("from ", DBDataKanri.MeireiColor)
        changeFontColor("insert", DBDataKanri.MeireiColor)
        changeFontColor("into", DBDataKanri.MeireiColor)
        changeFontColor("values", DBDataKanri.MeireiColor)
        changeFontColor("update ", DBDataKanri.MeireiColor)
        changeFontColor("set ", DBDataKanri.MeireiColor)
        changeFontColor("delete ", DBDataKanri.MeireiColor)
        changeFontColor("sysdate", DBDataKanri.MeireiColor)
        changeFontColor("where", DBDataKanri.MeireiColor)
        changeFontColor("and ", DBDataKanri.MeireiColor)
        changeFontColor("and" & vbTab, DBDataKanri.MeireiColor)

        changeFontColor("case ", DBDataKanri.MeireiColor)
        changeFontColor(" when ", DBDataKanri.MeireiColor)
        changeFontColor(" then ", DBDataKanri.MeireiColor)
        changeFontColor(" else ", DBDataKanri.MeireiColor)
        changeFontColor("else" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor("end if", DBDataKanri.MeireiColor)
        changeFontColor("elsif", DBDataKanri.MeireiColor)
        changeFontColor(" end ", DBDataKanri.MeireiColor)
        changeFontColor("end ", DBDataKanri.MeireiColor)

        changeFontColor("create table", DBDataKanri.MeireiColor)
        changeFontColor("comment on table", DBDataKanri.MeireiColor)
        changeFontColor("create or replace", DBDataKanri.MeireiColor)
        changeFontColor("package body", DBDataKanri.MeireiColor)
        changeFontColor("package", DBDataKanri.MeireiColor)
        changeFontColor("exception", DBDataKanri.MeireiColor)
        changeFontColor(" as ", DBDataKanri.MeireiColor)
        changeFontColor(" is ", DBDataKanri.MeireiColor)
        changeFontColor(" not ", DBDataKanri.MeireiColor)
        changeFontColor(" nvl", DBDataKanri.MeireiColor)
        changeFontColor(vbTab & "nvl", DBDataKanri.MeireiColor)
        changeFontColor("for ", DBDataKanri.MeireiColor)
        changeFontColor("for" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor("loop ", DBDataKanri.MeireiColor)
        changeFontColor("loop" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor("or ", DBDataKanri.MeireiColor)
        changeFontColor("or" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor(" out ", DBDataKanri.MeireiColor)
        changeFontColor("out" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor("begin ", DBDataKanri.MeireiColor)
        changeFontColor("begin" & vbTab, DBDataKanri.MeireiColor)

        changeFontColor("in ", DBDataKanri.MeireiColor)
        changeFontColor("in" & vbTab, DBDataKanri.MeireiColor)
        changeFontColor("order by ", DBDataKanri.MeireiColor)
        changeFontColor("group by ", DBDataKanri.MeireiColor)

        changeErrorFontColor(DBDataKanri.ErrorColor)
        changeCommentFontColor(DBDataKanri.CommentColor)
        rtMain.SelectionStart = intStart
        rtMain.SelectionLength = intLength
        ' With an empty selection this sets the color of text typed next at the caret.
        rtMain.SelectionColor = DBDataKanri.NormalColor
    End Sub

    ''' <summary>
    ''' Byte count in code page 932, where double-byte characters take 2 bytes.
    ''' </summary>
    Private Shared Function LenB(ByVal str As String) As Integer
        Return System.Text.Encoding.GetEncoding(932).GetByteCount(str)
    End Function

    ''' <summary>
    ''' Colors every occurrence of any word longer than 30 units. Words are split on spaces after
    ''' line breaks, tabs, '.', ',' and '(' become spaces, and double quotes are removed rather than
    ''' splitting.
    ''' </summary>
    Private Sub changeErrorFontColor(ByRef i_color As System.Drawing.Color)
        Dim Start, Length, LengthB As Integer
        Dim text, strBuf As String
        text = rtMain.Text
        Start = 0
        Dim s() As String = Split(text.Replace(vbCrLf, " "). _
                      Replace(vbLf, " "). _
                      Replace(vbTab, " "). _
                      Replace(".", " "). _
                      Replace(",", " "). _
                      Replace("""", ""). _
                      Replace("(", " "), _
                     " ")
        For Each strBuf In s
            Length = Len(strBuf)
            LengthB = LenB(strBuf)
            ' LengthB - Length is the count of double-byte characters; each counts 3 and the rest
            ' 1. Four characters with two double-byte ones give LenB 6 and 2 * 3 + 2 = 8.
            If Length <> LengthB Then _
            Length = (LengthB - Length) * 3 + (Length - (LengthB - Length))
            If Length > 30 Then
                Start = 0
                While True
                    Start = FindSelect(strBuf, Start)
                    If Start < 0 Then
                        Exit While
                    End If
                    rtMain.SelectionColor = i_color
                    Start = Start + 1
                End While
            End If
        Next
    End Sub

    Private Sub changeCommentFontColor(ByRef i_color As System.Drawing.Color)
        Dim searchStr As String = "--"
        Dim text As String = rtMain.Text
        Dim Start As Integer = 0
        Dim intStart, Length As Integer
        While True
            Start = rtMain.Find(searchStr, Start, RichTextBoxFinds.None)
            If Start < 0 Then
                Exit While
            End If
            intStart = Start
            Length = text.IndexOf(vbLf, Start) - intStart
            ' A "--" on a last line with no LF makes the length negative and ends the pass.
            If Length <= 0 Then
                Exit While
            End If
            rtMain.SelectionStart = intStart
            rtMain.SelectionLength = Length
            rtMain.SelectionColor = i_color
            Start = Start + 1
        End While

        searchStr = "'"
        Start = 0
        While Start < rtMain.TextLength
            Start = rtMain.Find(searchStr, Start, RichTextBoxFinds.None)
            If Start < 0 Then
                Exit While
            End If
            intStart = Start
            ' For "'a' x 'b'" this colors 0 to 2, then jumps past the closing quote and colors 6
            ' to 8. An unmatched quote gives a length of 0 or less and ends the pass.
            Length = text.IndexOf("'", Start + 1) - intStart + 1
            If Length <= 0 Then
                Exit While
            End If
            rtMain.SelectionStart = intStart
            rtMain.SelectionLength = Length
            rtMain.SelectionColor = i_color
            Start = Start + Length
        End While

        searchStr = "/*"
        Start = 0
        While Start < rtMain.TextLength
            Start = rtMain.Find(searchStr, Start, RichTextBoxFinds.None)
            If Start < 0 Then
                Exit While
            End If
            intStart = Start
            Length = text.IndexOf("*/", Start) - intStart + 2
            If Length <= 0 Then
                Exit While
            End If
            rtMain.SelectionStart = intStart
            rtMain.SelectionLength = Length
            rtMain.SelectionColor = i_color
            Start = Start + Length
        End While

    End Sub

    Private Sub changeFontColor(ByRef i_strWord As String, ByRef i_color As System.Drawing.Color)
        Dim Start As Integer = 0
        While True
            ' Find without MatchCase ignores case. The match is selected, and SelectionColor
            ' then applies to that match. Moving on by 1 instead of by the word length also finds
            ' overlapping matches.
            Start = FindSelect(i_strWord, Start)
            If Start < 0 Then
                Exit While
            End If
            rtMain.SelectionColor = i_color
            Start = Start + 1
        End While
    End Sub

    ''' <summary>
    ''' Saves the settings, with the geometry Timer1 copied in, and when a title name is set writes
    ''' the current connection into TitleData before handing it to TitleKanri.RemoveTitle.
    ''' </summary>
    Private Sub frmMain_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        If Not KogamenMode Then
            DBDataKanri.Save("osh.dat")
            If Meisho <> "" Then
                TitleData.Title = Meisho
                TitleData.User = DBDataKanri.NowDB.UserID
                TitleData.Password = DBDataKanri.NowDB.Password
                TitleData.Schema = DBDataKanri.NowDB.Schema
                TitleData.UseFlg = True
                TitleKanri.RemoveTitle(TitleData, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the caption and status bar, mirrors window geometry into DBDataKanri, and serves
    ''' the one-shot flags: recolor, finished runs, CompleteFlg and TableEditFlg.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer1.Tick
        Me.Text = My.Application.Info.Title & " - " & Meisho & " - " & KouhoKanri.ErrorMessage
        If UpdateFlg Then
            Me.Text = Me.Text & "(更新)"
        End If
        StatusStrip2.Text = KouhoKanri.StatusMessage
        StatusStrip3.Text = ""
        For Each strTableNo As String In NowTableList.Keys
            Dim strTableName As String = NowTableList(strTableNo)
            ' Lists the pinned slots as number, colon, table, in Hashtable order.
            StatusStrip3.Text = StatusStrip3.Text & strTableNo & "：" & strTableName & " "
        Next
        'スクリーン位置の保存----------------------------------
        DBDataKanri.Left = Me.Left
        DBDataKanri.Top = Me.Top
        DBDataKanri.Width = Me.Width
        DBDataKanri.Height = Me.Height
        DBDataKanri.FWidth = Me.SplitContainer1.SplitterDistance
        DBDataKanri.FHeight = Me.SplitContainer2.SplitterDistance
        'スクリーン位置の保存----------------------------------
        If RedrawFlg Then
            RedrawFlg = False
            ' EditableFlg is cleared so handlers that check it ignore anything raised while the
            ' text is reselected and recolored.
            EditableFlg = False
            changeFontColors()
            EditableFlg = True
        End If
        If SQLExecuter IsNot Nothing Then
            If SQLExecuter.EndFlg Then
                ' Grid runs were already released in SQLExecute; a finished clipboard run without
                ' errors copies ResultData to the clipboard.
                Select Case SQLExecuter.Mode
                    Case 2
                    Case Else
                        If Not SQLExecuter.ErrorFlg Then
                            KouhoKanri.ErrorMessage = "クリップボードにコピーしました"
                            Clipboard.SetText(SQLExecuter.ResultData)
                        End If
                End Select
            End If
            ' A run ending in error is released too, so a new run can start.
            If SQLExecuter.EndFlg OrElse SQLExecuter.ErrorFlg Then
                SQLExecuter = Nothing
                mnuSQLExecC.Enabled = True
            End If
        End If
        If KouhoKanri.CompleteFlg Then
            mnuSQLExecC.Enabled = True
            KouhoKanri.CompleteFlg = False
        End If
        If TableEditFlg Then
            TableEditFlg = False
            frmHelper.SimpleFlg = True
            KouhoKanri.SimpleFlg = True
            rtMain_TextChanged(rtMain, e)
        End If
    End Sub

    Private Sub VerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles VerToolStripMenuItem.Click
        frmAbout.ShowDialog()
    End Sub

    Private Sub rtMain_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rtMain.SelectionChanged
        lbMojiNum.Text = rtMain.SelectionLength & "文字"
    End Sub

    Private Sub mnuCodeColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCodeColor.Click
        ' Only requests the recolor; it happens on the next Timer1 tick or after the next
        ' TextChanged pass.
        RedrawFlg = True
    End Sub

    Private Sub mnuReplace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReplace.Click
        If rtMain.SelectedText <> "" Then
            frmReplace.tbMoto.Text = rtMain.SelectedText
        End If
        frmReplace.Show()

    End Sub

    ''' <summary>
    ''' Takes the caret's line with tabs as spaces, splits at " = ", else " in ", else " as ", and
    ''' returns the last word of the left side after its last '.'. "  and e.deptno = 10" gives
    ''' "deptno". Errors go to KouhoKanri.ErrorMessage and yield "".
    ''' </summary>
    Private Function GetColumnName() As String
        Dim strReturn As String = ""
        If NowTableList.Count <> 0 Then
            Try
                Dim n As Integer = rtMain.GetLineFromCharIndex(rtMain.SelectionStart)
                Dim strLine As String = rtMain.Lines(n)
                strLine = strLine.Replace(vbTab, " ")
                Dim strShubetu() As String = Split(strLine, " = ")
                If strShubetu.Length = 1 Then
                    strShubetu = Split(strLine, " in ")
                    If strShubetu.Length = 1 Then
                        strShubetu = Split(strLine, " as ")
                        If strShubetu.Length = 1 Then
                            Return strReturn
                        End If
                    End If
                End If
                Dim strItems() As String = Split(strShubetu(0), " ")
                Dim strItem() As String = Split(strItems(strItems.Length - 1), ".")
                strReturn = Trim(strItem(strItem.Length - 1))
            Catch ex As Exception
                KouhoKanri.ErrorMessage = ex.Message
            End Try
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Returns the first word right of " = " with quotes removed: "e.deptno = '10' and" gives "10".
    ''' A line with no " = " gives "".
    ''' </summary>
    Private Function GetColumnValue() As String
        Dim strReturn As String = ""
        If NowTableList.Count <> 0 Then
            Try
                Dim n As Integer = rtMain.GetLineFromCharIndex(rtMain.SelectionStart)
                Dim strLine As String = rtMain.Lines(n)
                strLine = strLine.Replace(vbTab, " ")
                Dim strShubetus() As String = Split(strLine, " = ")
                If strShubetus.Length = 0 Then
                    strShubetus = Split(strLine, " in ")
                    If strShubetus.Length = 0 Then
                        Return strReturn
                    End If
                End If
                If strShubetus.Length <= 1 Then
                Else
                    Dim strItems() As String = Split(strShubetus(1), " ")
                    strReturn = Trim(strItems(0).Replace("'", ""))
                End If
            Catch ex As Exception
                KouhoKanri.ErrorMessage = ex.Message
            End Try
        End If
        Return strReturn
    End Function

    ''' <summary>
    ''' Keeps the helper at the caret while the form moves.
    ''' </summary>
    Private Sub frmMain_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        If frmHelper.Visible Then
            SetHelperPosition()
        End If
    End Sub

    Private Sub mnuEClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEClear.Click
        KouhoKanri.ErrorMessage = ""
    End Sub

    ''' <summary>
    ''' Colors are applied only after the dialog returns OK, and the keywords are recolored on the
    ''' next tick.
    ''' </summary>
    Private Sub mnuSEditorC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSEditorC.Click
        If frmColorConfig.ShowExecute(DBDataKanri) = DialogResult.OK Then
            rtMain.BackColor = DBDataKanri.ScreenColor
            frmHelper.lbKouho.BackColor = DBDataKanri.ScreenColor
            frmHelper.lbKouho.ForeColor = DBDataKanri.NormalColor
            lbFavorite.BackColor = DBDataKanri.ScreenColor
            lbFavorite.ForeColor = DBDataKanri.NormalColor
            lbHistory.BackColor = DBDataKanri.ScreenColor
            lbHistory.ForeColor = DBDataKanri.NormalColor
            RedrawFlg = True
        End If
    End Sub

    ''' <summary>
    ''' RichTextBox.Find that also selects the match, as Mono's Find leaves the selection where it
    ''' was. Returns the match's position, or -1.
    ''' </summary>
    Public Function FindSelect(ByRef i_strWord As String, ByVal i_intStart As Integer) As Integer
        Dim intPos As Integer = rtMain.Find(i_strWord, i_intStart, RichTextBoxFinds.None)
        If intPos <> -1 Then
            rtMain.Select(intPos, i_strWord.Length)
        End If
        Return intPos
    End Function

    ''' <summary>
    ''' Selects the word under the pointer: GetMojiToEnd finds it, and searching from the caret
    ''' minus its length, clamped at 0, selects the first match from that point.
    ''' </summary>
    Private Sub rtMain_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtMain.MouseDoubleClick
        Dim strData As String = GetMojiToEnd(rtMain)
        Dim intStartPos As Integer = rtMain.SelectionStart - strData.Length
        If intStartPos < 0 Then
            intStartPos = 0
        End If
        FindSelect(strData, intStartPos)
    End Sub

    Private Sub mnuSQLExecC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSQLExecC.Click
        SQLExecute(0)
    End Sub

    Private Sub mnuSQLExecG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSQLExecG.Click
        SQLExecute(2)
    End Sub

    ''' <summary>
    ''' Keeps the current name when the input is unchanged; a new name is taken only when no other
    ''' title uses it, and the caption shows it on the next tick.
    ''' </summary>
    Private Sub mnuKoyu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKoyu.Click
        Dim Title As String = InputBox("Windowsタイトルを見分ける固有識別名を入力してください", "識別名の設定", Meisho)
        If Title Is Environ(255) OrElse Title = Meisho Then
            Exit Sub
        End If
        If TitleKanri.IsTitle(Title) Is Nothing Then
            TitleData.Title = Title
            Meisho = Title
            SaveTitleData()
        Else
            MsgBox("この名称は他で使われています。", MsgBoxStyle.Critical, "識別名の設定")
        End If
    End Sub

    ''' <summary>
    ''' Clicking one of the three placeholder words checked here selects it and opens candidates in
    ''' simple mode, so picking one replaces the placeholder. The table placeholder counts only with
    ''' no table pinned and the column placeholder only with one; the third also switches NowMode to
    ''' 4.
    ''' </summary>
    Private Sub rtMain_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtMain.MouseClick
        frmHelper.Visible = False
        Dim strData As String = GetMojiToEnd(rtMain)
        If (strData = "テーブル名" AndAlso NowTableList.Count = 0) OrElse _
        (strData = "カラム名" AndAlso NowTableList.Count <> 0) OrElse _
        strData = "データ型名" Then
            If strData = "データ型名" Then
                NowMode = 4
            End If
            Dim intStartPos As Integer = rtMain.SelectionStart - strData.Length
            If intStartPos < 0 Then
                intStartPos = 0
            End If
            FindSelect(strData, intStartPos)
            frmHelper.SimpleFlg = True
            KouhoKanri.SimpleFlg = True
            rtMain_TextChanged(rtMain, e)
        End If
    End Sub

    Private Sub lbHistory_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbHistory.MouseClick
        Dim iIndex As Integer = lbHistory.SelectedIndex
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                If iIndex <> -1 Then
                    ' History items are stored plain, so they are inserted without decoding.
                    rtMain.SelectedText = lbHistory.Items(iIndex)
                End If
                rtMain.Focus()
        End Select
    End Sub

    Private Sub cmsSubGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSubGrid.Click, cmsSubGrid2.Click
        SQLExecute(2)
    End Sub

    ''' <summary>
    ''' A right click selects the item under the pointer, or none when IndexFromPoint finds no item,
    ''' and focuses the list so the context menu commands find it through GetRealActiveControl.
    ''' </summary>
    Private Sub lbHistory_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbHistory.MouseDown
        Dim iIndex As Integer = lbHistory.SelectedIndex
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Right
                iIndex = lbHistory.IndexFromPoint(e.Location)
                lbHistory.SelectedIndex = iIndex
                lbHistory.Focus()
        End Select
    End Sub

    Private Sub cmsSubClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmsSubClipboard.Click, cmsSubClipboard2.Click
        SQLExecute(0)
    End Sub

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        If UpdateFlg Then
            Dim msr As MsgBoxResult = MsgBox("保存されていませんがよろしいですか？", _
            MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "読み込み")
            If msr = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        ' Clearing goes through EditableFlg like FileOpen, so emptying the text is not treated as
        ' an edit.
        EditableFlg = False
        Application.DoEvents()
        rtMain.Text = ""
        UpdateFlg = False
        EditableFlg = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Cancelling either question keeps the form open; the first also brings the plus window
    ''' forward.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not KogamenMode Then
            If frmSQLPlus.Visible Then
                Dim msr2 As MsgBoxResult = MsgBox("SQL HelperS Plusが開かれたままですがよろしいですか？", _
                MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "SQL HelperS Plus")
                If msr2 = MsgBoxResult.No Then
                    e.Cancel = True
                    frmSQLPlus.Activate()
                    Exit Sub
                End If
            End If
            If UpdateFlg Then
                Dim msr As MsgBoxResult = MsgBox("保存されていませんがよろしいですか？", _
                MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "読み込み")
                If msr = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
    End Sub

    Private Sub lbFavorite_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbFavorite.MouseDown
        Dim iIndex As Integer = lbFavorite.SelectedIndex
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Right
                iIndex = lbFavorite.IndexFromPoint(e.Location)
                lbFavorite.SelectedIndex = iIndex
                lbFavorite.Focus()
        End Select
    End Sub
    Private Sub lbFavorite_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbFavorite.MouseClick
        Dim iIndex As Integer = lbFavorite.SelectedIndex
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.Left
                If iIndex <> -1 Then
                    ' Favorites are stored tag-encoded, so they are decoded before insertion and a
                    ' recolor is requested.
                    rtMain.SelectedText = MakeDecodeTag(lbFavorite.Items(iIndex))
                    mnuCodeColor_Click(sender, e)
                End If
                rtMain.Focus()
        End Select
    End Sub

    Private Sub cmsSubEdit2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsSubEdit2.Click
        Dim iIndex As Integer = lbFavorite.SelectedIndex
        If iIndex <> -1 Then
            rtMain.SelectedText = MakeDecodeTag(lbFavorite.Items(iIndex))
            mnuCodeColor_Click(sender, e)
        End If
    End Sub

    Private Sub cmsSUbDel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsSUbDel2.Click
        If lbFavorite.SelectedIndex <> -1 Then
            DelSQLHistory()
        End If
    End Sub

    Private Sub lbFavorite_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbFavorite.MouseHover
    End Sub
    ''' <summary>
    ''' Last pointer position seen by lbFavorite_MouseMove; the tooltip is rebuilt only when the
    ''' pointer really moves.
    ''' </summary>
    Dim MousePos As New Point
    Private Sub lbFavorite_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lbFavorite.MouseMove
        If MousePos.X <> e.Location.X OrElse MousePos.Y <> e.Location.Y Then
            MousePos = e.Location
            Dim iIndex As Integer = lbFavorite.IndexFromPoint(MousePos)
            If iIndex <> -1 Then
                Dim strTip As String = MakeDecodeTag(lbFavorite.Items(iIndex))
                ' The tooltip shows at most the first 500 characters of the decoded statement.
                If strTip.Length > 500 Then
                    ttFavorite.SetToolTip(lbFavorite, strTip.Substring(0, 500))
                Else
                    ttFavorite.SetToolTip(lbFavorite, strTip)
                End If
                ttFavorite.Active = True
            Else
                ttFavorite.Active = False
            End If
        End If
    End Sub

    Private Sub cmsSubDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsSubDel.Click
        If lbHistory.SelectedIndex <> -1 Then
            DelHistory()
        End If
    End Sub

    Private Sub mnuExistTable_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExistTable.Click
        ' The two dialogs' titles are changed for this check only and restored afterwards,
        ' whatever the result.
        Dim kakunin1 As String = OpenFileDialog1.Title
        Dim kakunin2 As String = SaveFileDialog1.Title
        OpenFileDialog1.Title = "チェックしたいファイルを選んでください"
        SaveFileDialog1.Title = "出力したいファイル名を入れてください"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                clsUseTable.CheckUseTable(OpenFileDialog1.FileName, KouhoKanri.GetTableList, SaveFileDialog1.FileName)
                MsgBox("出力終わりました", MsgBoxStyle.Information, "テーブルチェック")
            End If
        End If
        OpenFileDialog1.Title = kakunin1
        SaveFileDialog1.Title = kakunin2
    End Sub

    Private Sub mnuNewW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewW.Click
        ' Starts another copy of the same executable.
        System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo With {.FileName = Application.ExecutablePath})
    End Sub

    Private Sub mnuPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPlus.Click
        frmSQLPlus.ShowExecute(DBDataKanri.NowDB)
    End Sub

    ''' <summary>
    ''' Only sets the menu marks, using Indeterminate as the mark; NowMode is not changed. Mode 0 is
    ''' shown as 1 when tables are pinned, else as 2 when a package is set.
    ''' </summary>
    Public Sub SetMode(ByVal i_intMode As Integer)
        tsmMode0.CheckState = CheckState.Unchecked
        tsmMode1.CheckState = CheckState.Unchecked
        tsmMode2.CheckState = CheckState.Unchecked
        tsmMode3.CheckState = CheckState.Unchecked
        tsmMode4.CheckState = CheckState.Unchecked
        tsmMode5.CheckState = CheckState.Unchecked
        Dim intNowMode As Integer = i_intMode
        If intNowMode = 0 AndAlso NowTableList.Count <> 0 Then
            intNowMode = 1
        End If
        If intNowMode = 0 AndAlso NowPackage <> "" Then
            intNowMode = 2
        End If
        Select Case intNowMode
            Case 0
                tsmMode0.CheckState = CheckState.Indeterminate
            Case 1
                tsmMode1.CheckState = CheckState.Indeterminate
            Case 2
                tsmMode2.CheckState = CheckState.Indeterminate
            Case 3
                tsmMode3.CheckState = CheckState.Indeterminate
            Case 4
                tsmMode4.CheckState = CheckState.Indeterminate
            Case 5
                tsmMode5.CheckState = CheckState.Indeterminate
        End Select
    End Sub

    ''' <summary>
    ''' Performs the mode's action, then updates the marks. Modes 1 and 2 only mark; 0 clears slots,
    ''' package and helper; 3 loads values; 4 and 5 set NowMode and rerun the search in simple mode.
    ''' </summary>
    Private Sub SetMode(ByVal i_intMode As Integer, ByVal e As System.EventArgs)
        Select Case i_intMode
            Case 0
                ClearNowTableList()
                NowPackage = ""
                frmHelper.Visible = False
            Case 3
                ExecuteSetValue()
            Case 4
                frmHelper.SimpleFlg = True
                KouhoKanri.SimpleFlg = True
                NowMode = 4
                rtMain_TextChanged(rtMain, e)
            Case 5
                frmHelper.SimpleFlg = True
                KouhoKanri.SimpleFlg = True
                NowMode = 5
                rtMain_TextChanged(rtMain, e)
        End Select
        SetMode(i_intMode)
    End Sub

    Private Sub tsmMode0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmMode0.Click, tsmMode1.Click, tsmMode2.Click, tsmMode3.Click, tsmMode4.Click, tsmMode5.Click
        Dim tsmTemp As ToolStripMenuItem = sender
        ' Each mode item's Tag is converted to the mode number.
        SetMode(tsmTemp.Tag, e)
    End Sub
End Class
