<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStoredP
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbStoredList = New System.Windows.Forms.ListBox()
        Me.lbProcedureList = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dgvParameter = New System.Windows.Forms.DataGridView()
        Me.ParamData = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btExe = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.btClear = New System.Windows.Forms.Button()
        CType(Me.dgvParameter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ストアド一覧"
        '
        'lbStoredList
        '
        Me.lbStoredList.FormattingEnabled = True
        Me.lbStoredList.ItemHeight = 15
        Me.lbStoredList.Location = New System.Drawing.Point(27, 63)
        Me.lbStoredList.Name = "lbStoredList"
        Me.lbStoredList.Size = New System.Drawing.Size(209, 349)
        Me.lbStoredList.TabIndex = 1
        '
        'lbProcedureList
        '
        Me.lbProcedureList.FormattingEnabled = True
        Me.lbProcedureList.ItemHeight = 15
        Me.lbProcedureList.Location = New System.Drawing.Point(269, 63)
        Me.lbProcedureList.Name = "lbProcedureList"
        Me.lbProcedureList.Size = New System.Drawing.Size(209, 349)
        Me.lbProcedureList.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(266, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(117, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "プロシージャー一覧"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(526, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "パラメーター"
        '
        'dgvParameter
        '
        Me.dgvParameter.AllowUserToAddRows = False
        Me.dgvParameter.AllowUserToDeleteRows = False
        Me.dgvParameter.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvParameter.ColumnHeadersVisible = False
        Me.dgvParameter.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ParamData})
        Me.dgvParameter.Location = New System.Drawing.Point(529, 63)
        Me.dgvParameter.MultiSelect = False
        Me.dgvParameter.Name = "dgvParameter"
        Me.dgvParameter.RowTemplate.Height = 24
        Me.dgvParameter.Size = New System.Drawing.Size(313, 296)
        Me.dgvParameter.TabIndex = 5
        '
        'ParamData
        '
        Me.ParamData.HeaderText = ""
        Me.ParamData.Name = "ParamData"
        '
        'btExe
        '
        Me.btExe.Location = New System.Drawing.Point(529, 388)
        Me.btExe.Name = "btExe"
        Me.btExe.Size = New System.Drawing.Size(75, 23)
        Me.btExe.TabIndex = 6
        Me.btExe.Text = "実行"
        Me.btExe.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(767, 389)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 7
        Me.btClose.Text = "閉じる"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'btClear
        '
        Me.btClear.Location = New System.Drawing.Point(767, 26)
        Me.btClear.Name = "btClear"
        Me.btClear.Size = New System.Drawing.Size(75, 23)
        Me.btClear.TabIndex = 8
        Me.btClear.Text = "クリア"
        Me.btClear.UseVisualStyleBackColor = True
        '
        'frmStoredP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(890, 472)
        Me.Controls.Add(Me.btClear)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btExe)
        Me.Controls.Add(Me.dgvParameter)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lbProcedureList)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbStoredList)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmStoredP"
        Me.Text = "SQL HelperS ストアド実行"
        CType(Me.dgvParameter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbStoredList As System.Windows.Forms.ListBox
    Friend WithEvents lbProcedureList As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dgvParameter As System.Windows.Forms.DataGridView
    Friend WithEvents ParamData As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents btExe As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
    Friend WithEvents btClear As System.Windows.Forms.Button
End Class
