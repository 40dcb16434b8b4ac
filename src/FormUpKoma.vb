Option Strict Off
Option Explicit On

Friend Class FormUpKoma
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean
    Public WithEvents DataGridView1 As DataGridView
    Public Sub SetData()
    End Sub
    Public Sub SetData1(ByVal R As Integer)
    End Sub
    Public Sub GetKomaNo()
    End Sub
End Class
