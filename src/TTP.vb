' Renders timetable grids either as printed pages drawn on PrinterObject.Graphics or as delimited
' text built in ClipT for the clipboard or a Shift-JIS file. PrintTTM copies the per-menu flags
' into module fields, sets ItemN (lines per cell) and dispatches on OutPutNo, and WeekVF picks
' between two layouts. The MA layout puts entities down and day/hour slots across; the MB layout
' puts entities across and slots down. For each cell a Get*Koma routine fills KomaItem, which
' PrintKoma draws or ClipKoma appends, and the DrawFrame routines then add grid lines and day/hour
' headings around text already placed. For MenuNo 1–3 and 7 the page layout is computed only when
' PageNo is 1 and kept in module fields, so pages must be produced in order from 1.
Option Strict Off
Option Explicit On
Module TTP
    ''' <summary>
    ''' Text lines per cell in the grid layouts; each layout that uses it sets it equal to ItemN, so
    ''' every KomaItem slot gets one line.
    ''' </summary>
    Private KomaH As Integer
    ''' <summary>
    ''' Size of the entity label area: columns in the MA layout (name length plus one spacer), rows
    ''' in the MB layout (1, or (LenT+1)\2 when TNo names print vertically); the DrawFrame routines
    ''' offset the grid by it.
    ''' </summary>
    Private LabelL As Integer
    ''' <summary>
    ''' Number of KomaItem slots shown per cell; KomaItem and TKomaL1 only have slots 1 to 3, and
    ''' for MenuNo 2/5 and 3/6 the count is 1 plus one per enabled name flag, in the same order that
    ''' GetCKoma and GetFKoma fill the slots.
    ''' </summary>
    Private ItemN As Integer
    ''' <summary>
    ''' Per-menu option flags, copied from the MenuNo-indexed arrays by PrintTTM so the cell
    ''' routines can read them without indexing.
    ''' </summary>
    Private TNameVF1 As Boolean
    Private TNameF1 As Boolean
    Private FNameF1 As Boolean
    Private SNameF1 As Boolean
    Private ItemAllF1 As Boolean
    Private SppPrintF1 As Boolean
    ''' <summary>
    ''' Text of the current cell in slots 1..ItemN; each Get*Koma call clears all three slots first,
    ''' so a slot it does not fill prints blank instead of keeping the previous cell's text.
    ''' </summary>
    Private KomaItem(3) As String

    ''' <summary>
    ''' Page-unit origin of every grid frame: the left and top margins shifted by 0.48 and 0.84 of a
    ''' character cell, set in PrintTTM before any drawing.
    ''' </summary>
    Private GXH As Single
    Private GYH As Single
    ''' <summary>
    ''' Day groups used to split a wide table across pages: group g (0..DaySepN) covers days
    ''' DayS(g)..DayE(g). The bounds 0..7 leave room for eight groups.
    ''' </summary>
    Private DayS(7) As Integer
    Private DayE(7) As Integer
    ''' <summary>
    ''' Width in columns of each MA day group, including the label area and, for the last MenuNo 1
    ''' group, the five-column count area.
    ''' </summary>
    Private ColN(7) As Integer
    ''' <summary>
    ''' MB counterpart of ColN, holding each group's height in lines including the label rows.
    ''' </summary>
    Private RowN(7) As Integer '曜日の行数
    ''' <summary>
    ''' Entities per page: rows in MA, columns in MB.
    ''' </summary>
    Private KomaN As Integer
    ''' <summary>
    ''' Index of the last day group; each block of KomaN entities is printed once per group, so
    ''' there are DaySepN + 1 pages per block.
    ''' </summary>
    Private DaySepN As Integer
    ''' <summary>
    ''' Running GetV1 totals per TNo number for MenuNo 1, cleared on page 1 and added to by GetTKoma
    ''' on every page, so the count printed with the last day group includes what the same rows
    ''' collected on earlier pages.
    ''' </summary>
    Private UU(200) As Integer
    ''' <summary>
    ''' For MenuNo 7, the index into UJ of the first block on each page, filled while page 1
    ''' measures the whole list.
    ''' </summary>
    Private PageTopP(3000) As Integer '面データ始まり行
    ''' <summary>
    ''' Position inside that block where the page resumes: 0 starts with its blank separator line, 1
    ''' with its title line, and 2 or more with entry UCol-2 of the block.
    ''' </summary>
    Private PageTopQ(3000) As Integer '面データ始まり行オフセット
    ''' <summary>
    ''' Entry index (CTable value Mod 10000) of each distinct multi-entry block in the order found,
    ''' 1..SenBN.
    ''' </summary>
    Private UJ(3000) As Integer '面データ
    Private SenBN As Integer
    ''' <summary>
    ''' Item code for each teacher-table slot: 1 selects SName, 2 GetCName and 3 FName of the entry;
    ''' other codes leave the slot blank.
    ''' </summary>
    Private TKomaL1(3) As Integer
    ''' <summary>
    ''' Separator flag per entity position in PP: 0 draws a thin line after that row (MA) or column
    ''' (MB), nonzero a thick one; the frame routines set the page's last position to 1.
    ''' </summary>
    Private Sepa(300) As Integer
    ''' <summary>
    ''' Per day and hour of one FNo entity, filled by MakeFtable: DataN is the number of text lines,
    ''' and the DataW strings hold the class, TName and SName columns as vbCr-terminated lines.
    ''' </summary>
    Private DataN(7, 10) As Integer
    ''' <summary>
    ''' DataWT and DataWS stay empty when neither TNameF1 nor SNameF1 is set; PrintFCell only reads
    ''' them under those flags.
    ''' </summary>
    Private DataWC(7, 10) As String
    Private DataWT(7, 10) As String
    Private DataWS(7, 10) As String
    ''' <summary>
    ''' Line height of each hour row (MA) or day row (MB) of a one-entity-per-page table;
    ''' DrawFrameA3/B3 place labels and separators from it, so it must be filled for every row
    ''' first.
    ''' </summary>
    Private DataRN(10) As Integer
    ''' <summary>
    ''' Thin pen for inner lines; Pen2 gets twice its width in PrintTTM and draws outlines and group
    ''' boundaries.
    ''' </summary>
    Private Pen1 As New System.Drawing.Pen(Color.Black)
    Private Pen2 As New System.Drawing.Pen(Color.Black)

    ''' <summary>
    ''' Handles one output request: preview draws only page PageNo and reports whether another page
    ''' follows, while clipboard and file build the whole table as text in one pass and ignore
    ''' PageNo.
    ''' </summary>
    Sub PrintTTM()
        TNameVF1 = TNameVF(MenuNo) : TNameF1 = TNameF(MenuNo)
        FNameF1 = FNameF(MenuNo) : SNameF1 = SNameF(MenuNo)
        ItemAllF1 = ItemAllF(MenuNo)
        SppPrintF1 = SppPrintF(MenuNo)
        Dim i As Integer
        ' ItemN decides how many lines each cell gets; MenuNo 7 and other values use no cell slots
        ' and leave ItemN and TKomaL1 as they were.
        Select Case MenuNo
            Case 1, 4
                ItemN = TKomaN(MenuNo)
                For i = 1 To ItemN
                    TKomaL1(i) = TKomaL(MenuNo, i)
                Next
            Case 2, 5
                ' Example: with TNameF1 True and FNameF1 False, ItemN is 2; GetCKoma puts
                ' GetSBName in slot 1 and, for single-entry cells, TName in slot 2.
                ItemN = 1
                If TNameF1 Then ItemN = ItemN + 1
                If FNameF1 Then ItemN = ItemN + 1
            Case 3, 6
                ItemN = 1
                If TNameF1 Then ItemN = ItemN + 1
                If SNameF1 Then ItemN = ItemN + 1
            Case Else
        End Select
        Select Case OutPutNo
            Case 1 'プレビュー
                ' Pen widths scale with the character height: PrintCharH 50 gives Pen1 a width of
                ' 2 and Pen2 a width of 4 page units.
                Dim PenW As Single = PrintCharH / 25
                Pen1.Width = PenW
                Pen2.Width = 2 * PenW
                ' Every DrawFrame routine starts from GXH/GYH, so they must be set before PrintMA
                ' or PrintMB draws.
                GXH = MarginLeft + PrintCharW * 0.48
                GYH = MarginHead + PrintCharH * 0.84
                If Not WeekVF(MenuNo) Then '連
                    PrintMA()
                Else
                    PrintMB()
                End If
                ' PageN is set by the layout routine just called (on page 1, or on every page for
                ' MenuNo 4–6), so this comparison uses the count for the current data.
                If PageNo < PageN Then
                    PageNo += 1
                    PrinterObject.HasMorePages = True
                Else
                    PrinterObject.HasMorePages = False
                End If
            Case 2 'クリップボード
                ClipTTM()
                SetClipData()
                MsgOkI("クリップボードにデータをコピーしました。")
            Case 3 'ファイル
                Dim F As String = ""
                ' When OkF is False after the prompt the method returns before building any text.
                InputSaveFileName(F, ".txt")
                If Not OkF Then Exit Sub
                ClipTTM()
                ' The text is written as Shift-JIS rather than the UTF-8 that WriteAllText uses
                ' without an encoding.
                IO.File.WriteAllText(F, ClipT, System.Text.Encoding.GetEncoding("shift_jis"))
                MsgOkI("ファイルにデータを書き込みました。")
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' Builds the chosen table as text in ClipT for the clipboard and the file. WeekVF False selects
    ''' the vertical layout (ClipMA), True the horizontal one (ClipMB).
    ''' </summary>
    Private Sub ClipTTM()
        ' ClipT is emptied here; ClipMA and ClipMB never reset it themselves.
        ClipT = ""
        If Not WeekVF(MenuNo) Then '連
            ClipMA()
        Else
            ClipMB()
        End If
    End Sub
    ''' <summary>
    ''' Draws one MA page: MenuNo 1–3 list entities as rows with day/hour slots as columns, split
    ''' over pages by day group; 4 and 5 tile small per-entity tables; 5 with ItemAllF1 and 6 give
    ''' one entity per page with every entry shown; 7 prints the selection list.
    ''' </summary>
    Private Sub PrintMA() '連（縦）
        Dim N1, N2, NX, NY As Integer
        Dim NC, ND As Integer
        Dim UCol, IX As Integer
        Dim LabelH As Integer
        Dim SCol As Integer '時数表用
        Dim JisuuF As Boolean
        Dim CNo1 As Integer
        Dim DNo1, SNo1 As String
        DNo1 = ""
        SNo1 = ""
        Dim SelC(3000) As Integer
        Dim SelS(3000) As Integer
        Dim XB2, YB2 As Integer
        Dim XX, YY, ss, rr As Integer
        Dim TX, TY, NR, IY As Integer
        Dim UV As Integer
        ' Width of one tiled table in cases 4 and 5 (DrawFrameA2 frames KomaL*NDay+3 of it); TSp
        ' blank columns separate neighbouring tables.
        Dim TW As Integer = 4 + KomaL * NDay
        Dim TSp As Integer = 4
        Dim TW2 As Integer = TW + TSp
        Select Case MenuNo
            Case 1
                If PageNo = 1 Then
                    Array.Clear(UU, 0, UU.Length)
                    ' Label column holds LenT characters plus one spacer.
                    LabelL = LenT + 1
                    KomaH = ItemN
                    ' Three lines are kept for the header row, day names and hour names. Example:
                    ' PrintRowN 40 and ItemN 2 give (40-3)\2 = 18 entities per page.
                    KomaN = (PrintRowN - 3) \ KomaH
                    If KomaN < 1 Then KomaN = 1
                    ' Day groups are built only on page 1 and reused for every later page of the
                    ' same run.
                    DaySepN = -1
                    JisuuF = False
                    N1 = 1
                    ' Each pass forms one day group from N1, adding whole days while the width
                    ' stays within PrintColN.
                    Do
                        UCol = LabelL + 1
                        ND = NDay
                        For IX = N1 To NDay
                            NC = DayHour(IX) * KomaL
                            UCol = UCol + NC
                            ' A day wider than the page on its own becomes a group by itself, its
                            ' width left above PrintColN; otherwise the overflowing day starts the
                            ' next group. Example: PrintColN 60, LabelL 9, KomaL 6 and 6 hours a
                            ' day: day 1 gives 10+36 = 46, day 2 reaches 82, so group 0 is day 1
                            ' alone with width 46.
                            If UCol > PrintColN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY1
                            End If
                        Next IX
