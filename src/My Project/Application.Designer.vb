Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.LanreRix.FrmMain
        End Sub
    End Class
End Namespace
