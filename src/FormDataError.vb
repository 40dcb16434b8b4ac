Option Strict Off
Option Explicit On

Friend Class FormDataError
    Inherits System.Windows.Forms.Form
    Public LoadF As Boolean
    Public WithEvents List1 As New ListBox
End Class
