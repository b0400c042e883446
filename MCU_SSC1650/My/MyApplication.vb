Namespace My
    ' The program starts with the main window FormApp.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.GALNEVIA.FormApp()
        End Sub
    End Class
End Namespace
