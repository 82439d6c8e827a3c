<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHelper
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
        Me.components = New System.ComponentModel.Container()
        Me.lbKouho = New System.Windows.Forms.ListBox()
        Me.pnlWait = New System.Windows.Forms.Panel()
        Me.lbMessage = New System.Windows.Forms.Label()
        Me.ttKoumoku = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlWait.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbKouho
        '
        Me.lbKouho.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbKouho.FormattingEnabled = True
        Me.lbKouho.ItemHeight = 15
        Me.lbKouho.Location = New System.Drawing.Point(0, 0)
        Me.lbKouho.Margin = New System.Windows.Forms.Padding(4)
        Me.lbKouho.Name = "lbKouho"
        Me.lbKouho.Size = New System.Drawing.Size(417, 330)
        Me.lbKouho.TabIndex = 0
        '
        'pnlWait
        '
        Me.pnlWait.Controls.Add(Me.lbMessage)
        Me.pnlWait.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWait.Location = New System.Drawing.Point(0, 0)
        Me.pnlWait.Margin = New System.Windows.Forms.Padding(4)
        Me.pnlWait.Name = "pnlWait"
        Me.pnlWait.Size = New System.Drawing.Size(417, 330)
        Me.pnlWait.TabIndex = 1
        Me.pnlWait.Visible = False
        '
        'lbMessage
        '
        Me.lbMessage.Font = New System.Drawing.Font("MS UI Gothic", 21.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbMessage.Location = New System.Drawing.Point(31, 116)
        Me.lbMessage.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbMessage.Name = "lbMessage"
        Me.lbMessage.Size = New System.Drawing.Size(347, 41)
        Me.lbMessage.TabIndex = 0
        Me.lbMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmHelper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(417, 330)
        Me.Controls.Add(Me.pnlWait)
        Me.Controls.Add(Me.lbKouho)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmHelper"
        Me.Text = "frmHelper"
        Me.TopMost = True
        Me.pnlWait.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbKouho As System.Windows.Forms.ListBox
    Friend WithEvents pnlWait As System.Windows.Forms.Panel
    Friend WithEvents lbMessage As System.Windows.Forms.Label
    Friend WithEvents ttKoumoku As System.Windows.Forms.ToolTip
End Class
