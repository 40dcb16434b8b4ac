Option Strict Off
Option Explicit On

Partial Module TTM
    ''' <summary>
    ''' KP before the last DUp. The frames KD+1..KP are its lifts, the ones DUnDo puts back.
    ''' </summary>
    Private KD As Integer

    Public Sub SetTTM()
        Dim E As Integer
        Dim EAll As Long
        ' A search holds at most KM lifts (KM is at most MMove) and one placement for each lifted
        ' lesson and the root, and Up1 and Down1 clear the slot above the top.
        ReDim RI(2 * MMove + 2), RD(2 * MMove + 2), RH(2 * MMove + 2), RG(2 * MMove + 2)
        ReDim RP(2 * MMove + 2), RDD(2 * MMove + 2), MovedKomaP(2 * MMove + 2), BeforeP(2 * MMove + 2)
        ReDim TPTot(MHour), TPCont(MHour), CPUnder(MHour), SAfter(MHours)
        ReDim TDTot(MDay), TDCont(MDay)
        ReDim SSNo(MS), BSNo(MB)
        ReDim SugNo(MDay, MHour), SugTop(MHours), SugKN(MHours), SugD(MHours), SugH(MHours)
        ReDim SugData(4, MSug)
        ReDim GKomaNo(MA), GKomaH(MA), GKomaM(MA)
        WM = New String() {"", "移動", "代入"}
        ReDim FormOrder(MFormOrder), FormF(MFormOrder)
        For E = 1 To MFormOrder
            FormOrder(E) = E
        Next
        ' ETable adds EOne(E) for each lesson of classification E in a slot, so each of the MFE
        ' classifications counts in its own 7 bits (9 x 7 = 63 bits of a Long, room for the 99 uses
        ' a slot may hold). EFull(E) is the field of E, EEmpty(E) every other field, and EOut the
        ' bits that are set once a field counts 2 or more.
        ReDim EOne(MFE), EFull(MFE), EEmpty(MFE)
        EOut = 0 : EAll = 0
        For E = 1 To MFE
            EOne(E) = 1L << (7 * (E - 1))
            EFull(E) = EOne(E) * 127
            EOut = EOut + EFull(E) - EOne(E)
            EAll = EAll + EFull(E)
        Next
        For E = 1 To MFE
            EEmpty(E) = EAll - EFull(E)
        Next
    End Sub

    ''' <summary>
    ''' Readies day D for lesson I under the day rules that UpAll leaves to it (CheckDown codes 1, 20,
    ''' 13 and 23). While a class of I has more of I's subject (SameSF) or group (SameKF) on day D
    ''' than on its emptiest day, one movable lesson of it there is lifted; the consecutive-day and
    ''' first-day rules are only checked. The lifts carry RDD so BackD leaves them. PX 0 keeps them
    ''' for DUnDo; on a failure they are put back and PX names the rule (14 when KM is reached).
    ''' </summary>
    Private Sub DUp(ByVal I As Integer, ByVal D As Integer)
        Dim T, A, Q, DW, DC, S, N, DY, G As Integer
        KD = KP
        RDD(KP + 1) = 0
        PX = 0
        T = I
        For A = 0 To DLN(I)
            For Q = 0 To DBQ(T)
                DW = T + Q
                N = DDS(DW)
                For DC = DSC1(DW) To DSC2(DW)
                    S = GC(DC)
                    If CDContF Then
                        If GetCDCont(S, N, D) Then DUnDo() : PX = MFormOrder : Exit Sub
                    End If
                    If CMonF And D = 1 Then
                        G = 0
                        For DY = 2 To NDay
                            G = G + NCS(S, N, DY)
                        Next
                        If G = 0 Then DUnDo() : PX = 23 : Exit Sub
                    End If
                    If SameSF Then
                        Do While GetMinS(S, N) < NCS(S, N, D)
                            DUp1(S, D, N, True, 1)
                            If PX > 0 Then Exit Sub
                        Loop
                    End If
                Next
                If SameKF Then
                    N = DDK(DW)
                    For DC = DKC1(DW) To DKC2(DW)
                        S = GC(DC)
                        Do While GetMinK(S, N) < NCK(S, N, D)
                            DUp1(S, D, N, False, 20)
                            If PX > 0 Then Exit Sub
                        Loop
                    Next
                End If
            Next
            T = T + DBQ(T) + 1
        Next
    End Sub

    ''' <summary>
    ''' Lifts, for DUp, the lowest-ranked movable lesson of class C on day D that counts toward
    ''' subject N (SF) or group N. With none, or with KM reached, DUp's lifts go back and PX is
    ''' W or 14.
    ''' </summary>
    Private Sub DUp1(ByVal C As Integer, ByVal D As Integer, ByVal N As Integer, ByVal SF As Boolean, ByVal W As Integer)
        Dim H, X, J, E, HB, RB As Integer
        HB = 0
        For H = 1 To DayHour(D)
            X = CTable(C, D, H)
            If X > 0 And X < FixTop Then
                J = X Mod 10000
                For E = J To J + DBQ(J)
                    If SF AndAlso DDS(E) = N AndAlso ExistDS(E, C) = 1 OrElse
                       Not SF AndAlso DDK(E) = N AndAlso ExistDK(E, C) = 1 Then
                        If HB = 0 OrElse KomaRank(GetI(X)) < RB Then HB = H : RB = KomaRank(GetI(X))
                        Exit For
                    End If
                Next
            End If
        Next
        If HB = 0 Then
            DUnDo()
            PX = W : ED = D
        ElseIf KP >= KM Then
            DUnDo()
            PX = 14
        Else
            J = DAT(CTable(C, D, HB) Mod 10000)
            Up1(TTable(J, D, HB), J, D, HB)
            RDD(KP) = 1
        End If
    End Sub

    ''' <summary>
    ''' Puts back what the last DUp lifted (after BackD has undone the UpAll lifts above them).
    ''' </summary>
    Private Sub DUnDo()
        Do While KP > KD
            PushDown(RI(KP), RD(KP), RH(KP), RG(KP))
            RDD(KP) = 0
            KP = KP - 1
        Loop
    End Sub

    ''' <summary>
    ''' Places lesson I of frame KQ and then every lesson Search1 still finds lifted, each in its
    ''' cheapest slot as ExeTry ranks them (DUp and UpAll lift what is in the way). When a lesson
    ''' has no slot left, the placement before it is undone with BackAll and that lesson gets its
    ''' next slot, at most KM times. PX 0: all placed, the stack emptied by Search1. PX 14, or
    ''' CancelP when FormExe's buttons set it: everything from frame KS up is undone.
    ''' </summary>
    Private Sub ExeB(ByVal I As Integer)
        Dim N, D, A, J, K, X2, NBack, I1, D1, H1 As Integer
        ' Per level: the lesson's frame, the frame of its placement, and where its slots start in
        ' the lists XC (cost), XD (day), XH (period).
        Dim LQ(UBound(RI)), LF(UBound(RI)), LS(UBound(RI)) As Integer
        Dim XC As New List(Of Integer), XD As New List(Of Integer), XH As New List(Of Integer)
        N = 0 : NBack = 0
        Do
            CancelP = 0
            Application.DoEvents()
            If CancelP < 0 Then
                KQ = KS : BackAll(I1, D1, H1)
                PX = CancelP
                Exit Sub
            End If
            DispKP("2-", KP)
            N = N + 1
            LQ(N) = KQ : LS(N) = XC.Count
            K = KP
            For D = 1 To NDay
                DUp(I, D)
                If PX = 0 Then
                    For A = 1 To DayHour(D)
                        UpAll(I, D, A)
                        If PX = 0 Then
                            X2 = 0
                            For J = K + 1 To KP
                                X2 = X2 + KomaRank(RI(J))
                            Next
                            XC.Add(X2) : XD.Add(D) : XH.Add(A)
                        End If
                        BackD()
                    Next
                    DUnDo()
                End If
            Next
            Do
                If XC.Count > LS(N) Then
                    J = LS(N)
                    For K = LS(N) + 1 To XC.Count - 1
                        If XC(K) < XC(J) Then J = K
                    Next
                    D = XD(J) : A = XH(J)
                    K = XC.Count - 1
                    XC(J) = XC(K) : XD(J) = XD(K) : XH(J) = XH(K)
                    XC.RemoveAt(K) : XD.RemoveAt(K) : XH.RemoveAt(K)
                    DUp(I, D)
                    If PX = 0 Then
                        UpAll(I, D, A)
                        If PX = 0 Then
                            LF(N) = KP + 1
                            Down1(I, D, A)
                            Search1(I)
                            If PX = 0 Then Exit Sub
                            ' PX 99: I is the next lifted lesson and KQ its frame.
                            Exit Do
                        End If
                        DUnDo()
                    End If
                Else
                    N = N - 1
                    If N = 0 Or NBack >= KM Then
                        KQ = KS : BackAll(I1, D1, H1)
                        PX = 14
                        Exit Sub
                    End If
                    NBack = NBack + 1
                    ' Undo level N's placement and what it lifted, then retry its lesson.
                    KQ = LF(N) : BackAll(I1, D1, H1)
                    KQ = LQ(N) : I = RI(KQ)
                End If
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Moves lesson I, already lifted by the caller (frame 0 keeps where it was), to day D, period H
    ''' under the current conditions: what is in the way is lifted and placed again by ExeB. PX 0
    ''' leaves the moved state and the frames 0..KN for MakeSure/RestoreTTM; otherwise the table
    ''' is as before and PX is the GetError code or CancelP.
    ''' </summary>
    Private Sub ExeMove(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        KM = KX
        KP = 0
        KQ = 0
        KR = 0
        KS = 1
        RP(0) = -2
        RDD(1) = 0
        DispKM(KM)
        CancelP = 0
        Application.DoEvents()
        If CancelP < 0 Then PX = CancelP : Exit Sub
        DUp(I, D)
        If PX <> 0 Then Exit Sub
        UpAll(I, D, H)
        If PX <> 0 Then DUnDo() : Exit Sub
        DispKP("2-", KP)
        KS = KP + 1
        Down1(I, D, H)
        Search1(I)
        If PX = 0 Then Exit Sub
        ExeB(I)
    End Sub

    Public Sub ShowFormModifyMT()
        FormModifyMT.Show()
        FormModifyMT.Activate()
    End Sub

    Public Sub ShowFormModifyMC()
        FormModifyMC.Show()
        FormModifyMC.Activate()
    End Sub
End Module

Public Class JustifyException
    Inherits Exception
    Public Sub New(ByVal Msg As String)
        MyBase.New(Msg)
    End Sub
End Class

Public Class FoundException
    Inherits Exception
    Public Sub New(ByVal Msg As String)
        MyBase.New(Msg)
    End Sub
End Class
