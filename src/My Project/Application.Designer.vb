Namespace My
    ' The start: the program opens FMain and ends when it closes.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New FMain
        End Sub
    End Class
End Namespace
