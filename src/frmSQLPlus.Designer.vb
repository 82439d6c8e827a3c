<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSQLPlus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSQLPlus))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssSchema = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssErrorMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.btPaste = New System.Windows.Forms.Button()
        Me.rtbInput = New System.Windows.Forms.RichTextBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCommit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRollback = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbUploader = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbMain = New System.Windows.Forms.ToolStripButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.rtbMain = New System.Windows.Forms.RichTextBox()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.tmMessage = New System.Windows.Forms.Timer(Me.components)
        Me.tmLoader = New System.Windows.Forms.Timer(Me.components)
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbStoredP = New System.Windows.Forms.ToolStripButton()
        Me.Panel1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.StatusStrip1)
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Controls.Add(Me.btPaste)
        Me.Panel1.Controls.Add(Me.rtbInput)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 439)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(832, 100)
        Me.Panel1.TabIndex = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssSchema, Me.ssErrorMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 75)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(716, 25)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ssSchema
        '
        Me.ssSchema.Name = "ssSchema"
        Me.ssSchema.Size = New System.Drawing.Size(152, 20)
        Me.ssSchema.Text = "ToolStripStatusLabel1"
        '
        'ssErrorMessage
        '
        Me.ssErrorMessage.Name = "ssErrorMessage"
        Me.ssErrorMessage.Size = New System.Drawing.Size(152, 20)
        Me.ssErrorMessage.Text = "ToolStripStatusLabel1"
        '
        'Splitter2
        '
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Splitter2.Location = New System.Drawing.Point(716, 0)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(3, 100)
        Me.Splitter2.TabIndex = 2
        Me.Splitter2.TabStop = False
        '
        'btPaste
        '
        Me.btPaste.Dock = System.Windows.Forms.DockStyle.Right
        Me.btPaste.Location = New System.Drawing.Point(719, 0)
        Me.btPaste.Name = "btPaste"
        Me.btPaste.Size = New System.Drawing.Size(113, 100)
        Me.btPaste.TabIndex = 1
        Me.btPaste.Text = "貼り付け"
        Me.btPaste.UseVisualStyleBackColor = True
        '
        'rtbInput
        '
        Me.rtbInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbInput.Location = New System.Drawing.Point(0, 0)
        Me.rtbInput.Name = "rtbInput"
        Me.rtbInput.Size = New System.Drawing.Size(832, 100)
        Me.rtbInput.TabIndex = 0
        Me.rtbInput.Text = ""
        '
        'Splitter1
        '
        Me.Splitter1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Splitter1.Location = New System.Drawing.Point(0, 436)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(832, 3)
        Me.Splitter1.TabIndex = 2
        Me.Splitter1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.tsbCommit, Me.ToolStripSeparator3, Me.ToolStripSeparator4, Me.tsbRollback, Me.ToolStripSeparator5, Me.tsbUploader, Me.ToolStripSeparator6, Me.tsbStoredP, Me.ToolStripSeparator7, Me.tsbMain})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(832, 27)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(24, 24)
        Me.tsbSave.Text = "SQL結果の保存"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'tsbCommit
        '
        Me.tsbCommit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCommit.Image = Global.SQLHelperS.My.Resources.Resources.commit
        Me.tsbCommit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCommit.Name = "tsbCommit"
        Me.tsbCommit.Size = New System.Drawing.Size(24, 24)
        Me.tsbCommit.Text = "コミット"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        '
        'tsbRollback
        '
        Me.tsbRollback.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRollback.Image = CType(resources.GetObject("tsbRollback.Image"), System.Drawing.Image)
        Me.tsbRollback.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRollback.Name = "tsbRollback"
        Me.tsbRollback.Size = New System.Drawing.Size(24, 24)
        Me.tsbRollback.Text = "ロールバック"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 27)
        '
        'tsbUploader
        '
        Me.tsbUploader.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUploader.Image = CType(resources.GetObject("tsbUploader.Image"), System.Drawing.Image)
        Me.tsbUploader.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUploader.Name = "tsbUploader"
        Me.tsbUploader.Size = New System.Drawing.Size(24, 24)
        Me.tsbUploader.Text = "Data Uploader"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 27)
        '
        'tsbMain
        '
        Me.tsbMain.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbMain.Image = Global.SQLHelperS.My.Resources.Resources.sqlHelpers
        Me.tsbMain.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbMain.Name = "tsbMain"
        Me.tsbMain.Size = New System.Drawing.Size(24, 24)
        Me.tsbMain.Text = "SQL HelperSへ"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.rtbMain)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 27)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(832, 409)
        Me.Panel2.TabIndex = 4
        '
        'rtbMain
        '
        Me.rtbMain.BackColor = System.Drawing.Color.Black
        Me.rtbMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbMain.ForeColor = System.Drawing.Color.White
        Me.rtbMain.Location = New System.Drawing.Point(0, 0)
        Me.rtbMain.Name = "rtbMain"
        Me.rtbMain.ReadOnly = True
        Me.rtbMain.Size = New System.Drawing.Size(832, 409)
        Me.rtbMain.TabIndex = 1
        Me.rtbMain.Text = "SQL HelperS Plus 2020-" & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "txt"
        Me.SaveFileDialog1.Filter = "TXTファイル(*.txt)|*.txt|全てのファイル(*.*)|*.*"
        '
        'Timer1
        '
        Me.Timer1.Interval = 60000
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "テーブル名@区切り文字@ヘッダー有無@登録モード@SQL出力有無"
        Me.OpenFileDialog1.Filter = "データファイル(*.txt;*.dat;*.csv;*.tsv)|*.txt;*.dat;*.csv;*.tsv"
        Me.OpenFileDialog1.Title = "データアップローダー"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 27)
        '
        'tsbStoredP
        '
        Me.tsbStoredP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStoredP.Image = CType(resources.GetObject("tsbStoredP.Image"), System.Drawing.Image)
        Me.tsbStoredP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStoredP.Name = "tsbStoredP"
        Me.tsbStoredP.Size = New System.Drawing.Size(24, 24)
        Me.tsbStoredP.Text = "ストアド実行"
        '
        'frmSQLPlus
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 539)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmSQLPlus"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "SQL HelperS Plus"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Splitter2 As System.Windows.Forms.Splitter
    Friend WithEvents btPaste As System.Windows.Forms.Button
    Friend WithEvents rtbInput As System.Windows.Forms.RichTextBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ssSchema As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssErrorMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents rtbMain As System.Windows.Forms.RichTextBox
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCommit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRollback As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMain As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents tmMessage As System.Windows.Forms.Timer
    Friend WithEvents tmLoader As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbUploader As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsbStoredP As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
End Class
