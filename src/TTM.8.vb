' Places and moves timetable blocks automatically and by hand. ExeA, ExeTry and ExeJust look for a
' slot for one item: they lift blocking items with PullUp and put items with PushDown once
' CheckDown accepts a slot, and they record each step in the shared chain arrays RI, RD, RH, RG
' and RP. GetPara copies one parameter set into module-level limits and flags. GetTDTot, GetTDCont
' and GetTDContPlus let the per-row values from GetTPara override those limits. HMove and HDown
' list every slot CheckDown accepts, place the item in the one the user picks, and serialize the
' resulting chain to SetDoM; MenuGDo fills and dispatches the group-operation dialog.
Option Strict Off
Option Explicit On

Partial Module TTM
    ''' <summary>
    ''' Set to 1 when a search starts; ExeTry sets it to KP + 1, one past the chain entries UpAll
    ''' lifted, before calling Down1.
    ''' </summary>
    Private KS As Integer
    Private TDContPlusF As Boolean
    Private TParaF As Boolean
    ''' <summary>
    ''' These three flags are true only when the matching limit and TParaF are both on; GetTDTot,
    ''' GetTDCont and GetTDContPlus test them before using a TPara override.
    ''' </summary>
    Private TDTotBothF As Boolean
    Private TDContBothF As Boolean
    Private TDContPlusBothF As Boolean
    ''' <summary>
    ''' Value GetTDContPlus returns when no row override applies; it is 0 whenever TDContPlusF is
    ''' off.
    ''' </summary>
    Private TDContPlus As Integer
    ''' <summary>
    ''' Period GetPara uses to extend the SAfter pattern to 70 entries.
    ''' </summary>
    Private NSpan As Integer
    Private FlexFreeF As Boolean
    Private TryDateS As Integer
    ''' <summary>
    ''' Per-day limits indexed 1..NDay, filled by GetPara.
    ''' </summary>
    Private TDTot() As Integer
    Private TDCont() As Integer
    Private Sub ExeA(ByVal I As Integer)
        Dim A As Integer
        Dim D As Integer
        Dim DayX As String
        Dim DN As Integer
        Dim DP As Integer
        Dim DR As Integer
        Dim HJ As Integer
        Dim HourX As String
        Dim HN As Integer
        Dim HP As Integer
        Dim HR As Integer
        Dim I2 As Integer
        Dim I5 As Integer
        Dim J As Integer
        Dim K As Integer
        Dim X As Integer
        Dim X1 As Integer
        Dim X3 As Integer
        Dim X4 As Integer
        Dim X5 As Integer
        ' KT is the depth limit at level 0; after a backtrack to a deeper level, KM drops to KF
        ' (see XZ).
        Dim KT As Integer = 5
        Dim KF As Integer = 1
        KM = KT
        ' X3 is the current chain depth, and RI(X3) is the item being placed at that depth.
        X3 = 0
        RI(0) = I
        RG(0) = 0
        DispKM(KM)
X0:
        ' Each character of RandD is one day digit; a tried character is cut out, so each day is
        ' drawn once in random order.
        DayX = RandD
        DR = NDay
        GoTo DB
DA:
        DN = Int(Rnd() * DR) + 1
        ' E.g. DayX "31524" with DN = 2 gives DP = 1 and leaves "3524".
        DP = Asc(Mid(DayX, DN, 1)) - &H30 : DayX = Left(DayX, DN - 1) & Mid(DayX, DN + 1)
        HourX = RandH
        HR = NHour
        GoTo HC
HB:
        HN = Int(Rnd() * HR) + 1
        HP = Asc(Mid(HourX, HN, 1)) - &H30 : HourX = Left(HourX, HN - 1) & Mid(HourX, HN + 1)
        PX = CheckDown(I, DP, HP)
        ' A result of 1 or 20 abandons this day's remaining hours; any other nonzero result tries
        ' the next hour.
        Select Case PX
            Case 0
                PushDown(I, DP, HP, 0)
                ' Success unwinds the chain from the deepest level: each item PushFix placed is
                ' turned back into a normal placement with UnFix.
                Do While X3 > 0
                    UnFix(RI(X3 - 1), RD(X3), RH(X3), RG(X3 - 1))
                    X3 = X3 - 1
                Loop
                Exit Sub
            Case 1, 20
                GoTo DC
        End Select
        HR = HR - 1
