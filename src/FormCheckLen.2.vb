Partial Friend Class FormCheckLen
    Public Sub CheckLabelLen()
    End Sub

    Public Sub CheckKomaLen()
    End Sub
End Class
