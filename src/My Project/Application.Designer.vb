Namespace My

    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SQLHelperS.frmMain
        End Sub
    End Class
End Namespace
