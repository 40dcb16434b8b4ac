Option Strict Off
Option Explicit On

Partial Module VBAll
    Public PrinterName As String
    Public PaperSize As Printing.PaperSize

    Public Sub SetPrinterName(ByVal C As ComboBox)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetPage()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetPrint(ByVal Doc As Printing.PrintDocument, ByVal PreviewF As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetHeader()
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintHeader()
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintOut(ByVal X As Single, ByVal Y As Single, ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintG(ByVal X As Single, ByVal Y As Single, ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub PrintData(ByVal Title As String, ByVal D As DataGridView, ByVal NoF As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function JointTop(ByVal S As String) As String
        Throw New NotImplementedException()
    End Function

    Public Sub JointCell(ByRef Line As String, ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub JointCell2(ByRef Line As String, ByVal S1 As String, ByVal S2 As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub JointCell3(ByRef Line As String, ByVal S1 As String, ByVal S2 As String, ByVal S3 As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub JointLine(ByVal Line As String)
        Throw New NotImplementedException()
    End Sub
End Module
