Option Strict Off
Option Explicit On

Friend Class FormSepaLabel
    Inherits System.Windows.Forms.Form
End Class
