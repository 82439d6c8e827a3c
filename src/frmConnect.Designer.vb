<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lbConnect = New System.Windows.Forms.ListBox()
        Me.cbDBType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cbAdd = New System.Windows.Forms.CheckBox()
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btConnect = New System.Windows.Forms.Button()
        Me.tbSchema = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbUserName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbUpdate = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lbConnect)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbUpdate)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbDBType)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label4)
        Me.SplitContainer1.Panel2.Controls.Add(Me.cbAdd)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btCancel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.btConnect)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbSchema)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label3)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbPassword)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbUserName)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Size = New System.Drawing.Size(563, 419)
        Me.SplitContainer1.SplitterDistance = 230
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        '
        'lbConnect
        '
        Me.lbConnect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbConnect.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbConnect.FormattingEnabled = True
        Me.lbConnect.ItemHeight = 20
        Me.lbConnect.Location = New System.Drawing.Point(0, 0)
        Me.lbConnect.Margin = New System.Windows.Forms.Padding(4)
        Me.lbConnect.Name = "lbConnect"
        Me.lbConnect.Size = New System.Drawing.Size(230, 419)
        Me.lbConnect.TabIndex = 0
        '
        'cbDBType
        '
        Me.cbDBType.AutoCompleteCustomSource.AddRange(New String() {"Oracle", "SQL Server"})
        Me.cbDBType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDBType.FormattingEnabled = True
        Me.cbDBType.Items.AddRange(New Object() {"Oracle", "SQL Server"})
        Me.cbDBType.Location = New System.Drawing.Point(28, 264)
        Me.cbDBType.Margin = New System.Windows.Forms.Padding(4)
        Me.cbDBType.Name = "cbDBType"
        Me.cbDBType.Size = New System.Drawing.Size(227, 23)
        Me.cbDBType.TabIndex = 8
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(25, 231)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "DB種類"
        '
        'cbAdd
        '
        Me.cbAdd.AutoSize = True
        Me.cbAdd.Location = New System.Drawing.Point(28, 311)
        Me.cbAdd.Margin = New System.Windows.Forms.Padding(4)
        Me.cbAdd.Name = "cbAdd"
        Me.cbAdd.Size = New System.Drawing.Size(126, 19)
        Me.cbAdd.TabIndex = 6
        Me.cbAdd.Text = "リストに追加する"
        Me.cbAdd.UseVisualStyleBackColor = True
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.Location = New System.Drawing.Point(156, 351)
        Me.btCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(100, 29)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "キャンセル"
        Me.btCancel.UseVisualStyleBackColor = True
        '
        'btConnect
        '
        Me.btConnect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btConnect.Location = New System.Drawing.Point(28, 351)
        Me.btConnect.Margin = New System.Windows.Forms.Padding(4)
        Me.btConnect.Name = "btConnect"
        Me.btConnect.Size = New System.Drawing.Size(100, 29)
        Me.btConnect.TabIndex = 4
        Me.btConnect.Text = "接続"
        Me.btConnect.UseVisualStyleBackColor = True
        '
        'tbSchema
        '
        Me.tbSchema.Location = New System.Drawing.Point(28, 191)
        Me.tbSchema.Margin = New System.Windows.Forms.Padding(4)
        Me.tbSchema.Name = "tbSchema"
        Me.tbSchema.Size = New System.Drawing.Size(227, 22)
        Me.tbSchema.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(25, 171)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "データソース名"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(28, 118)
        Me.tbPassword.Margin = New System.Windows.Forms.Padding(4)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(227, 22)
        Me.tbPassword.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(25, 98)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "パスワード"
        '
        'tbUserName
        '
        Me.tbUserName.Location = New System.Drawing.Point(28, 50)
        Me.tbUserName.Margin = New System.Windows.Forms.Padding(4)
        Me.tbUserName.Name = "tbUserName"
        Me.tbUserName.Size = New System.Drawing.Size(227, 22)
        Me.tbUserName.TabIndex = 1
        Me.tbUserName.Text = "SAMPLE_USER"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(25, 30)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "ユーザ名"
        '
        'cbUpdate
        '
        Me.cbUpdate.AutoSize = True
        Me.cbUpdate.Location = New System.Drawing.Point(175, 311)
        Me.cbUpdate.Margin = New System.Windows.Forms.Padding(4)
        Me.cbUpdate.Name = "cbUpdate"
        Me.cbUpdate.Size = New System.Drawing.Size(124, 19)
        Me.cbUpdate.TabIndex = 9
        Me.cbUpdate.Text = "更新を禁止する"
        Me.cbUpdate.UseVisualStyleBackColor = True
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(563, 419)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "接続設定"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lbConnect As System.Windows.Forms.ListBox
    Friend WithEvents tbUserName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btConnect As System.Windows.Forms.Button
    Friend WithEvents tbSchema As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbAdd As System.Windows.Forms.CheckBox
    Friend WithEvents cbDBType As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbUpdate As System.Windows.Forms.CheckBox
End Class