NEXTDAY1:
                        ' Only the group that reaches the last day tries to add the five count
                        ' columns. If they do not fit, JisuuF stays False and the loop runs once
                        ' more with N1 = NDay + 1: the day loop is empty, ND is NDay, N1 > ND
                        ' skips the width test, and a last group holding only the label and the
                        ' count is made.
                        If ND = NDay Then
                            UCol = UCol + 5 '枚数オーバー
                            JisuuF = True
                            If N1 <= ND Then
                                If UCol > PrintColN Then
                                    UCol = UCol - 5
                                    JisuuF = False
                                End If
                            End If
                        End If
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        ColN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until JisuuF
                    ' Pages are row blocks times day groups, and (PB-PA+KomaN)\KomaN is the
                    ' ceiling of (PB-PA+1)/KomaN. Example: 25 entities, KomaN 10 and 3 groups give
                    ' 3 * 3 = 9 pages.
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                ' Pages run through every day group of one row block before the next block: with 3
                ' groups, page 5 shows group 4 Mod 3 = 1 of block 4\3 = 1, whose first row is
                ' KomaN + 1.
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = ColN(IX)
                ' Only the last group shows the count column, by which time UU holds the totals
                ' from the same rows' earlier pages.
                If IX = DaySepN Then
                    JisuuF = True
                Else
                    JisuuF = False
                End If
                YY = 0
                PrintHeader()
                N2 = XB2 + KomaN - 1
                If N2 > PB Then N2 = PB
                YY = YY + 3
                For ss = XB2 To N2
                    ' rr is the TNo number; its UU entry carries the running total across this
                    ' row's pages.
                    rr = TNo(PP(ss))
                    Sepa(ss) = TSepa(PP(ss))
                    XX = 1
                    PrintOut(XX, YY, UStr(TName(rr), LenT))
                    XX = XX + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetTKoma(rr, NX, NY, UU(rr))
                            PrintKoma(XX, YY)
                            XX = XX + KomaL
                        Next NY
                    Next NX
                    ' The total goes on the last line of the row's KomaH-line cell band.
                    If JisuuF Then PrintOut(XX, YY + ItemN - 1, UInt(UU(rr), 4))
                    YY = YY + KomaH
                Next ss
                ' The frame and headings are drawn after the text, for the same day group and row
                ' range.
                DrawFrameA1(N1, ND, XB2, N2, UCol, JisuuF)
            Case 2
                If PageNo = 1 Then
                    LabelL = LenC + 1
                    KomaH = ItemN
                    KomaN = (PrintRowN - 3) \ KomaH
                    If KomaN < 1 Then KomaN = 1
                    DaySepN = -1
                    N1 = 1
                    ' MenuNo 2 and 3 have no count column, so grouping stops as soon as N1 passes
                    ' NDay.
                    Do
                        UCol = LabelL + 1
                        ND = NDay
                        For IX = N1 To NDay
                            NC = DayHour(IX) * KomaL
                            UCol = UCol + NC
                            If UCol > PrintColN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY2
                            End If
                        Next IX
NEXTDAY2:
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        ColN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until N1 > NDay
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = ColN(IX)
                YY = 0
                PrintHeader()
                N2 = XB2 + KomaN - 1
                If N2 >= PB Then N2 = PB
                YY = YY + 3
                For ss = XB2 To N2
                    CNo1 = CNo(PP(ss))
                    Sepa(ss) = CSepa(PP(ss))
                    XX = 1
                    PrintOut(XX, YY, UStr(CName(CNo1), LenC))
                    XX = XX + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetCKoma(CNo1, NX, NY)
                            PrintKoma(XX, YY)
                            XX = XX + KomaL
                        Next NY
                    Next NX
                    YY = YY + KomaH
                Next ss
                DrawFrameA1(N1, ND, XB2, N2, UCol, False)
            Case 3
                If PageNo = 1 Then
                    LabelL = LenF + 1
                    KomaH = ItemN
                    KomaN = (PrintRowN - 3) \ KomaH
                    If KomaN < 1 Then KomaN = 1
                    DaySepN = -1
                    N1 = 1
                    Do
                        UCol = LabelL + 1
                        ND = NDay
                        For IX = N1 To NDay
                            NC = DayHour(IX) * KomaL
                            UCol = UCol + NC
                            If UCol > PrintColN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY3
                            End If
                        Next IX
NEXTDAY3:
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        ColN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until N1 > NDay
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = ColN(IX)
                YY = 0
                PrintHeader()
                N2 = XB2 + KomaN - 1
                If N2 >= PB Then N2 = PB
                YY = YY + 3
                For ss = XB2 To N2
                    NC = FNo(PP(ss))
                    Sepa(ss) = FSepa(PP(ss))
                    XX = 1
                    PrintOut(XX, YY, UStr(FName(NC), LenF))
                    XX = XX + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetFKoma(NC, NX, NY)
                            PrintKoma(XX, YY)
                            XX = XX + KomaL
                        Next NY
                    Next NX
                    YY = YY + KomaH
                Next ss
                DrawFrameA1(N1, ND, XB2, N2, UCol, False)
            Case 4
                KomaH = ItemN
                ' Tables per row: adding TSp back lets the last table go without its trailing gap.
                ' Example: PrintColN 100, KomaL 6, NDay 6 give TW 40, TW2 44 and (100+4)\44 = 2.
                NC = (PrintColN + TSp) \ TW2
                ' Tables per column: each uses KomaH lines per hour plus name, heading, count and
                ' gap lines; the +1 likewise drops the last gap.
                ND = (PrintRowN + 1) \ (KomaH * NHour + 4)
                If NC < 1 Then NC = 1
                If ND < 1 Then ND = 1
                ' Ceiling of the entity count over NC*ND tables per page.
                PageN = (PB - PA + NC * ND) \ (NC * ND)
                XB2 = (PageNo - 1) * (NC * ND) + 1
                TY = 0
                PrintHeader()
                ' NR keeps the stripe count because ND is overwritten once PB is reached; later
                ' stripes get an empty ss loop, since XB2 is then past N2.
                NR = ND
                For IY = 1 To NR
                    N2 = XB2 + NC - 1
                    If N2 >= PB Then
                        N2 = PB
                        ND = IY
                    End If
                    TX = 0
                    For ss = XB2 To N2
                        rr = TNo(PP(ss))
                        XX = TX + 1
                        YY = TY
                        ' SCol collects GetV1 totals for this entity only, through GetTKoma's
                        ' ByRef argument.
                        SCol = 0
                        PrintOut(XX, YY, TName(rr))
                        YY = YY + 2
                        For NY = 1 To NHour
                            XX = TX + 1
                            PrintOut(XX, YY, HourName(NY))
                            XX = XX + 3
                            For NX = 1 To NDay
                                GetTKoma(rr, NX, NY, SCol)
                                PrintKoma(XX, YY)
                                XX = XX + KomaL
                            Next NX
                            YY = YY + KomaH
                        Next NY
                        ' The count sits eight columns before the table's right edge; Right keeps
                        ' the last two characters of Str, which puts a leading space before
                        ' non-negative numbers.
                        PrintOut(TX + TW - 8, YY, "時数 " & Right(Str(SCol), 2))
                        TX = TX + TW2
                        ' The x offset is the table's place within its stripe, because XB2 is the
                        ' first entity of the current stripe.
                        DrawFrameA2((ss - XB2) * TW2, (IY - 1) * (KomaH * NHour + 4))
                    Next ss
                    XB2 = N2 + 1
                    TY = TY + KomaH * NHour + 4
                Next IY
            Case 5
                ' Without ItemAllF1, CNo tables tile as in case 4 but one line shorter each, since
                ' they print no count.
                If Not ItemAllF1 Then
                    KomaH = ItemN
                    NC = (PrintColN + TSp) \ TW2
                    ND = (PrintRowN + 1) \ (KomaH * NHour + 3)
                    If NC < 1 Then NC = 1
                    If ND < 1 Then ND = 1
                    PageN = (PB - PA + NC * ND) \ (NC * ND)
                    XB2 = (PageNo - 1) * (NC * ND) + 1
                    TY = 0
                    PrintHeader()
                    NR = ND
                    For IY = 1 To NR
                        N2 = XB2 + NC - 1
                        If N2 >= PB Then
                            N2 = PB
                            ND = IY
                        End If
                        TX = 0
                        For ss = XB2 To N2
                            CNo1 = CNo(PP(ss))
                            XX = TX + 1
                            YY = TY
                            PrintOut(XX, YY, CName(CNo1))
                            YY = YY + 2
                            For NY = 1 To NHour
                                XX = TX + 1
                                PrintOut(XX, YY, HourName(NY))
                                XX = XX + 3
                                For NX = 1 To NDay
                                    GetCKoma(CNo1, NX, NY)
                                    PrintKoma(XX, YY)
                                    XX = XX + KomaL
                                Next NX
                                YY = YY + KomaH
                            Next NY
                            TX = TX + TW2
                            DrawFrameA2((ss - XB2) * TW2, (IY - 1) * (KomaH * NHour + 3))
                        Next ss
                        XB2 = N2 + 1
                        TY = TY + KomaH * NHour + 3
                    Next IY
                Else
                    ' One CNo entity per page: each day column is LenS+1 wide plus optional TName
                    ' and FName widths, matching what PrintCCell writes for one entry.
                    NC = LenS + 1
                    If TNameF1 Then NC = NC + LenT + 1
                    If FNameF1 Then NC = NC + LenF + 1
                    PageN = PB - PA + 1
                    ' Paging here starts at PA, one page for each entity in PA..PB.
                    N2 = PA + PageNo - 1
                    rr = CNo(PP(N2))
                    YY = 0
                    PrintHeader()
                    PrintOut(1, YY, CName(rr))
                    XX = 4
                    YY = YY + 2
                    For NY = 1 To NHour
                        N1 = XX
                        SCol = 0
                        For NX = 1 To NDay
                            IX = YY
                            ' PrintCCell returns in LabelH the cell's extra entry count (DBQ), or
                            ' 0 for an empty cell; the hour row takes the largest plus one.
                            ' Example: cells with 0, 2 and 1 extra entries give a 3-line row.
                            PrintCCell(N1, IX, rr, NX, NY, LabelH)
                            If SCol < LabelH Then SCol = LabelH
                            N1 = N1 + NC
                        Next NX
                        SCol = SCol + 1
                        ' DrawFrameA3 reads these heights to place the hour labels and separators.
                        DataRN(NY) = SCol
                        YY = YY + SCol
                    Next NY
                    DrawFrameA3(NC)
                End If
            Case 6
                PageN = PB - PA + 1
                N2 = PA + PageNo - 1
                ' MakeFtable has to run before PrintFCell, since it fills DataN and the DataW
                ' strings for this entity.
                ND = FNo(PP(N2))
                MakeFtable(ND)
                NC = LenC + 1
                If TNameF1 Then NC = NC + LenT + 1
                If SNameF1 Then NC = NC + LenS + 1
                YY = 0
                PrintHeader()
                PrintOut(1, YY, FName(ND))
                XX = 4
                YY = YY + 2
                For NY = 1 To NHour
                    N1 = XX
                    SCol = 0
                    For NX = 1 To NDay
                        IX = YY
                        PrintFCell(N1, IX, NX, NY)
                        N1 = N1 + NC
                        ' Row height is the most lines any day needs at this hour, at least 1 so
                        ' an empty hour still gets a row.
                        If SCol < DataN(NX, NY) Then SCol = DataN(NX, NY)
                    Next NX
                    If SCol = 0 Then SCol = 1
                    DataRN(NY) = SCol
                    YY = YY + SCol
                Next NY
                DrawFrameA3(NC)
            Case 7
                ' The columns headed 科目, 教師 and 教室 start at LenS1, TBNL and FBNL; the title line's
                ' class list starts two columns before LenS1.
                Dim LenS1 As Integer = LenS + 2
                Dim TBNL As Integer = LenS1 + LenS + 2
                Dim FBNL As Integer = TBNL + LenT + 2
                Dim SS1 As Integer = PrintRowN
                If SS1 < 1 Then SS1 = 1
                ' The whole list is measured on page 1 to find where each page starts; later pages
                ' only read PageTopP and PageTopQ.
                If PageNo = 1 Then
                    PageN = 1
                    PageTopP(1) = 1
                    PageTopQ(1) = 0
                    SenBN = 0
                    ' SCol counts lines used on the current page, starting at 3 for the heading
                    ' lines.
                    SCol = 3
                    For ss = PA To PB
                        CNo1 = CNo(PP(ss))
                        For NX = 1 To NDay
                            For NY = 1 To NHour
                                ' A positive CTable value points (Mod 10000) at the first of DBQ+1
                                ' consecutive entries; NY jumps ahead by DBH so the following
                                ' hours are not visited again for this class and day.
                                UV = CTable(CNo1, NX, NY)
                                If UV > 0 Then '1段目クラス担当
                                    N2 = UV Mod 10000
                                    XX = DBC1(N2)
                                    XB2 = DBQ(N2)
                                    NC = DBH(N2)
                                    N1 = GetS(N2)
                                    NY = NY + NC
                                    ' Only blocks with more than one entry are listed, and a block
                                    ' whose DBC1 and GetS pair is already in SelC/SelS is skipped,
                                    ' so a block reached again from another class or hour appears
                                    ' once.
                                    If XB2 <> 0 Then
                                        For IX = 1 To SenBN
                                            If XX = SelC(IX) And N1 = SelS(IX) Then GoTo NEXTNY
                                        Next
                                        SenBN = SenBN + 1
                                        SelC(SenBN) = XX
                                        SelS(SenBN) = N1
                                        UJ(SenBN) = N2
                                        ' A block takes XB2+3 lines: a blank line, the title line
                                        ' and XB2+1 entry lines. When the running total passes SS1
                                        ' a page break is recorded inside this block and the
                                        ' overflow carries onto the new page.
                                        SCol = SCol + XB2 + 3
                                        If SCol > SS1 Then
                                            PageN = PageN + 1
                                            PageTopP(PageN) = SenBN
                                            ' PageTopQ records how far into the block the new page
                                            ' resumes, in the UCol units used below.
                                            PageTopQ(PageN) = XB2 - SCol + SS1 + 4
                                            SCol = SCol - SS1
                                        End If
                                    End If
                                End If
