' Resets and rebuilds the module-wide timetable state, and checks one teacher's timetable against
' placement limits. SetTT2 clears everything through ClearTT3, copies the pending U counts into
' the live N counts, records each DataA block's starting position in DLU, loads names and settings
' from the data arrays, and marks periods beyond each day's DayHour as unusable. SetKS then
' counts, per class and day, the entries found in the filled CTable. JustExe maps a list position
' to an index, runs the matching justify routine and shows the result; JustT scans a teacher's
' rows for runs and totals that break limits and calls Just1 on the entries involved.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module TTM
    Public Sub ClearTT3()
        Array.Clear(TTable, 0, TTable.Length)
        Array.Clear(CTable, 0, CTable.Length)
        Array.Clear(FTable, 0, FTable.Length)
        Array.Clear(ETable, 0, ETable.Length)
        Array.Clear(NCK, 0, NCK.Length)
        Array.Clear(NCS, 0, NCS.Length)
        Array.Clear(TMark, 0, TMark.Length)
        Array.Clear(CMark, 0, CMark.Length)
        Array.Clear(FMark, 0, FMark.Length)
        Array.Clear(TSepa, 0, TSepa.Length)
        Array.Clear(CSepa, 0, CSepa.Length)
        Array.Clear(FSepa, 0, FSepa.Length)
        NT = 0
        NC = 0
        NF = 0
        NR = 0
        NS = 0
        NB = 0
        NA = 0
        NL = 0
        NCR = 0
        NH = 0
        NFH = 0
        ' 仮表クラスフラグ消去
        ExistTableF = False
        IPause = 0
        NX = 0
        NUpKoma = 0

        ' Each position maps to itself again; JustExe uses TNo, CNo and FNo to turn a list
        ' position into a table index, so these must be restored after clearing.
        For TR As Integer = 1 To 200
            TNo(TR) = TR
            TP(TR) = TR
        Next TR
        For CR As Integer = 1 To 100
            CNo(CR) = CR
            CP(CR) = CR
        Next CR
        For FR As Integer = 1 To 100
            FNo(FR) = FR
            FP(FR) = FR
        Next FR

        PosT = 1
        PosC = 1
        PosF = 1

        ' The label, edit and result forms are closed here, after the tables they show have been
        ' cleared.
        For i As Integer = 1 To 6
            FormLabelA(i).Close()
        Next i
        FormCheckLen.Close()
        FormKomaData.Close()
        FormUpKoma.Close()
        FormResult.Close()
        FormModifyMT.Close()
        FormModifyMC.Close()
        FormModifyF.Close()
        FormModifyC.Close()
        FormModifyT.Close()

        ResetDoM()

        ChangedSBLF = True
        MakedF = False
        GDay = 1
        GHourS = 1
        GHourE = 1

        GKomaN = 0
    End Sub
    Public Sub ClearParaTFL()
        Array.Clear(BunruiP, 0, BunruiP.Length)
        For TR As Integer = 1 To 200
            ' All 200 teacher rows get -1 in their three parameter slots, while only 50 LName rows
            ' are blanked.
            TPara(TR, 0) = -1
            TPara(TR, 1) = -1
            TPara(TR, 2) = -1
        Next TR
        For FR As Integer = 1 To 50
            LName(FR, 0) = ""
            LName(FR, 1) = ""
        Next FR
    End Sub
    Private Sub SetTT2()
        Dim D, H, KNH As Integer

        ' DLU is cleared only here, so calling ClearTT3 alone leaves block positions from an
        ' earlier load in place.
        Array.Clear(DLU, 0, DLU.Length)
        ClearTT3()

        NT = UNT
        NC = UNC
        NF = UNF
        NR = UNR

        NS = UNS
        NB = UNB

        NA = UNA
        NL = UNL
        NCR = UNCR
        NH = UNH
        NFH = UNFH
        ' 仮表クラスフラグ設定
        ExistTableF = True
        IPause = 0
        ' NX starts equal to the block count NA, and NUpKoma restarts at zero.
        NX = NA
        NUpKoma = 0
        ' ブロック設定
        Dim LNO As Integer
        Dim Ai As Integer = 1
        ' Ai jumps past each block's DLQ(Ai) follow-on rows, so only the first row of a block gets
        ' a DLU entry; for example, DLQ(5)=2 moves Ai from 5 to 8.
        Do While Ai <= NA
            Dim DH As String = DataA(Ai, 8)
            ChangeDHVal(DH, D, H)
            If D = 0 Then
                If Left(DH, 1) = "*" Then
                    ' 最上段に入力
                    LNO = 1
                Else
                    LNO = IVal(DataA(Ai, 4))
                End If
                DLU(Ai) = LNO
            Else
                ' 絶対指定
                LNO = 1
                ' The day goes in the ten-thousands place, e.g. D=2, H=3 gives 20000 + 3*MMove +
                ' 1, which separates days as long as H*MMove+1 stays below 10000.
                DLU(Ai) = D * 10000 + H * MMove + 1
            End If
            ' 2段目以降
            Ai = Ai + DLQ(Ai) + 1
        Loop

        ' データファイルから名称設定
        ' クラス名称
        For CRR As Integer = 1 To NC
            CName(CRR) = DataC(CRR, 1)
            SuppC(CRR, DataC(CRR, 5))
        Next CRR
        ' 講師名称
        For TRR As Integer = 1 To NT
            TName(TRR) = DataT(TRR, 1)
            SuppT(TRR, DataT(TRR, 3))
        Next TRR
        ' 集団名称
        For SRR As Integer = 1 To NS
            SName(SRR) = DataS(SRR, 1)
        Next SRR
        ' 特別教室名称
        For BRR As Integer = 1 To NB
            BName(BRR) = DataB(BRR)
        Next BRR
        ' 教科＋科目
        For FR As Integer = 1 To NF
            Dim LData As Integer
            For D = 1 To NDay
                For H = 1 To NHour
                    ' Every period starts at 10000; the loop further down then overwrites periods
                    ' past DayHour(D) with -10001.
                    FTable(FR, D, H) = 10000    '空き
                Next H
            Next D
            FName(FR) = DataF(FR, 1)
            Dim K As String = DataF(FR, 2)
            ' The first two characters hold a count, e.g. "03..." gives 3, and the text from
            ' position 3 on goes to UseF; a count of 0 is stored as 1.
            LData = IVal(Left(K, 2))
            If LData = 0 Then
                FKyoyou(FR) = 1
            Else
                FKyoyou(FR) = LData
            End If
            K = Mid(K, 3)
            UseF(FR, K)
            SuppF(FR, DataF(FR, 3))
        Next FR
        ' Rの名称
        For RR As Integer = 1 To NR
            RName(RR) = DataR(RR, 1)
        Next RR
        ' Ncr固定表示制限の表
        For CR As Integer = 1 To NC
            For D = 1 To NDay
                ' Only periods DayHour(D)+1 to NHour are marked; if a day uses all NHour periods,
                ' the loop runs zero times. The marker is -1 in CTable and TTable but -10001 in
                ' FTable.
                For KNH = DayHour(D) + 1 To NHour
                    CTable(CR, D, KNH) = -1
                Next KNH
            Next D
        Next CR
        ' NT非表示の表
        For TRK As Integer = 1 To NT
            For D = 1 To NDay
                For KNH = DayHour(D) + 1 To NHour
                    TTable(TRK, D, KNH) = -1
                Next KNH
            Next D
        Next TRK
        ' NF非表示の表
        For FRK As Integer = 1 To NF
            For D = 1 To NDay
                For KNH = DayHour(D) + 1 To NHour
                    FTable(FRK, D, KNH) = -10001
                Next KNH
            Next D
        Next FRK
        ' 次回の数を記録
        VNT = NT
        VNC = NC
        VNF = NF
        VNR = NR

        VNS = NS
        VNB = NB

        VNA = NA
        VNL = NL
        VNCR = NCR
        VNH = NH
        VNFH = NFH
    End Sub
    ''' <summary>
    ''' Rebuilds NCK and NCS from scratch, so it must run after CTable is filled; both are indexed
    ''' by class, the value read from DDK or DDS, and day.
    ''' </summary>
    Public Sub SetKS()
        Array.Clear(NCK, 0, NCK.Length)
        Array.Clear(NCS, 0, NCS.Length)
        For CRH As Integer = 1 To NC
            For DRK As Integer = 1 To NDay
                For HRK As Integer = 1 To NHour
                    Dim CKi As Integer = CTable(CRH, DRK, HRK)
                    If CKi > 0 Then
                        ' Only the low four digits are kept, e.g. 20035 gives 35, which is the
                        ' first index of the range scanned below.
                        Dim HP As Integer = CKi Mod 10000
                        Dim HPK As Integer = HP
                        ' Offsets 0 to DBQ(HPK) cover indexes HPK through HPK+DBQ(HPK), and DDK
                        ' and DDS are both read for each of them.
                        For KNNr As Integer = 0 To DBQ(HPK)
                            Dim KNP As Integer = HPK + KNNr
                            Dim KNJ As Integer = DDK(KNP)
                            If KNJ > 0 Then
                                Dim KtDRS As Integer = DKC1(KNP)
                                Dim KtDRE As Integer = DKC2(KNP)
                                ' Each GC entry in DKC1..DKC2 that equals this class adds one, so
                                ' repeated matches count repeatedly; if the start is above the
                                ' end, nothing is added.
                                For KtDRP As Integer = KtDRS To KtDRE
                                    If CRH = GC(KtDRP) Then
                                        NCK(CRH, KNJ, DRK) = NCK(CRH, KNJ, DRK) + 1
                                    End If
                                Next KtDRP
                            End If
                            KNJ = DDS(KNP)
                            If KNJ > 0 Then
                                Dim KSDRS As Integer = DSC1(KNP)
                                Dim KSDRE As Integer = DSC2(KNP)
                                For KSDRP As Integer = KSDRS To KSDRE
                                    If CRH = GC(KSDRP) Then
                                        NCS(CRH, KNJ, DRK) = NCS(CRH, KNJ, DRK) + 1
                                    End If
                                Next KSDRP
                            End If
                        Next KNNr
                    End If
                Next HRK
            Next DRK
        Next CRH
    End Sub
    ''' <summary>
    ''' UA and UB are reset here and then increased by the Just routines, so DisplayResult reports
    ''' counts for this one run; PX is also reset to 0.
    ''' </summary>
    Public Sub JustExe(ByVal JustP As Integer, ByVal IP As Integer)
        PX = 0
        If FormExe.Visible Then FormExe.DataGridView1.Columns.Item(0).HeaderCell.Value = "実行中の" + MenuLabel(JustP)
        UA = 0
        UB = 0
        ' Any other JustP value only resets the counters and updates the header, without running a
        ' check.
        Select Case JustP
            Case 1
                Dim TR As Integer = TNo(IP)
                If FormExe.Visible Then FormExe.DataGridView1.Rows.Item(0).Cells(0).Value = UInt(IP, 3) + ". " + TName(TR)
                JustT(TR)
                DisplayResult(1, TR, TName(TR))
            Case 2
                Dim CR As Integer = CNo(IP)
                If FormExe.Visible Then FormExe.DataGridView1.Rows.Item(0).Cells(0).Value = UInt(IP, 3) + ". " + CName(CR)
                JustC(CR)
                DisplayResult(2, CR, CName(CR))
            Case 3
                Dim FR As Integer = FNo(IP)
                If FormExe.Visible Then FormExe.DataGridView1.Rows.Item(0).Cells(0).Value = UInt(IP, 3) + ". " + FName(FR)
                JustF(FR)
                DisplayResult(3, FR, FName(FR))
        End Select
    End Sub
    ''' <summary>
    ''' Scans one teacher first day by day and then hour by hour. The code compares TTable(T,D,0)
    ''' with a day limit and TTable(T,0,H) with an hour limit. Every breach adds to UA, and Just1 is
    ''' called on the entries involved.
    ''' </summary>
    Private Sub JustT(ByVal T As Integer)
        Dim JNum, JUse, LNG, P, D, H, D2, HH As Integer
        Try
            For D = 1 To NDay
                JNum = 0
                For H = 1 To NHour
                    P = TTable(T, D, H)
                    ' An empty period ends the current run of occupied periods.
                    If GetV1(P) = 0 Then
                        JNum = 0
                    ElseIf JNum = 0 Then
                        HH = H
                        LNG = DBH(GetJ(P))
                        JNum = JNum + LNG + 1
                        H = H + LNG
                    Else
                        JNum = JNum + 1
                        ' When CheckTDContJust rejects the run, Just1 is applied to each entry
                        ' from the run start HH up to H.
                        If (CheckTDContJust(T, D, H, JNum)) = False Then
                            UA += 1
                            For H2 As Integer = HH To H
                                P = TTable(T, D, H2)
                                Just1(T, D, H2)
                                ' When Just1 leaves PX at 0, UB is counted, the run is reset and
                                ' the day scan resumes just after H2.
                                If PX = 0 Then
                                    UB += 1
                                    JNum = 0
                                    H = H2
                                    Exit For
                                End If
                                ' Below JustifyNo 3 the rest of the block is skipped; at 3 every
                                ' period is passed to Just1.
                                If JustifyNo < 3 Then
                                    H2 = H2 + DBH(GetJ(P))
                                End If
                            Next H2
                            HH = H + 1
                        End If
                    End If
                Next H
                ' When the day total exceeds GetTDTot, Just1 is tried on occupied entries in order
                ' until the total is within the limit; each case where PX is left at 0 but the
                ' total is still over counts again in UA.
                JUse = GetTDTot(T, D)
                If TTable(T, D, 0) > JUse Then
                    UA += 1
                    For H = 1 To NHour
                        P = TTable(T, D, H)
                        If GetV1(P) > 0 Then
                            Just1(T, D, H)
                            If PX = 0 Then
                                UB += 1
                                If TTable(T, D, 0) <= JUse Then Exit For
                                UA += 1
                            End If
                            If JustifyNo < 3 Then
                                H = H + DBH(GetJ(P))
                            End If
                        End If
                    Next H
                End If
                ' Below TDMin no entry is moved: UA and UB both increase, and with JustifyNo 3
                ' every period of the day is marked 3 in MovedF.
                If TTable(T, D, 0) < TDMin Then
                    UA += 1
                    For H = 1 To NHour
                        If JustifyNo = 3 Then MovedF(D, H) = 3
                    Next H
                    UB += 1
                End If
            Next D

            For H = 1 To NHour
                JNum = 0
                For D = 1 To NDay
                    P = TTable(T, D, H)
                    If GetV1(P) = 0 Then
                        JNum = 0
                    Else
                        If JNum = 0 Then D2 = D
                        JNum += 1
                        ' TPCont(H) caps consecutive days at this hour, e.g. with a cap of 2 and
                        ' days 1 to 3 occupied, JNum reaches 3 at D=3 and Just1 runs from day 1.
                        If JNum > TPCont(H) Then
                            UA += 1
                            For D3 As Integer = D2 To D
                                Just1(T, D3, H)
                                If PX = 0 Then
                                    UB += 1
                                    JNum = 0
                                    D = D3
                                    Exit For
                                End If
                            Next D3
                            D2 = D + 1
                        End If
                    End If
                Next D
                ' Same treatment as the day total, using TPTot(H) as the limit for the hour-total
                ' cell.
                If TTable(T, 0, H) > TPTot(H) Then
                    UA += 1
                    For D = 1 To NDay
                        P = TTable(T, D, H)
                        If GetV1(P) > 0 Then
                            Just1(T, D, H)
                            If PX = 0 Then
                                UB += 1
                                If TTable(T, 0, H) <= TPTot(H) Then Exit For
                                UA += 1
                            End If
                        End If
                    Next D
                End If
            Next H
        Catch ex As JustifyException
        End Try
    End Sub
End Module