HC:
        If HR >= 1 Then GoTo HB
DC:
        DR = DR - 1
DB:
        If DR >= 1 Then GoTo DA

        ' DoEvents lets handlers set CancelP negative, which abandons the search.
        CancelP = 0
        Application.DoEvents()
        If CancelP >= 0 Then GoTo X50
        GoTo X110
ZZ:
        ' Cancel path: at each level this removes the item fixed at RD/RH and restores the
        ' displaced item at its old top hour RP with group RG, leaving the table as it was before
        ' the search.
        PullUp(RI(X3 - 1), RD(X3), RH(X3))                 '一時お引き上げ
        PushDown(RI(X3), RD(X3), RP(X3), RG(X3))  '一時お戻し
        X3 = X3 - 1
X110:
        If X3 > 0 Then GoTo ZZ
        PX = CancelP
        Exit Sub

X50:
        ' At the depth limit it backtracks instead of scanning.
        If X3 >= KM Then GoTo XZ
        DispKP("1-", X3)
        DP = 1
X10:
        HP = 1
X20:
        D = DBC1(I)
        ' Reading the CTable value: above FixTop or -1, the slot is skipped; a positive value
        ' names an occupant whose A Mod 10000 indexes DAT; -2 means each member of the group's
        ' course is checked the same way.
        A = CTable(GC(D), DP, HP)
        X = A
        If X > FixTop Or X = -1 Then GoTo X80
        If X > 0 Then 'コマが残っている
            J = DAT(A Mod 10000)
            A = TTable(J, DP, HP)
            GoTo X90
        ElseIf X = -2 Then
            K = CourseP(GC(D))
            X4 = K + CourseN(K)
            For I5 = K To X4
                A = CTable(I5, DP, HP)
                X5 = A
                If X5 > FixTop Or X5 = -1 Then GoTo X80
                If X5 > 0 Then
                    J = DAT(A Mod 10000)
                    A = TTable(J, DP, HP)
                    GoTo X90
                End If
            Next
        End If
        'コマがない場合
        I2 = I
        ' With no group occupant, I's DAT runs are searched (DLN(I) + 1 runs, each DBQ + 1 long)
        ' for an entry whose TTable value lies strictly between 0 and FixTop.
        For X1 = 0 To DLN(I)
            K = DBQ(I2)
            For I5 = 0 To K
                J = DAT(I2 + I5)
                A = TTable(J, DP, HP)
                If A > 0 And A < FixTop Then GoTo X90
            Next
            I2 = I2 + K + 1  'その他の科目
        Next
        GoTo X80
X90:
        ' Lifts the whole blocking block from its first hour HJ, given by FindTop, then retests
        ' the current item at DP/HP.
        I = GetI(A)
        HJ = FindTop(I, J, DP, HP)
        PullUp(I, DP, HJ)
        RI(X3 + 1) = I
        I = RI(X3)
        PX = CheckDown(I, DP, HP)
        Select Case PX
            Case 0
                ' It fits, so it is placed with PushFix. A new level records the slot, the
                ' occupant's group A \ 10000 and its old top hour HJ, and the random phase
                ' restarts for the displaced occupant.
                PushFix(I, DP, HP)
                X3 = X3 + 1
                RD(X3) = DP
                RH(X3) = HP
                RG(X3) = A \ 10000
                RP(X3) = HJ
                I = RI(X3)
                GoTo X0
            Case 1, 20
                ' A result of 1 or 20 sets HP to the last hour, so after the occupant is restored
                ' the scan moves to the next day.
                HP = NHour
        End Select
        ' Restores the lifted occupant before the next slot is tried.
        PushDown(RI(X3 + 1), DP, HJ, A \ 10000)
        I = RI(X3)
