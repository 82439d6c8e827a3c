<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTitleList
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btNew = New System.Windows.Forms.Button()
        Me.btUse = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.lbTitleList = New System.Windows.Forms.ListBox()
        Me.btDel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btDel)
        Me.Panel1.Controls.Add(Me.btNew)
        Me.Panel1.Controls.Add(Me.btUse)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 438)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(472, 50)
        Me.Panel1.TabIndex = 4
        '
        'btNew
        '
        Me.btNew.Location = New System.Drawing.Point(16, 6)
        Me.btNew.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btNew.Name = "btNew"
        Me.btNew.Size = New System.Drawing.Size(100, 29)
        Me.btNew.TabIndex = 4
        Me.btNew.Text = "新規登録"
        Me.btNew.UseVisualStyleBackColor = True
        '
        'btUse
        '
        Me.btUse.Location = New System.Drawing.Point(356, 6)
        Me.btUse.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btUse.Name = "btUse"
        Me.btUse.Size = New System.Drawing.Size(100, 29)
        Me.btUse.TabIndex = 3
        Me.btUse.Text = "使用する"
        Me.btUse.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(472, 49)
        Me.Panel2.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(243, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "下記から選んで使用するを押してください"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.lbTitleList)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 49)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(472, 389)
        Me.Panel3.TabIndex = 6
        '
        'lbTitleList
        '
        Me.lbTitleList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbTitleList.FormattingEnabled = True
        Me.lbTitleList.ItemHeight = 15
        Me.lbTitleList.Location = New System.Drawing.Point(0, 0)
        Me.lbTitleList.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.lbTitleList.Name = "lbTitleList"
        Me.lbTitleList.Size = New System.Drawing.Size(472, 389)
        Me.lbTitleList.TabIndex = 2
        '
        'btDel
        '
        Me.btDel.Location = New System.Drawing.Point(147, 8)
        Me.btDel.Margin = New System.Windows.Forms.Padding(4)
        Me.btDel.Name = "btDel"
        Me.btDel.Size = New System.Drawing.Size(100, 29)
        Me.btDel.TabIndex = 5
        Me.btDel.Text = "削除"
        Me.btDel.UseVisualStyleBackColor = True
        '
        'frmTitleList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(472, 488)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmTitleList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "タイトルリスト"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btNew As System.Windows.Forms.Button
    Friend WithEvents btUse As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lbTitleList As System.Windows.Forms.ListBox
    Friend WithEvents btDel As System.Windows.Forms.Button
End Class
