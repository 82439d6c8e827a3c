''' <summary>
''' Hosts one interactive SQL session on a clsSQLHelperPlus object, echoing each statement, message
''' and error that the helper reports into the rtbMain log. ShowExecute creates the helper, points
''' its callbacks at this form's private handlers and then shows the form. Once the form is visible,
''' those handlers reach controls through Invoke. OnStart and OnEnd toggle m_OnStatus and start
''' Timer2, which enables the action buttons only while idle, and at the end of a run saves the log
''' and flashes the window. Timer1 autosaves the log to m_FileName, and m_CommitFlg and m_EditFlg
''' decide which prompts appear on closing.
''' </summary>
Public Class frmSQLPlus
    '---------------------------------------
    '変数宣言
    '---------------------------------------
    Private Const SQL_FOLDER As String = "SQLHP"
    ''' <summary>
    ''' Created in ShowExecute and disposed in FormClosed; every button, drop and timer handler uses
    ''' it without a Nothing check, so they rely on ShowExecute having run first.
    ''' </summary>
    Public m_objPlus As clsSQLHelperPlus = Nothing
    ''' <summary>
    ''' Set whenever a statement is echoed and cleared after a manual save; while True, closing
    ''' offers to save the log.
    ''' </summary>
    Private m_EditFlg As Boolean = False
    ''' <summary>
    ''' Goes False as soon as a statement is echoed and back to True only when the helper calls
    ''' OnTransaction; while False, closing asks for confirmation.
    ''' </summary>
    Private m_CommitFlg As Boolean = True
    Private m_FileName As String = ""
    ''' <summary>
    ''' True between the helper's OnStart and OnEnd; paste and drop refuse to act while it is True,
    ''' and Timer2 reads it to update the buttons.
    ''' </summary>
    Public m_OnStatus As Boolean = False
    Private m_LoaderFileName As String
    ''' <summary>
    ''' While True, each echo also moves focus through Invoke. The loader can set it False for one
    ''' run, and OnEnd restores it to True after focusing once.
    ''' </summary>
    Public m_RealTimeMode As Boolean = True
    ''' <summary>
    ''' Holds the latest error until tmMessage copies it into the status label; OnStart clears it.
    ''' </summary>
    Private m_ErrorMessage As String = ""
    'メッセージ等を表示する場合に
    '別スレッドからの呼び出しとなる為、delegateを宣言する
    Public Delegate Sub AppendDelegate(ByVal i_strText As String)
    ''' <summary>
    ''' Wraps parameterless calls such as Focus and timer Start so they can be run on the form's
    ''' thread.
    ''' </summary>
    Public Delegate Sub VoidDelegate()
    '----------------------------------------------
    '本処理
    '----------------------------------------------
    '外部から呼び出されるための準備処理
    Private Sub OnSQLExecute(ByRef i_strSQL As String, ByRef i_blCancel As Boolean)
        ' Any echoed statement counts as an edit that is not yet committed.
        m_EditFlg = True
        m_CommitFlg = False
        ' While the form is hidden, the text is appended directly. Once it is shown, Focus and
        ' AppendText go through Invoke.
        If Me.Visible = False Then
            rtbMain.Focus()
            rtbMain.AppendText(i_strSQL & vbCrLf)
        Else
            Dim arrObj(0) As Object
            If m_RealTimeMode Then Me.Invoke(New VoidDelegate(AddressOf rtbMain.Focus))
            arrObj(0) = i_strSQL & vbCrLf
            Me.Invoke(New AppendDelegate(AddressOf rtbMain.AppendText), arrObj)
        End If
        ' Lets the log repaint between statements during a long run.
        Application.DoEvents()
    End Sub
    Private Sub OnStart()
        m_ErrorMessage = ""
        m_OnStatus = True
        ' Timer2 runs for the whole run so the buttons stay disabled while m_OnStatus is True.
        Me.Invoke(New VoidDelegate(AddressOf Timer2.Start))
    End Sub
    Private Sub OnEnd()
        m_OnStatus = False
        ' Restarting Timer2 lets its next tick see m_OnStatus False, save the log, flash the
        ' window and stop itself.
        Me.Invoke(New VoidDelegate(AddressOf Timer2.Start))
        ' A non-real-time run skipped per-statement focusing, so focus is given once here and the
        ' mode is reset for later runs.
        If m_RealTimeMode = False Then
            Me.Invoke(New VoidDelegate(AddressOf rtbMain.Focus))
            m_RealTimeMode = True
        End If
    End Sub
    Private Sub OnTransaction()
        ' Clears the uncommitted state, so closing no longer asks about a commit.
        m_CommitFlg = True
    End Sub
    Private Sub OnSQLException(ByRef i_strMessage As String)
        m_ErrorMessage = i_strMessage
        ' The message is shown in the status label by tmMessage_Tick, not here. The timer is
        ' started on the form's thread, as this is called from the worker.
        Me.Invoke(New VoidDelegate(AddressOf tmMessage.Start))
    End Sub
    '単なるメッセージ
    Private Sub OnSimpleMessage(ByRef i_strMessage As String)
        Dim arrObj(0) As Object
        Dim strPrompt As String
        ' The prompt is the target shown in ssSchema, then a space, then the time in yyyy/MM/dd
        ' HH:mm:ss format followed by ">".
        strPrompt = ssSchema.Text & " " & Now.ToString("yyyy/MM/dd HH:mm:ss>")
        ' The prompt is appended after the message, so the log always ends with a fresh prompt;
        ' input focus then returns to rtbInput.
        If Me.Visible = False Then
            rtbMain.Focus()
            rtbMain.AppendText(i_strMessage & vbCrLf)
            rtbMain.AppendText(strPrompt)
            Application.DoEvents()
            rtbInput.Focus()
        Else
            If m_RealTimeMode Then Me.Invoke(New VoidDelegate(AddressOf rtbMain.Focus))
            ' Message and prompt are sent in one Invoke, so they arrive as a single append.
            arrObj(0) = i_strMessage & vbCrLf & strPrompt
            Me.Invoke(New AppendDelegate(AddressOf rtbMain.AppendText), arrObj)
            Application.DoEvents()
            If m_RealTimeMode Then Me.Invoke(New VoidDelegate(AddressOf rtbInput.Focus))
        End If
    End Sub
    Private Sub SavePosition()
        ' Bounds and Panel1's height go into frmMain.DBDataKanri; SetPosition reads the same
        ' fields, so a layout saved on close is restored by the next ShowExecute.
        frmMain.DBDataKanri.LeftP = Me.Left
        frmMain.DBDataKanri.TopP = Me.Top
        frmMain.DBDataKanri.WidthP = Me.Width
        frmMain.DBDataKanri.HeightP = Me.Height
        frmMain.DBDataKanri.FHeightP = Panel1.Height
    End Sub
    Private Sub SetPosition()
        Me.Left = frmMain.DBDataKanri.LeftP
        Me.Top = frmMain.DBDataKanri.TopP
        Me.Width = frmMain.DBDataKanri.WidthP
        Me.Height = frmMain.DBDataKanri.HeightP
        Panel1.Height = frmMain.DBDataKanri.FHeightP
        rtbInput.BackColor = frmMain.DBDataKanri.ScreenColor
        rtbInput.ForeColor = frmMain.DBDataKanri.NormalColor
        ' The caption is built from frmMain.TitleData, not from the connection passed to
        ' ShowExecute.
        Me.Text = "Plus-" & frmMain.TitleData.Title & " - " & frmMain.TitleData.User & "@" & frmMain.TitleData.Schema
    End Sub

    Private Sub btPaste_Click(sender As Object, e As EventArgs) Handles btPaste.Click
        ' Line breaks are widened to CRLF, as the editor's Ctrl+L does, because ExecuteSQLs splits
        ' the text on CR.
        m_objPlus.ExecuteSQLs(rtbInput.Text.Replace(vbLf, vbCrLf))
        ' The input box is cleared as soon as the text is handed to the helper.
        rtbInput.Text = ""
    End Sub
    Public Sub ShowExecute(ByRef i_objDBData As clsDbData)
        '-----------------------------------------------------
        '二重起動状態であれば、表示させてリターンする
        '-----------------------------------------------------
        If Visible = True Then
            Activate()
            Exit Sub
        End If
        ' When UpdateEnable is "1", the session is refused with an error box and no helper is
        ' created.
        If frmMain.TitleData.UpdateEnable = "1" Then
            MsgBox("このタイトルでは、更新が禁止されています。" & vbCrLf &
                            "更新したい場合はデータベース⇒接続で設定してください。", MsgBoxStyle.Critical, "SQL HelperS Plus")
            Exit Sub
        End If
        rtbMain.AllowDrop = True
        ' The log folder is created under the startup path on demand, before m_FileName points
        ' into it.
        If IO.Directory.Exists(Application.StartupPath & "\" & SQL_FOLDER) = False Then IO.Directory.CreateDirectory(Application.StartupPath & "\" & SQL_FOLDER)
        '-----------------------------------------------------
        'プラスの処理を作成
        '-----------------------------------------------------
        m_objPlus = New clsSQLHelperPlus(i_objDBData)
        '-----------------------------------------------------
        '外部から呼び出されるデリゲートを設定
        '-----------------------------------------------------
        m_objPlus.OnSQLExecute = AddressOf Me.OnSQLExecute
        m_objPlus.OnSQLException = AddressOf Me.OnSQLException
        m_objPlus.OnSimpleMessage = AddressOf Me.OnSimpleMessage
        m_objPlus.OnStart = AddressOf Me.OnStart
        m_objPlus.OnEnd = AddressOf Me.OnEnd
        m_objPlus.OnTransaction = AddressOf Me.OnTransaction
        ' The running assembly's version is shown in the banner that starts the log.
        Dim CurrentAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim AssemblyName As System.Reflection.AssemblyName = CurrentAssembly.GetName()
        Dim AssemblyVersion As System.Version = AssemblyName.Version
        rtbMain.Text = "SQL HelperS Plus 2020-" & " Ver" & AssemblyVersion.ToString & vbCrLf
        ssSchema.Text = i_objDBData.UserID & "@" & i_objDBData.Schema
        '----------------------------------------------------
        'ファイル名の生成
        '----------------------------------------------------
        m_FileName = ssSchema.Text.Replace("@", "_")
        m_FileName = m_FileName.Replace("/", "_")
        m_FileName = m_FileName.Replace("\", "_")
        m_FileName = Application.StartupPath & "\" & SQL_FOLDER & "\" & m_FileName & "_" & Now.ToString("yyyyMMddHHmmss") & ".txt"
        '-----------------------------------------------------
        'プラスの処理をスタート
        '-----------------------------------------------------
        Timer1.Enabled = True
        '-----------------------------------------------------
        'ターゲットデータベースを表示
        '-----------------------------------------------------
        ssErrorMessage.Text = ""
        ' The form is still hidden here, so this writes an empty line and the first prompt without
        ' Invoke.
        OnSimpleMessage("")
        ' Layout and colours are applied before Show, so the window first appears at its saved
        ' bounds.
        SetPosition()
        Me.Show()
    End Sub

    Private Sub rtbMain_MouseUp(sender As Object, e As MouseEventArgs) Handles rtbMain.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim IDataObjectCB As IDataObject
            Dim strDataCB As String
            IDataObjectCB = Clipboard.GetDataObject    ' クリップボード上のデータを一括して取得
            ' A right-click runs clipboard text as SQL through the helper; it is rejected while a
            ' run is in progress.
            If IDataObjectCB.GetDataPresent(DataFormats.Text) Then
                If m_OnStatus = True Then
                    MsgBox("SQL実行中は追加できません。", MsgBoxStyle.Critical, "貼り付け")
                    Exit Sub
                End If
                strDataCB = CStr(IDataObjectCB.GetData(DataFormats.Text))
                m_objPlus.ExecuteSQLs(strDataCB)
            End If
        End If
    End Sub

    Private Sub tsbCommit_Click(sender As Object, e As EventArgs) Handles tsbCommit.Click
        ' Commit and rollback are sent as ordinary SQL text through the same ExecuteSQLs path as
        ' typed input.
        m_objPlus.ExecuteSQLs("commit;")
    End Sub

    Private Sub tsbRollback_Click(sender As Object, e As EventArgs) Handles tsbRollback.Click
        m_objPlus.ExecuteSQLs("rollback;")
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Each tick overwrites the autosave file with the whole log text.
        clsCommon.SaveText(m_FileName, rtbMain.Text)
    End Sub

    Private Sub frmSQLPlus_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Answering No cancels the close, and nothing is saved.
        If m_CommitFlg = False Then
            If MsgBox("SQLがコミットされていませんがよろしいですか？", MsgBoxStyle.YesNo, "コミット") = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        ' The autosave file is always written once the close goes ahead, whether or not the user
        ' saves a copy.
        clsCommon.SaveText(m_FileName, rtbMain.Text)
        If m_EditFlg Then
            If MsgBox("SQL結果を保存しますか？", MsgBoxStyle.YesNo, "SQL結果の保存") = MsgBoxResult.Yes Then
                If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    clsCommon.SaveText(SaveFileDialog1.FileName, rtbMain.Text)
                    ssErrorMessage.Text = "SQL結果ファイルを保存しました"
                    m_EditFlg = False
                End If
            End If
        End If
        ' Tells the helper that the form is closing. FormClosed then disposes it.
        m_objPlus.CloseFlg = True
    End Sub

    Private Sub tsbSave_Click(sender As Object, e As EventArgs) Handles tsbSave.Click
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            clsCommon.SaveText(SaveFileDialog1.FileName, rtbMain.Text)
            ssErrorMessage.Text = "SQL結果ファイルを保存しました"
            m_EditFlg = False
        End If
    End Sub

    Private Sub frmSQLPlus_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Position is saved before the helper is disposed, and frmStoredP is closed along with
        ' this form.
        SavePosition()
        frmStoredP.Close()
        m_objPlus.Dispose()
        frmMain.Activate()
    End Sub

    Private Sub tsbStoredP_Click(sender As Object, e As EventArgs) Handles tsbStoredP.Click
        frmStoredP.ShowExecute(m_objPlus)
    End Sub

    Private Sub tsbMain_Click(sender As Object, e As EventArgs) Handles tsbMain.Click
        frmMain.Activate()
    End Sub

    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' Only the first tick after a run ends does this, because it disables Timer2.
        If m_OnStatus = False Then
            clsCommon.SaveText(m_FileName, rtbMain.Text)
            Application.DoEvents()
            Timer2.Enabled = False
            Dim lngWindowHandle As IntPtr
            lngWindowHandle = Me.Handle
            clsWindows.FlashWindow(lngWindowHandle)
        End If
        ' All four actions that start work on the helper are enabled only while no run is active.
        btPaste.Enabled = (m_OnStatus = False)
        tsbCommit.Enabled = (m_OnStatus = False)
        tsbRollback.Enabled = (m_OnStatus = False)
        tsbUploader.Enabled = (m_OnStatus = False)
    End Sub

    Private Sub tmMessage_Tick(sender As Object, e As EventArgs) Handles tmMessage.Tick
        Try
            ' A one-shot timer: it shows the stored message once and stops.
            ssErrorMessage.Text = m_ErrorMessage
            tmMessage.Enabled = False
        Catch ex As Exception

        End Try
    End Sub
    Private Sub rtbMain_DragEnter(sender As Object, e As DragEventArgs) Handles rtbMain.DragEnter
        ' Only file drops are accepted; other dragged data shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub rtbMain_DragDrop(sender As Object, e As DragEventArgs) Handles rtbMain.DragDrop
        If m_OnStatus = True Then
            MsgBox("SQL実行中はfileを開けません。", MsgBoxStyle.Critical, "file実行")
            Exit Sub
        End If
        ' Only the first dropped file is used, even when several are dropped.
        Dim docs() As String = CType(e.Data.GetData(DataFormats.FileDrop, False), String())

        Dim extension As String = System.IO.Path.GetExtension(docs(0)).ToUpper()

        ' Data files (.DAT, .TXT, .CSV, .TSV) go to the loader dialog. Any other file is echoed as
        ' "@path;" and run as an SQL script.
        If extension = ".DAT" OrElse extension = ".TXT" OrElse extension = ".CSV" OrElse extension = ".TSV" Then
            m_LoaderFileName = docs(0)
            ' The loader dialog is opened from tmLoader's tick, after this drop handler has
            ' returned.
            tmLoader.Enabled = True
        Else
            '本処理に入れるべきでは思う・・・
            OnSimpleMessage("@" & docs(0) & ";")
            m_objPlus.ExecuteSQLFile(docs(0))
        End If
    End Sub

    Private Sub frmSQLPlus_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Integer = e.KeyCode
        Select Case KeyCode
            Case Keys.L
                ' Ctrl+L switches to the main form; L without Ctrl is ignored.
                If e.KeyData = (Keys.L Or Keys.Control) Then frmMain.Activate()
        End Select
    End Sub

    Private Sub tmLoader_Tick(sender As Object, e As EventArgs) Handles tmLoader.Tick
        Dim Ret As MsgBoxResult
        ' Stopped first, so one request opens the loader dialog only once.
        tmLoader.Enabled = False
        ' Only an Ok result starts an upload, and the loader's real-time choice is adopted for
        ' this run.
        Ret = frmLoader.ShowExecute(frmMain.KouhoKanri, m_LoaderFileName)
        If Ret = MsgBoxResult.Ok Then
            m_RealTimeMode = frmLoader.SQLLoader.m_RealTimeMode
            'ここでメソッドをDelegateで呼び出さないとForm.Visible = False時に
            '例外になるんんだよね・・・・
            Dim blCancel As Boolean = False
            ' Echoing the header through OnSQLExecute also marks the log as edited and uncommitted
            ' before the upload begins.
            OnSQLExecute("■■■SQL Loader Upload From：", blCancel)
            OnSimpleMessage(m_LoaderFileName & vbCrLf)
            m_objPlus.ExecuteSQLFileLoad(frmLoader.SQLLoader)
        End If

    End Sub

    Private Sub tsbUploader_Click(sender As Object, e As EventArgs) Handles tsbUploader.Click
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Uses the same deferred loader path as a dropped data file.
            m_LoaderFileName = OpenFileDialog1.FileName
            tmLoader.Enabled = True
        End If
    End Sub
End Class
