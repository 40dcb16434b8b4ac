Option Strict Off
Option Explicit On

Friend Class FormPreview
    Inherits System.Windows.Forms.Form
    Public WithEvents PrintPreviewControl1 As New PrintPreviewControl
    Public Sub SetPageN()
    End Sub
End Class
