<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColorConfig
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.lbBack = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.lbNormal = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbMeirei = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lbComment = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lbError = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.btRegist = New System.Windows.Forms.Button
        Me.btCancel = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "背景色"
        '
        'lbBack
        '
        Me.lbBack.BackColor = System.Drawing.Color.White
        Me.lbBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbBack.Location = New System.Drawing.Point(12, 68)
        Me.lbBack.Name = "lbBack"
        Me.lbBack.Size = New System.Drawing.Size(71, 23)
        Me.lbBack.TabIndex = 1
        '
        'lbNormal
        '
        Me.lbNormal.BackColor = System.Drawing.Color.Black
        Me.lbNormal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbNormal.Location = New System.Drawing.Point(12, 127)
        Me.lbNormal.Name = "lbNormal"
        Me.lbNormal.Size = New System.Drawing.Size(71, 23)
        Me.lbNormal.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 106)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 12)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "文字の色"
        '
        'lbMeirei
        '
        Me.lbMeirei.BackColor = System.Drawing.Color.Blue
        Me.lbMeirei.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMeirei.Location = New System.Drawing.Point(128, 68)
        Me.lbMeirei.Name = "lbMeirei"
        Me.lbMeirei.Size = New System.Drawing.Size(71, 23)
        Me.lbMeirei.TabIndex = 5
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(126, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 12)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "特殊な文字の色"
        '
        'lbComment
        '
        Me.lbComment.BackColor = System.Drawing.Color.Green
        Me.lbComment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbComment.Location = New System.Drawing.Point(128, 127)
        Me.lbComment.Name = "lbComment"
        Me.lbComment.Size = New System.Drawing.Size(71, 23)
        Me.lbComment.TabIndex = 7
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(126, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 12)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "コメントの色"
        '
        'lbError
        '
        Me.lbError.BackColor = System.Drawing.Color.Red
        Me.lbError.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbError.Location = New System.Drawing.Point(12, 197)
        Me.lbError.Name = "lbError"
        Me.lbError.Size = New System.Drawing.Size(71, 23)
        Me.lbError.TabIndex = 9
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 176)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 12)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "エラーの色"
        '
        'btRegist
        '
        Me.btRegist.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btRegist.Location = New System.Drawing.Point(9, 240)
        Me.btRegist.Name = "btRegist"
        Me.btRegist.Size = New System.Drawing.Size(75, 23)
        Me.btRegist.TabIndex = 10
        Me.btRegist.Text = "設定"
        Me.btRegist.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(128, 240)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 11
        Me.btCancel.Text = "キャンセル"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(157, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "色をクリックして変更してください。"
        '
        'frmColorConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(279, 274)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btRegist)
        Me.Controls.Add(Me.lbError)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.lbComment)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lbMeirei)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lbNormal)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lbBack)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmColorConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "色の設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lbBack As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents lbNormal As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbMeirei As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lbComment As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lbError As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btRegist As System.Windows.Forms.Button
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
