<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNewW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDBConnect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSQLExec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSQLExecC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSQLExecG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCodeColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmMode5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSettei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSEditorC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKoyu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExistTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPlus = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShortCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlW = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlT = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrls = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlG = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlE = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrl19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrl0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlO = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlL = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtrlH = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssSchema = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lbMojiNum = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.lbFavorite = New System.Windows.Forms.ListBox()
        Me.cmsSQLHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsSubGrid2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSubClipboard2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSubEdit2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSUbDel2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlFavorite = New System.Windows.Forms.Panel()
        Me.lblFavorite = New System.Windows.Forms.Label()
        Me.lbHistory = New System.Windows.Forms.ListBox()
        Me.cmsHistory = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsSubGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSubClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsSubDel = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlHistory = New System.Windows.Forms.Panel()
        Me.lblHistory = New System.Windows.Forms.Label()
        Me.rtMain = New System.Windows.Forms.RichTextBox()
        Me.ttFavorite = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuCtrlB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.cmsSQLHistory.SuspendLayout()
        Me.pnlFavorite.SuspendLayout()
        Me.cmsHistory.SuspendLayout()
        Me.pnlHistory.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuDB, Me.mnuEdit, Me.mnuSettei, Me.mnuOption, Me.VerToolStripMenuItem, Me.mnuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(8, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1063, 28)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuFileOpen, Me.mnuFileSave, Me.ToolStripMenuItem1, Me.mnuNewW})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(80, 24)
        Me.mnuFile.Text = "ファイル(&F)"
        '
        'mnuNew
        '
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(193, 26)
        Me.mnuNew.Text = "新規作成(&N)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New System.Drawing.Size(193, 26)
        Me.mnuFileOpen.Text = "開く(&O)"
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(193, 26)
        Me.mnuFileSave.Text = "保存(&S)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(190, 6)
        '
        'mnuNewW
        '
        Me.mnuNewW.Name = "mnuNewW"
        Me.mnuNewW.Size = New System.Drawing.Size(193, 26)
        Me.mnuNewW.Text = "新規Window(&W)"
        '
        'mnuDB
        '
        Me.mnuDB.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDBConnect, Me.mnuSQLExec})
        Me.mnuDB.Name = "mnuDB"
        Me.mnuDB.Size = New System.Drawing.Size(108, 24)
        Me.mnuDB.Text = "データベース(&D)"
        '
        'mnuDBConnect
        '
        Me.mnuDBConnect.Name = "mnuDBConnect"
        Me.mnuDBConnect.Size = New System.Drawing.Size(173, 26)
        Me.mnuDBConnect.Text = "接続(&C)"
        '
        'mnuSQLExec
        '
        Me.mnuSQLExec.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSQLExecC, Me.mnuSQLExecG})
        Me.mnuSQLExec.Name = "mnuSQLExec"
        Me.mnuSQLExec.Size = New System.Drawing.Size(173, 26)
        Me.mnuSQLExec.Text = "SQLの実行(&Q)"
        '
        'mnuSQLExecC
        '
        Me.mnuSQLExecC.Enabled = False
        Me.mnuSQLExecC.Name = "mnuSQLExecC"
        Me.mnuSQLExecC.Size = New System.Drawing.Size(244, 26)
        Me.mnuSQLExecC.Text = "クリップボードに張り付け(&C)"
        '
        'mnuSQLExecG
        '
        Me.mnuSQLExecG.Name = "mnuSQLExecG"
        Me.mnuSQLExecG.Size = New System.Drawing.Size(244, 26)
        Me.mnuSQLExecG.Text = "グリッドで表示(&G)"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCodeColor, Me.mnuReplace, Me.mnuEClear, Me.tsmMode})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(69, 24)
        Me.mnuEdit.Text = "編集(E)"
        '
        'mnuCodeColor
        '
        Me.mnuCodeColor.Name = "mnuCodeColor"
        Me.mnuCodeColor.Size = New System.Drawing.Size(191, 26)
        Me.mnuCodeColor.Text = "コード色の反映(&C)"
        '
        'mnuReplace
        '
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.Size = New System.Drawing.Size(191, 26)
        Me.mnuReplace.Text = "置換(&R)"
        '
        'mnuEClear
        '
        Me.mnuEClear.Name = "mnuEClear"
        Me.mnuEClear.Size = New System.Drawing.Size(191, 26)
        Me.mnuEClear.Text = "エラーのクリア(&E)"
        '
        'tsmMode
        '
        Me.tsmMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmMode0, Me.tsmMode1, Me.tsmMode2, Me.tsmMode3, Me.tsmMode4, Me.tsmMode5})
        Me.tsmMode.Name = "tsmMode"
        Me.tsmMode.Size = New System.Drawing.Size(191, 26)
        Me.tsmMode.Text = "モードの変更"
        '
        'tsmMode0
        '
        Me.tsmMode0.Checked = True
        Me.tsmMode0.CheckOnClick = True
        Me.tsmMode0.CheckState = System.Windows.Forms.CheckState.Indeterminate
        Me.tsmMode0.Name = "tsmMode0"
        Me.tsmMode0.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode0.Tag = "0"
        Me.tsmMode0.Text = "0：通常"
        '
        'tsmMode1
        '
        Me.tsmMode1.Name = "tsmMode1"
        Me.tsmMode1.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode1.Tag = "1"
        Me.tsmMode1.Text = "1：テーブル"
        '
        'tsmMode2
        '
        Me.tsmMode2.Name = "tsmMode2"
        Me.tsmMode2.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode2.Tag = "2"
        Me.tsmMode2.Text = "2：ストアド"
        '
        'tsmMode3
        '
        Me.tsmMode3.Name = "tsmMode3"
        Me.tsmMode3.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode3.Tag = "3"
        Me.tsmMode3.Text = "3：値"
        '
        'tsmMode4
        '
        Me.tsmMode4.Name = "tsmMode4"
        Me.tsmMode4.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode4.Tag = "4"
        Me.tsmMode4.Text = "4：型"
        '
        'tsmMode5
        '
        Me.tsmMode5.Name = "tsmMode5"
        Me.tsmMode5.Size = New System.Drawing.Size(181, 26)
        Me.tsmMode5.Tag = "5"
        Me.tsmMode5.Text = "5：ストアド命令"
        '
        'mnuSettei
        '
        Me.mnuSettei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSEditorC, Me.mnuKoyu})
        Me.mnuSettei.Name = "mnuSettei"
        Me.mnuSettei.Size = New System.Drawing.Size(69, 24)
        Me.mnuSettei.Text = "設定(&S)"
        '
        'mnuSEditorC
        '
        Me.mnuSEditorC.Name = "mnuSEditorC"
        Me.mnuSEditorC.Size = New System.Drawing.Size(171, 26)
        Me.mnuSEditorC.Text = "色の設定(&C)"
        '
        'mnuKoyu
        '
        Me.mnuKoyu.Name = "mnuKoyu"
        Me.mnuKoyu.Size = New System.Drawing.Size(171, 26)
        Me.mnuKoyu.Text = "固有名の設定"
        '
        'mnuOption
        '
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExistTable, Me.mnuPlus})
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(96, 24)
        Me.mnuOption.Text = "オプション(&O)"
        '
        'mnuExistTable
        '
        Me.mnuExistTable.Name = "mnuExistTable"
        Me.mnuExistTable.Size = New System.Drawing.Size(217, 26)
        Me.mnuExistTable.Text = "存在テーブルチェック(&E)"
        '
        'mnuPlus
        '
        Me.mnuPlus.Name = "mnuPlus"
        Me.mnuPlus.Size = New System.Drawing.Size(217, 26)
        Me.mnuPlus.Text = "SQLHelperPlus(&P)"
        '
        'VerToolStripMenuItem
        '
        Me.VerToolStripMenuItem.Name = "VerToolStripMenuItem"
        Me.VerToolStripMenuItem.Size = New System.Drawing.Size(61, 24)
        Me.VerToolStripMenuItem.Text = "Ver(&V)"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShortCut})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(76, 24)
        Me.mnuHelp.Text = "HELP(&H)"
        '
        'mnuShortCut
        '
        Me.mnuShortCut.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCtrlW, Me.mnuCtrlT, Me.mnuCtrls, Me.mnuCtrlG, Me.mnuCtrlE, Me.mnuCtrlF, Me.mnuCtrlR, Me.mnuCtrlD, Me.mnuCtrl19, Me.mnuCtrl0, Me.mnuCtrlP, Me.mnuCtrlO, Me.mnuCtrlL, Me.mnuCtrlH, Me.mnuCtrlB})
        Me.mnuShortCut.Name = "mnuShortCut"
        Me.mnuShortCut.Size = New System.Drawing.Size(225, 26)
        Me.mnuShortCut.Text = "ショートカットキー一覧(&S)"
        '
        'mnuCtrlW
        '
        Me.mnuCtrlW.Name = "mnuCtrlW"
        Me.mnuCtrlW.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlW.Text = "Ctrl+W カラムに値の設定"
        '
        'mnuCtrlT
        '
        Me.mnuCtrlT.Name = "mnuCtrlT"
        Me.mnuCtrlT.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlT.Text = "Ctrl+T カラムデータの取得"
        '
        'mnuCtrls
        '
        Me.mnuCtrls.Name = "mnuCtrls"
        Me.mnuCtrls.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrls.Text = "Ctrl+Q SQLの実行(クリップボード)"
        '
        'mnuCtrlG
        '
        Me.mnuCtrlG.Name = "mnuCtrlG"
        Me.mnuCtrlG.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlG.Text = "Ctrl+G SQLの実行(グリッド表示)"
        '
        'mnuCtrlE
        '
        Me.mnuCtrlE.Name = "mnuCtrlE"
        Me.mnuCtrlE.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlE.Text = "Ctrl+E 色の反映"
        '
        'mnuCtrlF
        '
        Me.mnuCtrlF.Name = "mnuCtrlF"
        Me.mnuCtrlF.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlF.Text = "Ctrl+F テーブル名・カラム名のみ候補"
        '
        'mnuCtrlR
        '
        Me.mnuCtrlR.Name = "mnuCtrlR"
        Me.mnuCtrlR.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlR.Text = "Ctrl+R 置換ダイアログの表示"
        '
        'mnuCtrlD
        '
        Me.mnuCtrlD.Name = "mnuCtrlD"
        Me.mnuCtrlD.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlD.Text = "Ctrl+D 和名の設定"
        '
        'mnuCtrl19
        '
        Me.mnuCtrl19.Name = "mnuCtrl19"
        Me.mnuCtrl19.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrl19.Text = "Ctrl+1～9 テーブル名のメモリ保存・クリア"
        '
        'mnuCtrl0
        '
        Me.mnuCtrl0.Name = "mnuCtrl0"
        Me.mnuCtrl0.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrl0.Text = "Ctrl+0 テーブル名のメモリ全クリア"
        '
        'mnuCtrlP
        '
        Me.mnuCtrlP.Name = "mnuCtrlP"
        Me.mnuCtrlP.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlP.Text = "Ctrl+P SQL HelperS Plus用(クリップボード)"
        '
        'mnuCtrlO
        '
        Me.mnuCtrlO.Name = "mnuCtrlO"
        Me.mnuCtrlO.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlO.Text = "Ctrl+O SQL HelperS Plus用(グリッド表示)"
        '
        'mnuCtrlL
        '
        Me.mnuCtrlL.Name = "mnuCtrlL"
        Me.mnuCtrlL.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlL.Text = "Ctrl+L SQLをSQL HelperS Plusに貼り付け"
        '
        'mnuCtrlH
        '
        Me.mnuCtrlH.Name = "mnuCtrlH"
        Me.mnuCtrlH.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlH.Text = "Ctrl+H 型のみ候補"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "SQLファイル(*.sql)|*.sql|全てのファイル(*.*)|*.*"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "SQLファイル(*.sql)|*.sql|全てのファイル(*.*)|*.*"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssSchema, Me.lbMojiNum, Me.StatusStrip2, Me.StatusStrip3})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 713)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Padding = New System.Windows.Forms.Padding(1, 0, 19, 0)
        Me.StatusStrip1.Size = New System.Drawing.Size(1063, 22)
        Me.StatusStrip1.TabIndex = 2
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ssSchema
        '
        Me.ssSchema.Name = "ssSchema"
        Me.ssSchema.Size = New System.Drawing.Size(0, 17)
        '
        'lbMojiNum
        '
        Me.lbMojiNum.Name = "lbMojiNum"
        Me.lbMojiNum.Size = New System.Drawing.Size(0, 17)
        '
        'StatusStrip2
        '
        Me.StatusStrip2.Name = "StatusStrip2"
        Me.StatusStrip2.Size = New System.Drawing.Size(0, 17)
        '
        'StatusStrip3
        '
        Me.StatusStrip3.Name = "StatusStrip3"
        Me.StatusStrip3.Size = New System.Drawing.Size(0, 17)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.rtMain)
        Me.SplitContainer1.Size = New System.Drawing.Size(1063, 685)
        Me.SplitContainer1.SplitterDistance = 148
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 4
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.lbFavorite)
        Me.SplitContainer2.Panel1.Controls.Add(Me.pnlFavorite)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.lbHistory)
        Me.SplitContainer2.Panel2.Controls.Add(Me.pnlHistory)
        Me.SplitContainer2.Size = New System.Drawing.Size(148, 685)
        Me.SplitContainer2.SplitterDistance = 315
        Me.SplitContainer2.SplitterWidth = 5
        Me.SplitContainer2.TabIndex = 0
        '
        'lbFavorite
        '
        Me.lbFavorite.ContextMenuStrip = Me.cmsSQLHistory
        Me.lbFavorite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbFavorite.FormattingEnabled = True
        Me.lbFavorite.ItemHeight = 15
        Me.lbFavorite.Location = New System.Drawing.Point(0, 32)
        Me.lbFavorite.Margin = New System.Windows.Forms.Padding(4)
        Me.lbFavorite.Name = "lbFavorite"
        Me.lbFavorite.Size = New System.Drawing.Size(148, 283)
        Me.lbFavorite.TabIndex = 1
        '
        'cmsSQLHistory
        '
        Me.cmsSQLHistory.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsSQLHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsSubGrid2, Me.cmsSubClipboard2, Me.cmsSubEdit2, Me.cmsSUbDel2})
        Me.cmsSQLHistory.Name = "cmsSQLHistory"
        Me.cmsSQLHistory.Size = New System.Drawing.Size(245, 100)
        '
        'cmsSubGrid2
        '
        Me.cmsSubGrid2.Name = "cmsSubGrid2"
        Me.cmsSubGrid2.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubGrid2.Text = "データ表示(グリッド&G)"
        '
        'cmsSubClipboard2
        '
        Me.cmsSubClipboard2.Name = "cmsSubClipboard2"
        Me.cmsSubClipboard2.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubClipboard2.Text = "データ表示(クリップボード(&Q)"
        '
        'cmsSubEdit2
        '
        Me.cmsSubEdit2.Name = "cmsSubEdit2"
        Me.cmsSubEdit2.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubEdit2.Text = "エディタに出力(&O)"
        '
        'cmsSUbDel2
        '
        Me.cmsSUbDel2.Name = "cmsSUbDel2"
        Me.cmsSUbDel2.Size = New System.Drawing.Size(244, 24)
        Me.cmsSUbDel2.Text = "履歴から削除(&D)"
        '
        'pnlFavorite
        '
        Me.pnlFavorite.Controls.Add(Me.lblFavorite)
        Me.pnlFavorite.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlFavorite.Location = New System.Drawing.Point(0, 0)
        Me.pnlFavorite.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlFavorite.Name = "pnlFavorite"
        Me.pnlFavorite.Size = New System.Drawing.Size(148, 32)
        Me.pnlFavorite.TabIndex = 0
        '
        'lblFavorite
        '
        Me.lblFavorite.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFavorite.Location = New System.Drawing.Point(0, 0)
        Me.lblFavorite.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFavorite.Name = "lblFavorite"
        Me.lblFavorite.Size = New System.Drawing.Size(148, 32)
        Me.lblFavorite.TabIndex = 0
        Me.lblFavorite.Text = "SQL履歴"
        Me.lblFavorite.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbHistory
        '
        Me.lbHistory.ContextMenuStrip = Me.cmsHistory
        Me.lbHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbHistory.FormattingEnabled = True
        Me.lbHistory.ItemHeight = 15
        Me.lbHistory.Location = New System.Drawing.Point(0, 34)
        Me.lbHistory.Margin = New System.Windows.Forms.Padding(4)
        Me.lbHistory.Name = "lbHistory"
        Me.lbHistory.Size = New System.Drawing.Size(148, 331)
        Me.lbHistory.TabIndex = 2
        '
        'cmsHistory
        '
        Me.cmsHistory.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.cmsHistory.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsSubGrid, Me.cmsSubClipboard, Me.cmsSubDel})
        Me.cmsHistory.Name = "cmsHistory"
        Me.cmsHistory.Size = New System.Drawing.Size(245, 76)
        '
        'cmsSubGrid
        '
        Me.cmsSubGrid.Name = "cmsSubGrid"
        Me.cmsSubGrid.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubGrid.Text = "データ表示(グリッド&G)"
        '
        'cmsSubClipboard
        '
        Me.cmsSubClipboard.Name = "cmsSubClipboard"
        Me.cmsSubClipboard.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubClipboard.Text = "データ表示(クリップボード(&Q)"
        '
        'cmsSubDel
        '
        Me.cmsSubDel.Name = "cmsSubDel"
        Me.cmsSubDel.Size = New System.Drawing.Size(244, 24)
        Me.cmsSubDel.Text = "履歴から削除(&D)"
        '
        'pnlHistory
        '
        Me.pnlHistory.Controls.Add(Me.lblHistory)
        Me.pnlHistory.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHistory.Location = New System.Drawing.Point(0, 0)
        Me.pnlHistory.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlHistory.Name = "pnlHistory"
        Me.pnlHistory.Size = New System.Drawing.Size(148, 34)
        Me.pnlHistory.TabIndex = 0
        '
        'lblHistory
        '
        Me.lblHistory.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblHistory.Location = New System.Drawing.Point(0, 0)
        Me.lblHistory.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHistory.Name = "lblHistory"
        Me.lblHistory.Size = New System.Drawing.Size(148, 34)
        Me.lblHistory.TabIndex = 1
        Me.lblHistory.Text = "履歴"
        Me.lblHistory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rtMain
        '
        Me.rtMain.AcceptsTab = True
        Me.rtMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtMain.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.rtMain.Location = New System.Drawing.Point(0, 0)
        Me.rtMain.Margin = New System.Windows.Forms.Padding(4)
        Me.rtMain.Name = "rtMain"
        Me.rtMain.Size = New System.Drawing.Size(910, 685)
        Me.rtMain.TabIndex = 0
        Me.rtMain.Text = ""
        Me.rtMain.WordWrap = False
        '
        'mnuCtrlB
        '
        Me.mnuCtrlB.Name = "mnuCtrlB"
        Me.mnuCtrlB.Size = New System.Drawing.Size(344, 26)
        Me.mnuCtrlB.Text = "Ctrl+B ストアド命令モード"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1063, 735)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMain"
        Me.Text = "Oracle SQL Helper"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.cmsSQLHistory.ResumeLayout(False)
        Me.pnlFavorite.ResumeLayout(False)
        Me.cmsHistory.ResumeLayout(False)
        Me.pnlHistory.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDBConnect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lbMojiNum As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCodeColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuEClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents mnuSettei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSEditorC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSQLExec As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSQLExecC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSQLExecG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuShortCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrls As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlT As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlG As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlE As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrl19 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrl0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ssSchema As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mnuKoyu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents rtMain As System.Windows.Forms.RichTextBox
    Friend WithEvents lbFavorite As System.Windows.Forms.ListBox
    Friend WithEvents pnlFavorite As System.Windows.Forms.Panel
    Friend WithEvents lblFavorite As System.Windows.Forms.Label
    Friend WithEvents pnlHistory As System.Windows.Forms.Panel
    Friend WithEvents lbHistory As System.Windows.Forms.ListBox
    Friend WithEvents lblHistory As System.Windows.Forms.Label
    Friend WithEvents cmsHistory As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsSubGrid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSubClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlD As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSQLHistory As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmsSubGrid2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSubClipboard2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSubEdit2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsSUbDel2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttFavorite As System.Windows.Forms.ToolTip
    Friend WithEvents cmsSubDel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExistTable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNewW As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPlus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMode5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCtrlB As System.Windows.Forms.ToolStripMenuItem
End Class
