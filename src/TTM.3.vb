' Tests whether a lesson group can be placed on a given day starting at a given hour, and returns
' 0 when it can or a code naming the first rule that fails. CheckDown walks each linked block of
' the group over its hours and runs, in a fixed order, slot, teacher, subject, same-day, spacing,
' day-run, day-one and per-class checks; each check is turned on by a flag. On failure it also
' sets ED, EH, ET, EC, EF or EV to the day, hour or item at fault. The other functions are
' helpers: CheckTDCont and CheckTDContJust judge a teacher's run of consecutive hours against a
' limit and an optional extension across lunch, GetTPCont counts consecutive days at one hour, and
' GetCSBA and GetCPUnder count a class's entries. Apart from a temporary change to NCS that it
' undoes, CheckDown only reads the module tables.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module TTM

    '移動可能単位数
    '教科書順守の範囲
    Private Const MFormOrder As Integer = 13

    '集中

    '分散
    Private SameSF As Boolean
    ''' <summary>
    ''' SameKF turns on the code-20 check in CheckDown and SameSF the code-1 check; each rejects the
    ''' day when the day count NCS or NCK is already above the value from GetMinS or GetMinK.
    ''' </summary>
    Private SameKF As Boolean

    '最大･最小
    Private CDContF As Boolean
    ''' <summary>
    ''' With CLoopF the day-run test treats the week as circular: the starting sign comes from the
    ''' last day, so a run that spans day NDay and day 1 counts as a single block.
    ''' </summary>
    Private CLoopF As Boolean

    '教科書順序
    Private CMonF As Boolean

    '先生の制約

    Private CDCont As Integer

    '分類されているかどうかのフラグ

    '指定移動期間内のコマを下げても大丈夫かチェック
    Private Function CheckDown(ByVal I As Integer, ByVal D As Integer, ByVal HTop As Integer) As Integer
        ' Result 0 means every enabled check passed; any other value is the code of the first
        ' check that failed, and the function exits at once. T and SH move forward block by block,
        ' so the checks for one block see the hour where that block starts, not HTop.
        Dim T, HH, C, F, G, S, U, V, W, X, Y, Z, A As Integer
        Dim H, DD0, DD, HH2, DC, DS, DT, DF, DE, DU, DV, DW As Integer
        Dim DX, DY, DZ, DA, DB, DHR, KS, DH, DG As Integer
        Dim FN(MMove) As Integer
        Dim DL, SH, SHR, SD As Integer

        ' The whole linked span must fit in the day. For example, HTop=5, DLH(I)=3 and
        ' DayHour(D)=6 give 8 > 6, which returns code 2.
        If HTop + DLH(I) > DayHour(D) Then
            CheckDown = 2 : ED = D
        Else
            '集中授業のチェック
            T = I
            SH = HTop
            ' The loop runs DLN(I)+1 times, once per linked block. Block k starts right after
            ' block k-1 ends, as set at the bottom of the loop.
            For DL = 0 To CInt(DLN(I))
                DD0 = DBC1(T)
                DH = DBQ(T)
                DU = DBH(T)
                DD = T
                '旧HH
                SHR = SH + DU

                If DU > 0 Then
                    If ContF Then
                        '集中コマが連続していいときは動かない
                        C = DBX(T)
                        ' Code 3 when DBX(T) falls inside hours SH to SH+DU-1 of the target span.
                        If C >= SH And C < SH + DU Then CheckDown = 3 : EV = C : Exit Function
                    End If
                End If

                For HH = SH To SHR
                    ' FN is cleared for each hour, so FN(F) counts how many of this block's
                    ' entries share subject F in the current hour only.
                    Array.Clear(FN, 0, FN.Length)

                    '授業中のコマ移動は無効のとき
                    For DC = DBC1(DD) To DBC2(DD)
                        ' Code 4 if any C in the block's range already holds an entry at day D,
                        ' hour HH.
                        If CTable(GC(DC), D, HH) <> 0 Then CheckDown = 4 : EC = GC(DC) : ED = D : EH = HH : Exit Function
                    Next

                    For HH2 = 0 To DH
                        ' Entries DD through DD+DH are checked together because they move as one
                        ' block.
                        DW = DD + HH2 : DS = DAT(DW) : F = DAF(DW) : A = DAE(DW)

                        '移動後も、先生が重なっているとき
                        If TTable(DS, D, HH) <> 0 Then CheckDown = 5 : ET = DS : ED = D : EH = HH : Exit Function

                        '先生の連続授業数チェック
                        If DAC(DW) > 0 Then

                            ' Hour index 0 of TTable is compared with GetTDTot. Code 6 is returned
                            ' only when the teacher already has something that day and adding DU
                            ' would reach the limit.
                            If TTable(DS, D, 0) + DU >= GetTDTot(DS, D) Then
                                If TTable(DS, D, 0) > 0 Then
                                    '同じ日に同じ先生の授業があるか
                                    CheckDown = 6 : ET = DS : ED = D : Exit Function
                                End If
                            End If

                            ' Day index 0 of TTable is compared with the limit TPTot for this
                            ' hour, which gives code 8.
                            If TTable(DS, 0, HH) >= TPTot(HH) Then
                                CheckDown = 8 : ET = DS : EH = HH : Exit Function
                            End If
                        End If

                        '科目チェック
                        If F > 0 Then

                            'FTableが未設定のとき
                            If FTable(F, D, HH) < 0 Then CheckDown = 10 : EF = F : ED = D : EH = HH : Exit Function

                            '科目コマ数の更新
                            FN(F) = FN(F) + 1

                            '科目コマ数チェック
                            If FCheckF Then
                                ' The count passed on is the current value mod MMove plus the
                                ' entries this block adds. For example, a stored value of 2 and
                                ' FN(F)=2 give C=4. Any nonzero result from CheckFTable becomes
                                ' the return code.
                                C = FTable(F, D, HH) Mod MMove + FN(F)
                                C = CheckFTable(F, A, D, HH, C)

                                If C > 0 Then
                                    CheckDown = C : EF = F : ED = D : EH = HH : Exit Function
                                End If

                                ' Case 3 checks the block across the whole day. Case 4 checks only
                                ' the half of the day that contains HH: hours 1 to LunchP, or
                                ' LunchP+1 to DayHour(D).
                                If BunruiF And A > 0 Then
                                    '科目のブロックチェック
                                    Select Case BunruiP(F)
                                        Case 3
                                            If Not CheckBlockDown(F, A, D, 1, DayHour(D)) Then CheckDown = 30 : EF = F : ED = D : EH = HH : Exit Function
                                        Case 4
                                            If HH <= LunchP Then
                                                If Not CheckBlockDown(F, A, D, 1, LunchP) Then CheckDown = 30 : EF = F : ED = D : EH = HH : Exit Function
                                            Else
                                                If Not CheckBlockDown(F, A, D, LunchP + 1, DayHour(D)) Then CheckDown = 30 : EF = F : ED = D : EH = HH : Exit Function
                                            End If
                                    End Select
                                End If
                            End If
                        End If
                    Next HH2
                Next HH

                If TDContF Then
                    '先生の移動間の時限数をチェック
                    For HH2 = 0 To DH
                        If DAC(DD + HH2) > 0 Then
                            DS = DAT(DD + HH2)
                            ' CheckTDCont receives the block length DU and start hour SH, and
                            ' merges them with the teacher's lessons just before and after.
                            If Not CheckTDCont(DU, DS, D, SH) Then CheckDown = 7 : ET = DS : ED = D : Exit Function
                        End If
                    Next
                End If

                If TPContF Then
                    For HH2 = 0 To DH
                        If DAC(DD + HH2) > 0 Then
                            DS = DAT(DD + HH2)
                            For HH = SH To SHR
                                ' Code 9 when a teacher's run of consecutive days at one of the
                                ' block's hours would exceed TPCont for that hour.
                                If GetTPCont(DS, D, HH) > TPCont(HH) Then CheckDown = 9 : ET = DS : EH = HH : Exit Function
                            Next
                        End If
                    Next
                End If

                If SameSF Then
                    For HH2 = 0 To DH
                        DW = DD + HH2 : DS = DDS(DW)
                        For DC = DSC1(DW) To DSC2(DW)
                            S = GC(DC)
                            ' NCS(S, DS, D) is compared with the minimum from GetMinS; if the day
                            ' already holds more, the result is code 1.
                            If GetMinS(S, DS) < NCS(S, DS, D) Then CheckDown = 1 : ED = D : Exit Function
                        Next
                    Next
                End If

                If SameKF Then
                    For HH2 = 0 To DH
                        DW = DD + HH2 : DS = DDK(DW)
                        For DC = DKC1(DW) To DKC2(DW)
                            S = GC(DC)
                            If GetMinK(S, DS) < NCK(S, DS, D) Then CheckDown = 20 : ED = D : Exit Function
                        Next
                    Next
                End If


                If SepaSF Then
                    If Not LoopSF Then
                        ' Without looping, the scan stops at the end of day D. For example,
                        ' DayHour(D)=6, SH=2 and DU=1 give SHR=3, so at most hours 4 to 6 are
                        ' scanned. With LoopSF the scan can run into later days.
                        KS = DayHour(D) - SH - DU
                        If SepaSN < KS Then KS = SepaSN
                    Else
                        KS = SepaSN
                    End If

                    ' When the scan passes the last hour of a day it moves to hour 1 of the next
                    ' day, and after day NDay it goes back to day 1.
                    DZ = D : DF = SHR
                    For DV = 1 To KS
                        DF = DF + 1
                        If DF > DayHour(DZ) Then
                            DZ = DZ + 1
                            If DZ > NDay Then DZ = 1
                            DF = 1
                        End If

                        For DC = DBC1(T) To DBC2(T)
                            G = CTable(GC(DC), DZ, DF)
                            If G > 0 Then
                                ' The low part of the entry found (mod 10000) is used as the start
                                ' index of that entry's block, and DBQ(DB) gives how many more
                                ' entries follow it.
                                DB = G Mod 10000

                                For DA = 0 To DH
                                    DW = DD + DA
                                    If DDS(DW) > 0 Then
                                        For DE = 0 To DBQ(DB)
                                            DG = DB + DE
                                            ' Code 26 when a nearby block has the same DDS group
                                            ' as this block and shares any GC value across the two
                                            ' DSC ranges.
                                            If DDS(DW) = DDS(DG) Then
                                                For Z = DSC1(DW) To DSC2(DW)
                                                    For Y = DSC1(DG) To DSC2(DG)
                                                        If GC(Z) = GC(Y) Then CheckDown = 26 : Exit Function
                                                    Next
                                                Next
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        Next
                    Next

                    If Not LoopSF Then
                        ' The backward scan covers hours SH-1 down to 1, capped at SepaSN. With
                        ' LoopSF it goes back into the previous days, wrapping from day 1 to day
                        ' NDay.
                        KS = SH - 1
                        If SepaSN < KS Then KS = SepaSN
                    Else
                        KS = SepaSN
                    End If

                    DZ = D : DF = SH
                    For DV = 1 To KS
                        DF = DF - 1
                        If DF < 1 Then
                            DZ = DZ - 1
                            If DZ < 1 Then DZ = NDay
                            DF = DayHour(DZ)
                        End If

                        For DC = DBC1(T) To DBC2(T)
                            G = CTable(GC(DC), DZ, DF)
                            If G > 0 Then
                                DB = G Mod 10000

                                For DA = 0 To DH
                                    DW = DD + DA
                                    If DDS(DW) > 0 Then
                                        For DE = 0 To DBQ(DB)
                                            DG = DB + DE
                                            If DDS(DW) = DDS(DG) Then
                                                For Z = DSC1(DW) To DSC2(DW)
                                                    For Y = DSC1(DG) To DSC2(DG)
                                                        If GC(Z) = GC(Y) Then CheckDown = 26 : Exit Function
                                                    Next
                                                Next
                                            End If
                                        Next
                                    End If
                                Next
                            End If
                        Next
                    Next
                End If


                ' This repeats the SepaSF scan forwards and backwards, using DDK, DKC1/DKC2,
                ' SepaKN and LoopKF, and returns code 25.
                If SepaKF Then
                    If Not LoopKF Then
                        KS = DayHour(D) - SH - DU
                        If SepaKN < KS Then KS = SepaKN
                    Else
                        KS = SepaKN
                    End If

                    DZ = D : DF = SHR
                    For DV = 1 To KS
                        DF = DF + 1
                        If DF > DayHour(DZ) Then
                            DZ = DZ + 1
                            If DZ > NDay Then DZ = 1
                            DF = 1
                        End If

                        For DC = DBC1(T) To DBC2(T)
                            G = CTable(GC(DC), DZ, DF)
                            If G > 0 Then
                                DB = G Mod 10000

                                For DA = 0 To DH
                                    DW = DD + DA
                                    If DDK(DW) > 0 Then
                                        For DE = 0 To DBQ(DB)
                                            DG = DB + DE
                                            If DDK(DW) = DDK(DG) Then
                                                For Z = DKC1(DW) To DKC2(DW)
                                                    For Y = DKC1(DG) To DKC2(DG)
                                                        If GC(Z) = GC(Y) Then CheckDown = 25 : Exit Function
                                                    Next
                                                Next
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        Next
                    Next

                    If Not LoopKF Then
                        KS = SH - 1
                        If SepaKN < KS Then KS = SepaKN
                    Else
                        KS = SepaKN
                    End If

                    DZ = D : DF = SH
                    For DV = 1 To KS
                        DF = DF - 1
                        If DF < 1 Then
                            DZ = DZ - 1
                            If DZ < 1 Then DZ = NDay
                            DF = DayHour(DZ)
                        End If

                        For DC = DBC1(T) To DBC2(T)
                            G = CTable(GC(DC), DZ, DF)
                            If G > 0 Then
                                DB = G Mod 10000

                                For DA = 0 To DH
                                    DW = DD + DA
                                    If DDK(DW) > 0 Then
                                        For DE = 0 To DBQ(DB)
                                            DG = DB + DE
                                            If DDK(DW) = DDK(DG) Then
                                                For Z = DKC1(DW) To DKC2(DW)
                                                    For Y = DKC1(DG) To DKC2(DG)
                                                        If GC(Z) = GC(Y) Then CheckDown = 25 : Exit Function
                                                    Next
                                                Next
                                            End If
                                        Next
                                    End If
                                Next

                            End If
                        Next
                    Next
                End If

                If CDContF Then
                    For DA = 0 To DH
                        DW = DD + DA : DS = DDS(DW)
                        For DC = DSC1(DW) To DSC2(DW)
                            S = GC(DC)
                            ' NCS is raised by one for day D to model the move, then lowered again
                            ' before any exit, so the table is left as it was.
                            NCS(S, DS, D) = NCS(S, DS, D) + 1
                            '講座の連続をチェック
                            HH2 = 0 : G = 0
                            If Not CLoopF Then
                                DZ = 0
                            Else
                                DZ = Math.Sign(NCS(S, DS, NDay))
                            End If
                            For DY = 1 To NDay
                                DX = Math.Sign(NCS(S, DS, DY))
                                HH2 = HH2 + DX
                                ' HH2 counts the days with lessons and G counts the changes
                                ' between no-lesson and lesson days. Fewer than 3 changes means
                                ' those days form one unbroken run.
                                If DZ <> DX Then G = G + 1 : DZ = DX
                            Next
                            NCS(S, DS, D) = NCS(S, DS, D) - 1
                            ' For example, with NDay=5 and lessons on days 2 and 3, the signs are
                            ' 0,1,1,0,0, so HH2=2 and G=2. This returns code 13 when CDCont is 2
                            ' or more.
                            If HH2 > 1 And HH2 <= CDCont Then
                                If G < 3 Then
                                    CheckDown = MFormOrder : Exit Function
                                End If
                            End If
                        Next
                    Next
                End If


                If CMonF Then

                    ' Only a move onto day 1 is tested. It gives code 23 when some S in the block
                    ' has no count on days 2 to NDay.
                    If D = 1 Then
                        For DA = 0 To DH
                            DW = DD + DA : DS = DDS(DW)
                            For DC = DSC1(DW) To DSC2(DW)
                                S = GC(DC) : G = 0
                                For DY = 2 To NDay
                                    G = G + NCS(S, DS, DY)
                                Next
                                If G = 0 Then CheckDown = 23 : Exit Function
                            Next
                        Next
                    End If
                End If


                If CCheckF Then
                    S = GetS(T)
                    If S > 0 Then
                        For DC = DBC1(T) To DBC2(T)
                            C = GC(DC)
                            ' CPUnder(SH) is applied only when it is below NDay. Code 15 when C
                            ' already has S at hour SH on that many days.
                            If CPUnder(SH) < NDay Then
                                If GetCPUnder(C, SH, S) >= CPUnder(SH) Then
                                    CheckDown = 15 : Exit Function
                                End If
                            End If

                            If CLunchF Then
                                ' KS and G are reused here to hold C's morning and afternoon
                                ' counts for S.
                                GetCSBA(C, S, KS, G)
                                If CDivideF Then
                                    ' With CDivideF, a class whose lessons of S are all in one
                                    ' half of the day may not get another in that half, and this
                                    ' gives code 16.
                                    If SH <= LunchP Then
                                        If KS > 0 And G = 0 Then
                                            CheckDown = 16 : Exit Function
                                        End If
                                    Else
                                        If KS = 0 And G > 0 Then
                                            CheckDown = 16 : Exit Function
                                        End If
                                    End If
                                End If

                                If CAfterF Then
                                    If SH > LunchP Then
                                        ' G becomes the afternoon count including this lesson. For
                                        ' example, KS=2 and G=1 give G=2, which is checked against
                                        ' SAfter(4).
                                        G = G + 1
                                        If G > SAfter(KS + G) Then
                                            CheckDown = 22 : Exit Function
                                        End If
                                    End If
                                End If
                            End If

                            If CPContF Then
                                ' No earlier neighbour is checked when the block starts at hour 1
                                ' or right after lunch. A (previous, S) pair found in DS1/DS2
                                ' gives code 18.
                                If Not (SH = 1 Or SH = LunchP + 1) Then
                                    '移動先の前のコマに授業があるとき
                                    G = CTable(C, D, SH - 1)
                                    If G > 0 Then
                                        HH2 = GetS(G Mod 10000)
                                        For Y = 1 To NLX
                                            If HH2 = DS1(Y) And S = DS2(Y) Then CheckDown = 18 : Exit Function
                                        Next
                                    End If
                                End If

                                ' The later neighbour is skipped when the block ends at NHour or
                                ' at LunchP. An (S, next) pair found in DS1/DS2 gives code 19.
                                If Not (SHR = NHour Or SHR = LunchP) Then
                                    '移動先の後のコマに授業があるとき
                                    G = CTable(C, D, SHR + 1)
                                    If G > 0 Then
                                        HH2 = GetS(G Mod 10000)
                                        For Y = 1 To NLX
                                            If S = DS1(Y) And HH2 = DS2(Y) Then CheckDown = 19 : Exit Function
                                        Next
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If

                ' The next block starts at the entry after this block's DH+1 entries, and at the
                ' hour after SHR.
                T = T + DH + 1 : SH = SHR + 1
            Next
            CheckDown = 0
            ' The result is 0 only after every block has passed. For a linked group, the final
            ' answer comes from CheckLinkTD.
            If DLN(I) > 0 Then CheckDown = CheckLinkTD(I, D, HTop)
        End If
    End Function

    '先生の連続授業数の更新･チェック
    Private Function CheckTDCont(ByVal V As Integer, ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, Optional ByRef H1 As Integer = 0, Optional ByRef H2 As Integer = 0) As Boolean
        ' K counts the new block (V+1 hours) plus the teacher's occupied hours directly before and
        ' after it, and H1/H2 return the ends of that run. Any run is allowed when it fits TC or
        ' has no neighbours. A longer run is allowed only if it spans lunch, each side fits TC,
        ' and the total fits TC+G. For example, TC=3, G=2, LunchP=4, H1=2 and H2=6 give 3 hours in
        ' the morning, 2 in the afternoon and 5 in all, so the result is True.
        Dim K, TC, G, HH As Integer

        TC = GetTDCont(T, D)

        K = V + 1 : H1 = H : H2 = H + V

        '前
        For HH = H - 1 To 1 Step -1
            G = TTable(T, D, HH)
            If GetV1(G) > 0 Then
                K = K + 1 : H1 = HH
            Else
                Exit For
            End If
        Next

        '後
        For HH = H + V + 1 To DayHour(D)
            G = TTable(T, D, HH)
            If GetV1(G) > 0 Then K = K + 1 : H2 = HH Else Exit For
        Next

        If K <= TC Then
            CheckTDCont = True
        ElseIf K = V + 1 Then
            '前後続き
            CheckTDCont = True
        Else
            G = GetTDContPlus(T, D)
            If G > 0 Then

                '午後に延長可能のとき
                If H2 <= LunchP Or H1 > LunchP Then
                    CheckTDCont = False
                ElseIf LunchP - H1 + 1 > TC Then
                    CheckTDCont = False
                ElseIf H2 - LunchP > TC Then
                    CheckTDCont = False
                ElseIf H2 - H1 + 1 > TC + G Then
                    CheckTDCont = False
                Else
                    CheckTDCont = True
                End If
            Else
                CheckTDCont = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Applies the same lunch-extension rule as CheckTDCont to a run already known to end at H2
    ''' with NCont hours. For example, NCont=5 and H2=6 give H1=2.
    ''' </summary>
    Private Function CheckTDContJust(ByVal T As Integer, ByVal D As Integer, ByVal H2 As Integer, ByVal NCont As Integer) As Boolean
        Dim TC, G, H1 As Integer


        TC = GetTDCont(T, D)
        If NCont <= TC Then
            CheckTDContJust = True
        Else
            G = GetTDContPlus(T, D)
            If G > 0 Then
                H1 = H2 - NCont + 1

                '午後に延長可能のとき
                If H2 <= LunchP Or H1 > LunchP Then
                    CheckTDContJust = False
                ElseIf LunchP - H1 + 1 > TC Then
                    CheckTDContJust = False
                ElseIf H2 - LunchP > TC Then
                    CheckTDContJust = False
                ElseIf H2 - H1 + 1 > TC + G Then
                    CheckTDContJust = False
                Else
                    CheckTDContJust = True
                End If
            Else
                CheckTDContJust = False
            End If
        End If

    End Function

    '先生の連続授業数の取得
    Private Function GetTPCont(ByVal T As Integer, ByVal D As Integer, ByVal H As Integer, Optional ByRef D1 As Integer = 0, Optional ByRef D2 As Integer = 0) As Integer
        ' Counts day D plus the unbroken days before and after it on which the teacher has a
        ' lesson at hour H, and returns the span in D1/D2. For example, D=3 with lessons on days 2
        ' to 4 but not 1 or 5 returns 3, with D1=2 and D2=4. Day D itself always counts.
        Dim DD, G, I As Integer

        DD = 1 : D1 = D : D2 = D

        '前
        For I = D - 1 To 1 Step -1
            G = TTable(T, I, H)
            '授業があるとき
            If GetV1(G) > 0 Then
                DD = DD + 1 : D1 = I
            Else
                Exit For
            End If
        Next

        '後
        For I = D + 1 To NDay
            G = TTable(T, I, H)
            If GetV1(G) > 0 Then
                DD = DD + 1 : D2 = I
            Else
                Exit For
            End If
        Next

        GetTPCont = DD
    End Function

    '講座が午前か午後にある数
    Private Sub GetCSBA(ByVal C As Integer, ByVal S As Integer, ByRef A1 As Integer, ByRef A2 As Integer)
        ' Counts C's entries whose GetS matches S: A1 for those starting at or before LunchP, A2
        ' for those after. After a hit, HH jumps past the entry's DBH(J) extra hours, so an entry
        ' spanning several hours is counted once, by its first hour.
        Dim D, HH, F, J As Integer
        A1 = 0 : A2 = 0

        For D = 1 To NDay
            For HH = 1 To NHour
                F = CTable(C, D, HH)
                If F > 0 Then
                    J = F Mod 10000
                    If GetS(J) = S Then
                        If HH <= LunchP Then A1 = A1 + 1 Else A2 = A2 + 1
                    End If
                    '時限を飛ばす
                    HH = HH + DBH(J)
                End If
            Next
        Next
    End Sub

    '講座が指定時限にある数
    Private Function GetCPUnder(ByVal C As Integer, ByVal H As Integer, ByVal SS As Integer) As Integer
        ' Counts the days on which C's slot at hour H holds an entry whose GetS equals SS. A value
        ' of 0 or less in CTable is skipped.
        Dim GCPUnder, D, J, S As Integer
        For D = 1 To NDay
            J = CTable(C, D, H)
            If J > 0 Then
                S = GetS(J Mod 10000)
                If S = SS Then GCPUnder = GCPUnder + 1
            End If
        Next
        GetCPUnder = GCPUnder
    End Function

End Module
