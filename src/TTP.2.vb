Option Strict Off
Option Explicit On

Partial Module TTP
    Private Function GetFCell(ByVal D As Integer, ByVal H As Integer) As String
        Throw New NotImplementedException()
    End Function
End Module
