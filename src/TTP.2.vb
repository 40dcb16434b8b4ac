Option Strict Off
Option Explicit On

Partial Module TTP
    ''' <summary>
    ''' The clipboard twin of PrintFCell: the DataN lines MakeFtable built for slot (D, H), one
    ''' line each, joined by vbLf; each line holds the class, then the teacher and subject when
    ''' their columns are on, padded as PrintFCell pads them.
    ''' </summary>
    Private Function GetFCell(ByVal D As Integer, ByVal H As Integer) As String
        Dim WC As String = DataWC(D, H)
        Dim WT As String = DataWT(D, H)
        Dim WS As String = DataWS(D, H)
        Dim R As String = ""
        For I As Integer = 1 To DataN(D, H)
            If I > 1 Then R = R & vbLf
            R = R & UStr(GetItem(WC), LenC)
            If TNameF1 Then R = R & UStr(GetItem(WT), LenT)
            If SNameF1 Then R = R & UStr(GetItem(WS), LenS)
        Next
        Return R
    End Function
End Module
