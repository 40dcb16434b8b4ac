Option Strict Off
Option Explicit On

Friend Class FormLabelLen
    Inherits System.Windows.Forms.Form
End Class
