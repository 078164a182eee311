Namespace My
    Partial Friend Class MyApplication
        ' The setup starts with the Setup form's default instance, which the module and the other
        ' forms reach as Setup.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SetupKPPPT_Local.Setup
        End Sub
    End Class
End Namespace
