Option Strict Off
Option Explicit On

Friend Class FormParaSub
    Inherits System.Windows.Forms.Form
    Public FormNo As Integer
    Public ChangeF As Boolean
End Class
