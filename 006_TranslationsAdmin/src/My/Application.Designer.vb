Namespace My
    ' Starts the program with FormTransAdmin as its main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TranslationsAdmin.FormTransAdmin
        End Sub
    End Class
End Namespace
