Option Strict Off
Option Explicit On

Partial Module VBMy
    ''' <summary>
    ''' Reads the current "mmTT" format, field by field in the order SaveTTX writes it; LoadTTX has
    ''' read the first line. ModeNo stays cModeData until the whole file is read, so a cut-short
    ''' file leaves the program in data mode with the cleared tables when LoadTTX reports it.
    ''' </summary>
    Private Sub LoadTTVer8()
        Dim I, ID, IDN, II, M As Integer
        Dim WS As String = ""
        ClearTT1()
        ClearTT3()
        ClearParaTFL()
        ModeNo = cModeData
        srReadData(WS) 'FileVer
        srReadData(WS) 'Version & UserName
        srReadData(M)
        srReadLine(HTitle1)
        srReadLine(HTitle2)
        srReadLine(HMark)
        srReadData(NDay)
        srReadData(NHour)
        srReadData(LunchP)
        srReadData(HaisekiF)
        For I = 1 To NDay : srReadData(DayHour(I)) : Next
        srReadData(DNC)
        For I = 1 To DNC
            For ID = 1 To 5 : srReadLine(DataC(I, ID)) : Next
        Next
        srReadData(DNT)
        For I = 1 To DNT
            For ID = 1 To 3 : srReadLine(DataT(I, ID)) : Next
        Next
        srReadData(DNS)
        For I = 1 To DNS
            For ID = 1 To 3 : srReadLine(DataS(I, ID)) : Next
        Next
        srReadData(DNF)
        For I = 1 To DNF
            For ID = 1 To 3 : srReadLine(DataF(I, ID)) : Next
        Next
        srReadData(DNA)
        For I = 1 To DNA
            For ID = 1 To 8 : srReadLine(DataA(I, ID)) : Next
        Next
        srReadData(DNR)
        For I = 1 To DNR
            For ID = 1 To 14 : srReadLine(DataR(I, ID)) : Next
        Next
        srReadData(DNL)
        For I = 1 To DNL
            For ID = 1 To 2 : srReadLine(DataL(I, ID)) : Next
        Next
        srReadData(UnitGN)
        For ID = 1 To UnitGN : srReadLine(UnitName(ID)) : Next
        srReadData(UnitS)
        srReadData(UnitG)
        For I = 1 To UnitS
            For ID = 1 To UnitG : srReadData(UnitD(I, ID)) : Next
        Next
        srReadData(DNB)
        For I = 1 To DNB : srReadLine(DataB(I)) : Next
        srReadData(DNH)
        For I = 1 To DNH : srReadLine(DataH(I)) : Next

        If M > cModeData Then
            srReadData(UNT)
            srReadData(UNC)
            srReadData(UNF)
            srReadData(UNR)
            srReadData(UNS)
            srReadData(UNB)
            srReadData(UNA)
            srReadData(UNL)
            srReadData(UNCR)
            srReadData(UNH)
            srReadData(UNFH)
            srReadData(VNT)
            srReadData(VNC)
            srReadData(VNF)
            srReadData(VNR)
            srReadData(VNS)
            srReadData(VNB)
            srReadData(VNA)
            srReadData(VNL)
            srReadData(VNCR)
            srReadData(VNH)
            srReadData(VNFH)
            srReadData(NA)
            For I = 1 To NA
                srReadData(DAT(I))
                srReadData(DAS(I))
                srReadData(DAC(I))
                srReadData(DAC1(I))
                srReadData(DAC2(I))
                srReadData(DAF(I))
                srReadData(DAE(I))
                srReadData(DDS(I))
                srReadData(DSC1(I))
                srReadData(DSC2(I))
                srReadData(DDK(I))
                srReadData(DKC1(I))
                srReadData(DKC2(I))
                srReadData(DBQ(I))
                srReadData(DBS(I))
                srReadData(DBH(I))
                srReadData(DBX(I))
                srReadData(DBC1(I))
                srReadData(DBC2(I))
                srReadData(DLN(I))
                srReadData(DLQ(I))
                srReadData(DLH(I))
                srReadData(DLU(I))
            Next
            srReadData(NCR)
            For I = 1 To NCR : srReadData(GC(I)) : Next
            srReadData(NC)
            For I = 1 To NC
                srReadData(CourseP(I))
                srReadData(CourseN(I))
                srReadLine(CName(I))
                For ID = 1 To NDay
                    For II = 1 To NHour : srReadData(CTable(I, ID, II)) : Next
                Next
            Next
            srReadData(NT)
            For I = 1 To NT
                srReadLine(TName(I))
                For ID = 0 To NDay
                    For II = 0 To NHour : srReadData(TTable(I, ID, II)) : Next
                Next
            Next
            srReadData(NF)
            For I = 1 To NF
                srReadData(FKyoyou(I)) : srReadLine(FName(I))
                For ID = 1 To NDay
                    For II = 1 To NHour
                        srReadData(FTable(I, ID, II))
                        srReadData(ETable(I, ID, II))
                    Next
                Next
            Next
            srReadData(NH)
            For I = 1 To NH : srReadLine(HName(I)) : Next
            srReadData(NS)
            For I = 1 To NS : srReadLine(SName(I)) : srReadData(SDS(I)) : srReadData(SDK(I)) : Next
            srReadData(NB)
            For I = 1 To NB : srReadLine(BName(I)) : Next
            srReadData(NR)
            For I = 1 To NR
                srReadLine(RName(I))
                srReadData(RC1(I))
                srReadData(RC2(I))
                srReadData(DRC(I, 0))
                For ID = 1 To DRC(I, 0) : srReadData(DRC(I, ID)) : Next
            Next
            For I = 1 To NC
                For II = 1 To NS
                    For IDN = 1 To NDay
                        srReadData(NCK(I, II, IDN))
                        srReadData(NCS(I, II, IDN))
                    Next
                Next
            Next
            srReadData(NUpKoma)
            For I = 1 To NUpKoma : srReadData(UpKoma(I)) : Next
            srReadData(IPause)
            srReadData(NX)
            srReadData(NL)
            For I = 1 To NL
                srReadLine(LName(I, 0))
                srReadLine(LName(I, 1))
            Next
            srReadData(NFH)
            For I = 1 To NFH
                srReadData(HFNo(I))
                srReadData(HHNo(I))
            Next
            ' The order numbers carry the Sepa flag as their sign (see SaveTTX).
            For I = 1 To NT
                srReadData(TMark(I))
                srReadData(II) : TNo(I) = Math.Abs(II) : TSepa(I) = If(II < 0, 1, 0)
            Next
            For I = 1 To NC
                srReadData(CMark(I))
                srReadData(II) : CNo(I) = Math.Abs(II) : CSepa(I) = If(II < 0, 1, 0)
            Next
            For I = 1 To NF
                srReadData(FMark(I))
                srReadData(II) : FNo(I) = Math.Abs(II) : FSepa(I) = If(II < 0, 1, 0)
            Next

            For I = 1 To MPara
                With Para(I)
                    srReadLine(.Name)
                    srReadData(.KX)
                    For II = 0 To NchkPara : srReadData(.CheckF(II)) : Next
                    For II = 0 To NDay : srReadData(.TDTot(II)) : Next
                    For II = 0 To NDay : srReadData(.TDCont(II)) : Next
                    For II = 0 To NHour : srReadData(.TPTot(II)) : Next
                    For II = 0 To NHour : srReadData(.TPCont(II)) : Next
                    srReadData(.TDMin)
                    srReadData(.NSpan)
                    For II = 1 To .NSpan : srReadData(.SAfter(II)) : Next
                    srReadData(.CDCont)
                    srReadData(.CLoopF)
                    srReadData(.SepaKN)
                    srReadData(.LoopKF)
                    srReadData(.SepaSN)
                    srReadData(.LoopSF)
                    srReadData(II) 'the fixed 0 that ends each entry
                End With
            Next
            For I = 1 To MPara
                With Para(I)
                    srReadData(.TDContPlusF)
                    srReadData(.TDContPlus)
                    srReadData(.TParaF)
                    For II = 0 To NHour : srReadData(.CPUnder(II)) : Next
                End With
            Next

            For I = 1 To NT
                For II = 0 To cTParaContPlus : srReadData(TPara(I, II)) : Next
            Next
        End If

        srReadLine(DayNameX)
        srReadLine(HourNameX)
        ' Extension blocks: a row count, a column count, then the rows. The first holds DataT
        ' columns 4 to 6, the third DataF column 4; the others are empty.
        srReadData(DNT) : srReadData(II)
        For I = 1 To DNT
            For ID = 4 To II + 3 : srReadLine(DataT(I, ID)) : Next
        Next
        SkipBlockTT()
        srReadData(DNF) : srReadData(II)
        For I = 1 To DNF
            For ID = 4 To II + 3 : srReadLine(DataF(I, ID)) : Next
        Next
        SkipBlockTT() : SkipBlockTT() : SkipBlockTT()

        If M > cModeData Then
            For I = 1 To NF : srReadData(BunruiP(I)) : Next
            For I = 1 To NT : TP(TNo(I)) = I : Next
            For I = 1 To NC : CP(CNo(I)) = I : Next
            For I = 1 To NF : FP(FNo(I)) = I : Next
            ' A file saved in timetable mode before 新規割付 holds no table yet (SetTT2 sets NX).
            ExistTableF = NX > 0
        End If
        srClose()
        ModeNo = M
    End Sub

    Private Sub SkipBlockTT()
        Dim I, N, L As Integer
        Dim WS As String = ""
        srReadData(N) : srReadData(L)
        For I = 1 To N * L : srReadLine(WS) : Next
    End Sub

    ''' <summary>
    ''' Reads an old data file (*.tt1), which has no version field. Numbers are read with Input and
    ''' each record is one line of fixed-width fields, measured in Shift_JIS width (GetData1):
    '''   NDay, NHour, LunchP, HaisekiF, DayHour(1 to NDay)
    '''   DNC, then per class: name (6) and NDay day fields of NHour width ("*" = blocked hour)
    '''   DNT, then per teacher: name (8) and the day fields
    '''   DNS, then per subject: name (6)
    '''   DNF, then per room: name (6), 許容数 (2) and the day fields
    '''   DNA, then per lesson: teacher (8), subject (6), class (6), hours (2), elective (6),
    '''        room (6), 分類 (4), 指定 (2)
    '''   DNR, then per elective class: name and 13 classes (6 each)
    '''   DNL, then per pair: subject (6), next subject (6)
    '''   DNB, then per elective subject: name (6)
    ''' SepaTT5 turns the day fields into the 禁止 text ("*" at hour 3 of day 2 gives "23").
    ''' It opens as data; ModeNo is cModeData already while reading, so a failure that LoadTTX
    ''' reports leaves the program in data mode.
    ''' </summary>
    Private Sub LoadTTVer5()
        Dim I, ID As Integer
        Dim A As String = ""
        Dim DtB(MT, MDay + 1) As String
        ClearTT1()
        ClearTT3()
        ClearParaTFL()
        ModeNo = cModeData
        FileOpen(1, FileName, OpenMode.Input)
        Input(1, NDay)
        Input(1, NHour)
        Input(1, LunchP)
        Input(1, HaisekiF)
        For I = 1 To NDay : Input(1, DayHour(I)) : Next
        Input(1, DNC)
        For I = 1 To DNC
            A = LineInput(1) : GetData1(A, iLenC, DataC(I, 1))
            DataC(I, 5) = GetDays5(A, I, DtB)
        Next
        Input(1, DNT)
        For I = 1 To DNT
            A = LineInput(1) : GetData1(A, iLenT, DataT(I, 1))
            DataT(I, 3) = GetDays5(A, I, DtB)
        Next
        Input(1, DNS)
        For I = 1 To DNS : A = LineInput(1) : GetData1(A, iLenS, DataS(I, 1)) : Next
        Input(1, DNF)
        For I = 1 To DNF
            A = LineInput(1) : GetData1(A, iLenF, DataF(I, 1)) : GetData1(A, 2, DataF(I, 2))
            DataF(I, 3) = GetDays5(A, I, DtB)
        Next
        Input(1, DNA)
        For I = 1 To DNA
            A = LineInput(1)
            GetData1(A, iLenT, DataA(I, 1))
            GetData1(A, iLenS, DataA(I, 2))
            GetData1(A, iLenC, DataA(I, 3))
            GetData1(A, 2, DataA(I, 4))
            GetData1(A, iLenS, DataA(I, 5))
            GetData1(A, iLenF, DataA(I, 6))
            GetData1(A, 4, DataA(I, 7))
            GetData1(A, 2, DataA(I, 8))
        Next
        Input(1, DNR)
        For I = 1 To DNR
            A = LineInput(1)
            For ID = 1 To 14 : GetData1(A, iLenC, DataR(I, ID)) : Next
        Next
        Input(1, DNL)
        For I = 1 To DNL
            A = LineInput(1)
            For ID = 1 To 2 : GetData1(A, iLenS, DataL(I, ID)) : Next
        Next
        Input(1, DNB)
        For I = 1 To DNB : A = LineInput(1) : GetData1(A, iLenS, DataB(I)) : Next
        FileClose()
    End Sub

    ''' <summary>
    ''' Takes the NDay day fields of row I off the front of A into DtB(I, 2 to NDay + 1) and
    ''' returns them as 禁止 text.
    ''' </summary>
    Private Function GetDays5(ByRef A As String, ByVal I As Integer, ByVal DtB(,) As String) As String
        For D As Integer = 1 To NDay : GetData1(A, NHour, DtB(I, D + 1)) : Next
        Return SepaTT5(I, DtB)
    End Function
End Module
