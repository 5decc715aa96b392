Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Zenvirio.FormGomi
        End Sub
    End Class
End Namespace
