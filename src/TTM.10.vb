Option Strict Off
Option Explicit On

Partial Module TTM
    Public Sub SetTTM()
        Throw New NotImplementedException()
    End Sub

    Private Sub DUp(ByVal I As Integer, ByVal D As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub DUnDo()
        Throw New NotImplementedException()
    End Sub

    Private Sub ExeB(ByVal I As Integer)
        Throw New NotImplementedException()
    End Sub

    Private Sub ExeMove(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub ShowFormModifyMT()
        Throw New NotImplementedException()
    End Sub

    Public Sub ShowFormModifyMC()
        Throw New NotImplementedException()
    End Sub
End Module

Public Class JustifyException
    Inherits Exception
    Public Sub New(ByVal Msg As String)
        MyBase.New(Msg)
    End Sub
End Class

Public Class FoundException
    Inherits Exception
    Public Sub New(ByVal Msg As String)
        MyBase.New(Msg)
    End Sub
End Class