NEXTNY:
                            Next
                        Next
                    Next
                End If
                YY = 0
                PrintHeader()
                If PageNo = 1 Then
                    ' Column headings appear only on page 1; each YY = SS1 test ends the page once
                    ' its line budget is used.
                    PrintOut(0, YY, "選択")
                    PrintOut(LenS1 - 2, YY, "：クラス")
                    YY = YY + 1
                    If YY = SS1 Then Exit Sub
                    PrintOut(LenS1, YY, "科目")
                    PrintOut(TBNL, YY, "教師")
                    PrintOut(FBNL, YY, "教室")
                    YY = YY + 1
                    If YY = SS1 Then Exit Sub
                End If
                ' Start from the recorded block and position, then continue through the following
                ' blocks until the page fills or the list ends.
                YB2 = PageTopP(PageNo)
                UCol = PageTopQ(PageNo)
                Do While YB2 <= SenBN
                    N2 = UJ(YB2)
                    XX = DBC1(N2)
                    XB2 = DBQ(N2)
                    NC = DBH(N2)
                    ' UCol 0 means the block starts fresh, so it is preceded by a blank line.
                    If UCol = 0 Then
                        YY = YY + 1
                        If YY = SS1 Then Exit Sub
                    End If
                    ' UCol below 2 means the title line, GetSBName and the classes DBC1..DBC2
                    ' joined by commas, has not been printed yet.
                    If UCol < 2 Then
                        PrintOut(0, YY, UStr(GetSBName(N2), LenS))
                        SNo1 = ""
                        For NY = DBC1(N2) To DBC2(N2)
                            SNo1 = SNo1 & "," & CName(GC(NY))
                        Next
                        ' Mid drops the leading comma left by the join loop.
                        SNo1 = "：" & Mid(SNo1, 2)
                        PrintOut(LenS1 - 2, YY, SNo1)
                        YY = YY + 1
                        If YY = SS1 Then Exit Sub
                        UCol = 2
                    End If
                    ' Prints entries from position UCol-2 of the block through its last, N2+XB2; a
                    ' block begun on this page starts at N2.
                    For NX = N2 + UCol - 2 To N2 + XB2
                        PrintOut(LenS1, YY, UStr(SName(DAS(NX)), LenS))
                        PrintOut(TBNL, YY, UStr(TName(DAT(NX)), LenT))
                        PrintOut(FBNL, YY, UStr(FName(DAF(NX)), LenF))
                        YY = YY + 1
                        If YY = SS1 Then Exit Sub
                    Next
                    YB2 = YB2 + 1
                    ' Every following block starts from its blank line.
                    UCol = 0
                Loop
        End Select
    End Sub
    ''' <summary>
    ''' Transposed counterpart of PrintMA: entities run across as KomaL-wide columns and day/hour
    ''' slots run down, with day groups split by PrintRowN; the tiled and per-page cases put hours
    ''' across and days down.
    ''' </summary>
    Private Sub PrintMB() '連(横）
        Dim XB2, N1, N2, NX, NY As Integer
        Dim UCol, IX As Integer
        Dim LabelH As Integer
        Dim NC, ND As Integer
        Dim SCol As Integer
        Dim JisuuF As Boolean
        Dim CNo1 As Integer
        Dim DNo1, SNo1 As String
        Dim XX, YY, YB, ss, rr As Integer
        Dim TX, TY, NR, IY As Integer
        DNo1 = ""
        SNo1 = ""
        Dim TW As Integer = 4 + KomaL * NHour
        Dim TSp As Integer = 4
        Dim TW2 As Integer = TW + TSp
        Select Case MenuNo
            Case 1
                If PageNo = 1 Then
                    Array.Clear(UU, 0, UU.Length)
                    KomaH = ItemN
                    ' With TNameVF1 names print vertically, so the label area is (LenT+1)\2 rows;
                    ' otherwise it is one row.
                    If Not TNameVF1 Then LabelL = 1 Else LabelL = (LenT + 1) \ 2
                    ' Seven columns are kept for day and hour labels, so cells start at column 7.
                    ' Example: PrintColN 80 and KomaL 6 give (80-7)\6 = 12 entities per page.
                    KomaN = (PrintColN - 7) \ KomaL
                    If KomaN < 1 Then KomaN = 1
                    DaySepN = -1
                    JisuuF = False
                    N1 = 1
                    Do
                        UCol = LabelL
                        ND = NDay
                        For IX = N1 To NDay
                            ' Heights add up in lines, KomaH per hour; the overflow rules are
                            ' those of PrintMA with PrintRowN as the limit.
                            NC = DayHour(IX) * KomaH
                            UCol = UCol + NC
                            If UCol > PrintRowN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY1
                            End If
                        Next IX
NEXTDAY1:
                        If ND = NDay Then
                            ' The count needs one extra row at the bottom; when it does not fit, a
                            ' last count-only group is made as in PrintMA.
                            UCol = UCol + 1 '枚数オーバー
                            JisuuF = True
                            If N1 <= ND Then
                                If UCol > PrintRowN Then
                                    UCol = UCol - 1
                                    JisuuF = False
                                End If
                            End If
                        End If
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        RowN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until JisuuF
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = RowN(IX)
                If IX = DaySepN Then
                    JisuuF = True
                Else
                    JisuuF = False
                End If
                ' ss becomes 1, the first line of the label area below the header line.
                ss = 0
                PrintHeader()
                ss = ss + 1
                N2 = XB2 + KomaN - 1
                If N2 >= PB Then N2 = PB
                XX = 7
                For rr = XB2 To N2
                    YY = TNo(PP(rr))
                    Sepa(rr) = TSepa(PP(rr))
                    YB = ss
                    If Not TNameVF1 Then
                        PrintOut(XX, YB, UStr(TName(YY), LenK))
                    Else
                        ' Vertical names go through PrintTNameV, limited to LabelL rows.
                        PrintTNameV(XX, YB, TName(YY), LabelL)
                    End If
                    YB = YB + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetTKoma(YY, NX, NY, UU(YY))
                            PrintKoma(XX, YB)
                            YB = YB + KomaH
                        Next NY
                    Next NX
                    ' The total prints on the line below the last hour slot of this column.
                    If JisuuF Then PrintOut(XX, YB, UInt(UU(YY), 4))
                    XX = XX + KomaL
                Next rr

                DrawFrameB1(N1, ND, XB2, N2, UCol, JisuuF)
            Case 2
                If PageNo = 1 Then
                    KomaH = ItemN
                    LabelL = 1
                    KomaN = (PrintColN - 7) \ KomaL
                    If KomaN < 1 Then KomaN = 1
                    DaySepN = -1
                    N1 = 1
                    Do
                        UCol = LabelL
                        ND = NDay
                        For IX = N1 To NDay
                            NC = DayHour(IX) * KomaH
                            UCol = UCol + NC
                            If UCol > PrintRowN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY2
                            End If
                        Next IX
NEXTDAY2:
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        RowN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until N1 > NDay
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = RowN(IX)
                ss = 0
                PrintHeader()
                ss = ss + 1
                N2 = XB2 + KomaN - 1
                If N2 >= PB Then N2 = PB
                XX = 7
                For rr = XB2 To N2
                    CNo1 = CNo(PP(rr))
                    Sepa(rr) = CSepa(PP(rr))
                    YB = ss
                    PrintOut(XX, YB, UStr(CName(CNo1), LenK))
                    YB = YB + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetCKoma(CNo1, NX, NY)
                            PrintKoma(XX, YB)
                            YB = YB + KomaH
                        Next NY
                    Next NX
                    XX = XX + KomaL
                Next rr

                DrawFrameB1(N1, ND, XB2, N2, UCol, False)
            Case 3
                If PageNo = 1 Then
                    KomaH = ItemN
                    LabelL = 1
                    KomaN = (PrintColN - 7) \ KomaL
                    If KomaN < 1 Then KomaN = 1
                    DaySepN = -1
                    N1 = 1
                    Do
                        UCol = LabelL
                        ND = NDay
                        For IX = N1 To NDay
                            NC = DayHour(IX) * KomaH
                            UCol = UCol + NC
                            If UCol > PrintRowN Then '枚数オーバー
                                If IX = N1 Then
                                    ND = IX
                                Else
                                    UCol = UCol - NC
                                    ND = IX - 1
                                End If
                                GoTo NEXTDAY3
                            End If
                        Next IX
NEXTDAY3:
                        DaySepN = DaySepN + 1
                        DayS(DaySepN) = N1
                        DayE(DaySepN) = ND
                        RowN(DaySepN) = UCol
                        N1 = ND + 1
                    Loop Until N1 > NDay
                    PageN = ((PB - PA + KomaN) \ KomaN) * (DaySepN + 1)
                End If
                IX = (PageNo - 1) Mod (DaySepN + 1)
                XB2 = ((PageNo - 1) \ (DaySepN + 1)) * KomaN + 1
                N1 = DayS(IX)
                ND = DayE(IX)
                UCol = RowN(IX)
                ss = 0
                PrintHeader()
                ss = ss + 1
                N2 = XB2 + KomaN - 1
                If N2 >= PB Then N2 = PB
                XX = 7
                For rr = XB2 To N2
                    NC = FNo(PP(rr))
                    Sepa(rr) = FSepa(PP(rr))
                    YB = ss
                    PrintOut(XX, YB, UStr(FName(NC), LenK))
                    YB = YB + LabelL
                    For NX = N1 To ND
                        For NY = 1 To DayHour(NX)
                            GetFKoma(NC, NX, NY)
                            PrintKoma(XX, YB)
                            YB = YB + KomaH
                        Next NY
                    Next NX
                    XX = XX + KomaL
                Next rr

                DrawFrameB1(N1, ND, XB2, N2, UCol, False)
            Case 4
                KomaH = ItemN
                NC = (PrintColN + TSp) \ TW2
                ' A tiled table here is KomaL per hour wide and KomaH lines per day high, plus the
                ' name, heading, count and gap lines.
                ND = (PrintRowN + 1) \ (KomaH * NDay + 4)
                If NC < 1 Then NC = 1
                If ND < 1 Then ND = 1
                PageN = (PB - PA + NC * ND) \ (NC * ND)
                XB2 = (PageNo - 1) * (NC * ND) + 1
                TY = 0
                PrintHeader()
                NR = ND
                For IY = 1 To NR
                    N2 = XB2 + NC - 1
                    If N2 >= PB Then
                        N2 = PB
                        ND = IY
                    End If
                    TX = 0
                    For rr = XB2 To N2
                        N1 = TNo(PP(rr))
                        XX = TX + 1
                        YY = TY
                        SCol = 0
                        PrintOut(XX, YY, TName(N1))
                        YY = YY + 2
                        For NX = 1 To NDay
                            XX = TX + 1
                            PrintOut(XX, YY, DayName(NX))
                            XX = XX + 3
                            For NY = 1 To NHour
                                GetTKoma(N1, NX, NY, SCol)
                                PrintKoma(XX, YY)
                                XX = XX + KomaL
                            Next NY
                            YY = YY + KomaH
                        Next NX
                        PrintOut(TX + TW - 8, YY, "時数 " & Right(Str(SCol), 2))
                        TX = TX + TW2
                        DrawFrameB2((rr - XB2) * TW2, (IY - 1) * (KomaH * NDay + 4))
                    Next rr
                    XB2 = N2 + 1
                    TY = TY + KomaH * NDay + 4
                Next IY
            Case 5
                If Not ItemAllF1 Then
                    KomaH = ItemN
                    NC = (PrintColN + TSp) \ TW2
                    ND = (PrintRowN + 1) \ (KomaH * NDay + 3)
                    If NC < 1 Then NC = 1
                    If ND < 1 Then ND = 1
                    PageN = (PB - PA + NC * ND) \ (NC * ND)
                    XB2 = (PageNo - 1) * (NC * ND) + 1
                    TY = 0
                    PrintHeader()
                    NR = ND
                    For IY = 1 To NR
                        N2 = XB2 + NC - 1
                        If N2 >= PB Then
                            N2 = PB
                            ND = IY
                        End If
                        TX = 0
                        For rr = XB2 To N2
                            N1 = CNo(PP(rr))
                            XX = TX + 1
                            YY = TY
                            PrintOut(XX, YY, CName(N1))
                            YY = YY + 2
                            For NX = 1 To NDay
                                XX = TX + 1
                                PrintOut(XX, YY, DayName(NX))
                                XX = XX + 3
                                For NY = 1 To NHour
                                    GetCKoma(N1, NX, NY)
                                    PrintKoma(XX, YY)
                                    XX = XX + KomaL
                                Next NY
                                YY = YY + KomaH
                            Next NX
                            TX = TX + TW2
                            DrawFrameB2((rr - XB2) * TW2, (IY - 1) * (KomaH * NDay + 3))
                        Next rr
                        XB2 = N2 + 1
                        TY = TY + KomaH * NDay + 3
                    Next IY
                Else
                    ' LenS1 is the width of one hour column, built like NC in PrintMA's case 5.
                    Dim LenS1 As Integer = LenS + 1
                    If TNameF1 Then LenS1 = LenS1 + LenT + 1
                    If FNameF1 Then LenS1 = LenS1 + LenF + 1
                    PageN = PB - PA + 1
                    N2 = PA + PageNo - 1
                    N1 = CNo(PP(N2))
                    YY = 0
                    PrintHeader()
                    PrintOut(1, YY, CName(N1))
                    XX = 4
                    YY = YY + 2
                    For NY = 1 To NDay
                        N2 = XX
                        rr = 0
                        For NX = 1 To NHour
                            ss = YY
                            ' Arguments are (class, day, hour), while the loops run days down (NY)
                            ' and hours across (NX); DataRN is therefore indexed by day for
                            ' DrawFrameB3.
                            PrintCCell(N2, ss, N1, NY, NX, LabelH)
                            If rr < LabelH Then rr = LabelH
                            N2 = N2 + LenS1
                        Next NX
                        rr = rr + 1
                        DataRN(NY) = rr
                        YY = YY + rr
                    Next NY
                    DrawFrameB3(LenS1)
                End If
            Case 6
                PageN = PB - PA + 1
                N2 = PA + PageNo - 1
                N1 = FNo(PP(N2))
                MakeFtable(N1)
                Dim LenS1 As Integer = LenC + 1
                If TNameF1 Then LenS1 = LenS1 + LenT + 1
                If SNameF1 Then LenS1 = LenS1 + LenS + 1
                YY = 0
                PrintHeader()
                PrintOut(1, YY, FName(N1))
                XX = 4
                YY = YY + 2
                ' DataN is indexed (day, hour), so here the day is NY and the hour NX.
                For NY = 1 To NDay
                    N2 = XX
                    rr = 0
                    For NX = 1 To NHour
                        ss = YY
                        PrintFCell(N2, ss, NY, NX)
                        N2 = N2 + LenS1
                        If rr < DataN(NY, NX) Then rr = DataN(NY, NX)
                    Next NX
                    If rr = 0 Then rr = 1
                    DataRN(NY) = rr
                    YY = YY + rr
                Next NY
                DrawFrameB3(LenS1)
        End Select
    End Sub
    ''' <summary>
    ''' Text form of the MA layout: the same MenuNo cases as PrintMA, but every entity in PA..PB
    ''' goes into one continuous text without paging, and cells come from ClipKoma, GetCCell or
    ''' GetFCell.
    ''' </summary>
    Private Sub ClipMA() '連（縦）
        Dim N1, N2, NX, NY As Integer
        Dim XB2 As Integer
        Dim SCol As Integer
        Dim SNo1 As String
        Dim CNo1 As Integer
        Dim DNo1 As String
        DNo1 = ""
        SNo1 = ""
        Dim UT As String = ""
        Dim U2 As String = ""
        Dim SelC(3000) As Integer
        Dim SelS(3000) As Integer
        Dim Jisuu(200) As Integer
        Dim RowMax As Integer
        Dim UCol, NC1, SNo2, rr, YY As Integer
        Dim CellT As String
        Select Case MenuNo
            Case 1
                ' Two header lines, day names over their first hour and then hour names; MenuNo 1
                ' adds one more cell to each for the count column.
                MakeHeader(UT, U2)
                JointCell(UT, "")
                JointLine(UT)
                JointCell(U2, "時数")
                JointLine(U2)
                For N1 = PA To PB
                    N2 = TNo(PP(N1))
                    UT = JointTop(TName(N2))
                    For NX = 1 To NDay
                        For NY = 1 To DayHour(NX)
                            ' Jisuu is local and fresh for each call, indexed by TNo number, so
                            ' totals cover only this export.
                            GetTKoma(N2, NX, NY, Jisuu(N2))
                            ClipKoma(UT)
                        Next NY
                    Next NX
                    ' The count follows the last slot, under the 時数 heading.
                    JointCell(UT, Jisuu(N2).ToString)
                    JointLine(UT)
                Next N1
            Case 2
                MakeHeader(UT, U2)
                JointLine(UT)
                JointLine(U2)
                For N1 = PA To PB
                    N2 = CNo(PP(N1))
                    UT = JointTop(CName(N2))
                    For NX = 1 To NDay
                        For NY = 1 To DayHour(NX)
                            GetCKoma(N2, NX, NY)
                            ClipKoma(UT)
                        Next NY
                    Next NX
                    JointLine(UT)
                Next N1
            Case 3
                MakeHeader(UT, U2)
                JointLine(UT)
                JointLine(U2)
                For N1 = PA To PB
                    N2 = FNo(PP(N1))
                    UT = JointTop(FName(N2))
                    For NX = 1 To NDay
                        For NY = 1 To DayHour(NX)
                            GetFKoma(N2, NX, NY)
                            ClipKoma(UT)
                        Next NY
                    Next NX
                    JointLine(UT)
                Next N1
            ' Each entity gets its own block: name line, day-name line, one line per hour led by
            ' the hour name, then a line of NDay empty cells followed by the count.
            Case 4
                For N1 = PA To PB
                    N2 = TNo(PP(N1))
                    UT = JointTop(TName(N2))
                    JointLine(UT)
                    SCol = 0
                    UT = ""
                    For NX = 1 To NDay
                        JointCell(UT, DayName(NX))
                    Next NX
                    JointLine(UT)
                    For NY = 1 To NHour
                        UT = HourName(NY)
                        For NX = 1 To NDay
                            GetTKoma(N2, NX, NY, SCol)
                            ClipKoma(UT)
                        Next NX
                        JointLine(UT)
                    Next NY

                    UT = ""
                    For NX = 1 To NDay
                        JointCell(UT, "")
                    Next NX
                    JointCell(UT, "時数" & Str(SCol))
                    JointLine(UT)
                Next N1
            Case 5
                If Not ItemAllF1 Then
                    For N1 = PA To PB
                        N2 = CNo(PP(N1))
                        UT = JointTop(CName(N2))
                        JointLine(UT)
                        UT = ""
                        For NX = 1 To NDay
                            JointCell(UT, DayName(NX))
                        Next NX
                        JointLine(UT)
                        For NY = 1 To NHour
                            UT = HourName(NY)
                            For NX = 1 To NDay
                                GetCKoma(N2, NX, NY)
                                ClipKoma(UT)
                            Next NX
                            JointLine(UT)
                        Next NY
                    Next N1
                Else
                    For N1 = PA To PB
                        N2 = CNo(PP(N1))
                        UT = JointTop(CName(N2))
                        JointLine(UT)
                        UT = ""
                        For NX = 1 To NDay
                            JointCell(UT, DayName(NX))
                        Next NX
                        JointLine(UT)
                        For NY = 1 To NHour
                            UT = HourName(NY)
                            For NX = 1 To NDay
                                ' GetCCell joins every entry of the cell with vbLf, so one cell
                                ' may hold several lines of text.
                                CellT = GetCCell(N2, NX, NY)
                                JointCell(UT, CellT)
                            Next NX
                            JointLine(UT)
                        Next NY
                    Next N1
                End If
            Case 6
                For N1 = PA To PB
                    N2 = FNo(PP(N1))
                    ' MakeFtable rebuilds DataN and the DataW strings for entity N2 before its
                    ' cells are read; GetFCell is given only the day and hour.
                    MakeFtable(N2)
                    UT = JointTop(FName(N2))
                    JointLine(UT)
                    UT = ""
                    For NX = 1 To NDay
                        JointCell(UT, DayName(NX))
                    Next NX
                    JointLine(UT)
                    For NY = 1 To NHour
                        UT = HourName(NY)
                        For NX = 1 To NDay
                            CellT = GetFCell(NX, NY)
                            JointCell(UT, CellT)
                        Next NX
                        JointLine(UT)
                    Next NY
                Next N1
            Case 7
                ' Heading lines first, then the same block scan as PrintMA case 7 without paging.
                SNo1 = "選択：クラス"
                JointLine(SNo1)
                SNo1 = Space(LenS + 2) & UStr("科目", (LenS + 2)) & UStr("教師", (LenT + 2)) & "教室"
                JointLine(SNo1)
                SNo1 = ""
                JointLine(SNo1)
                RowMax = 0
                ' Classes are walked by index 1..NC rather than through PP(PA..PB), and CTable is
                ' read with that index.
                For N1 = 1 To NC
                    N2 = CNo(N1)
                    For NX = 1 To NDay
                        For NY = 1 To NHour
                            UCol = CTable(N1, NX, NY)
                            If UCol > 0 Then '1段目クラス担当
                                N2 = UCol Mod 10000
                                CNo1 = DBC1(N2)
                                XB2 = DBQ(N2)
                                NC1 = DBH(N2)
                                SNo2 = GetS(N2)
                                ' The hours covered by this block, DBH after the current one, are
                                ' skipped.
                                NY = NY + NC1
                                If XB2 <> 0 Then
                                    ' Blocks are deduplicated by the (DBC1, GetS) pair in
                                    ' SelC/SelS; RowMax counts distinct blocks so far.
                                    For rr = 1 To RowMax
                                        If CNo1 = SelC(rr) And SNo2 = SelS(rr) Then GoTo NEXTNY
                                    Next
                                    RowMax = RowMax + 1
                                    SelC(RowMax) = CNo1
                                    SelS(RowMax) = SNo2
                                    ' Each block is a blank line, the title GetSBName and its
                                    ' classes, then one line per entry N2..N2+XB2.
                                    SNo1 = ""
                                    JointLine(SNo1)
                                    CellT = ""
                                    For YY = DBC1(N2) To DBC2(N2)
                                        CellT = CellT & "," & CName(GC(YY))
                                    Next
                                    UT = GetSBName(N2) & "：" & Mid(CellT, 2)
                                    JointLine(UT)
                                    For YY = N2 To N2 + XB2
                                        ' Space and UStr widths repeat those of the second heading
                                        ' line so columns line up in fixed-width text.
                                        UT = Space(LenS + 2)
                                        UT += UStr(SName(DAS(YY)), LenS + 2)
                                        UT += UStr(TName(DAT(YY)), LenT + 2)
                                        UT += FName(DAF(YY))
                                        JointLine(UT)
                                    Next
                                End If
                            End If
