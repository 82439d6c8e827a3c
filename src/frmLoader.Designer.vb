<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLoader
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbTableName = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.clbColumn = New System.Windows.Forms.CheckedListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btAll = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbKugiri = New System.Windows.Forms.TextBox
        Me.gbHeader = New System.Windows.Forms.GroupBox
        Me.rbHeaderN = New System.Windows.Forms.RadioButton
        Me.rbHeaderY = New System.Windows.Forms.RadioButton
        Me.gbMode = New System.Windows.Forms.GroupBox
        Me.rbMode3 = New System.Windows.Forms.RadioButton
        Me.rbMode2 = New System.Windows.Forms.RadioButton
        Me.rbMode1 = New System.Windows.Forms.RadioButton
        Me.btUp = New System.Windows.Forms.Button
        Me.btDown = New System.Windows.Forms.Button
        Me.btOk = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.gbOutSQL = New System.Windows.Forms.GroupBox
        Me.rbOutN = New System.Windows.Forms.RadioButton
        Me.rbOutY = New System.Windows.Forms.RadioButton
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.btSave = New System.Windows.Forms.Button
        Me.btLoad = New System.Windows.Forms.Button
        Me.lbKeyList = New System.Windows.Forms.ListBox
        Me.btRight = New System.Windows.Forms.Button
        Me.btLeft = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.cbRealTime = New System.Windows.Forms.CheckBox
        Me.gbHeader.SuspendLayout()
        Me.gbMode.SuspendLayout()
        Me.gbOutSQL.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbTableName
        '
        Me.cbTableName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTableName.FormattingEnabled = True
        Me.cbTableName.Location = New System.Drawing.Point(13, 62)
        Me.cbTableName.Name = "cbTableName"
        Me.cbTableName.Size = New System.Drawing.Size(224, 23)
        Me.cbTableName.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "テーブル名"
        '
        'clbColumn
        '
        Me.clbColumn.CheckOnClick = True
        Me.clbColumn.FormattingEnabled = True
        Me.clbColumn.Location = New System.Drawing.Point(286, 91)
        Me.clbColumn.Name = "clbColumn"
        Me.clbColumn.Size = New System.Drawing.Size(221, 327)
        Me.clbColumn.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(286, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "カラムリスト"
        '
        'btAll
        '
        Me.btAll.Location = New System.Drawing.Point(289, 62)
        Me.btAll.Name = "btAll"
        Me.btAll.Size = New System.Drawing.Size(39, 23)
        Me.btAll.TabIndex = 8
        Me.btAll.Text = "全"
        Me.btAll.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "区切り文字"
        '
        'tbKugiri
        '
        Me.tbKugiri.Location = New System.Drawing.Point(16, 135)
        Me.tbKugiri.Name = "tbKugiri"
        Me.tbKugiri.Size = New System.Drawing.Size(100, 22)
        Me.tbKugiri.TabIndex = 1
        '
        'gbHeader
        '
        Me.gbHeader.Controls.Add(Me.rbHeaderN)
        Me.gbHeader.Controls.Add(Me.rbHeaderY)
        Me.gbHeader.Location = New System.Drawing.Point(16, 188)
        Me.gbHeader.Name = "gbHeader"
        Me.gbHeader.Size = New System.Drawing.Size(184, 70)
        Me.gbHeader.TabIndex = 2
        Me.gbHeader.TabStop = False
        Me.gbHeader.Text = "ヘッダー有無"
        '
        'rbHeaderN
        '
        Me.rbHeaderN.AutoSize = True
        Me.rbHeaderN.Checked = True
        Me.rbHeaderN.Location = New System.Drawing.Point(98, 31)
        Me.rbHeaderN.Name = "rbHeaderN"
        Me.rbHeaderN.Size = New System.Drawing.Size(52, 19)
        Me.rbHeaderN.TabIndex = 1
        Me.rbHeaderN.TabStop = True
        Me.rbHeaderN.Text = "なし"
        Me.rbHeaderN.UseVisualStyleBackColor = True
        '
        'rbHeaderY
        '
        Me.rbHeaderY.AutoSize = True
        Me.rbHeaderY.Location = New System.Drawing.Point(16, 31)
        Me.rbHeaderY.Name = "rbHeaderY"
        Me.rbHeaderY.Size = New System.Drawing.Size(49, 19)
        Me.rbHeaderY.TabIndex = 0
        Me.rbHeaderY.Text = "あり"
        Me.rbHeaderY.UseVisualStyleBackColor = True
        '
        'gbMode
        '
        Me.gbMode.Controls.Add(Me.rbMode3)
        Me.gbMode.Controls.Add(Me.rbMode2)
        Me.gbMode.Controls.Add(Me.rbMode1)
        Me.gbMode.Location = New System.Drawing.Point(16, 281)
        Me.gbMode.Name = "gbMode"
        Me.gbMode.Size = New System.Drawing.Size(244, 143)
        Me.gbMode.TabIndex = 3
        Me.gbMode.TabStop = False
        Me.gbMode.Text = "モード"
        '
        'rbMode3
        '
        Me.rbMode3.AutoSize = True
        Me.rbMode3.Location = New System.Drawing.Point(16, 101)
        Me.rbMode3.Name = "rbMode3"
        Me.rbMode3.Size = New System.Drawing.Size(81, 19)
        Me.rbMode3.TabIndex = 2
        Me.rbMode3.Text = "置き換え"
        Me.rbMode3.UseVisualStyleBackColor = True
        '
        'rbMode2
        '
        Me.rbMode2.AutoSize = True
        Me.rbMode2.Location = New System.Drawing.Point(16, 66)
        Me.rbMode2.Name = "rbMode2"
        Me.rbMode2.Size = New System.Drawing.Size(99, 19)
        Me.rbMode2.TabIndex = 1
        Me.rbMode2.Text = "全消し追加"
        Me.rbMode2.UseVisualStyleBackColor = True
        '
        'rbMode1
        '
        Me.rbMode1.AutoSize = True
        Me.rbMode1.Checked = True
        Me.rbMode1.Location = New System.Drawing.Point(16, 31)
        Me.rbMode1.Name = "rbMode1"
        Me.rbMode1.Size = New System.Drawing.Size(58, 19)
        Me.rbMode1.TabIndex = 0
        Me.rbMode1.TabStop = True
        Me.rbMode1.Text = "追加"
        Me.rbMode1.UseVisualStyleBackColor = True
        '
        'btUp
        '
        Me.btUp.Location = New System.Drawing.Point(370, 62)
        Me.btUp.Name = "btUp"
        Me.btUp.Size = New System.Drawing.Size(42, 23)
        Me.btUp.TabIndex = 9
        Me.btUp.Text = "↑"
        Me.btUp.UseVisualStyleBackColor = True
        '
        'btDown
        '
        Me.btDown.Location = New System.Drawing.Point(429, 62)
        Me.btDown.Name = "btDown"
        Me.btDown.Size = New System.Drawing.Size(42, 23)
        Me.btDown.TabIndex = 10
        Me.btDown.Text = "↓"
        Me.btDown.UseVisualStyleBackColor = True
        '
        'btOk
        '
        Me.btOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOk.Location = New System.Drawing.Point(619, 518)
        Me.btOk.Name = "btOk"
        Me.btOk.Size = New System.Drawing.Size(75, 23)
        Me.btOk.TabIndex = 15
        Me.btOk.Text = "OK"
        Me.btOk.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(714, 518)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 16
        Me.btCancel.Text = "キャンセル"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'gbOutSQL
        '
        Me.gbOutSQL.Controls.Add(Me.rbOutN)
        Me.gbOutSQL.Controls.Add(Me.rbOutY)
        Me.gbOutSQL.Location = New System.Drawing.Point(16, 439)
        Me.gbOutSQL.Name = "gbOutSQL"
        Me.gbOutSQL.Size = New System.Drawing.Size(184, 70)
        Me.gbOutSQL.TabIndex = 4
        Me.gbOutSQL.TabStop = False
        Me.gbOutSQL.Text = "SQLの出力"
        '
        'rbOutN
        '
        Me.rbOutN.AutoSize = True
        Me.rbOutN.Checked = True
        Me.rbOutN.Location = New System.Drawing.Point(98, 31)
        Me.rbOutN.Name = "rbOutN"
        Me.rbOutN.Size = New System.Drawing.Size(52, 19)
        Me.rbOutN.TabIndex = 1
        Me.rbOutN.TabStop = True
        Me.rbOutN.Text = "なし"
        Me.rbOutN.UseVisualStyleBackColor = True
        '
        'rbOutY
        '
        Me.rbOutY.AutoSize = True
        Me.rbOutY.Location = New System.Drawing.Point(16, 31)
        Me.rbOutY.Name = "rbOutY"
        Me.rbOutY.Size = New System.Drawing.Size(49, 19)
        Me.rbOutY.TabIndex = 0
        Me.rbOutY.Text = "あり"
        Me.rbOutY.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "コントロールファイル(*.ctl)|*ctl"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "ctl"
        Me.SaveFileDialog1.Filter = "コントロールファイル(*.ctl)|*ctl"
        '
        'btSave
        '
        Me.btSave.Location = New System.Drawing.Point(16, 518)
        Me.btSave.Name = "btSave"
        Me.btSave.Size = New System.Drawing.Size(97, 33)
        Me.btSave.TabIndex = 6
        Me.btSave.Text = "設定の保存"
        Me.btSave.UseVisualStyleBackColor = True
        '
        'btLoad
        '
        Me.btLoad.Location = New System.Drawing.Point(129, 519)
        Me.btLoad.Name = "btLoad"
        Me.btLoad.Size = New System.Drawing.Size(97, 33)
        Me.btLoad.TabIndex = 7
        Me.btLoad.Text = "設定の読込"
        Me.btLoad.UseVisualStyleBackColor = True
        '
        'lbKeyList
        '
        Me.lbKeyList.FormattingEnabled = True
        Me.lbKeyList.ItemHeight = 15
        Me.lbKeyList.Location = New System.Drawing.Point(577, 91)
        Me.lbKeyList.Name = "lbKeyList"
        Me.lbKeyList.Size = New System.Drawing.Size(221, 229)
        Me.lbKeyList.TabIndex = 13
        '
        'btRight
        '
        Me.btRight.Location = New System.Drawing.Point(520, 169)
        Me.btRight.Name = "btRight"
        Me.btRight.Size = New System.Drawing.Size(42, 23)
        Me.btRight.TabIndex = 12
        Me.btRight.Text = "→"
        Me.btRight.UseVisualStyleBackColor = True
        '
        'btLeft
        '
        Me.btLeft.Location = New System.Drawing.Point(520, 219)
        Me.btLeft.Name = "btLeft"
        Me.btLeft.Size = New System.Drawing.Size(42, 23)
        Me.btLeft.TabIndex = 13
        Me.btLeft.Text = "←"
        Me.btLeft.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(574, 62)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 15)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "キーリスト"
        '
        'cbRealTime
        '
        Me.cbRealTime.AutoSize = True
        Me.cbRealTime.Location = New System.Drawing.Point(286, 448)
        Me.cbRealTime.Name = "cbRealTime"
        Me.cbRealTime.Size = New System.Drawing.Size(173, 19)
        Me.cbRealTime.TabIndex = 5
        Me.cbRealTime.Text = "リアルタイムに結果を見る"
        Me.cbRealTime.UseVisualStyleBackColor = True
        '
        'frmLoader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(815, 563)
        Me.Controls.Add(Me.cbRealTime)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btLeft)
        Me.Controls.Add(Me.btRight)
        Me.Controls.Add(Me.lbKeyList)
        Me.Controls.Add(Me.btLoad)
        Me.Controls.Add(Me.btSave)
        Me.Controls.Add(Me.gbOutSQL)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOk)
        Me.Controls.Add(Me.btDown)
        Me.Controls.Add(Me.btUp)
        Me.Controls.Add(Me.gbMode)
        Me.Controls.Add(Me.gbHeader)
        Me.Controls.Add(Me.tbKugiri)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btAll)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.clbColumn)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbTableName)
        Me.Name = "frmLoader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL HelperS Loader"
        Me.gbHeader.ResumeLayout(False)
        Me.gbHeader.PerformLayout()
        Me.gbMode.ResumeLayout(False)
        Me.gbMode.PerformLayout()
        Me.gbOutSQL.ResumeLayout(False)
        Me.gbOutSQL.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbTableName As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents clbColumn As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btAll As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbKugiri As System.Windows.Forms.TextBox
    Friend WithEvents gbHeader As System.Windows.Forms.GroupBox
    Friend WithEvents rbHeaderY As System.Windows.Forms.RadioButton
    Friend WithEvents rbHeaderN As System.Windows.Forms.RadioButton
    Friend WithEvents gbMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbMode2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMode1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbMode3 As System.Windows.Forms.RadioButton
    Friend WithEvents btUp As System.Windows.Forms.Button
    Friend WithEvents btDown As System.Windows.Forms.Button
    Friend WithEvents btOk As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents gbOutSQL As System.Windows.Forms.GroupBox
    Friend WithEvents rbOutN As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutY As System.Windows.Forms.RadioButton
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btSave As System.Windows.Forms.Button
    Friend WithEvents btLoad As System.Windows.Forms.Button
    Friend WithEvents lbKeyList As System.Windows.Forms.ListBox
    Friend WithEvents btRight As System.Windows.Forms.Button
    Friend WithEvents btLeft As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbRealTime As System.Windows.Forms.CheckBox
End Class
