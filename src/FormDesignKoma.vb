Option Strict Off
Option Explicit On

Friend Class FormDesignKoma
    Inherits System.Windows.Forms.Form
End Class
