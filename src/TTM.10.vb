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
        FormModifyMT.Show()
        FormModifyMT.Activate()
    End Sub

    Public Sub ShowFormModifyMC()
        FormModifyMC.Show()
        FormModifyMC.Activate()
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
