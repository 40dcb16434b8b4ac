Option Strict Off
Option Explicit On

Partial Module VBAll
    Public UsableA As Boolean
    Public UsableB As Boolean
    Public RightUserF As Boolean
    Public ServerF As Boolean
    Public UserName As String

    Public Sub GetID()
        Throw New NotImplementedException()
    End Sub

    Public Sub InputProduct()
        Throw New NotImplementedException()
    End Sub

    Public Sub InputRemoveNo()
        Throw New NotImplementedException()
    End Sub

    Public Sub DisplayVersion()
        Throw New NotImplementedException()
    End Sub

    Public Sub VerUp(ByVal F As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub StartVerUp()
        Throw New NotImplementedException()
    End Sub
End Module
