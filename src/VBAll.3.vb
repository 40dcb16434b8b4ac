Option Strict Off
Option Explicit On

Partial Module VBAll
    Public PrinterName As String
    Public PaperSize As Printing.PaperSize

    ' Fonts of the page being drawn, made again by SetPrint for every page.
    Private PrintFont As Font
    Private TitleFont As Font

    ''' <summary>
    ''' Lists the installed printers in C and selects PrinterName; when it is not installed the
    ''' first printer is taken. Selecting fires the form's SelectedIndexChanged, which lists the
    ''' paper sizes.
    ''' </summary>
    Public Sub SetPrinterName(ByVal C As ComboBox)
        C.Items.Clear()
        For Each S As String In Printing.PrinterSettings.InstalledPrinters
            C.Items.Add(S)
        Next
        ' The combo is sorted, so the place of a name is looked up after filling.
        C.SelectedIndex = C.Items.IndexOf(PrinterName)
        If C.SelectedIndex < 0 And C.Items.Count > 0 Then C.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets PageSetting from the chosen printer, paper, orientation and the margins in mm
    ''' (page settings count in hundredths of an inch).
    ''' </summary>
    Public Sub SetPage()
        PageSetting.PrinterSettings.PrinterName = PrinterName
        PageSetting.PaperSize = PaperSize
        PageSetting.Landscape = Landscape
        PageSetting.Margins = New Printing.Margins(MmToDisplay(MarginLeftM), MmToDisplay(MarginRightM), MmToDisplay(MarginTopM), MmToDisplay(MarginBottomM))
    End Sub

    Private Function MmToDisplay(ByVal M As Integer) As Integer
        Return Printing.PrinterUnitConvert.Convert(M * 10, Printing.PrinterUnit.TenthsOfAMillimeter, Printing.PrinterUnit.Display)
    End Function

    ''' <summary>
    ''' Page measures for the page in PrinterObject, in its Graphics units (hundredths of an inch).
    ''' MarginLeft/Top/Right/Bottom are the edges of the area inside the margins, MarginHead is
    ''' where line 0 of the body starts (below the header when one is printed), PrintCharW is one
    ''' half-width column and PrintCharH one line; PrintColN and PrintRowN count how many fit.
    ''' </summary>
    Public Sub SetPrint(ByVal Doc As Printing.PrintDocument, ByVal PreviewF As Boolean)
        PrintFont = New Font(PrinterFontName, PrinterFontSize)
        TitleFont = New Font(TitleFontName, TitleFontSize)
        With PrinterObject.MarginBounds
            MarginLeft = .Left
            MarginTop = .Top
            MarginRight = .Right
            MarginBottom = .Bottom
        End With
        ' A printer's Graphics starts at the corner of its printable area, a preview's at the
        ' corner of the paper.
        If Not PreviewF Then
            With Doc.DefaultPageSettings
                MarginLeft -= .HardMarginX
                MarginRight -= .HardMarginX
                MarginTop -= .HardMarginY
                MarginBottom -= .HardMarginY
            End With
        End If
        ' A full-width character is one em wide and takes two columns.
        PrintCharW = PrintFont.SizeInPoints * 100 / 72 / 2
        PrintCharH = PrintFont.GetHeight(100)
        TitleHeight = TitleFont.GetHeight(100)
        If HeaderF Then MarginHead = MarginTop + TitleHeight + PrintCharH / 2 Else MarginHead = MarginTop
        PrintColN = Int((MarginRight - MarginLeft) / PrintCharW)
        PrintRowN = Int((MarginBottom - MarginHead) / PrintCharH)
    End Sub

    ''' <summary>
    ''' HText: title, file name, date and time as chosen; HeaderF: whether a header line is
    ''' printed at all (the page number alone makes one too).
    ''' </summary>
    Public Sub GetHeader()
        Dim W As New List(Of String)
        If HTitleF Then W.Add(HTitle)
        If HNameF Then W.Add(IO.Path.GetFileName(FileName))
        If HDateF Then W.Add(Format(Now, "yyyy/MM/dd"))
        If HTimeF Then W.Add(Format(Now, "HH:mm"))
        HText = String.Join("　", W)
        HeaderF = W.Count > 0 Or HPageF
    End Sub

    ''' <summary>
    ''' Draws the header between MarginTop and MarginHead: HText at the left, "PageNo/PageN" at
    ''' the right.
    ''' </summary>
    Public Sub PrintHeader()
        If Not HeaderF Then Exit Sub
        PrinterObject.Graphics.DrawString(HText, TitleFont, Brushes.Black, MarginLeft, MarginTop)
        If HPageF Then
            Dim F As New StringFormat
            F.Alignment = StringAlignment.Far
            PrinterObject.Graphics.DrawString(PageNo & "/" & PageN, TitleFont, Brushes.Black, MarginRight, MarginTop, F)
        End If
    End Sub

    ''' <summary>
    ''' Draws S at column X, line Y of the body.
    ''' </summary>
    Public Sub PrintOut(ByVal X As Single, ByVal Y As Single, ByVal S As String)
        PrintG(MarginLeft + X * PrintCharW, MarginHead + Y * PrintCharH, S)
    End Sub

    Public Sub PrintG(ByVal X As Single, ByVal Y As Single, ByVal S As String)
        PrinterObject.Graphics.DrawString(S, PrintFont, Brushes.Black, X, Y)
    End Sub

    ''' <summary>
    ''' Draws page PageNo of rows PA to PB of grid D: Title on line 0, the column headings on
    ''' line 1, then one row a line. Columns keep their width on screen; those past the right
    ''' margin are cut. The row heading is the row number when NoF, else the name in it. PageN
    ''' is set on page 1.
    ''' </summary>
    Public Sub PrintData(ByVal Title As String, ByVal D As DataGridView, ByVal NoF As Boolean)
        Dim RowN As Integer = PrintRowN - 2
        If RowN < 1 Then RowN = 1
        If PageNo = 1 Then PageN = (PB - PA + RowN) \ RowN
        Dim R1 As Integer = PA + (PageNo - 1) * RowN
        Dim R2 As Integer = R1 + RowN - 1
        If R2 > PB Then R2 = PB
        PrintHeader()
        PrintOut(0, 0, Title)
        Dim X As Integer = D.RowHeadersWidth \ CharWidth
        PrintDataCell(0, 1, X, D.TopLeftHeaderCell.Value)
        For R As Integer = R1 To R2
            If NoF Then
                PrintOut(0, R - R1 + 2, UInt(R, X - 1))
            Else
                PrintDataCell(0, R - R1 + 2, X, D.Rows(R - 1).HeaderCell.Value)
            End If
        Next
        For Each C As DataGridViewColumn In D.Columns
            If X >= PrintColN Then Exit For
            Dim W As Integer = C.Width \ CharWidth
            If X + W > PrintColN Then W = PrintColN - X
            PrintDataCell(X, 1, W, C.HeaderCell.Value)
            For R As Integer = R1 To R2
                PrintDataCell(X, R - R1 + 2, W, D.Rows(R - 1).Cells(C.Index).Value)
            Next
            X += W
        Next
    End Sub

    ' One cell of PrintData, cut to W - 1 columns so that a blank stays between cells.
    Private Sub PrintDataCell(ByVal X As Integer, ByVal Y As Integer, ByVal W As Integer, ByVal V As Object)
        If W > 1 Then PrintOut(X, Y, UStr(V & "", W - 1))
    End Sub

    ''' <summary>
    ''' Clipboard tables for TTP: ClipT is built line by line, cells separated by tabs. A cell
    ''' holding several lines (joined by vbLf) is quoted, so that a spreadsheet keeps it in one
    ''' cell; a cell whose lines are all empty stays empty.
    ''' </summary>
    Public Function JointTop(ByVal S As String) As String
        If InStr(S, vbLf) > 0 Then S = """" & Replace(S, """", """""") & """"
        Return S
    End Function

    Public Sub JointCell(ByRef Line As String, ByVal S As String)
        Line = Line & vbTab & JointTop(S)
    End Sub

    Public Sub JointCell2(ByRef Line As String, ByVal S1 As String, ByVal S2 As String)
        JointCell(Line, If(S1 & S2 = "", "", S1 & vbLf & S2))
    End Sub

    Public Sub JointCell3(ByRef Line As String, ByVal S1 As String, ByVal S2 As String, ByVal S3 As String)
        JointCell(Line, If(S1 & S2 & S3 = "", "", S1 & vbLf & S2 & vbLf & S3))
    End Sub

    Public Sub JointLine(ByVal Line As String)
        ClipT = ClipT & Line & vbCrLf
    End Sub
End Module
