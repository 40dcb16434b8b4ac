Option Strict Off
Option Explicit On

Friend Class FormSure
    Inherits System.Windows.Forms.Form
End Class
