Option Strict Off
Option Explicit On

Friend Class FormKomaData
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean
    Public Sub SetData()
    End Sub
End Class
