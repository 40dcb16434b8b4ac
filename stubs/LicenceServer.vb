Option Strict Off
Option Explicit On

' Stand-in for the licence server of 時間番 (製品の登録 / the registration check at start).
' The real server is not reachable here. Like the real one it is asked whether a user name and
' a product key are a licence for the product; this stand-in always refuses, so the program
' stays unregistered. It makes and knows no key.
Friend Class LicenceServer
    Public Shared Function Check(ByVal ProductID As String, ByVal Name As String, ByVal Key As String, ByRef Msg As String) As Boolean
        Msg = "ライセンスサーバー（代替）は登録を受け付けません。"
        Return False
    End Function
End Class
