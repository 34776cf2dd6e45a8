Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.mileLia.frmMain
        End Sub
    End Class
End Namespace
