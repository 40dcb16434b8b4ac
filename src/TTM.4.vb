' Places and removes lessons in the shared timetable tables, and checks whether a placement breaks
' the scheduling limits. PushDown writes a lesson chain into the class, teacher, room and per-day
' counter tables. A chain is a run of blocks, each DBH+1 hours long with DBQ+1 simultaneous
' members. PullUp undoes the same cells when given the same I, D and H, and UnFix changes only the
' factor stored in cells already written. Cell values are a factor times MMove squared plus an
' index, which GetV1, GetI and GetJ strip to reach the lesson data. Checks return numeric codes
' that GetError turns into a message and a HelpW hint, reading the ET, ED, EH, EC, EF and EV
' positions; CheckLinkTD1 sets ET and ED for codes 6 and 7.
Option Strict Off
Option Explicit On

Imports System.Math
Imports VB = Microsoft.VisualBasic

Partial Module TTM
    ''' <summary>
    ''' Copied into KM by InputPara after GetPara runs, then shown as the maximum in FormExe.
    ''' </summary>
    Private KX As Integer
    ''' <summary>
    ''' Lower daily lesson count quoted in the code 24 message of GetError.
    ''' </summary>
    Private TDMin As Integer
    ''' <summary>
    ''' When set, CheckFTable compares room usage with FKyoyou (code 11) instead of the fixed MMove
    ''' - 1 ceiling (code 29).
    ''' </summary>
    Private KyoyouF As Boolean
    ''' <summary>
    ''' When set, CheckFTable also rejects usage above the quotient FTable \ MMove (code 17).
    ''' </summary>
    Private KibouF As Boolean
    ''' <summary>
    ''' Indexed by DAS for one-member blocks in GetS.
    ''' </summary>
    Private SSNo() As Integer
    ''' <summary>
    ''' Indexed by DBS for blocks with more than one member in GetS.
    ''' </summary>
    Private BSNo() As Integer
    ''' <summary>
    ''' Amount PushDown adds to and PullUp subtracts from ETable for a lesson of kind E, so each
    ''' ETable cell is a sum of these.
    ''' </summary>
    Private EOne() As Long
    ''' <summary>
    ''' Mask ANDed with ETable in CheckFTable for rooms whose BunruiP is 1.
    ''' </summary>
    Private EFull() As Long
    ''' <summary>
    ''' Returns 0 when room F can take A uses at day D hour H, otherwise the first failing GetError
    ''' code: 11 or 29 for the ceiling, 17 for the per-slot quotient, 12 for clashing kinds. With
    ''' KyoyouF off, A = MMove already gives 29 before the other tests run.
    ''' </summary>
    Private Function CheckFTable(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal H As Integer, ByVal A As Integer) As Integer
        If KyoyouF Then
            If A > FKyoyou(F) Then Return 11
        Else
            If A > MMove - 1 Then Return 29 '同じ教室が同じコマに多くある
        End If
        If KibouF Then
            ' PushDown adds 1 per use to FTable, so integer division by MMove reads only the part
            ' of the cell held in multiples of MMove, not the running use count.
            If A > FTable(F, D, H) \ MMove Then Return 17
        End If
        If BunruiF Then
            ' E of 0 skips the kind tests; BunruiP 1 tests against EFull(E), 2 against EEmpty(E),
            ' and any other value passes.
            If E > 0 Then
                Select Case BunruiP(F)
                    Case 1
                        If (ETable(F, D, H) And EFull(E)) > 0 Then Return 12
                    Case 2
                        If (ETable(F, D, H) And EEmpty(E)) > 0 Then Return 12
                End Select
            End If
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Returns True only when no hour from HS to HE inclusive shares a bit of EEmpty(E) with ETable
    ''' for room F on day D; an empty range (HS &gt; HE) returns True.
    ''' </summary>
    Private Function CheckBlockDown(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer) As Boolean
        Dim H As Integer
        For H = HS To HE
            If (ETable(F, D, H) And EEmpty(E)) > 0 Then Return False
        Next H
        Return True
    End Function
    Private Function CheckLinkTD(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Dim J As Integer, K As Integer, G As Integer, A As Integer, L As Integer, F As Integer
        Dim P As Integer, T As Integer, N As Integer
        J = I
        A = H
        For K = 0 To DLN(I)
            L = DBQ(J)
            G = A + DBH(J) '時間数+現在の時間
            ' Each block fills hours A to G inclusive; with A = 3 and DBH = 1 it fills hours 3 and
            ' 4, and the next block starts at 5.
            For F = A To G
                ' Every member of the block, DBQ(J)+1 of them, marks its own teacher DAT(N) with
                ' its index N.
                For P = 0 To L
                    N = J + P
                    T = DAT(N)
                    TTable(T, D, F) = N
                    ' The day total in hour 0 changes by the sign of DAC(N), so a DAC of 0 leaves
                    ' it unchanged.
                    TTable(T, D, 0) = TTable(T, D, 0) + Sign(DAC(N))
                Next P
            Next F
            ' Moves past the members just handled to the next block head, which starts on the hour
            ' after this block.
            J = J + L + 1
            A = G + 1
        Next K
        ' The result is taken while the chain is still in TTable; the loop below must mirror the
        ' one above so the day totals return to their earlier values.
        CheckLinkTD = CheckLinkTD1(I, D, H)
        J = I
        A = H
        For K = 0 To DLN(I)
            L = DBQ(J)
            G = A + DBH(J) '時間数+現在の時間
            For F = A To G
                For P = 0 To L
                    N = J + P
                    T = DAT(N)
                    TTable(T, D, F) = 0
                    TTable(T, D, 0) = TTable(T, D, 0) - Sign(DAC(N))
                Next P
            Next F
            J = J + L + 1
            A = G + 1
        Next K
    End Function
    ''' <summary>
    ''' Walks the same chain members as CheckLinkTD. Returns 6 when a teacher's day total exceeds
    ''' GetTDTot, or 7 when TDContF is on and a run of occupied hours exceeds GetTDCont; either
    ''' failure sets ET and ED for GetError.
    ''' </summary>
    Private Function CheckLinkTD1(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Dim J As Integer, P As Integer, K As Integer, L As Integer, M As Integer
        Dim T As Integer, N As Integer, V As Integer
        Dim A As Integer, B As Integer
        J = I
        For K = 0 To DLN(I)
            L = DBQ(J)
            For P = 0 To L
                N = J + P
                T = DAT(N)
                If TTable(T, D, 0) > GetTDTot(T, D) Then  '１日の授業時数を* 時間以下にする
                    CheckLinkTD1 = 6
                    ET = T
                    ED = D
                    Exit Function
                End If
                If TDContF Then  '１日の連続授業時数を* 時間以下にする
                    M = GetTDCont(T, D)
                    ' B counts the current run of hours that GetV1 reports as occupied and resets
                    ' on a free hour; with M = 3 and hours 2 to 5 filled, B reaches 4 at hour 5
                    ' and 7 is returned.
                    B = 0
                    For A = 1 To NHour
                        V = TTable(T, D, A)
                        If GetV1(V) = 0 Then
                            B = 0
                        Else
                            B = B + 1
                            If B > M Then
                                CheckLinkTD1 = 7
                                ET = T
                                ED = D
                                Exit Function
                            End If
                        End If
                    Next A
                End If
            Next P
            J = J + L + 1
        Next K
        CheckLinkTD1 = 0
    End Function
    ''' <summary>
    ''' Loads parameter set 0 with GetPara first, so CheckDown runs under that set.
    ''' </summary>
    Private Function CheckDownH(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Call GetPara(0)
        CheckDownH = CheckDown(I, D, H)
    End Function
    ''' <summary>
    ''' Returns the first hour of the placed lesson covering teacher T at day D hour H. With DLH(I)
    ''' = 0 or a one-hour block it is H itself. Otherwise it scans from hour 1, jumping a whole
    ''' block of A+1 hours whenever it meets cell value K before H, and stops on the block
    ''' containing H; hour H holds K, so the scan ends.
    ''' </summary>
    Public Function FindTop(ByVal I As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        Dim A As Integer, K As Integer, J As Integer
        K = TTable(T, D, H)
        If DLH(I) = 0 Then
            FindTop = H
        Else
            J = GetJ(K)
            A = DBH(J)
            If A = 0 Then
                FindTop = H
            Else
                FindTop = 1
                Do
                    If K = TTable(T, D, FindTop) Then
                        ' For a two-hour block (A = 1) at hours 2-3 and 5-6 with H = 6, the scan
                        ' visits 1 and 2, jumps to 4, then 5, where 5 + 1 is not below 6, giving
                        ' 5.
                        If FindTop + A < H Then
                            FindTop = FindTop + A + 1
                        Else
                            Exit Do
                        End If
                    Else
                        FindTop = FindTop + 1
                    End If
                Loop
            End If
            ' A negative DLH on the block head moves the result back by that many hours.
            If DLH(J) < 0 Then FindTop = FindTop + DLH(J)
        End If
    End Function
    ''' <summary>
    ''' Smallest NCS count for class C and subject N over days 1 to NDay; assumes NDay is at least
    ''' 1.
    ''' </summary>
    Private Function GetMinS(ByVal C As Integer, ByVal N As Integer) As Integer
        Dim A As Integer
        GetMinS = NCS(C, N, 1)
        For A = 2 To NDay
            If NCS(C, N, A) < GetMinS Then GetMinS = NCS(C, N, A)
        Next A
    End Function
    ''' <summary>
    ''' Same minimum over days as GetMinS, read from NCK.
    ''' </summary>
    Private Function GetMinK(ByVal C As Integer, ByVal N As Integer) As Integer
        Dim A As Integer
        GetMinK = NCK(C, N, 1)
        For A = 2 To NDay
            If NCK(C, N, A) < GetMinK Then GetMinK = NCK(C, N, A)
        Next A
    End Function
    ''' <summary>
    ''' Tells whether one more lesson of N for class C1 on day D leaves the days holding N as one
    ''' contiguous run of 2 to CDCont days. The count is raised for the test and lowered again
    ''' before returning. B counts changes between empty and non-empty days; a single run gives at
    ''' most 2.
    ''' </summary>
    Private Function GetCDCont(ByVal C1 As Integer, ByVal N As Integer, ByVal D As Integer) As Boolean
        Dim S As Integer, SOld As Integer, Cont As Integer, B As Integer
        Dim A As Integer
        NCS(C1, N, D) = NCS(C1, N, D) + 1
        Cont = 0
        B = 0
        ' With CLoopF the week wraps: comparison starts from the last day, so days NDay and 1
        ' count as adjacent.
        If CLoopF Then
            SOld = Sign(NCS(C1, N, NDay))
        Else
            SOld = 0
        End If
        For A = 1 To NDay
            S = Sign(NCS(C1, N, A))
            Cont = Cont + S
            If SOld <> S Then
                B = B + 1
                SOld = S
            End If
        Next A
        NCS(C1, N, D) = NCS(C1, N, D) - 1
        ' For NDay = 5 without wrap, filled days 2 and 3 give signs 0,1,1,0,0, two changes, and
        ' True when CDCont is at least 2; days 1 and 3 give 1,0,1,0,0 and four changes, so False.
        ' A single filled day is False.
        If Cont > 1 And Cont <= CDCont Then
            If B < 3 Then GetCDCont = True
        Else
            GetCDCont = False
        End If
    End Function
    ''' <summary>
    ''' One-member blocks (DBQ 0) read SSNo by their own DAS; larger blocks read BSNo by DBS.
    ''' </summary>
    Public Function GetS(ByVal J As Integer) As Integer
        If DBQ(J) = 0 Then
            GetS = SSNo(DAS(J))
        Else
            GetS = BSNo(DBS(J))
        End If
    End Function
    Public Function GetSBName(ByVal J As Integer) As String
        If DBQ(J) = 0 Then
            GetSBName = SName(DAS(J))
        Else
            GetSBName = BName(DBS(J))
        End If
    End Function
    ''' <summary>
    ''' For a block with several members, the DBS of the next entry J + 1 picks the BName shown;
    ''' when that name is empty the teacher of J is shown instead.
    ''' </summary>
    Public Function GetTBName(ByVal J As Integer) As String
        If DBQ(J) = 0 Then
            GetTBName = TName(DAT(J))
        Else
            GetTBName = BName(DBS(J + 1))
            If GetTBName = "" Then GetTBName = TName(DAT(J))
        End If
    End Function
    ''' <summary>
    ''' DAC values from MSug upward index RName after subtracting MSug; lower values index CName.
    ''' </summary>
    Public Function GetCName(ByVal K As Integer) As String
        If DAC(K) < MSug Then
            GetCName = CName(DAC(K))
        Else
            GetCName = RName(DAC(K) - MSug)
        End If
    End Function
    ''' <summary>
    ''' Mod binds looser than *, so M Mod MMove * MMove is M Mod (MMove²), which removes the factor
    ''' PushDown stores; 2·MMove² + 357 becomes 357 when 357 &lt; MMove². Free or negative cells
    ''' give 0.
    ''' </summary>
    Public Function GetV1(ByVal M As Integer) As Integer
        Select Case M
            Case Is > 0
                M = M Mod MMove * MMove
                GetV1 = Sign(DAC(M))
            Case Else
                GetV1 = 0
        End Select
    End Function
    ''' <summary>
    ''' After stripping the factor, a negative DBQ moves the index back by that amount and a
    ''' negative DLQ then moves it back further; GetJ below applies only the DBQ step.
    ''' </summary>
    Public Function GetI(ByVal M As Integer) As Integer
        GetI = M Mod MMove * MMove
        If DBQ(GetI) < 0 Then GetI = GetI + DBQ(GetI)
        If DLQ(GetI) < 0 Then GetI = GetI + DLQ(GetI)
    End Function
    Public Function GetJ(ByVal M As Integer) As Integer
        GetJ = M Mod MMove * MMove
        If DBQ(GetJ) < 0 Then GetJ = GetJ + DBQ(GetJ)
    End Function
    ''' <summary>
    ''' Builds a short label. It has a position in a multi-block chain (上 for the head I, otherwise
    ''' 中 or 下), then 単 for a one-member block or 選 otherwise, then DLH(I) + 1 and h. With DLN(I) =
    ''' 2, a block with DLN -1 gives 中 and one with -2 gives 下; DLH(I) = 1 ends the label in 2h.
    ''' </summary>
    Public Function GetZokusei(ByVal I As Integer, ByVal J As Integer) As String
        Dim A As String
        If DLN(I) = 0 Then
            A = ""
        Else
            If I = J Then
                A = "上"
            ElseIf -DLN(J) < DLN(I) Then
                A = "中"
            Else
                A = "下"
            End If
        End If
        If DBQ(J) = 0 Then
            A = A & "単"
        Else
            A = A & "選"
        End If
        ' Mid from position 2 drops the leading space Str puts before a non-negative number.
        GetZokusei = A & Mid(VB.Str(DLH(I) + 1), 2) & "h"
    End Function
    ''' <summary>
    ''' Places the chain with factor 2, the factor UnFix changes.
    ''' </summary>
    Private Sub PushFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Call PushDown(I, D, H, 2)
    End Sub
    Private Sub PushDown(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer)
        '*********************************************************************************
        ' プッシュ 
        ' コマ:I曜日:D と時間:H からコマをプッシュDOWN する
        ' Mは1または2　1ならば固定以外、2ならば固定
        '**********************************************************************************
        Dim J As Integer, A As Integer, CC1 As Integer, JR As Integer, CR As Integer, HKS As Integer, TH As Integer
        Dim C As Integer, C1 As Integer, C2 As Integer, L As Integer, K As Integer, I1 As Integer, N As Integer
        Dim T As Integer, F As Integer, E As Integer, CO As Integer
        ' Cell values become M·MMove² plus an index: class cells get the block head J and teacher
        ' cells the member I1, which GetV1, GetI and GetJ recover.
        M = M * MMove * MMove
        J = I
        For A = 0 To DLN(I)
            CC1 = DBC1(J)
            JR = DBQ(J)
            CR = M + J
            HKS = H + DBH(J)
            For TH = H To HKS
                For C = DBC1(J) To DBC2(J)
                    CTable(GC(C), D, TH) = CR
                Next
                ' When the course parent C1 of the first class is still empty at this hour, every
                ' class from C1 to C1 + CourseN(C1) is marked -2, which GetError reports as a
                ' course lesson.
                C1 = CourseP(GC(CC1))
                If C1 > 0 Then
                    If CTable(C1, D, TH) = 0 Then
                        C2 = C1 + CourseN(C1)
                        For L = C1 To C2
                            CTable(L, D, TH) = -2
                        Next
                    End If
                End If
                For K = 0 To JR
                    I1 = J + K
                    ' Per-class, per-day counts by DDK and DDS, read by GetMinK, GetMinS and
                    ' GetCDCont, rise once per hour of the block.
                    N = DDK(I1)
                    For C = DKC1(I1) To DKC2(I1)
                        C1 = GC(C)
                        NCK(C1, N, D) = NCK(C1, N, D) + 1
                    Next C
                    N = DDS(I1)
                    For C = DSC1(I1) To DSC2(I1)
                        C1 = GC(C)
                        NCS(C1, N, D) = NCS(C1, N, D) + 1
                    Next C
                    T = DAT(I1)
                    F = DAF(I1)
                    E = DAE(I1)
                    CO = Sign(DAC(I1))
                    TTable(T, D, TH) = M + I1
                    ' Teacher totals per day sit in hour 0 and per hour in day 0, each changed by
                    ' the sign of DAC.
                    TTable(T, D, 0) = TTable(T, D, 0) + CO
                    TTable(T, 0, TH) = TTable(T, 0, TH) + CO
                    FTable(F, D, TH) = FTable(F, D, TH) + 1
                    If E > 0 Then ETable(F, D, TH) = ETable(F, D, TH) + EOne(E)
                Next K
            Next TH
            J = J + JR + 1
            ' H is passed ByVal, so moving it past the block leaves the caller's hour unchanged.
            H = HKS + 1
        Next A
    End Sub
    ''' <summary>
    ''' Removes a chain placed by PushDown or PushFix, reversing each counter change. It must get
    ''' the same I, D and H as the placement so the same cells are cleared and the counts return
    ''' exactly.
    ''' </summary>
    Public Sub PullUp(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim J As Integer, K As Integer, F As Integer, T As Integer, A As Integer
        Dim E As Integer, CO As Integer
        Dim CC1 As Integer, JR As Integer, HKS As Integer, TH As Integer
        Dim C As Integer, C1 As Integer, C2 As Integer, L As Integer, I1 As Integer, N As Integer, J3 As Integer
        ' コマのプル UP 
        ' コマ:I曜日:D と時間:H からコマをプルUPする
        J = I
        For A = 0 To DLN(I)
            CC1 = DBC1(J)
            JR = DBQ(J)
            HKS = H + DBH(J)
            For TH = H To HKS
                For C = DBC1(J) To DBC2(J)
                    CTable(GC(C), D, TH) = 0
                Next
                ' The -2 course marks are cleared only when every cell in the range starting at
                ' CourseP(CourseP(...)) is 0 at this hour; any non-zero cell jumps to Skip and
                ' leaves them.
                If CTable(CourseP(GC(CC1)), D, TH) = -2 Then
                    C1 = CourseP(CourseP(GC(CC1)))
                    C2 = C1 + CourseN(C1)
                    For L = C1 To C2
                        If CTable(L, D, TH) <> 0 Then GoTo Skip
                    Next
                    C1 = CourseP(GC(CC1))
                    C2 = C1 + CourseN(C1)
                    For L = C1 To C2
                        CTable(L, D, TH) = 0
                    Next
                End If
Skip:
                For K = 0 To JR
                    I1 = J + K
                    N = DDK(I1)
                    For J3 = DKC1(I1) To DKC2(I1)
                        C = GC(J3)
                        NCK(C, N, D) = NCK(C, N, D) - 1
                    Next
                    N = DDS(I1)
                    For J3 = DSC1(I1) To DSC2(I1)
                        C = GC(J3)
                        NCS(C, N, D) = NCS(C, N, D) - 1
                    Next
                    T = DAT(I1)
                    F = DAF(I1)
                    E = DAE(I1)
                    CO = Sign(DAC(I1))
                    TTable(T, D, TH) = 0
                    TTable(T, D, 0) = TTable(T, D, 0) - CO
                    TTable(T, 0, TH) = TTable(T, 0, TH) - CO
                    FTable(F, D, TH) = FTable(F, D, TH) - 1
                    If E > 0 Then ETable(F, D, TH) = ETable(F, D, TH) - EOne(E)
                Next K
            Next TH
            J = J + JR + 1
            H = HKS + 1
        Next A
    End Sub
    ''' <summary>
    ''' Changes the stored factor of a placed chain in the class and teacher cells it covers,
    ''' walking the blocks as PushDown does; counters and course marks are left alone.
    ''' </summary>
    Private Sub UnFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer)
        Dim J As Integer, HJ As Integer, JR As Integer, CC1 As Integer
        Dim A As Integer, TH As Integer, C As Integer, K As Integer, L As Integer
        ' The amount added is (M - 2)·MMove², taking a cell written with factor 2 to factor M; M =
        ' 1 turns 2·MMove² + J into MMove² + J.
        M = M * MMove * MMove - 2 * MMove * MMove
        J = I
        For A = 0 To DLN(I)
            CC1 = DBC1(J)
            JR = DBQ(J)
            HJ = H + DBH(J)
            For TH = H To HJ
                For C = DBC1(J) To DBC2(J)
                    CTable(GC(C), D, TH) = CTable(GC(C), D, TH) + M
                Next
                For K = 0 To JR
                    L = DAT(J + K)
                    TTable(L, D, TH) = TTable(L, D, TH) + M
                Next K
            Next TH
            J = J + JR + 1
            H = HJ + 1
        Next A
    End Sub
    ''' <summary>
    ''' When LoadF is False the form is shown; otherwise its grid is resized to NUpKoma rows,
    ''' refilled with SetData1 and made visible again.
    ''' </summary>
    Private Sub DispPassKoma()
        With FormUpKoma
            If .LoadF = False Then
                .Show()
            Else
                .DataGridView1.RowCount = NUpKoma
                .SetData1(NUpKoma)
                .Visible = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Runs the parameter dialog modally; only when OkF is set afterward is set ParaP loaded, KX
    ''' copied to KM and KM displayed.
    ''' </summary>
    Public Sub InputPara()
        '*************************************************************************
        ' 拘束条件入力     
        '*************************************************************************
        FormPara.ShowDialog()
        If OkF Then
            Call GetPara(ParaP)
            KM = KX
            Call DispKM(KM)
        End If
    End Sub
    Private Sub DispParaNo(ByVal K As Integer)
        FormExe.LabelParaNo.Text = "割付条件" & KNum(K)
    End Sub
    Private Sub DispKP(ByVal W As String, ByVal K As Integer)
        DispExeNo(W)
        ' The position label shows K + 1, so position 0 displays as 1.
        FormExe.LabelExePos.Text = Mid(VB.Str(K + 1), 2)
    End Sub
    Private Sub DispExeNo(ByVal W As String)
        FormExe.LabelExeNo.Text = W
    End Sub
    Private Sub DispKM(ByVal KM As Integer)
        FormExe.LabelExeMax.Text = "[" & UInt(KM, 2) & "]"
    End Sub
    ''' <summary>
    ''' Maps a check code to a message and puts a matching hint in HelpW. Codes without a case, such
    ''' as 0 or 21, return an empty string and leave HelpW unchanged.
    ''' </summary>
    Private Function GetError(ByVal PX As Integer) As String
        Dim T As Integer
        GetError = ""
        Select Case PX
            Case 1 ＇同一科目を最大限別な日に配置する
                GetError = DayName(ED) & "曜日には同一科目がある"
                HelpW = "［割付条件設定］において、" & "〔同一科目を最大限別な日に配置する〕のチェックをはずします。"
            Case 2
                GetError = DayName(ED) & "曜日の授業時限を超える"
                HelpW = "もっと早い時限を指定してください。"
            Case 3
                GetError = HourName(EV) & "・" & HourName(EV + 1) & "時限をまたぐ"
                HelpW = "［割付条件設定］において、" & "〔時間続きのコマが指定された時限をまたがないようにする〕のチェックをはずします。"
            Case 4 ＇クラスの制約
                T = CTable(EC, ED, EH)
                GetError = CName(EC) & "の"
                ' Select Case takes the first match, so cells above FixTop are reported as fixed
                ' before the general positive case; -1 means forbidden and -2 is the course mark
                ' PushDown writes.
                Select Case T
                    Case Is > FixTop
                        '固定授業
                        GetError = GetError & FNWC(ED, EH) & "に固定授業がある"
                        HelpW = "コマの固定を解除します。"
                    Case Is > 0
                        GetError = GetError & FNWC(ED, EH) & "に授業がある"
                        HelpW = "コマを引き抜きます。"
                    Case -1 '"禁止")
                        GetError = GetError & FNWC(ED, EH) & "の授業が禁止されている"
                        HelpW = "禁止を解除します。"
                    Case -2
                        GetError = GetError & FNWC(ED, EH) & "にコース授業がある"
                        HelpW = "コース授業になっているコマをすべて引き抜きます。"
                End Select
            Case 5 ＇先生の制約
                T = TTable(ET, ED, EH)
                GetError = TName(ET) & "先生の"
                Select Case T
                    Case Is > FixTop
                        GetError = GetError & FNWC(ED, EH) & "に固定授業がある"
                        HelpW = "コマの固定を解除します。"
                    Case Is > 0
                        GetError = GetError & FNWC(ED, EH) & "に授業がある"
                        HelpW = "コマを引き抜きます。"
                    Case -1 '"禁止")
                        GetError = GetError & FNWC(ED, EH) & "の授業が禁止されている"
                        HelpW = "禁止を解除します。"
                End Select
            Case 6 ＇１日の授業時数を* 時間以下にする
                ' The +1 gives the first total that breaks the GetTDTot limit tested in
                ' CheckLinkTD1.
                GetError = TName(ET) & "先生の" & DayName(ED) & "曜日の授業が" & StrInt(GetTDTot(ET, ED) + 1) & "時間以上になる"
                HelpW = "［割付条件設定］において、" & "〔１日の授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 7 ＇１日の連続授業時数を* 時間以下にする
                GetError = TName(ET) & "先生の" & DayName(ED) & "曜日が連続" & StrInt(GetTDCont(ET, ED) + 1) & "時間以上になる"
                HelpW = "［割付条件設定］において、" & "〔１日の連続授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 8 ＇時間帯ごとの授業時数を* 時間以下にする
                GetError = TName(ET) & "先生の" & HourName(EH) & "時限の授業が" & StrInt(TPTot(EH) + 1) & "時間以上になる"
                HelpW = "［割付条件設定］において、" & "〔同じ時限の授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 9 ＇時間帯の連続授業時数を* 時間以下にする
                GetError = TName(ET) & "先生の" & HourName(EH) & "時限が連続" & StrInt(TPCont(EH) + 1) & "時間以上になる"
                HelpW = "［割付条件設定］において、" & "〔同じ時限の連続授業時数を * 時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 10 '教室の制約        
                GetError = FName(EF) & "教室の" & FNWC(ED, EH) & "の授業が禁止されている"
                HelpW = "禁止を解除します。"
            Case 11
                GetError = FName(EF) & "教室の" & FNWC(ED, EH) & "の使用数が" & StrInt(FKyoyou(EF) + 1) & "以上になる"
                HelpW = "［割付条件設定］において、" & "使用数を最大許容数以下にする〕のチェックをはずすか、［特別教室時間表］において設定値を増やします。"
            Case 12
                GetError = FName(EF) & "教室の" & FNWC(ED, EH) & "には相入れない授業がある"
                HelpW = "［割付条件設定］において、" & "〔分類条件を有効にする〕のチェックをはずします。"
            Case 13
                GetError = "同一科目が曜日間で連続する"
                HelpW = "［割付条件設定］において、" & "〔同一科目を * 日以内の連続のみにしない〕のチェックをはずすか、設定値を減らします。"
            Case 14
                GetError = "移動回数が小さいか、または条件が厳し過ぎる"
                HelpW = "［割付条件設定］において、" & "〔コマの移動回数〕を増やすか、割付条件をゆるくします。"
            Case 15
                GetError = "同じ科目の時限の授業時数が設定値を超える"
                HelpW = "［割付条件設定］において、" & "〔同じ科目の時限の授業時数を * 時間以下にする〕のチェックをはずします。"
            Case 16 ＇同一科目を午前と午後に配置する
                GetError = "同じ科目が午前または午後に集中する"
                HelpW = "［割付条件設定］において、" & "〔同じ科目を午前と午後に配置する〕のチェックをはずします。"
            Case 17
                GetError = "特別教室の希望展開数を越える"
                HelpW = "［割付条件設定］において、" & "〔使用数を各時間の許容数以下にする〕のチェックをはずすか、［特別教室時間表］において設定値を増やします。"
            Case 18
                GetError = "前の時限に連続禁止科目がある"
                HelpW = "［割付条件設定］において、" & "〔連続禁止科目を午前または午後の時限間で連続させない〕のチェックをはずします。"
            Case 19
                GetError = "次の時限に連続禁止科目がある"
                HelpW = "［割付条件設定］において、" & "〔連続禁止科目を午前または午後の時限間で連続させない〕のチェックをはずします。"
            Case 20
                GetError = DayName(ED) & "曜日には同一教科がある"
                HelpW = "［割付条件設定］において、" & "〔同一教科を最大限別な日に配置する〕のチェックをはずします。"
            Case 22
                GetError = "同じ科目が午後に多くある"
                HelpW = "［割付条件設定］において、" & "〔同じ科目の午後の授業時数を下記時間以下にする〕のチェックをはずすか、設定値を増やします。"
            Case 23
                GetError = "同一科目が週初日のみに配置される"
                HelpW = "［割付条件設定］において、" & "〔同一科目を週初日のみにしない〕のチェックをはずします。"
            Case 24 '１日の授業時数を*時間以上にする
                GetError = TName(ET) & "先生の" & DayName(ED) & "曜日の授業が" & StrInt(TDMin) & "時間未満になる"
                HelpW = "［割付条件設定］において、" & "〔１日の授業時数を * 時間以上にする〕のチェックをはずすか、設定値を減らします。"
            Case 25
                GetError = "同一教科が前後" & StrInt(SepaKN) & "時間以内ある"
                HelpW = "［割付条件設定］において、" & "〔同一教科を * 時間以上空けて配置する〕のチェックをはずすか、設定値を減らします。"
            Case 26
                GetError = "同一科目が前後" & StrInt(SepaSN) & "時間以内ある"
                HelpW = "［割付条件設定］において、" & "〔同一科目を * 時間以上空けて配置する〕のチェックをはずすか、設定値を減らします。"
            Case 27
                GetError = "授業時間が" & HourName(1) & "時限以前になる"
                HelpW = "もっと遅い時限を指定してください。"
            Case 28
                GetError = "時間が重なる"
                HelpW = "一度コマを引き抜いてから、代入してください。"
            Case 29
                GetError = FName(EF) & "教室の" & FNWC(ED, EH) & "の使用数が" & StrInt(MMove) & "以上になる"
                HelpW = "特別教室の同時展開数の上限は、99です。特別教室を2つに分けて別名で登録するか、特別教室の使用を解除します。"
            Case 30
                Dim S As String
                ' Rooms with BunruiP 3 get no half-day word; otherwise hours up to LunchP are
                ' morning and later ones afternoon.
                If BunruiP(EF) = 3 Then
                    S = ""
                Else
                    If EH <= LunchP Then
                        S = "午前"
                    Else
                        S = "午後"
                    End If
                End If
                GetError = FName(EF) & "教室の" & DayName(ED) & "曜日" & S & "に異なる分類名を持つコマがある"
                HelpW = "［割付条件設定］において、" & "〔分類条件を有効にする〕のチェックをはずします。"
        End Select
    End Function
    Private Sub OutMess(ByVal M As String)
        ' The message is stored in MessW before FormMess is shown modally.
        MessW = M
        FormMess.ShowDialog()
    End Sub

    ''' <summary>
    ''' Str puts a leading space before non-negative values and a space is added after, so numbers
    ''' stand apart from the surrounding text.
    ''' </summary>
    Private Function StrInt(ByVal I As Integer) As String
        StrInt = VB.Str(I) & " "
    End Function

End Module
