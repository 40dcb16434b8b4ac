Option Strict Off
Option Explicit On

Partial Module VBMy
    Private Sub LoadTTVer8()
        Throw New NotImplementedException()
    End Sub

    Private Sub LoadTTVer5()
        Throw New NotImplementedException()
    End Sub
End Module
