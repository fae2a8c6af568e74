Namespace My
    'Starts the program through the application framework, with Main as the startup form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.WindowsApplication1.Main
        End Sub
    End Class
End Namespace
