Namespace My
    ' The start: the Main that MyType WindowsForms generates runs this application, and its main
    ' form is Form1.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.NESEMU.Form1
        End Sub
    End Class
End Namespace