NEXTNY:
                        Next
                    Next
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Text form of the MB layout: entity names across the first line and one line per day/hour
    ''' slot, with the day name only on a day's first hour; per-entity cases put hours across and
    ''' days down.
    ''' </summary>
    Private Sub ClipMB() '連
        Dim N1, N2, NX, NY As Integer
        ' XB2 and YB2 are strings here, holding the line being built and one cell's text.
        Dim XB2, YB2 As String
        Dim SCol As Integer
        Dim SNo1 As String
        Dim DNo1 As String
        DNo1 = ""
        SNo1 = ""
        XB2 = ""
        YB2 = ""
        Dim SelC(3000) As Integer
        Dim SelS(3000) As Integer
        Dim Jisuu(200) As Integer
        Select Case MenuNo
            Case 1
                XB2 = ""
                JointCell(XB2, "")
                For N1 = PA To PB
                    N2 = TNo(PP(N1))
                    JointCell(XB2, TName(N2))
                Next N1
                JointLine(XB2)
                For NX = 1 To NDay
                    For NY = 1 To DayHour(NX)
                        ' The day name leads only the day's first hour; later hours start with an
                        ' empty cell.
                        If NY = 1 Then
                            XB2 = DayName(NX)
                        Else
                            XB2 = ""
                        End If
                        JointCell(XB2, HourName(NY))
                        For N1 = PA To PB
                            N2 = TNo(PP(N1))
                            ' Jisuu(N2) accumulates over all days, so the final line shows each
                            ' entity's total.
                            GetTKoma(N2, NX, NY, Jisuu(N2))
                            ClipKoma(XB2)
                        Next N1
                        JointLine(XB2)
                    Next NY
                Next NX
                ' Final line: 時数 and one total per entity, in the same order as the name header.
                XB2 = ""
                JointCell(XB2, "時数")
                For N1 = PA To PB
                    N2 = TNo(PP(N1))
                    JointCell(XB2, Jisuu(N2).ToString)
                Next N1
                JointLine(XB2)
            Case 2
                XB2 = ""
                JointCell(XB2, "")
                For N1 = PA To PB
                    N2 = CNo(PP(N1))
                    JointCell(XB2, CName(N2))
                Next N1
                JointLine(XB2)
                For NX = 1 To NDay
                    For NY = 1 To DayHour(NX)
                        If NY = 1 Then
                            XB2 = DayName(NX)
                        Else
                            XB2 = ""
                        End If
                        JointCell(XB2, HourName(NY))
                        For N1 = PA To PB
                            N2 = CNo(PP(N1))
                            GetCKoma(N2, NX, NY)
                            ClipKoma(XB2)
                        Next N1
                        JointLine(XB2)
                    Next NY
                Next NX
            Case 3
                XB2 = ""
                JointCell(XB2, "")
                For N1 = PA To PB
                    N2 = FNo(PP(N1))
                    JointCell(XB2, FName(N2))
                Next N1
                JointLine(XB2)
                For NX = 1 To NDay
                    For NY = 1 To DayHour(NX)
                        If NY = 1 Then
                            XB2 = DayName(NX)
                        Else
                            XB2 = ""
                        End If
                        JointCell(XB2, HourName(NY))
                        For N1 = PA To PB
                            N2 = FNo(PP(N1))
                            GetFKoma(N2, NX, NY)
                            ClipKoma(XB2)
                        Next N1
                        JointLine(XB2)
                    Next NY
                Next NX
            Case 4
                For N1 = PA To PB
                    N2 = TNo(PP(N1))
                    XB2 = JointTop(TName(N2))
                    JointLine(XB2)
                    SCol = 0
                    XB2 = ""
                    For NY = 1 To NHour
                        JointCell(XB2, HourName(NY))
                    Next NY
                    JointLine(XB2)
                    For NX = 1 To NDay
                        XB2 = DayName(NX)
                        For NY = 1 To NHour
                            GetTKoma(N2, NX, NY, SCol)
                            ClipKoma(XB2)
                        Next NY
                        JointLine(XB2)
                    Next NX
                    XB2 = ""
                    For NY = 1 To NHour
                        JointCell(XB2, "")
                    Next NY
                    ' The count is appended straight onto the line after NHour empty cells, not
                    ' added as its own JointCell.
                    XB2 = XB2 & "時数" & Str(SCol)
                    JointLine(XB2)
                Next N1
            Case 5
                If Not ItemAllF1 Then
                    For N1 = PA To PB
                        N2 = CNo(PP(N1))
                        XB2 = JointTop(CName(N2))
                        JointLine(XB2)
                        XB2 = ""
                        For NY = 1 To NHour
                            JointCell(XB2, HourName(NY))
                        Next NY
                        JointLine(XB2)
                        For NX = 1 To NDay
                            XB2 = DayName(NX)
                            For NY = 1 To NHour
                                GetCKoma(N2, NX, NY)
                                ClipKoma(XB2)
                            Next NY
                            JointLine(XB2)
                        Next NX
                    Next N1
                Else
                    For N1 = PA To PB
                        N2 = CNo(PP(N1))
                        XB2 = JointTop(CName(N2))
                        JointLine(XB2)
                        XB2 = ""
                        For NY = 1 To NHour
                            JointCell(XB2, HourName(NY))
                        Next NY
                        JointLine(XB2)
                        For NX = 1 To NDay
                            XB2 = DayName(NX)
                            For NY = 1 To NHour
                                YB2 = GetCCell(N2, NX, NY)
                                JointCell(XB2, YB2)
                            Next NY
                            JointLine(XB2)
                            SNo1 = ""
                        Next NX
                    Next N1
                End If
            Case 6
                For N1 = PA To PB
                    N2 = FNo(PP(N1))
                    MakeFtable(N2)
                    XB2 = JointTop(FName(N2))
                    JointLine(XB2)
                    XB2 = ""
                    For NY = 1 To NHour
                        JointCell(XB2, HourName(NY))
                    Next NY
                    JointLine(XB2)
                    For NX = 1 To NDay
                        XB2 = DayName(NX)
                        For NY = 1 To NHour
                            YB2 = GetFCell(NX, NY)
                            JointCell(XB2, YB2)
                        Next NY
                        JointLine(XB2)
                    Next NX
                Next N1
        End Select
    End Sub

    ''' <summary>
    ''' Builds the two MA header lines: U1 has each day's name followed by DayHour-1 empty cells, so
    ''' the name sits over its first hour (DayHour 4 gives the name and three empties), and U2 lists
    ''' hour names 1..DayHour for each day.
    ''' </summary>
    Private Sub MakeHeader(ByRef U1 As String, ByRef U2 As String)
        Dim NX, NY, NC As Integer
        U1 = ""
        For NX = 1 To NDay
            If DayHour(NX) >= 0 Then
                JointCell(U1, DayName(NX))
                For NY = 2 To DayHour(NX)
                    JointCell(U1, "")
                Next NY
            End If
        Next NX
        U2 = ""
        For NX = 1 To NDay
            NC = DayHour(NX)
            For NY = 1 To NC
                JointCell(U2, HourName(NY))
            Next NY
        Next NX
    End Sub

    ''' <summary>
    ''' Prints A downward one row per step in a column centred in the KomaL-wide cell; characters
    ''' whose Asc value is non-negative are taken two at a time, others one at a time. Callers start
    ''' Y at 1, so at most LabelH rows print and the rest of the name is dropped.
    ''' </summary>
    Private Sub PrintTNameV(ByVal X As Integer, ByVal Y As Integer, ByRef A As String, ByRef LabelH As Integer)
        Dim IY As Integer
        Dim S As String
        Dim ILen As Integer
        ' Example: KomaL 6 shifts the text (6-3)\2 = 1 column right.
        X = X + (KomaL - 3) \ 2
        ILen = Len(A)
        For IY = 1 To ILen
            S = Mid(A, IY, 1)
            ' Mid with length 2 at the last position returns one character, so an odd trailing
            ' character still prints.
            If Asc(S) >= 0 Then
                S = Mid(A, IY, 2)
                IY = IY + 1
            End If
            PrintOut(X, Y, S)
            Y = Y + 1
            If Y > LabelH Then Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' Fills KomaItem for TNo entity T on day D, hour H from TTable and adds GetV1 of the entry to
    ''' U. A positive value indexes an entry (Mod 10000) whose fields go into slots by TKomaL1; 0
    ''' leaves the cell blank; -1 shows asterisks only under SppPrintF1, eight with PrintOutF and
    ''' four without; other negatives stay blank.
    ''' </summary>
    Private Sub GetTKoma(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, ByRef U As Integer)
        Dim N As Integer
        Dim I As Integer
        KomaItem(1) = ""
        KomaItem(2) = ""
        KomaItem(3) = ""
        N = TTable(T, D, H)
        Select Case N
            Case Is > 0
                N = N Mod 10000
                ' Slot codes other than 1–3 leave their slot blank.
                For I = 1 To ItemN
                    Select Case TKomaL1(I)
                        Case 1 : KomaItem(I) = SName(DAS(N))
                        Case 2 : KomaItem(I) = GetCName(N)
                        Case 3 : KomaItem(I) = FName(DAF(N))
                    End Select
                Next I
                ' U is ByRef, so callers pass UU(rr), SCol or Jisuu(N2) as the total to add to;
                ' blank and -1 cells add nothing.
                U = U + GetV1(N)
            Case 0
            Case -1
                If SppPrintF1 Then
                    If PrintOutF Then
                        KomaItem(1) = "********"
                    Else
                        KomaItem(1) = Right("********", 4)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Class cell: slot 1 always gets GetSBName; TName and FName fill the following slots in that
    ''' order when flagged, but only for single-entry cells (DBQ 0), so a multi-entry cell shows
    ''' only its name. -1 follows GetTKoma's asterisk rule and -2 shows the ＊ mark with spaces.
    ''' </summary>
    Private Sub GetCKoma(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim N As Integer
        Dim II As Integer
        KomaItem(1) = ""
        KomaItem(2) = ""
        KomaItem(3) = ""
        N = CTable(C, D, H)
        Select Case N
            Case Is > 0
                N = N Mod 10000
                KomaItem(1) = GetSBName(N)
                ' II advances even when the slot stays blank, keeping each flag's item on the line
                ' ItemN counted for it.
                II = 1
                If TNameF1 Then
                    II = II + 1
                    If DBQ(N) = 0 Then KomaItem(II) = TName(DAT(N))
                End If
                If FNameF1 Then
                    II = II + 1
                    If DBQ(N) = 0 Then KomaItem(II) = FName(DAF(N))
                End If
            Case 0
            Case -1
                If SppPrintF1 Then
                    If PrintOutF Then
                        KomaItem(1) = "********"
                    Else
                        KomaItem(1) = Right("********", 4)
                    End If
                End If
            Case -2
                KomaItem(1) = " ＊ "
        End Select
    End Sub
    ''' <summary>
    ''' FNo cell on day D, hour H: the value Mod 100 of FTable picks the case. Above 1 shows that
    ''' number in parentheses, e.g. 3 becomes (3). Exactly 1 searches each class's entry at that
    ''' time and its DBQ followers for the first whose DAF is F, then fills the class name and
    ''' optional TName and SName. Negative values follow the asterisk rule.
    ''' </summary>
    Private Sub GetFKoma(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim N As Integer
        Dim I, IX, IY As Integer
        KomaItem(1) = ""
        KomaItem(2) = ""
        KomaItem(3) = ""
        ' Only the last two digits take part; higher digits of FTable are dropped here.
        N = FTable(F, D, H) Mod 100
        Select Case N
            Case Is > 1
                KomaItem(1) = "(" & N.ToString & ")"
            Case 1
                For I = 1 To NC
                    N = CTable(I, D, H)
                    If N > 0 Then
                        IX = N Mod 10000
                        For IY = 0 To DBQ(IX)
                            N = IX + IY
                            If F = DAF(N) Then
                                KomaItem(1) = GetCName(N)
                                I = 1
                                If TNameF1 Then
                                    I = I + 1
                                    KomaItem(I) = TName(DAT(N))
                                End If
                                If SNameF1 Then
                                    I = I + 1
                                    KomaItem(I) = SName(DAS(N))
                                End If
                                Exit Sub
                            End If
                        Next
                    End If
                Next
            Case Is < 0
                If SppPrintF1 Then
                    If PrintOutF Then
                        KomaItem(1) = "********"
                    Else
                        KomaItem(1) = Right("********", 4)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Draws slots 1..ItemN on successive lines from (X, Y), each passed through UStr with LenK, so
    ''' a cell takes ItemN lines; it reads KomaItem as the last Get*Koma call left it.
    ''' </summary>
    Private Sub PrintKoma(ByVal X As Integer, ByVal Y As Integer)
        Dim I As Integer
        For I = 1 To ItemN
            PrintOut(X, Y, UStr(KomaItem(I), LenK))
            Y = Y + 1
        Next
    End Sub
    ''' <summary>
    ''' Appends the current cell to W as one cell holding one, two or three items by ItemN; any
    ''' other ItemN appends nothing.
    ''' </summary>
    Private Sub ClipKoma(ByRef W As String)
        Select Case ItemN
            Case 1 : JointCell(W, KomaItem(1))
            Case 2 : JointCell2(W, KomaItem(1), KomaItem(2))
            Case 3 : JointCell3(W, KomaItem(1), KomaItem(2), KomaItem(3))
        End Select
    End Sub

    ''' <summary>
    ''' Prints every entry of a class cell, one line each from (XB, YB): SName at LenS width, then
    ''' TName and FName when flagged, each followed by one spacer column. Q returns the cell's DBQ,
    ''' its extra entry count, or 0 for an empty or negative cell; callers size the row from it.
    ''' </summary>
    Private Sub PrintCCell(ByVal XB As Integer, ByVal YB As Integer, ByVal C As Integer, ByVal D As Integer, ByVal H As Integer, ByRef Q As Integer)
        Dim N As Integer
        Dim II As Integer
        Dim J As Integer
        Dim XX, YY As Integer
        N = CTable(C, D, H)
        Select Case N
            Case Is > 0
                N = N Mod 10000
                Q = DBQ(N)
                YY = YB
                For II = 0 To Q
                    J = N + II
                    XX = XB
                    PrintOut(XX, YY, UStr(SName(DAS(J)), LenS))
                    XX = XX + LenS + 1
                    If TNameF1 Then
                        PrintOut(XX, YY, UStr(TName(DAT(J)), LenT))
                        XX = XX + LenT + 1
                    End If
                    If FNameF1 Then
                        PrintOut(XX, YY, UStr(FName(DAF(J)), LenF))
                    End If
                    YY = YY + 1
                Next II
            Case Else
                Q = 0
        End Select
    End Sub
    ''' <summary>
    ''' Text form of PrintCCell: entries joined by vbLf, each field through UStr with no spacer
    ''' columns; non-positive cells give an empty string.
    ''' </summary>
    Private Function GetCCell(ByVal C As Integer, ByVal D As Integer, ByVal H As Integer) As String
        Dim N As Integer
        Dim II As Integer
        Dim J As Integer
        Dim Q As Integer
        Dim R As String
        R = ""
        N = CTable(C, D, H)
        Select Case N
            Case Is > 0
                N = N Mod 10000
                Q = DBQ(N)
                For II = 0 To Q
                    J = N + II
                    If II > 0 Then R = R & vbLf
                    R = R & UStr(SName(DAS(J)), LenS)
                    If TNameF1 Then R = R & UStr(TName(DAT(J)), LenT)
                    If FNameF1 Then R = R & UStr(FName(DAF(J)), LenF)
                Next II
        End Select
        GetCCell = R
    End Function

    ''' <summary>
    ''' Prepares FNo entity F's cell text for each day JY and hour JX: the line count goes to DataN
    ''' and the class, TName and SName columns to the DataW strings as vbCr-terminated lines.
    ''' Classes are scanned by index; once a class's block is read, every class DBC1..DBC2 of that
    ''' block is flagged in Ftf1, so a shared block is not read again through another class.
    ''' </summary>
    Private Sub MakeFtable(ByVal F As Integer)
        Dim RowCnt As Integer
        Dim I, J, K, IL, IQ, JX, JY As Integer
        Dim Cnt, MAXCNo, M1, M2, CN As Integer
        Dim U1 As String = ""
        Dim UC As String = ""
        Dim US As String
        US = ""
        Dim Fnc1(100) As Boolean
        Dim Ftc1(200) As Boolean
        Dim Ftf1(100) As Boolean
        For JY = 1 To NDay
            For JX = 1 To NHour
                ' As in GetFKoma, only the value Mod 100 of FTable selects the case.
                M1 = FTable(F, JY, JX) Mod 100
                Select Case M1
                    Case Is > 0
                        RowCnt = 0
                        U1 = ""
                        UC = ""
                        US = ""
                        Cnt = 0
                        ' The dedupe flags are cleared for each time slot, so names may repeat
                        ' across slots but not within one.
                        Array.Clear(Fnc1, 0, Fnc1.Length)
                        Array.Clear(Ftc1, 0, Ftc1.Length)
                        Array.Clear(Ftf1, 0, Ftf1.Length)
                        For I = 1 To NC
                            If Not Ftf1(I) Then
                                M1 = CTable(I, JY, JX)
                                If M1 > 0 Then
                                    K = M1 Mod 10000
                                    MAXCNo = 0
                                    J = 0
                                    For IL = 0 To DBQ(K)
                                        M2 = K + IL
                                        If F = DAF(M2) Then
                                            CN = DAC(M2)
                                            ' Without TName or SName columns only distinct names
                                            ' are listed: DAC below 1000 is a CName index, 1000 or
                                            ' more an RName index offset by 1000. Example: DAC 5,
                                            ' 5 and 1003 give two lines, CName(5) and RName(3).
                                            If Not TNameF1 And Not SNameF1 Then
                                                If CN < 1000 Then
                                                    If Not Fnc1(CN) Then
                                                        U1 = U1 & CName(CN) & vbCr
                                                        J = J + 1
                                                        Fnc1(CN) = True
                                                    End If
                                                Else
                                                    CN = CN - 1000
                                                    If Not Ftc1(CN) Then
                                                        U1 = U1 & RName(CN) & vbCr
                                                        J = J + 1
                                                        Ftc1(CN) = True
                                                    End If
                                                End If
                                            Else
                                                ' With extra columns every matching entry gets a
                                                ' line; the class name is written only when DAC
                                                ' differs from the previous entry of the same block,
                                                ' otherwise that line is empty. Example: DAC 5, 5, 7
                                                ' give a name, an empty line, a name.
                                                If CN <> MAXCNo Then
                                                    U1 = U1 & GetCName(M2) & vbCr
                                                    MAXCNo = CN
                                                Else
                                                    U1 = U1 & vbCr
                                                End If
                                                UC = UC & TName(DAT(M2)) & vbCr
                                                US = US & SName(DAS(M2)) & vbCr
                                                J = J + 1
                                            End If
                                            Cnt = Cnt + 1
                                        End If
                                    Next
                                    ' J is the number of lines this class's block added; RowCnt
                                    ' totals them for the slot.
                                    RowCnt = RowCnt + J
                                    For IQ = DBC1(K) To DBC2(K)
                                        Ftf1(GC(IQ)) = True
                                    Next IQ
                                    If Cnt = M1 Then Exit For
                                End If
                            End If
                        Next
                    Case 0
                        RowCnt = 0
                        U1 = ""
                        UC = ""
                        US = ""
                    ' A negative slot gets one line, LenC asterisks under SppPrintF1 and empty
                    ' otherwise, with matching empty lines in the other columns so PrintFCell
                    ' finds one vbCr in each.
                    Case Is < 0
                        RowCnt = 1
                        If SppPrintF1 Then
                            U1 = New String("*"c, LenC) & vbCr
                        Else
                            U1 = vbCr
                        End If
                        UC = vbCr
                        US = vbCr
                End Select
                ' DataN must match the number of vbCr-terminated lines in each column PrintFCell
                ' reads.
                DataN(JY, JX) = RowCnt
                DataWC(JY, JX) = U1
                DataWT(JY, JX) = UC
                DataWS(JY, JX) = US
            Next JX
        Next JY
    End Sub
    ''' <summary>
    ''' Prints one FNo slot's stored lines as up to three columns from (XB, YB): class names through
    ''' UStr with LenC, then TName and SName when flagged, each column starting back at YB, LenC+1
    ''' or LenT+1 further right. Each pass takes the text before the next vbCr, so every column read
    ''' needs DataN(D, H) vbCr-terminated lines; MakeFtable appends one vbCr per line it counts.
    ''' </summary>
    Private Sub PrintFCell(ByVal XB As Integer, ByVal YB As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I As Integer
        Dim J As Integer
        Dim XB2, YB2 As Integer
        Dim CellS, RowData As String
        XB2 = XB
        YB2 = YB
        RowData = DataWC(D, H)
        For I = 1 To DataN(D, H)
            J = InStr(RowData, vbCr)
            CellS = Left(RowData, J - 1)
            RowData = Mid(RowData, J + 1)
            PrintOut(XB2, YB2, UStr(CellS, LenC))
            YB2 = YB2 + 1
        Next I
        XB2 = XB2 + LenC + 1
        YB2 = YB
        If TNameF1 Then
            RowData = DataWT(D, H)
            For I = 1 To DataN(D, H)
                J = InStr(RowData, vbCr)
                CellS = Left(RowData, J - 1)
                RowData = Mid(RowData, J + 1)
                PrintOut(XB2, YB2, UStr(CellS, LenT))
                YB2 = YB2 + 1
            Next I
            XB2 = XB2 + LenT + 1
            YB2 = YB
        End If
        If SNameF1 Then
            RowData = DataWS(D, H)
            For I = 1 To DataN(D, H)
                J = InStr(RowData, vbCr)
                CellS = Left(RowData, J - 1)
                RowData = Mid(RowData, J + 1)
                PrintOut(XB2, YB2, UStr(CellS, LenS))
                YB2 = YB2 + 1
            Next I
        End If
    End Sub

    ''' <summary>
    ''' Removes and returns the first vbCr-terminated item of DataW; with no vbCr it returns an
    ''' empty string and leaves DataW as it was.
    ''' </summary>
    Private Function GetItem(ByRef DataW As String) As String
        Dim I As Integer
        I = InStr(DataW, vbCr)
        If I > 0 Then
            GetItem = Left(DataW, I - 1)
            DataW = Mid(DataW, I + 1)
        Else
            GetItem = ""
        End If
    End Function
    ''' <summary>
    ''' Draws the frame and headings for one MA page of MenuNo 1–3: outer rectangle, day names
    ''' centred over their hours, hour names over each slot, and vertical lines thick at each day
    ''' start, thin between hours and starting below the day-name row. A horizontal line follows
    ''' each entity row. N1..N2 is the day group, L1..L2 the row range and UCol its width in
    ''' columns.
    ''' </summary>
    Private Sub DrawFrameA1(ByVal N1 As Integer, ByVal N2 As Integer, ByVal L1 As Integer, ByVal L2 As Integer, ByVal UCol As Integer, ByVal JisuuF As Boolean)
        Dim NX, NY As Integer
        Dim GX1 As Single = GXH
        Dim GX2, TextY As Single
        Dim GY1 As Single = GYH
        GX2 = GX1 + (UCol - 1) * PrintCharW
        ' Height: two heading lines plus KomaH lines per entity row.
        Dim GY2 As Single = GY1 + (2 + (L2 - L1 + 1) * KomaH) * PrintCharH
        ' Forces a thick line under the page's last row, whatever its own flag was.
        Sepa(L2) = 1 'データ未終了
        Dim LabelX As Single
        Dim S4 As Integer
        Dim I4 As Integer
        Dim J4 As Integer
        Dim CL1 As Integer
        If HMarkF Then PrintOut(1, 1, UStr(HMark, LabelL - 1))
        LabelX = GX1 + LabelL * PrintCharW
        TextY = MarginHead + PrintCharH
        For NX = N1 To N2
            If DayHour(NX) >= 0 Then
                CL1 = KomaL * DayHour(NX)
                ' Centring assumes a two-column day name: the offset is half of span minus 2.
                ' Example: KomaL 6 and 5 hours give a span of 30 and an offset of 14 columns.
                PrintG(LabelX + (CL1 - 2) * PrintCharW / 2, TextY, DayName(NX))
                LabelX = LabelX + CL1 * PrintCharW
            End If
        Next NX
        LabelX = GX1 + LabelL * PrintCharW + (KomaL - 2) * PrintCharW / 2
        TextY = TextY + PrintCharH
        S4 = LabelL + 1
        For NX = N1 To N2
            For NY = 1 To DayHour(NX)
                PrintG(LabelX, TextY, HourName(NY))
                LabelX = LabelX + KomaL * PrintCharW
                S4 = S4 + KomaL
            Next NY
        Next
        ' S4 ends just past the last slot, so 時数 sits over the count column in the hour-name row.
        If JisuuF Then PrintOut(S4, 2, "時数")
        PrinterObject.Graphics.DrawRectangle(Pen2, GX1, GY1, GX2 - GX1, GY2 - GY1)
        LabelX = GX1 + LabelL * PrintCharW
        ' The first hour of each day gets a thick full-height line; later hours get thin lines
        ' starting one row down, leaving the day name's row undivided.
        For NX = N1 To N2
            For I4 = 1 To DayHour(NX)
                If I4 = 1 Then
                    PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
                Else
                    PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1 + PrintCharH, LabelX, GY2)
                End If
                LabelX = LabelX + KomaL * PrintCharW
            Next I4
        Next
        If JisuuF Then PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
        TextY = GY1 + PrintCharH
        If Not JisuuF Then
            PrinterObject.Graphics.DrawLine(Pen1, GX1 + LabelL * PrintCharW, TextY, GX2, TextY)
        Else
            ' With a count column the line under the day names stops five columns early, so the 時数
            ' heading spans two rows.
            PrinterObject.Graphics.DrawLine(Pen1, GX1 + LabelL * PrintCharW, TextY, GX2 - 5 * PrintCharW, TextY)
        End If

        TextY = TextY + PrintCharH
        ' A thick line under the hour names separates headings from data; each row's own line
        ' follows KomaH lines lower, thin or thick by Sepa.
        PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
        For J4 = L1 To L2
            TextY = TextY + KomaH * PrintCharH
            If Sepa(J4) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, GX1, TextY, GX2, TextY)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
            End If
        Next J4
    End Sub
    ''' <summary>
    ''' Draws one tiled table frame at character offset (NX, NY) from the grid origin: a 3-column
    ''' hour-label strip plus KomaL per day, and one heading row plus KomaH lines per hour. Day
    ''' names are centred over each day; lines are thin between days and hours and thick for the
    ''' outline, the label strip and under the heading. PrintMA prints the hour labels itself.
    ''' </summary>
    Private Sub DrawFrameA2(ByVal NX As Integer, ByVal NY As Integer)
        Dim I3, S3 As Integer
        Dim LabelX As Single
        Dim TextY As Single
        Dim GX1 As Single
        Dim GX2 As Single
        Dim GY1 As Single
        Dim GY2 As Single
        GX1 = GXH + NX * PrintCharW
        GY1 = GYH + NY * PrintCharH
        GX2 = GX1 + (KomaL * NDay + 3) * PrintCharW
        GY2 = GY1 + (KomaH * NHour + 1) * PrintCharH
        If HMarkF Then PrintOut(NX + 1, NY + 1, UStr(HMark, 2))
        LabelX = GX1 + 3 * PrintCharW + (KomaL - 2) * PrintCharW / 2
        TextY = MarginHead + (NY + 1) * PrintCharH
        For I3 = 1 To NDay
            PrintG(LabelX, TextY, DayName(I3))
            LabelX = LabelX + KomaL * PrintCharW
        Next
        PrinterObject.Graphics.DrawRectangle(Pen2, GX1, GY1, GX2 - GX1, GY2 - GY1)
        LabelX = GX1 + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
        For I3 = 2 To NDay
            LabelX = LabelX + KomaL * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1, LabelX, GY2)
        Next

        TextY = GY1 + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
        For S3 = 2 To NHour
            TextY = TextY + KomaH * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, GX1, TextY, GX2, TextY)
        Next
    End Sub
    ''' <summary>
    ''' Frame for a one-entity-per-page MA table: hour names down column 1 at heights from DataRN,
    ''' day names across with ColN columns each, and thin separators placed by the running sum of
    ''' DataRN, so DataRN(1..NHour) must be set for this page first.
    ''' </summary>
    Private Sub DrawFrameA3(ByVal ColN As Integer)
        If HMarkF Then PrintOut(1, 1, UStr(HMark, 2))
        Dim S1, S3 As Integer
        Dim GX1 As Integer = 1
        Dim G1X2 As Integer = 2
        For S1 = 1 To NHour
            PrintOut(GX1, G1X2, HourName(S1))
            G1X2 = G1X2 + DataRN(S1)
        Next
        Dim GXL, GX2, GYL, GY2 As Single
        GXL = GXH
        GYL = GYH
        GX2 = GXL + (ColN * NDay + 3) * PrintCharW
        ' G1X2 ended at 2 plus the sum of row heights, so the frame spans the heading row plus
        ' every hour row. Example: heights 1, 3 and 2 give G1X2 8 and a 7-line frame.
        GY2 = GYL + (G1X2 - 1) * PrintCharH
        Dim LabelX As Single
        Dim TextY As Single
        LabelX = GXL + 3 * PrintCharW + (ColN - 2) * PrintCharW / 2
        TextY = MarginHead + PrintCharH
        For S3 = 1 To NDay
            PrintG(LabelX, TextY, DayName(S3))
            LabelX = LabelX + ColN * PrintCharW
        Next
        PrinterObject.Graphics.DrawRectangle(Pen2, GXL, GYL, GX2 - GXL, GY2 - GYL)
        LabelX = GXL + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, GYL, LabelX, GY2)
        For S3 = 1 To NDay - 1
            LabelX = LabelX + ColN * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GYL, LabelX, GY2)
        Next

        TextY = GYL + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, GXL, TextY, GX2, TextY)
        ' Only the boundaries between hours are drawn here; the bottom edge belongs to the
        ' rectangle.
        For S1 = 1 To NHour - 1
            TextY = TextY + DataRN(S1) * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, GXL, TextY, GX2, TextY)
        Next

    End Sub

    ''' <summary>
    ''' Frame for one MB page of MenuNo 1–3: day names in column 1 centred on their hours and hour
    ''' names in column 4. A thick line marks each day's start and thin ones, clear of the day-name
    ''' column, separate hours. Entity columns are KomaL wide with thin or thick lines per Sepa, and
    ''' URow is the group's height in lines.
    ''' </summary>
    Private Sub DrawFrameB1(ByVal N1 As Integer, ByVal N2 As Integer, ByVal L1 As Integer, ByVal L2 As Integer, ByVal URow As Integer, ByVal JisuuF As Boolean)
        Sepa(L2) = 1
        Dim I, S, I3 As Integer
        Dim GX1, GX2 As Single
        Dim GY1, GY2 As Single
        Dim LabelX As Single
        Dim TextY As Single
        Dim LabelY As Integer
        Dim D1 As Integer
        If HMarkF Then PrintOut(1, 1, UStr(HMark, 5))
        LabelY = LabelL + 1
        For S = N1 To N2
            If DayHour(S) >= 0 Then
                I = KomaH * DayHour(S)
                ' Example: KomaH 2 and 3 hours span 6 lines, so the day name goes (6-1)\2 = 2
                ' lines down.
                D1 = (I - 1) \ 2
                PrintOut(1, LabelY + D1, DayName(S))
                LabelY = LabelY + I
            End If
        Next S
        LabelY = LabelL + 1
        For S = N1 To N2
            For I = 1 To DayHour(S)
                PrintOut(4, LabelY, HourName(I))
                LabelY = LabelY + KomaH
            Next I
        Next S
        If JisuuF Then PrintOut(1, LabelY, "時数")
        GX1 = GXH
        GY1 = GYH
        ' Width: six label columns plus KomaL per entity in L1..L2.
        GX2 = GX1 + (6 + (L2 - L1 + 1) * KomaL) * PrintCharW
        GY2 = GY1 + URow * PrintCharH
        PrinterObject.Graphics.DrawRectangle(Pen2, GX1, GY1, GX2 - GX1, GY2 - GY1)
        LabelX = GX1 + 3 * PrintCharW
        If Not JisuuF Then
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1 + LabelL * PrintCharH, LabelX, GY2)
        Else
            ' With a count row the day/hour divider stops one line short, leaving 時数 across both
            ' label columns.
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1 + LabelL * PrintCharH, LabelX, GY2 - PrintCharH)
        End If

        LabelX = LabelX + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
        For I3 = L1 To L2
            LabelX = LabelX + KomaL * PrintCharW
            If Sepa(I3) = 0 Then
                PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1, LabelX, GY2)
            Else
                PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
            End If
        Next
        TextY = GY1 + LabelL * PrintCharH
        For S = N1 To N2
            For I = 1 To DayHour(S)
                If I = 1 Then
                    PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
                Else
                    PrinterObject.Graphics.DrawLine(Pen1, GX1 + 3 * PrintCharW, TextY, GX2, TextY)
                End If
                TextY = TextY + KomaH * PrintCharH
            Next I
        Next S
        If JisuuF Then PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
    End Sub
    ''' <summary>
    ''' Tiled-table frame with hours across and days down: KomaL per hour plus the 3-column
    ''' day-label strip wide, one heading row plus KomaH lines per day high; PrintMB prints the day
    ''' labels itself.
    ''' </summary>
    Private Sub DrawFrameB2(ByVal NX As Integer, ByVal NY As Integer)
        Dim I3, S3 As Integer
        Dim LabelX As Single
        Dim TextY As Single
        Dim GX1 As Single
        Dim GX2 As Single
        Dim GY1 As Single
        Dim GY2 As Single
        GX1 = GXH + NX * PrintCharW
        GY1 = GYH + NY * PrintCharH
        GX2 = GX1 + (KomaL * NHour + 3) * PrintCharW
        GY2 = GY1 + (KomaH * NDay + 1) * PrintCharH
        If HMarkF Then PrintOut(NX + 1, NY + 1, UStr(HMark, 2))
        LabelX = GX1 + 3 * PrintCharW + (KomaL - 2) * PrintCharW / 2
        TextY = MarginHead + (NY + 1) * PrintCharH
        For I3 = 1 To NHour
            PrintG(LabelX, TextY, HourName(I3))
            LabelX = LabelX + KomaL * PrintCharW
        Next
        PrinterObject.Graphics.DrawRectangle(Pen2, GX1, GY1, GX2 - GX1, GY2 - GY1)
        LabelX = GX1 + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, GY1, LabelX, GY2)
        For I3 = 2 To NHour
            LabelX = LabelX + KomaL * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GY1, LabelX, GY2)
        Next

        TextY = GY1 + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, GX1, TextY, GX2, TextY)
        For S3 = 2 To NDay
            TextY = TextY + KomaH * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, GX1, TextY, GX2, TextY)
        Next
    End Sub
    ''' <summary>
    ''' Counterpart of DrawFrameA3 with days down column 1, their heights taken from DataRN by day,
    ''' and hours across with ColN columns each.
    ''' </summary>
    Private Sub DrawFrameB3(ByVal ColN As Integer)
        If HMarkF Then PrintOut(1, 1, UStr(HMark, 2))
        Dim S1, S3 As Integer
        Dim GX1 As Integer = 1
        Dim G1X2 As Integer = 2
        For S1 = 1 To NDay
            PrintOut(GX1, G1X2, DayName(S1))
            G1X2 = G1X2 + DataRN(S1)
        Next
        Dim GXL, GX2, GYL, GY2 As Single
        GXL = GXH
        GYL = GYH
        GX2 = GXL + (ColN * NHour + 3) * PrintCharW
        GY2 = GYL + (G1X2 - 1) * PrintCharH
        Dim LabelX As Single
        Dim TextY As Single
        LabelX = GXL + 3 * PrintCharW + (ColN - 2) * PrintCharW / 2
        TextY = MarginHead + PrintCharH
        For S3 = 1 To NHour
            PrintG(LabelX, TextY, HourName(S3))
            LabelX = LabelX + ColN * PrintCharW
        Next
        PrinterObject.Graphics.DrawRectangle(Pen2, GXL, GYL, GX2 - GXL, GY2 - GYL)
        LabelX = GXL + 3 * PrintCharW
        PrinterObject.Graphics.DrawLine(Pen2, LabelX, GYL, LabelX, GY2)
        For S3 = 1 To NHour - 1
            LabelX = LabelX + ColN * PrintCharW
            PrinterObject.Graphics.DrawLine(Pen1, LabelX, GYL, LabelX, GY2)
        Next

        TextY = GYL + PrintCharH
        PrinterObject.Graphics.DrawLine(Pen2, GXL, TextY, GX2, TextY)
        For S1 = 1 To NDay - 1
            TextY = TextY + DataRN(S1) * PrintCharH
            PrinterObject.Graphics.DrawLine(Pen1, GXL, TextY, GX2, TextY)
        Next

    End Sub
#Region "印刷---------------------------------------------------------------------------------"
    ''' <summary>
    ''' Starts a comma-separated line with field B, quoted when it contains a comma.
    ''' </summary>
    Private Sub LineTop(ByRef A As String, ByRef B As String)
        A = AddQuotation(B)
    End Sub
    ''' <summary>
    ''' Appends a comma and field B, quoted by the same rule.
    ''' </summary>
    Private Sub AddStr(ByRef A As String, ByRef B As String)
        A = A & "," & AddQuotation(B)
    End Sub
    ''' <summary>
    ''' Wraps A in double quotes only when it contains a comma; text without one comes back
    ''' unchanged.
    ''' </summary>
    Private Function AddQuotation(ByRef A As String) As String
        If InStr(A, ",") > 0 Then
            Return """" & A & """"
        Else
            Return A
        End If
    End Function
#End Region

End Module
