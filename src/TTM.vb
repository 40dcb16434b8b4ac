Option Strict Off
Option Explicit On
Partial Module TTM
    ''' <summary>
    ''' FTable cells are reduced Mod MMove before use, so 305 counts as 5. Because Visual Basic Mod
    ''' keeps the dividend's sign, -3 stays -3 while -200 gives 0.
    ''' </summary>
    Private Const MMove As Integer = 100
    ''' <summary>
    ''' UpAll only reads KP, KM and NLX: Up1 is reached only while KP &lt; KM, and NLX bounds the
    ''' DS1/DS2 pairs scanned. It writes PX and, at some exits, ED and EH (day and hour), EC (CTable
    ''' row), ET (TTable row), EF (FTable row) and EV (the DBX hour).
    ''' </summary>
    Private KM, KP, PX, NLX, ET, EC, EF, ED, EH, EV As Integer
    '障害情報保持
    Private TDTotF, TDContF, TPTotF, TPContF, SepaSF As Boolean
    ''' <summary>
    ''' UpAll only reads these switches, and each one turns on one of its sections. ContF gates the
    ''' DBX test. CCheckF gates the GetS-based class checks, and CLunchF, CDivideF, CAfterF and
    ''' CPContF act inside that section.
    ''' </summary>
    Private LoopSF, SepaKF, LoopKF, ContF, CPContF, CDivideF As Boolean
    Private CAfterF, CLunchF, CCheckF As Boolean
    ''' <summary>
    ''' SepaSN and SepaKN give the number of hours scanned on each side of a segment. LoopSF and
    ''' LoopKF let those scans run into neighbouring days instead of stopping at the edge of day D.
    ''' </summary>
    Private SepaSN, SepaKN As Integer
    ''' <summary>
    ''' BunruiF enables the UpBlock calls, and FCheckF enables the whole FTable grouping section.
    ''' </summary>
    Private BunruiF, FCheckF As Boolean
    ''' <summary>
    ''' TPTot and TPCont are indexed by the hour being checked, and CPUnder by the segment's start
    ''' hour T. SAfter is indexed by SB + SA.
    ''' </summary>
    Private TPTot(), TPCont(), SAfter(), CPUnder() As Integer
    ''' <summary>
    ''' Segments after the first use the following entry indexes and start right after the previous
    ''' segment's last hour. The whole block therefore spans consecutive hours of day D starting at
    ''' HTop.
    ''' </summary>
    Private Sub UpAll(ByVal I As Integer, ByVal D As Integer, ByVal HTop As Integer)
        Dim PDayHour, PDayHour2, C, B, DQ, HR, K, K2, S, s1, h2, m1 As Integer
        Dim A, X, Y, T, Top1, Top2, E1, E2, E3, E4 As Integer
        Dim H, I2, D1, D2, C3, F2, CF2, LX, HN, FN, FO, GS, SB, SA As Integer
        Dim HDay As Boolean
        ' FCnt is indexed by DAF values in the FCheckF section, so those values must lie between 1
        ' and 100.
        Dim FCnt(100) As Integer
        '当日枠が存在するか？
        HDay = (HTop + DLH(I) > DayHour(D))
        ' HDay is true when HTop + DLH(I) passes DayHour(D). With a 6-hour day and HTop = 5,
        ' DLH(I) = 1 gives 6 and passes, while DLH(I) = 2 gives 7 and stops with PX = 2. This exit
        ' comes before any Up1 or BackD call.
        If HDay Then
            PX = 2
            ED = D
            Exit Sub
        End If
        '制約チェック
        Y = I
        ' Y moves through the entry indexes and T through the hours, one segment per pass. Both
        ' advance at the bottom of the loop.
        T = HTop
        ' DLN(I) is an inclusive upper bound, so DLN(I) = 0 means a single segment, and
        ' CheckLinkTD is then skipped at the end.
        For A = 0 To DLN(I)
            C = DBC1(Y)
            DQ = DBQ(Y)
            ' DQ and K2 are zero-based upper bounds. The segment has DQ + 1 entries (Y to Y + DQ)
            ' and covers hours T to B = T + K2 inclusive, so T = 3 with K2 = 1 covers hours 3 and
            ' 4.
            K2 = DBH(Y)
            ' X keeps the segment's first index for the separation scans. The CCheckF and FCheckF
            ' sections overwrite X, and it is set again here on each pass.
            X = Y
            B = T + K2
            '著しい違反
            If K2 > 0 Then
                ' This test applies only to segments of two or more hours. When DBX(Y) lies in
                ' T..B-1, the block stops with PX = 3 and EV = DBX(Y). With T = 3 and B = 5, DBX
                ' values 3 and 4 stop it, while 5 does not.
                If ContF Then
                    K = DBX(Y)
                    If K >= T And K < B Then
                        BackD()
                        PX = 3
                        EV = K
                        Exit Sub
                    End If
                End If
            End If
            '一日の時数が複数の場合（セキュリティ）…以下
            For PDayHour = T To B
                '教科先生兼務セキュリティ…以下
                For PDayHour2 = DBC1(Y) To DBC2(Y)
                    ' A CTable cell above FixTop or equal to -1 stops with PX = 4. A positive cell
                    ' names an occupant whose low four decimal digits (10042 Mod 10000 = 42) index
                    ' the DAT entry; that entry's TTable cell goes to Up1. A cell of -2 is
                    ' redirected to the rows from CourseP of the class onward.
                    H = CTable(GC(PDayHour2), D, PDayHour)
                    Top1 = H
                    If Top1 > FixTop OrElse Top1 = -1 Then
                        PX = 4
                        EC = GC(PDayHour2)
                        ED = D
                        EH = PDayHour
                        BackD()
                        Exit Sub
                    End If
                    If Top1 > 0 Then
                        I2 = DAT(H Mod 10000)
                        Top2 = TTable(I2, D, PDayHour)
                        ' Every Up1 call in UpAll sits behind this KP < KM test. When the test
                        ' fails, BackD is called and PX = 14.
                        If KP < KM Then
                            Up1(Top2, I2, D, PDayHour)
                        Else
                            BackD()
                            PX = 14
                            Exit Sub
                        End If
                    ElseIf Top1 = -2 Then '併合先セキュリティ
                        ' The -2 branch repeats the same tests on each row from E1 to E1 +
                        ' CourseN(E1) inclusive, and reports a failing row E3 in EC.
                        E1 = CourseP(GC(PDayHour2))
                        E2 = E1 + CourseN(E1)
                        For E3 = E1 To E2
                            H = CTable(E3, D, PDayHour)
                            Top1 = H
                            If Top1 > FixTop OrElse Top1 = -1 Then
                                PX = 4
                                EC = E3
                                ED = D
                                EH = PDayHour
                                BackD()
                                Exit Sub
                            End If
                            If Top1 > 0 Then
                                I2 = DAT(H Mod 10000)
                                Top2 = TTable(I2, D, PDayHour)
                                If KP < KM Then
                                    Up1(Top2, I2, D, PDayHour)
                                Else
                                    BackD()
                                    PX = 14
                                    Exit Sub
                                End If
                            End If
                        Next
                    End If
                Next

                ' Each entry's DAT row must be open in TTable at this hour. A value of -1 or above
                ' FixTop stops with PX = 5 and ET set to that row, and any other positive value
                ' goes to Up1.
                For F2 = 0 To DQ '授業数繰り返し
                    K = DAT(Y + F2)
                    Top2 = TTable(K, D, PDayHour)
                    If Top2 > FixTop OrElse Top2 = -1 Then
                        PX = 5
                        ET = K
                        ED = D
                        EH = PDayHour
                        BackD()
                        Exit Sub
                    End If
                    If Top2 > 0 Then
                        If KP < KM Then
                            Up1(Top2, K, D, PDayHour)
                        Else
                            BackD()
                            PX = 14
                            Exit Sub
                        End If
                    End If
                Next
                ' Only the FTable remainder is tested here. A negative remainder stops with PX =
                ' 10 and EF set, while zero and multiples of MMove such as -200 pass.
                For CF2 = 0 To DQ '合併処理　強制
                    K = DAF(Y + CF2)
                    If K > 0 Then
                        Top2 = FTable(K, D, PDayHour) Mod MMove
                        If Top2 < 0 Then
                            PX = 10
                            EF = K
                            ED = D
                            EH = PDayHour
                            BackD()
                            Exit Sub
                        End If
                    End If
                Next

            Next
            ' TTable column 0 of day D is compared with GetTDTot(K, D). The segment adds K2 + 1
            ' hours, so count + K2 >= limit equals count + K2 + 1 > limit: with 4 already, K2 = 1
            ' and a limit of 5, UpTD(6, ...) is called. A zero count skips the test. A positive PX
            ' from UpTD ends UpAll with no BackD call here.
            If TDTotF Then
                For F2 = 0 To DQ
                    If DAC(Y + F2) > 0 Then
                        K = DAT(Y + F2)
                        If TTable(K, D, 0) > 0 Then
                            If TTable(K, D, 0) + K2 >= GetTDTot(K, D) Then
                                UpTD(6, K, D, 1, DayHour(D), K2, 0)
                                If PX > 0 Then Exit Sub
                            End If
                        End If
                    End If
                Next
            End If
            If TDContF Then '1日の最大時数連続
                For F2 = 0 To DQ
                    If DAC(Y + F2) > 0 Then
                        K = DAT(Y + F2)
                        ' When CheckTDCont returns False, the HR and s1 variables given to it are
                        ' passed on to UpTD(7, ...) together with K2 and T. Both variables are
                        ' reused later as scan counters.
                        If CheckTDCont(K2, K, D, T, HR, s1) = False Then
                            UpTD(7, K, D, HR, s1, K2, T)
                            If PX > 0 Then Exit Sub
                        End If
                    End If
                Next
            End If
            If TPTotF Then '週最大授業時数（増分対応）
                For F2 = 0 To DQ
                    If DAC(Y + F2) > 0 Then
                        K = DAT(Y + F2)
                        For PDayHour = T To B
                            ' Day index 0 of TTable is read for each hour and compared with TPTot
                            ' for that hour. The test uses >= because this segment adds one more
                            ' at each hour T..B. UpTP(8, ...) receives days 1 to NDay.
                            If TTable(K, 0, PDayHour) >= TPTot(PDayHour) Then
                                UpTP(8, K, 1, NDay, PDayHour)
                                If PX > 0 Then Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
            If TPContF Then 'セキュリティ反映

                For F2 = 0 To DQ
                    If DAC(Y + F2) > 0 Then

                        K = DAT(Y + F2)
                        For PDayHour = T To B
                            ' m1 and h2 are given to GetTPCont and then passed on to UpTP(9, ...).
                            ' That call happens only when the count is strictly above
                            ' TPCont(PDayHour).
                            C = GetTPCont(K, D, PDayHour, m1, h2)
                            If C > TPCont(PDayHour) Then
                                UpTP(9, K, m1, h2, PDayHour)
                                If PX > 0 Then Exit Sub
                            End If
                        Next
                    End If
                Next
            End If
            If SepaSF Then '生徒差動制約/今回追加***開始
                ' Without LoopSF, the forward scan stays in day D with s1 = DayHour(D) - B, capped
                ' at SepaSN. A 6-hour day with T = 4 and K2 = 1 gives B = 5 and one hour to scan,
                ' hour 6. With LoopSF, SepaSN hours are scanned even past the end of the day.
                If LoopSF = False Then
                    s1 = DayHour(D) - T - K2
                    If SepaSN < s1 Then s1 = SepaSN
                Else
                    s1 = SepaSN
                End If
                m1 = D
                HR = B
                ' HR starts at B and steps forward. Past DayHour(m1) it moves to hour 1 of the
                ' next day, and after day NDay back to day 1. With LoopSF and SepaSN = 2, the
                ' example above checks hour 6 of D and then hour 1 of the following day.
                For S = 1 To s1
                    HR += 1
                    If HR > DayHour(m1) Then
                        m1 += 1
                        If m1 > NDay Then m1 = 1
                        HR = 1
                    End If
                    For PDayHour2 = DBC1(Y) To DBC2(Y)
                        H = CTable(GC(PDayHour2), m1, HR)
                        If H > 0 Then
                            HN = H Mod 10000
                            For D1 = 0 To DQ
                                E1 = X + D1
                                ' A neighbouring occupant clashes under two conditions. One entry
                                ' of this segment and one of the occupant's entries (HN to HN +
                                ' DBQ(HN)) must carry the same positive DDS value. Their
                                ' DSC1..DSC2 ranges must also contain indexes with equal GC
                                ' values.
                                If DDS(E1) > 0 Then
                                    For D2 = 0 To DBQ(HN)
                                        E2 = HN + D2
                                        If DDS(E1) = DDS(E2) Then
                                            For E3 = DSC1(E1) To DSC2(E1)
                                                For E4 = DSC1(E2) To DSC2(E2)
                                                    If GC(E3) = GC(E4) Then
                                                        ' For a clashing occupant below FixTop, the TTable
                                                        ' cell of its first entry, DAT(HN), goes to Up1. An
                                                        ' occupant at FixTop or above stops with PX = 26.
                                                        If H < FixTop Then
                                                            If KP < KM Then
                                                                Top2 = DAT(HN)
                                                                H = TTable(Top2, m1, HR)
                                                                Up1(H, Top2, m1, HR)
                                                                ' The GoTo leaves every inner loop after one Up1
                                                                ' call. Each class at each scanned hour therefore
                                                                ' causes at most one Up1 call.
                                                                GoTo NextSA
                                                            Else
                                                                BackD()
                                                                PX = 14
                                                                Exit Sub
                                                            End If
                                                        Else
                                                            BackD()
                                                            PX = 26
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
NextSA:
                    Next
                Next
                ' The backward scan covers the hours before T. Without LoopSF, s1 = T - 1 capped
                ' at SepaSN, so T = 3 scans hours 2 and 1. With LoopSF, it takes SepaSN hours and
                ' may reach earlier days.
                If LoopSF = False Then
                    s1 = T - 1
                    If SepaSN < s1 Then s1 = SepaSN
                Else
                    s1 = SepaSN
                End If
                m1 = D
                HR = T
                For S = 1 To s1
                    ' Stepping below hour 1 moves to the last hour of the previous day, and
                    ' stepping before day 1 moves to day NDay. The clash tests match those of the
                    ' forward scan.
                    HR -= 1
                    If HR < 1 Then
                        m1 -= 1
                        If m1 < 1 Then m1 = NDay
                        HR = DayHour(m1)
                    End If
                    For PDayHour2 = DBC1(Y) To DBC2(Y)
                        H = CTable(GC(PDayHour2), m1, HR)
                        If H > 0 Then
                            HN = H Mod 10000
                            For D1 = 0 To DQ
                                E1 = X + D1
                                If DDS(E1) > 0 Then
                                    For D2 = 0 To DBQ(HN)
                                        E2 = HN + D2
                                        If DDS(E1) = DDS(E2) Then
                                            For E3 = DSC1(E1) To DSC2(E1)
                                                For E4 = DSC1(E2) To DSC2(E2)
                                                    If GC(E3) = GC(E4) Then
                                                        If H < FixTop Then
                                                            If KP < KM Then
                                                                Top2 = DAT(HN)
                                                                H = TTable(Top2, m1, HR)
                                                                Up1(H, Top2, m1, HR)
                                                                GoTo NextSB
                                                            Else
                                                                BackD()
                                                                PX = 14
                                                                Exit Sub
                                                            End If
                                                        Else
                                                            BackD()
                                                            PX = 26
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
NextSB:
                    Next
                Next
            End If '生徒差動制約/今回追加***終了
            ' This section runs the same two scans as the section above. It uses SepaKN, LoopKF,
            ' DDK and DKC1..DKC2 in place of the DDS-based fields, and a clash at or above FixTop
            ' also gives PX = 26.
            If SepaKF Then '教師差動制約／今回追加***開始
                If LoopKF = False Then
                    s1 = DayHour(D) - T - K2
                    If SepaKN < s1 Then s1 = SepaKN
                Else
                    s1 = SepaKN
                End If
                m1 = D
                HR = B
                For S = 1 To s1
                    HR += 1
                    If HR > DayHour(m1) Then
                        m1 += 1
                        If m1 > NDay Then m1 = 1
                        HR = 1
                    End If
                    For PDayHour2 = DBC1(Y) To DBC2(Y)
                        H = CTable(GC(PDayHour2), m1, HR)
                        If H > 0 Then
                            HN = H Mod 10000
                            For D1 = 0 To DQ
                                E1 = X + D1
                                If DDK(E1) > 0 Then
                                    For D2 = 0 To DBQ(HN)
                                        E2 = HN + D2
                                        If DDK(E1) = DDK(E2) Then
                                            For E3 = DKC1(E1) To DKC2(E1)
                                                For E4 = DKC1(E2) To DKC2(E2)
                                                    If GC(E3) = GC(E4) Then
                                                        If H < FixTop Then
                                                            If KP < KM Then
                                                                '2000****不可変の後追加

                                                                Top2 = DAT(HN)
                                                                H = TTable(Top2, m1, HR)
                                                                Up1(H, Top2, m1, HR)
                                                                GoTo NextKA
                                                            Else
                                                                BackD()
                                                                PX = 14
                                                                Exit Sub
                                                            End If
                                                        Else
                                                            BackD()
                                                            PX = 26
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
NextKA:
                    Next
                Next
                If LoopKF = False Then
                    s1 = T - 1
                    If SepaKN < s1 Then s1 = SepaKN
                Else
                    s1 = SepaKN
                End If
                m1 = D
                HR = T
                For S = 1 To s1
                    HR -= 1
                    If HR < 1 Then
                        m1 -= 1
                        If m1 < 1 Then m1 = NDay
                        HR = DayHour(m1)
                    End If
                    For PDayHour2 = DBC1(Y) To DBC2(Y)
                        H = CTable(GC(PDayHour2), m1, HR)
                        If H > 0 Then
                            HN = H Mod 10000
                            For D1 = 0 To DQ
                                E1 = X + D1
                                If DDK(E1) > 0 Then
                                    For D2 = 0 To DBQ(HN)
                                        E2 = HN + D2
                                        If DDK(E1) = DDK(E2) Then
                                            For E3 = DKC1(E1) To DKC2(E1)
                                                For E4 = DKC1(E2) To DKC2(E2)
                                                    If GC(E3) = GC(E4) Then
                                                        If H < FixTop Then
                                                            If KP < KM Then                  '可変の後追加 20011022

                                                                Top2 = DAT(HN)
                                                                H = TTable(Top2, m1, HR)
                                                                Up1(H, Top2, m1, HR)
                                                                GoTo NextKB
                                                            Else
                                                                BackD()
                                                                PX = 14
                                                                Exit Sub
                                                            End If
                                                        Else
                                                            '20011009 可変後に戻る
                                                            BackD()
                                                            PX = 26
                                                            Exit Sub
                                                        End If
                                                    End If
                                                Next
                                            Next
                                        End If
                                    Next
                                End If
                            Next
                        End If
NextKB:
                    Next
                Next
            End If '教師差動制約／今回追加***終了


            ' GS = GetS(Y) drives every check in this section, and a GS of zero or less skips them
            ' all.
            If CCheckF Then 'ここから下は教師、教室関連の最終チェック　2012　統合
                GS = GetS(Y)
                If GS > 0 Then
                    ' X is reused here as the class index, while Y still holds the segment start.
                    ' Each class of the segment is tested on its own.
                    For X = DBC1(Y) To DBC2(Y)
                        C = GC(X)
                        ' Values of CPUnder(T) at NDay or above turn this check off. Otherwise,
                        ' GetCPUnder reaching CPUnder(T) stops with PX = 15.
                        If CPUnder(T) < NDay Then
                            If GetCPUnder(C, T, GS) >= CPUnder(T) Then
                                BackD()
                                PX = 15
                                Exit Sub
                            End If
                        End If
                        If CLunchF Then
                            GetCSBA(C, GS, SB, SA)
                            ' With CDivideF, the result depends on SB and SA from GetCSBA. A
                            ' segment starting at or before LunchP fails with PX = 16 when SB > 0
                            ' and SA = 0. A segment starting after LunchP fails when SB = 0 and SA
                            ' > 0.
                            If CDivideF Then
                                If T <= LunchP Then
                                    If SB > 0 And SA = 0 Then
                                        BackD()
                                        PX = 16
                                        Exit Sub
                                    End If
                                Else
                                    If SB = 0 And SA > 0 Then
                                        BackD()
                                        PX = 16
                                        Exit Sub
                                    End If
                                End If
                            End If
                            If CAfterF Then ' 午前の後にだけやる
                                If T > LunchP Then
                                    ' This applies only to segments starting after LunchP. SA is
                                    ' raised by one to include this segment and compared with
                                    ' SAfter(SB + SA), so SB = 2 and SA = 0 compare 1 with
                                    ' SAfter(3).
                                    SA += 1
                                    If SA > SAfter(SB + SA) Then
                                        BackD()
                                        PX = 22
                                        Exit Sub
                                    End If
                                End If
                            End If
                        End If
                        If CPContF Then
                            ' The hour before T is checked unless T is hour 1 or the first hour
                            ' after LunchP. An occupant there whose GetS value forms a listed pair
                            ' with GS goes to Up1 if it is below FixTop; otherwise the block stops
                            ' with PX = 18.
                            If T <> 1 And T <> LunchP + 1 Then
                                Top1 = T - 1
                                D1 = CTable(C, D, Top1)
                                If D1 > 0 Then
                                    I2 = GetS(D1 Mod 10000)
                                    For LX = 1 To NLX
                                        ' The pair is ordered: DS1 must match the earlier hour's
                                        ' value and DS2 the segment's GS. Exit For stops at the
                                        ' first match, so a neighbour gets one Up1 call at most.
                                        If I2 = DS1(LX) And GS = DS2(LX) Then
                                            If D1 < FixTop Then
                                                If KP < KM Then
                                                    K = DAT(D1 Mod 10000)
                                                    D1 = TTable(K, D, Top1)
                                                    Up1(D1, K, D, Top1)
                                                    Exit For
                                                Else
                                                    BackD()
                                                    PX = 14
                                                    Exit Sub
                                                End If
                                            Else
                                                BackD()
                                                PX = 18
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            End If

                            ' The hour after B mirrors this check with the pair order (GS, I2). It
                            ' is skipped when B equals NHour or LunchP, and an occupant at or
                            ' above FixTop gives PX = 19.
                            If B <> NHour And B <> LunchP Then
                                Top1 = B + 1
                                D1 = CTable(C, D, Top1)
                                If D1 > 0 Then
                                    I2 = GetS(D1 Mod 10000)
                                    For LX = 1 To NLX
                                        If GS = DS1(LX) And I2 = DS2(LX) Then
                                            If D1 < FixTop Then
                                                If KP < KM Then
                                                    K = DAT(D1 Mod 10000)
                                                    D1 = TTable(K, D, Top1)
                                                    Up1(D1, K, D, Top1)
                                                    Exit For
                                                Else
                                                    BackD()
                                                    PX = 14
                                                    Exit Sub
                                                End If
                                            Else
                                                BackD()
                                                PX = 19
                                                Exit Sub
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If '連続配置完　教師、教室で



                    Next
                End If
            End If


            If FCheckF Then
                For PDayHour = T To B
                    ' FCnt counts how many entries of this segment use each FTable row at the
                    ' current hour, so it is cleared for every hour.
                    Array.Clear(FCnt, 0, FCnt.Length)
                    For D1 = 0 To DQ
                        FN = DAF(Y + D1)
                        K = DAE(Y + D1)
                        If FN > 0 Then
                            FO = FN
                            FCnt(FN) += 1
                            ' X is the FTable remainder plus this segment's running count for FN:
                            ' a remainder of 2 and a first entry give X = 3. A positive result
                            ' from CheckFTable leads to the handling below.
                            S = FTable(FN, D, PDayHour) Mod MMove
                            X = S + FCnt(FN)
                            X = CheckFTable(FN, K, D, PDayHour, X)
                            If X > 0 Then
                                ' When S > 0, classes 1 to NC are searched at this hour for a
                                ' placed occupant below FixTop that has an entry with the same
                                ' FTable row FO. That entry's TTable cell goes to Up1, and the
                                ' class search ends once the FTable remainder reaches 0.
                                If S > 0 Then
                                    '実際に配置されているか確認
                                    For C = 1 To NC
                                        S = CTable(C, D, PDayHour)
                                        If S > 0 And S < FixTop Then
                                            Top1 = S Mod 10000
                                            For C3 = 0 To DBQ(Top1)
                                                E2 = Top1 + C3
                                                D2 = DAF(E2)
                                                If FO = D2 Then
                                                    I2 = DAT(E2)
                                                    S = TTable(I2, D, PDayHour)
                                                    If KP < KM Then
                                                        Up1(S, I2, D, PDayHour)
                                                    Else
                                                        BackD()
                                                        PX = 14
                                                        Exit Sub
                                                    End If
                                                    Exit For
                                                End If
                                            Next
                                            If FTable(FN, D, PDayHour) Mod MMove = 0 Then Exit For
                                        End If
                                    Next
                                    ' The CheckFTable test is repeated with the remainder left
                                    ' after those Up1 calls. A positive result is stored in PX,
                                    ' together with EF, ED and EH.
                                    X = FTable(FN, D, PDayHour) Mod MMove + FCnt(FN)
                                    X = CheckFTable(FN, K, D, PDayHour, X)

                                    If X > 0 Then
                                        BackD()
                                        PX = X
                                        EF = FN
                                        ED = D
                                        EH = PDayHour
                                        Exit Sub
                                    End If
                                Else
                                    ' When the remainder S is zero or less, no occupant is looked
                                    ' for, and CheckFTable's result becomes PX at once.
                                    BackD()
                                    PX = X
                                    EF = FN
                                    ED = D
                                    EH = PDayHour
                                    Exit Sub
                                End If
                            End If
                            If K > 0 Then
                                If BunruiF Then
                                    ' This runs only for entries with a positive DAE value.
                                    ' BunruiP(FN) = 3 passes the whole day to UpBlock. A value of
                                    ' 4 passes the morning (1..LunchP) or the afternoon (LunchP +
                                    ' 1..DayHour(D)) that contains this hour. Other values do
                                    ' nothing.
                                    Select Case BunruiP(FN)
                                        Case 3 '分類制約
                                            UpBlock(FN, K, D, 1, DayHour(D))
                                            If PX > 0 Then Exit Sub
                                        Case 4
                                            If PDayHour <= LunchP Then
                                                UpBlock(FN, K, D, 1, LunchP)
                                                If PX > 0 Then Exit Sub
                                            Else
                                                UpBlock(FN, K, D, LunchP + 1, DayHour(D))
                                                If PX > 0 Then Exit Sub
                                            End If
                                    End Select
                                End If
                            End If
                        End If
                    Next
                Next
            End If
            ' The next segment starts at the next entry index and right after B, so T = 3 with K2
            ' = 1 makes it start at hour 5.
            Y = Y + DQ + 1
            T = B + 1
        Next
        'ここに移動　21.2.26
        PX = 0
        ' PX is cleared only after every segment has passed. A block of more than one segment then
        ' gets a final CheckLinkTD(I, D, HTop), and BackD is called when that result is positive.
        If DLN(I) > 0 Then
            PX = CheckLinkTD(I, D, HTop)
            If PX > 0 Then BackD()
        End If
    End Sub
End Module
