Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ObsaLio.FrmMain
        End Sub
    End Class
End Namespace
