Option Strict Off
Option Explicit On

Friend Class FormLabel
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean
    Public LabelNo As Integer
    Public MoveF As Boolean
    Public WithEvents DataGridView1 As DataGridView
    Public Sub EndMove()
    End Sub
    Public Sub CorrectLabel()
    End Sub
    Public Sub Marking(ByVal Index As Integer)
    End Sub
    Public Sub DoMark(ByVal P As Integer, ByVal M As Integer)
    End Sub
    Public Sub DoCorrectLabel(ByVal H As Integer, ByVal W As String)
    End Sub
    Public Sub DoMoveLabel(ByVal H1 As Integer, ByVal H2 As Integer, ByVal D As Integer)
    End Sub
End Class
