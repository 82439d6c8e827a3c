''' <summary>
''' バージョン情報
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Dim lbTitle As New Label
        lbTitle.AutoSize = True
        lbTitle.Location = New Point(12, 12)
        ' Title and version are read from the assembly's attributes through My.Application.Info.
        lbTitle.Text = My.Application.Info.Title & "  Version " & My.Application.Info.Version.ToString

        Dim btOK As New Button
        btOK.Text = "OK"
        btOK.Location = New Point(12, 40)
        ' With DialogResult set, a click closes the form when it is shown by ShowDialog, with no
        ' Click handler; AcceptButton below makes Enter do the same.
        btOK.DialogResult = DialogResult.OK

        Me.Controls.Add(lbTitle)
        Me.Controls.Add(btOK)
        Me.AcceptButton = btOK
        Me.ClientSize = New Size(260, 76)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "バージョン情報"
    End Sub
End Class
