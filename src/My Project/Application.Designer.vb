Namespace My
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.CsvEditor.MainForm
        End Sub
    End Class
End Namespace
