Namespace My
    Partial Friend Class MyApplication
        ''' <summary>
        ''' Makes FormMain's default instance the window the application starts with.
        ''' </summary>
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.TT.FormMain
        End Sub
    End Class
End Namespace
