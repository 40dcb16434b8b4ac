Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module TTM

    Private KQ As Integer
    Private KR As Integer
    '       0..KP: number of komadai on BOARD 0..KP
    '       KP: the last komadai put on the board
    '       KQ..KP: tables to be searched
    '       KM: max for KP
    '       KN: top number for same hand iteration
    '       KR: same with KQ

    Private EEmpty() As Long

    Private Sub UpTD(ByVal W As Integer, ByVal T As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer, ByVal V As Integer, Optional ByVal Htop As Integer = 0)
        Dim KK, K, IB(10), KB(10) As Integer
        Dim H, I, M0, J0 As Integer
        Dim J As Integer 'the count of how many up is found
        Dim M, MM As Integer
        J = 0
        M0 = 0
        J0 = 0

        'Find all TF from HS to HE
        For H = HS To HE
            M = VBMy.TTable(T, D, H)
            If M > 0 And M < VBMy.FixTop Then
                K = GetI(M)
                MM = FindTop(K, T, D, H)
                ' Consecutive hours held by the same lesson and top give only one candidate.
                If M0 = K And J0 = MM Then
                    'Too silly, the same
                Else
                    M0 = K : J0 = MM
                    J = J + 1
                    KB(J) = VBMy.KomaRank(M0)
                    IB(J) = H
                End If
                ' The For adds one more, so the hours a multi-hour lesson covers are skipped and
                ' it counts once, at its first hour.
                H = H + VBMy.DBH(GetJ(M))
            End If
        Next H

        While J > 0
            KK = 1
            ' The lowest KomaRank value is picked, whatever the note says.
            For I = 2 To J  'Search largest rank
                If KB(KK) > KB(I) Then KK = I
            Next I

            ' Stack full: everything lifted at this level goes back, and PX 14 reports it.
            If KP >= KM Then    'End of running
                BackD()
                PX = 14
                Exit Sub
            End If
            Up1(VBMy.TTable(T, D, IB(KK)), T, D, IB(KK))
            If W = 6 Then 'up TF
                ' W 6 succeeds when the day's count is zero or, with V added, stays under
                ' GetTDTot.
                If VBMy.TTable(T, D, 0) = 0 Or VBMy.TTable(T, D, 0) + V < GetTDTot(T, D) Then
                    PX = 0
                    Exit Sub
                End If
            Else
                If CheckTDCont(V, T, D, Htop, 0, 0) Then
                    PX = 0
                    Exit Sub
                End If
            End If

            ' Moving the pick to slot J and shrinking J drops it from the next search without
            ' shifting the rest.
            VBAll.Swap(KB(KK), KB(J))
            VBAll.Swap(IB(KK), IB(J))
            J = J - 1
        End While
        ' Nothing freed enough room, so all lifts are undone; PX keeps W, and ET, ED name the
        ' failing table and day.
        BackD()
        PX = W
        ET = T
        ED = D
    End Sub
    Private Sub UpTP(ByVal W As Integer, ByVal T As Integer, ByVal DS As Integer, ByVal DE As Integer, ByVal H As Integer)  'The the FIXED is on the block T. Especially H
        Dim KK, K, IB(7), DB(7), DBL(7) As Integer
        Dim D, HT, I As Integer
        Dim J As Integer 'the count of how many up is found
        Dim M, MM As Integer
        J = 0

        'Find all fixing at places not empty

        For D = DS To DE
            M = VBMy.TTable(T, D, H)

            If M > 0 Then
                If M < VBMy.FixTop Then
                    MM = GetI(M)
                    HT = FindTop(MM, T, D, H)
                    J = J + 1
                    DB(J) = VBMy.KomaRank(MM)
                    IB(J) = D
                    DBL(J) = HT
                End If
            End If
        Next D

        While J > 0
            KK = 1
            For I = 2 To J
                If DB(KK) > DB(I) Then KK = I
            Next I
            If KP >= KM Then
                BackD()
                PX = 14
                Exit Sub
            End If
            Up1(VBMy.TTable(T, IB(KK), DBL(KK)), T, IB(KK), DBL(KK))
            If W = 8 Then
                ' W 8 succeeds once the count at hour H falls below TPTot(H).
                If VBMy.TTable(T, 0, H) < TPTot(H) Then
                    PX = 0
                    Exit Sub
                End If
            Else
                K = GetTPCont(T, D, H, 0, 0)
                If K <= TPCont(H) Then
                    PX = 0
                    Exit Sub
                End If
            End If

            VBAll.Swap(DB(KK), DB(J))
            VBAll.Swap(IB(KK), IB(J))
            VBAll.Swap(DBL(KK), DBL(J))
            J = J - 1
        End While
        BackD()
        PX = W
        ET = T : EH = H
    End Sub
    Private Sub UpBlock(ByVal F As Integer, ByVal E As Integer, ByVal D As Integer, ByVal HS As Integer, ByVal HE As Integer)

        'HS..HE to see if fixed is with E; then G, actual block number
        Dim N, X, G, I, J, IE, KF, H, M As Integer

        If Not CheckBlockDown(F, E, D, HS, HE) Then

            For H = HS To HE
                If (VBMy.ETable(F, D, H) And EEmpty(E)) > 0 Then
                    'at least part of it(m) is at ECT can go here
                    For N = 1 To VBMy.NC

                        X = VBMy.CTable(N, D, H)
                        If X > 0 Then
                            ' The lesson index sits below 10000 in the cell value.
                            I = X Mod 10000
                            For IE = 0 To VBMy.DBQ(I)
                                J = I + IE
                                G = VBMy.DAF(J)
                                KF = VBMy.DAE(J)
                                If KF > 0 And F = G And E <> KF Then
                                    ' Values below FixTop can move; a fixed one stops with PX 30
                                    ' and records F, D, H.
                                    If X < VBMy.FixTop Then 'empty
                                        If KP < KM Then
                                            M = VBMy.DAT(J)
                                            X = VBMy.TTable(M, D, H)
                                            Up1(X, M, D, H)
                                        Else
                                            BackD()
                                            PX = 14
                                            Exit Sub
                                        End If
                                    Else 'fixed
                                        BackD()
                                        PX = 30
                                        EF = F : ED = D : EH = H
                                        Exit Sub
                                    End If
                                    Exit For
                                End If
                            Next IE
                            ' Once the slots for E in this hour are free, the remaining classes
                            ' are not checked.
                            If (VBMy.ETable(F, D, H) And EEmpty(E)) = 0 Then Exit For
                        End If
                    Next N
                End If
            Next H
        End If
        PX = 0
    End Sub
    Private Sub Up1(ByVal M As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer)
        'SAVE M,D,,H,(M Div 10000)
        Dim I, J As Integer
        I = GetI(M)
        J = FindTop(I, T, D, H)
        PullUp(I, D, J)
        KP = KP + 1
        RI(KP) = I
        RD(KP) = D
        RH(KP) = J
        ' The group sits above 10000 in M, e.g. M 30025 gives RG 3.
        RG(KP) = M \ 10000
        RP(KP) = -2
        ' Clears the slot above so a stale mark there is not read.
        RDD(KP + 1) = 0
    End Sub

    Private Sub BackD()
        ' Pops plain lifts only; a frame with RDD set or RP other than -2 stops the unwinding, so
        ' placed lessons stay.
        While RP(KP) = -2 And RDD(KP) = 0
            'RP(KP)=-2: same level should also be back.
            'RDD(KP)=0: if down then don't back
            If KP = 0 Then Exit Sub
            PushDown(RI(KP), RD(KP), RH(KP), RG(KP))
            KP = KP - 1
        End While
    End Sub
    Private Sub Down1(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        PushFix(I, D, H)
        KP = KP + 1
        RI(KP) = I
        RD(KP) = D
        RH(KP) = H
        RG(KP) = RG(KQ)
        RP(KP) = KQ
        ' -1 marks the source as placed; the new frame's RP points back to it.
        RP(KQ) = -1
        RDD(KP + 1) = 0 'Remember that it is downed
        ' The new frame becomes the base of the next search level.
        KQ = KP
        KN = KP

    End Sub

    Private Sub Search1(ByRef I As Integer)
        Do
            ' Walks down to the nearest frame still lifted; its lesson is returned with PX 99.
            KQ = KQ - 1
            'other KQ in RP contains the down source KP
            If RP(KQ) = -2 Then I = RI(KQ) : PX = 99 : Exit Sub
            'Other KQ are down connected
        Loop While KQ > 0
        ' No lifted frame remains, so every fixed frame is unfixed and the stack emptied.
        KR = KP
        Do
            If RP(KP) >= 0 Then
                UnFix(RI(KP), RD(KP), RH(KP), RG(KP))
            End If
            KP = KP - 1
        Loop While KP > 0

        PX = 0
    End Sub
    Private Sub BackAll(ByRef I As Integer, ByRef D As Integer, ByRef H As Integer)
        '       0..KP: number of komadai on BOARD 0..KP
        '       KQ..KP: tables to be searched

        Do
            ' Lifted frames and placed sources are pushed down.
            If RP(KP) < 0 Then
                If KP = 0 Then Exit Do
                PushDown(RI(KP), RD(KP), RH(KP), RG(KP))

                KP = KP - 1
            Else
                If KP < KQ Then Exit Do
                ' A fixed frame is lifted again and its source marked -2 for a retry; I, D, H
                ' return the last one undone.
                I = RI(KP) : D = RD(KP) : H = RH(KP)
                PullUp(I, D, H)
                KR = RP(KP)
                RP(KR) = -2
                KP = KP - 1
            End If
        Loop
    End Sub
End Module
