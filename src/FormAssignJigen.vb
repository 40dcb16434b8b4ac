Option Strict Off
Option Explicit On

Friend Class FormAssignJigen
    Inherits System.Windows.Forms.Form
End Class
