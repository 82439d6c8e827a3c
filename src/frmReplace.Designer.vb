<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplace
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbMoto = New System.Windows.Forms.TextBox()
        Me.tbSaki = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btFind = New System.Windows.Forms.Button()
        Me.btOkikae = New System.Windows.Forms.Button()
        Me.btAllOkikae = New System.Windows.Forms.Button()
        Me.btClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "検索文字列"
        '
        'tbMoto
        '
        Me.tbMoto.Location = New System.Drawing.Point(13, 29)
        Me.tbMoto.Name = "tbMoto"
        Me.tbMoto.Size = New System.Drawing.Size(178, 19)
        Me.tbMoto.TabIndex = 1
        '
        'tbSaki
        '
        Me.tbSaki.Location = New System.Drawing.Point(15, 74)
        Me.tbSaki.Name = "tbSaki"
        Me.tbSaki.Size = New System.Drawing.Size(178, 19)
        Me.tbSaki.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "置換文字列"
        '
        'btFind
        '
        Me.btFind.Location = New System.Drawing.Point(17, 111)
        Me.btFind.Name = "btFind"
        Me.btFind.Size = New System.Drawing.Size(75, 23)
        Me.btFind.TabIndex = 4
        Me.btFind.Text = "検索"
        Me.btFind.UseVisualStyleBackColor = True
        '
        'btOkikae
        '
        Me.btOkikae.Location = New System.Drawing.Point(107, 111)
        Me.btOkikae.Name = "btOkikae"
        Me.btOkikae.Size = New System.Drawing.Size(75, 23)
        Me.btOkikae.TabIndex = 5
        Me.btOkikae.Text = "置換"
        Me.btOkikae.UseVisualStyleBackColor = True
        '
        'btAllOkikae
        '
        Me.btAllOkikae.Location = New System.Drawing.Point(200, 111)
        Me.btAllOkikae.Name = "btAllOkikae"
        Me.btAllOkikae.Size = New System.Drawing.Size(75, 23)
        Me.btAllOkikae.TabIndex = 6
        Me.btAllOkikae.Text = "全て置換"
        Me.btAllOkikae.UseVisualStyleBackColor = True
        '
        'btClose
        '
        Me.btClose.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btClose.Location = New System.Drawing.Point(200, 151)
        Me.btClose.Name = "btClose"
        Me.btClose.Size = New System.Drawing.Size(75, 23)
        Me.btClose.TabIndex = 7
        Me.btClose.Text = "閉じる"
        Me.btClose.UseVisualStyleBackColor = True
        '
        'frmReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(306, 195)
        Me.Controls.Add(Me.btClose)
        Me.Controls.Add(Me.btAllOkikae)
        Me.Controls.Add(Me.btOkikae)
        Me.Controls.Add(Me.btFind)
        Me.Controls.Add(Me.tbSaki)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbMoto)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmReplace"
        Me.Text = "置換"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbMoto As System.Windows.Forms.TextBox
    Friend WithEvents tbSaki As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btFind As System.Windows.Forms.Button
    Friend WithEvents btOkikae As System.Windows.Forms.Button
    Friend WithEvents btAllOkikae As System.Windows.Forms.Button
    Friend WithEvents btClose As System.Windows.Forms.Button
End Class
