Namespace My
    Partial Friend Class MyApplication
        'Names the explorer's window as the main form of the application framework.
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.ReadXML.Form1
        End Sub
    End Class
End Namespace