X80:
        HP = HP + 1
        If HP <= NHour Then GoTo X20
        DP = DP + 1
        If DP <= NDay Then GoTo X10
XZ:
        ' Level 0 exhausted means failure (PX = 14). Otherwise the last level is undone and the
        ' previous item's scan resumes just after its slot. While X3 > 0, KM = KF = 1, so any new
        ' descent backtracks as soon as its random phase fails.
        If X3 = 0 Then PX = 14 : Exit Sub
        PullUp(RI(X3 - 1), RD(X3), RH(X3))               '一時お引き上げ
        PushDown(RI(X3), RD(X3), RP(X3), RG(X3)) '一時お戻し
        DP = RD(X3)
        HP = RH(X3)
        X3 = X3 - 1
        I = RI(X3)
        DispKP("1-", X3)
        If X3 > 0 Then
            KM = KF
        Else
            KM = KT
        End If
        DispKM(KM)
        GoTo X80
    End Sub

    Private Sub ExeTry(ByVal I As Integer)
        Dim A As Integer
        Dim D As Integer
        Dim J As Integer
        ' The candidate arrays are 1-based, with room for 70 slots.
        Dim X(70) As Integer
        Dim XD(70) As Integer
        Dim XH(70) As Integer
        Dim I0 As Integer
        Dim I3 As Integer
        Dim I7 As Integer
        Dim X1 As Integer
        Dim X2 As Integer
        Dim X4 As Integer
        Dim X5 As Integer
        Dim X8 As Integer

        I0 = I
        KM = KX
        KP = 0
        KQ = 0
        KR = 0
        KS = 1
        RI(0) = I
        RG(0) = 0
        DispKM(KM)
        RP(0) = -2
        RDD(1) = 0
        X1 = 0

        For D = 1 To NDay
            DUp(I, D)
            If PX = 0 Then
                For A = 1 To DayHour(D)
                    UpAll(I, D, A)

                    ' A slot is a candidate only when both DUp and UpAll leave PX = 0; BackD and
                    ' DUnDo restore the table after each probe.
                    If PX = 0 Then
                        X2 = 0
                        For I7 = 1 To KP
                            X2 = X2 + KomaRank(RI(I7))
                        Next
                        X1 = X1 + 1
                        X(X1) = X2
                        XD(X1) = D : XH(X1) = A
                    End If
                    BackD()
                Next
                DUnDo()
            End If
        Next

        ' Ties keep the lowest index, and the chosen entry is swapped to the end and dropped, so
        ' each candidate is tried once. E.g. scores 4,2,2 pick index 2 and leave 4,2.
        Do While X1 > 0
            J = 1
            For I3 = 2 To X1
                If X(I3) < X(J) Then J = I3
            Next

            D = XD(J) : A = XH(J)
            Swap(X(J), X(X1)) : Swap(XD(J), XD(X1)) : Swap(XH(J), XH(X1))
            X1 = X1 - 1
            I = I0
            KQ = 0
            DUp(I, D)
            UpAll(I, D, A)
            DispKP("2-", KP)
            KS = KP + 1
            Down1(I, D, A)
            Search1(I)
            ' Search1 success or an ExeB PX of zero or less ends the loop; a positive PX moves on
            ' to the next candidate.
            If PX = 0 Then Exit Sub
            ExeB(I)
            If PX <= 0 Then Exit Sub
            X4 = 0
            X5 = 0
            X8 = 0
            BackAll(X4, X5, X8)
        Loop
    End Sub
    Private Sub ExeJust(ByVal I As Integer)
        KM = KX
        KP = 0
        KQ = 0
        KR = 0
        KS = 1
        RI(0) = I
        RG(0) = 0
        DispKM(KM)
        RP(0) = -2
        RDD(1) = 0
        ExeB(I)
    End Sub
    ''' <summary>
    ''' Formats day A and hour B with DayName and HourName for the destination lists.
    ''' </summary>
    Public Function FNWC(ByVal A As Integer, ByVal B As Integer) As String
        FNWC = DayName(A) & "曜日" & HourName(B) & "時限"
    End Function

    ''' <summary>
    ''' Each per-day or per-hour limit is set one way. With its check flag on, element 0 = 0 selects
    ''' per-index values; otherwise element 0 is copied to every index. With the flag off, the limit
    ''' becomes NHour (per day) or NDay (per hour).
    ''' </summary>
    Public Sub GetPara(ByVal PPara As Integer)
        Dim DP As Integer
        Dim DN As Integer
        Dim HP As Integer
        With Para(PPara)
            KX = .KX
            TDTotF = .CheckF(0)
            If TDTotF Then
                ' E.g. TDTot(0) = 4 gives every day 4.
                If .TDTot(0) = 0 Then
                    For DP = 1 To NDay : TDTot(DP) = .TDTot(DP) : Next
                Else
                    For DP = 1 To NDay : TDTot(DP) = .TDTot(0) : Next
                End If
            Else
                For DP = 1 To NDay : TDTot(DP) = NHour : Next
            End If

            TDContF = .CheckF(1)
            If TDContF Then
                If .TDCont(0) = 0 Then
                    For DP = 1 To NDay : TDCont(DP) = .TDCont(DP) : Next
                Else
                    For DP = 1 To NDay : TDCont(DP) = .TDCont(0) : Next
                End If
            Else
                For DP = 1 To NDay : TDCont(DP) = NHour : Next
            End If

            TDContPlusF = .TDContPlusF
            If TDContPlusF Then TDContPlus = .TDContPlus Else TDContPlus = 0

            TParaF = .TParaF

            TPTotF = .CheckF(2)
            If TPTotF Then
                If .TPTot(0) = 0 Then
                    For HP = 1 To NHour : TPTot(HP) = .TPTot(HP) : Next
                Else
                    For HP = 1 To NHour : TPTot(HP) = .TPTot(0) : Next
                End If
            Else
                For HP = 1 To NHour : TPTot(HP) = NDay : Next
            End If

            TPContF = .CheckF(3)
            If TPContF Then
                If .TPCont(0) = 0 Then
                    For HP = 1 To NHour : TPCont(HP) = .TPCont(HP) : Next
                Else
                    For HP = 1 To NHour : TPCont(HP) = .TPCont(0) : Next
                End If
            Else
                For HP = 1 To NHour : TPCont(HP) = NDay : Next
            End If

            ' TDMin is taken only from set 16.
            If PPara = 16 And .CheckF(MFormOrder) Then TDMin = .TDMin Else TDMin = 0

            CAfterF = .CheckF(11)
            If CAfterF Then
                NSpan = .NSpan
                ' E.g. NSpan = 7, DP = 10: DN = 1, so SAfter(10) = .SAfter(7) + .SAfter(3); each
                ' full period adds .SAfter(NSpan).
                For DP = 1 To 70
                    DN = DP \ NSpan
                    SAfter(DP) = .SAfter(NSpan) * DN + .SAfter(DP - DN * NSpan)
                Next
            End If

            CPUnderF = .CheckF(5)
            If CPUnderF Then
                If .CPUnder(0) = 0 Then
                    For HP = 1 To NHour : CPUnder(HP) = .CPUnder(HP) : Next
                Else
                    For HP = 1 To NHour : CPUnder(HP) = .CPUnder(0) : Next
                End If
            Else
                For HP = 1 To NHour : CPUnder(HP) = NDay : Next
            End If

            CDContF = .CheckF(4)
            CDCont = .CDCont
            CLoopF = .CLoopF
            CDivideF = .CheckF(6)
            CPContF = .CheckF(7)
            ContF = .CheckF(8)
            FlexFreeF = .CheckF(10)
            CMonF = .CheckF(12)

            SameKF = .CheckF(14)
            SepaKF = .CheckF(15)
            SameSF = .CheckF(16)
            SepaSF = .CheckF(17)
            SepaKN = .SepaKN
            LoopKF = .LoopKF
            SepaSN = .SepaSN
            LoopSF = .LoopSF

            KyoyouF = .CheckF(18)
            KibouF = .CheckF(9)
            BunruiF = .CheckF(19)

            TryDateS = 1
            TryDateE = NDay
        End With

        ' Values above FixTop are skipped as occupants by ExeA.
        If FlexFreeF = False Then FixTop = 10000 Else FixTop = 20000
        TDTotBothF = TDTotF And TParaF
        TDContBothF = TDContF And TParaF
        TDContPlusBothF = TDContPlusF And TParaF
        CCheckF = CPUnderF Or CDivideF Or CAfterF Or CPContF
        CLunchF = CDivideF Or CAfterF
        FCheckF = KyoyouF Or KibouF Or BunruiF
    End Sub
    ''' <summary>
    ''' Columns 4 and 5 store -1 for zero, so GetTDTot and GetTDCont, which need &gt; 0, ignore
    ''' them. Column 6 stores -1 only when blank, so an explicit 0 is a real override for
    ''' GetTDContPlus, which accepts &gt;= 0.
    ''' </summary>
    Public Sub GetTPara(ByVal IA As Integer, ByVal IB As Integer)
        Dim I As Integer
        Dim S As String
        For I = IA To IB
            TPara(I, 0) = IVal(DataT(I, 4))
            If TPara(I, 0) = 0 Then TPara(I, 0) = -1
            TPara(I, 1) = IVal(DataT(I, 5))
            If TPara(I, 1) = 0 Then TPara(I, 1) = -1
            S = DataT(I, 6)
            If S > "" Then TPara(I, 2) = IVal(S) Else TPara(I, 2) = -1
        Next
    End Sub
    ''' <summary>
    ''' Maps the column 4 text to its position in Bunrui(1..4), first match winning; empty or
    ''' unmatched text gives 0.
    ''' </summary>
    Public Sub GetBunrui(ByVal IA As Integer, ByVal IB As Integer)
        Dim I As Integer
        Dim J As Integer
        Dim S As String
        For I = IA To IB
            BunruiP(I) = 0
            S = DataF(I, 4)
            If S > "" Then
                For J = 1 To 4
                    If S = Bunrui(J) Then
                        BunruiP(I) = J
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Uses the row override from TPara column 0 when TDTotBothF is set and the value is positive;
    ''' otherwise uses day D's limit.
    ''' </summary>
    Private Function GetTDTot(ByVal T As Integer, ByVal D As Integer) As Integer
        If TDTotBothF And TPara(T, 0) > 0 Then Return TPara(T, 0)
        Return TDTot(D)
    End Function
    Private Function GetTDCont(ByVal T As Integer, ByVal D As Integer) As Integer
        If TDContBothF And TPara(T, 1) > 0 Then Return TPara(T, 1)
        Return TDCont(D)
    End Function
    Private Function GetTDContPlus(ByVal T As Integer, ByVal D As Integer) As Integer
        If TDContPlusBothF And TPara(T, 2) >= 0 Then Return TPara(T, 2)
        Return TDContPlus
    End Function
    ''' <summary>
    ''' ParaModifyNo below 8 selects the one set Para(16 + ParaModifyNo) (3 gives Para(19)) with
    ''' ExeNo 5. Otherwise every named set in Para(24..30) is gathered, numbered 1–7 by position,
    ''' with ExeNo 6.
    ''' </summary>
    Public Sub GetUseParaModify()
        Dim I As Integer
        Dim N As Integer
        If ParaModifyNo < 8 Then
            ExeNo = 5
            UseParaN = 1
            UseParaP(1) = 17 + ParaModifyNo - 1
            UseParaNo(1) = ParaModifyNo
        Else
            ExeNo = 6
            UseParaN = 0
            I = 24
            For N = 1 To 7
                If Para(I).Name > "" Then
                    UseParaN = UseParaN + 1
                    UseParaP(UseParaN) = I
                    UseParaNo(UseParaN) = N
                End If
                I = I + 1
            Next
            ' UseParaN stays 0 after the form closes.
            If UseParaN = 0 Then
                MsgOkE("時間割の修正(自動)を使用するためには、割付条件が１個以上必要です。")
                ParaP = 24
                Para(ParaP).Name = "有効"
                FormPara.ShowDialog()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lifts the block holding hour H1 of row T on day D1, lists every other start slot CheckDown
    ''' accepts, and places the block at the user's choice; having no candidates or cancelling puts
    ''' it back.
    ''' </summary>
    Public Sub HMove(ByVal T As Integer, ByVal D1 As Integer, ByVal H1 As Integer)
        Dim buf As String
        Dim D As Integer
        Dim H As Integer
        Dim I As Integer
        Dim I0 As Integer
        Dim J As Integer
        Dim TS As Integer
        Dim X As Integer
        Dim D2(70) As Integer
        Dim H2(70) As Integer
        GetPara(0)
        I0 = TTable(T, D1, H1)
        I = GetI(I0)
        H = FindTop(I, T, D1, H1)
        PullUp(I, D1, H)

        KP = 0 : KQ = 0
        KR = 0
        KN = 0
        RI(0) = I : RD(0) = D1 : RH(0) = H : RG(0) = I0 \ 10000
        RP(0) = -2
        RDD(1) = 0
        ' TS is the clicked hour's offset in the block: a block starting at 2 clicked at 3 gives
        ' TS = 1, so start slot 4 is listed as hour 5.
        TS = H1 - H

        X = 0
        For D = 1 To NDay
            For J = 1 To DayHour(D)
                ' Skips the block's own original start.
                If D = D1 And J = H Then GoTo HE
                PX = CheckDown(I, D, J)
                If PX = 0 Then
                    X = X + 1
                    D2(X) = D : H2(X) = J
                End If
HE:
            Next
        Next

        If X = 0 Then
            MsgOkI("移動できる曜日・時限はありません。")
            PushDown(RI(0), RD(0), RH(0), RG(0))
            OkF = False
        Else
            With FormSelectDH
                .Text = "移動先"
                .List1.Items.Clear()
                For J = 1 To X
                    .List1.Items.Add(FNWC(D2(J), H2(J) + TS))
                Next
                .List1.SelectedIndex = 0
                .ShowDialog()
            End With

            If OkF Then
                D = D2(PA) : J = H2(PA)
                PushDown(I, D, J, 0)

                ' Records a two-entry chain: entry 0 is the old position with RP = -1, and entry 1
                ' is the new one with RP = 0. The buffer is KN followed by RI, RD, RH, RG and RP
                ' for each entry, sent to SetDoM with code 1.
                KP = KP + 1
                RI(KP) = I : RD(KP) = D : RH(KP) = J
                RG(KP) = RG(KQ) : RP(KP) = KQ : RP(KQ) = -1
                RDD(KP + 1) = 0
                KQ = KP : KN = KP
                buf = SetInt(KN)
                For I = 0 To KN
                    buf += SetInt3(RI(I), RD(I), RH(I)) + SetInt(RG(I)) + SetInt(RP(I))
                Next
                SetDoM(1, buf)
                DisplayAllTable()
            Else
                PushDown(RI(0), RD(0), RH(0), RG(0))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Places the item stored in lifted slot FreeP into the slot the user picks; entry 0 has zero
    ''' day, hour and group because the item is not on the table.
    ''' </summary>
    Public Sub HDown(ByVal FreeP As Integer)
        Dim buf As String
        Dim D As Integer
        Dim I As Integer
        Dim I0 As Integer
        Dim J As Integer
        Dim X As Integer
        Dim D2(70) As Integer
        Dim H2(70) As Integer
        GetPara(0)
        I0 = UpKoma(FreeP)
        KP = 0 : KQ = 0
        KR = 0
        KN = 0
        RI(0) = I0
        RD(0) = 0 : RH(0) = 0 : RG(0) = 0
        RP(0) = -2
        RDD(1) = 0
        X = 0
        For D = 1 To NDay
            For J = 1 To DayHour(D)
                PX = CheckDown(I0, D, J)
                If PX = 0 Then X = X + 1 : D2(X) = D : H2(X) = J
            Next
        Next

        If X = 0 Then
            MsgOkI("代入できる曜日・時限はありません。")
            OkF = False
        Else
            With FormSelectDH
                .Text = "代入先"
                .List1.Items.Clear()
                For J = 1 To X
                    .List1.Items.Add(FNWC(D2(J), H2(J)))
                Next
                .List1.SelectedIndex = 0
                .ShowDialog()
            End With

            If OkF Then
                D = D2(PA) : J = H2(PA)
                PushDown(I0, D, J, 0)
                ' Removed from the lifted list only after placement, so a cancel leaves both the
                ' list and the table untouched.
                DeleteUpKoma(FreeP)

                KP = KP + 1
                RI(KP) = I0 : RD(KP) = D : RH(KP) = J
                RG(KP) = RG(KQ) : RP(KP) = KQ : RP(KQ) = -1
                RDD(KP + 1) = 0
                KQ = KP : KN = KP

                buf = SetInt(KN)
                ' Unlike HMove, FreeP follows KN, and the code is 2.
                buf += SetInt(FreeP)
                For I = 0 To KN
                    buf += SetInt3(RI(I), RD(I), RH(I)) + SetInt(RG(I)) + SetInt(RP(I))
                Next
                SetDoM(2, buf)
                DisplayAllTable()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Below 6, this builds the group dialog for the active label window: LabelNo 1 is a teacher
    ''' table, otherwise a class table, and the name range is PA..PB. After OK, the matching modify
    ''' form's GMenu runs. Other indexes run single commands, and 6, 8 and anything above 11 do
    ''' nothing.
    ''' </summary>
    Public Sub MenuGDo(ByVal Index As Integer)
        Dim F As Integer
        Dim S As String
        Dim S0 As String
        Dim P As FormLabel
        Dim Fm As FormAssignGroup

        If Index < 6 Then
            P = FormMain.ActiveMdiChild
            F = P.LabelNo
            S0 = GetStringSample(LenS, 3)
            Fm = FormAssignGroup
            If F = 1 Then
                If PA = PB Then
                    S = TName(TNo(PA)) & "先生"
                Else
                    S = TName(TNo(PA)) & "先生から" & TName(TNo(PB)) & "先生まで"
                End If
                S = S & "の教師時間表において、"
            Else
                If PA = PB Then
                    S = CName(CNo(PA))
                Else
                    S = CName(CNo(PA)) & "から" & CName(CNo(PB)) & "まで"
                End If
                S = S & "のクラス時間表において、"
            End If
            Fm.Label1.Text = S

            Select Case Index
                Case 1 : S = "自由コマを引き抜きます。"
                Case 2 : S = "自由コマを固定します。"
                Case 3 : S = "固定を解除します。"
                Case 4 : S = "自由コマを半固定します。"
                Case 5 : S = "半固定を解除します。"
            End Select
            Fm.optAll.Text = "すべての" & S
            If F = 1 Then
                Fm.optSubject.Text = "科目名　" & S0 & "　の" & S
                Fm.optExcept.Text = "科目名　" & S0 & "　を除く" & S
                SetCombo(Fm.cmbSubject, 3) : SetCombo(Fm.cmbExcept, 3)
                Fm.cmbSubject.Left = 80 : Fm.cmbExcept.Left = 80
            Else
                Fm.optSubject.Text = "科目名（選択科目名）　" & S0 & "　の" & S
                Fm.optExcept.Text = "科目名（選択科目名）　" & S0 & "　を除く" & S
                SetCombo(Fm.cmbSubject, 9) : SetCombo(Fm.cmbExcept, 9)
                Fm.cmbSubject.Left = 152 : Fm.cmbExcept.Left = 152
            End If
            Fm.cmbSubject.Text = SBName1 : Fm.cmbExcept.Text = SBName2
            Fm.ShowDialog()
            If OkF = False Then Exit Sub
            If F = 1 Then
                FormModifyT.GMenu(Index)
            Else
                FormModifyC.GMenu(Index)
            End If

        Else
            Select Case Index
                Case 7 : PushKoma()
                Case 9 : RepairKoma()
                Case 10 : CopyKoma()
                Case 11 : ScrapKoma()
            End Select
        End If
    End Sub
End Module
