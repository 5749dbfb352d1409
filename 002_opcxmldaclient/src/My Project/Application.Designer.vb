Namespace My
    ' The start: the application framework opens formMain.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New formMain
        End Sub
    End Class
End Namespace
