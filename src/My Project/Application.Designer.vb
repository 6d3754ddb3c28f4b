Namespace My
    ' Starts the program through the Visual Basic application model, with Form1 as the main form.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Control_TV_RS232.Form1
        End Sub
    End Class
End Namespace
