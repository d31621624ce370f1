Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MJ_Transmission.FrmMain
        End Sub
    End Class
End Namespace
