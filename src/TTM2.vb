' Drives a day-by-hour timetable editor. It redraws or rebuilds whichever editing and data forms
' are open, and draws the grid and the strip of unplaced items. It turns mouse positions into grid
' cells and moves a cursor with wrap-around. MoveT is the core: it lifts an item out, places it by
' one of three strategies, and keeps every step in the R* arrays. MakeSure then shows the result,
' asks for confirmation, and either records the change through SetDoM or undoes it through
' RestoreTTM.
Option Strict Off
Option Explicit On

Partial Module TTM
    ''' <summary>
    ''' Entry count handed to MakeSure after a search move. The separate KN parameter of MakeSure
    ''' shadows it inside that routine.
    ''' </summary>
    Private KN As Integer
    Private MovedKomaN As Integer
    Private BeforeN As Integer
    ''' <summary>
    ''' RI, RD, RH and RG form a step log indexed from 0: item index, day, start hour, and the cell
    ''' code divided by 10000. Entry 0 is always the item lifted by MoveT. RP marks each entry's
    ''' kind: a negative RP means the entry is put back during undo, and a non-negative RP means it
    ''' is pulled up again.
    ''' </summary>
    Private RI() As Integer
    Private RD() As Integer
    Private RH() As Integer
    Private RG() As Integer
    Private RP() As Integer
    Private RDD() As Integer
    ''' <summary>
    ''' MovedKomaP and BeforeP are filled by MakeSure. They list the step-log entries that count as
    ''' new placements and as former positions, and SetMovedT and SetMovedC read them.
    ''' </summary>
    Private MovedKomaP() As Integer
    Private BeforeP() As Integer
    ''' <summary>
    ''' Each open editing form is redisplayed at the entry its scroll bar selects. TNo, CNo and FNo
    ''' map the scroll position to the table number. The F form has no SetUpKoma call, and the M
    ''' forms take no number.
    ''' </summary>
    Public Sub DisplayAllTable()
        Dim S, W, T As Integer
        Dim bFlag As Boolean

        bFlag = FormModifyT.LoadF
        If bFlag = True Then
            T = FormModifyT.VScroll1.Value
            FormModifyT.DisplayTable(TNo(T))
            FormModifyT.SetUpKoma(TNo(T))
        End If

        bFlag = FormModifyC.LoadF
        If bFlag = True Then
            S = FormModifyC.VScroll1.Value
            FormModifyC.DisplayTable(CNo(S))
            FormModifyC.SetUpKoma(CNo(S))
        End If

        bFlag = FormModifyF.LoadF
        If bFlag = True Then
            W = FormModifyF.VScroll1.Value
            FormModifyF.DisplayTable(FNo(W))
        End If

        bFlag = FormModifyMT.LoadF
        If bFlag = True Then
            FormModifyMT.DisplayTable()
            FormModifyMT.SetUpKoma()
        End If

        bFlag = FormModifyMC.LoadF
        If bFlag = True Then
            FormModifyMC.DisplayTable()
            FormModifyMC.SetUpKoma()
        End If

        bFlag = FormUpKoma.LoadF
        If bFlag = True Then FormUpKoma.SetData()
    End Sub
    ''' <summary>
    ''' ModeNo 1 or 3 rebuilds each open FormDataA slot as a fresh FormData that keeps its slot
    ''' number, closes two helper forms, and shows slot 7. ModeNo 2 refreshes the editing forms,
    ''' rebuilds the open label forms, and closes four result forms. Any other ModeNo does nothing.
    ''' </summary>
    Public Sub RefreshFormAll()
        Dim I As Integer
        Dim bFlag As Boolean

        Select Case ModeNo
            Case 1, 3
                For I = 1 To 11
                    bFlag = FormDataA(I).LoadF
                    If bFlag = True Then
                        FormDataA(I).Close()
                        FormDataA(I) = New FormData
                        FormDataA(I).FormNo = I
                    End If
                Next I

                bFlag = FormHours.LoadF
                If bFlag = True Then FormHours.Close()

                bFlag = FormDataError.LoadF
                If bFlag = True Then FormDataError.Close()

                FormDataA(7).Show()
            Case 2
                RefreshFormM()

                For I = 1 To 6
                    bFlag = FormLabelA(I).LoadF
                    If bFlag = True Then
                        FormLabelA(I).Close()
                        FormLabelA(I) = New FormLabel
                        FormLabelA(I).LabelNo = I
                    End If
                Next I

                bFlag = FormCheckLen.LoadF
                If bFlag = True Then FormCheckLen.Close()

                bFlag = FormKomaData.LoadF
                If bFlag = True Then FormKomaData.Close()

                bFlag = FormUpKoma.LoadF
                If bFlag = True Then FormUpKoma.Close()

                bFlag = FormResult.LoadF
                If bFlag = True Then FormResult.Close()
        End Select
    End Sub
    Public Sub RefreshFormM()
        Dim bFlag As Boolean

        bFlag = FormModifyT.LoadF
        If bFlag = True Then FormModifyT.RefreshForm()

        bFlag = FormModifyC.LoadF
        If bFlag = True Then FormModifyC.RefreshForm()

        bFlag = FormModifyF.LoadF
        If bFlag = True Then FormModifyF.RefreshForm()

        bFlag = FormModifyMT.LoadF
        If bFlag = True Then FormModifyMT.RefreshForm()

        bFlag = FormModifyMC.LoadF
        If bFlag = True Then FormModifyMC.RefreshForm()
    End Sub
    ''' <summary>
    ''' The frame has a header column three characters wide and a header row one character high.
    ''' Each day takes KomaL characters and each hour KomaH lines. For example, NDay=5 and KomaL=4
    ''' give a width of (3+20)*CharWidth.
    ''' </summary>
    Public Sub DrawFrame(ByVal NDay As Integer, _
                ByVal NHour As Integer, ByVal KomaL As Integer, ByVal KomaH As Integer)
        Dim X1, Y1, I, DX, DY, X2, Y2, J As Integer
        Dim Pen1 As System.Drawing.Pen

        Pen1 = New System.Drawing.Pen(ColorTranslator.FromOle(LineColor))

        X1 = LineLeft
        Y1 = LineTop
        DX = (3 + KomaL * NDay) * CharWidth
        DY = (1 + KomaH * NHour) * CharHeight
        X2 = X1 + DX
        Y2 = Y1 + DY
        GraphicsA.DrawRectangle(Pen1, X1, Y1, DX, DY)

        X1 = X1 + 3 * CharWidth
        Y1 = Y1 + 1 * CharHeight

        GraphicsA.DrawLine(Pen1, X1, LineTop, X1, Y2)
        GraphicsA.DrawLine(Pen1, LineLeft, Y1, X2, Y1)

        Pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

        ' Day separators start after the header line already drawn, so days 2..NDay get one dotted
        ' line each.
        For I = 2 To NDay
            X1 = X1 + KomaL * CharWidth
            GraphicsA.DrawLine(Pen1, X1, LineTop, X1, Y2)
        Next I

        For J = 2 To NHour
            Y1 = Y1 + KomaH * CharHeight


            ' The line above hour LunchP+1 is dashed to mark the lunch break. Every other hour
            ' separator is dotted.
            If J = LunchP + 1 Then Pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash Else Pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot

            GraphicsA.DrawLine(Pen1, LineLeft, Y1, X2, Y1)

        Next J
        Pen1.Dispose()

        ' Day labels start at 5 and step by KomaL, the same step as the day columns. Hour labels
        ' step by KomaH from 1.
        If True Then
            Y1 = 5
            For I = 1 To NDay
                PrintD(Y1, 0, TitleColor, DayName(I))
                Y1 = Y1 + KomaL
            Next I
        End If

        Y1 = 1
        For J = 1 To NHour
            PrintD(1, Y1, TitleColor, HourName(J))
            Y1 = Y1 + KomaH
        Next J
    End Sub
    ''' <summary>
    ''' The strip is a box 3 lines high: a 7-character label area, then UpKomaCols cells of KomaL
    ''' characters each. X3 is the bottom y-coordinate, reused for every divider.
    ''' </summary>
    Public Sub DrawFrameK()
        Dim I, X1, X2, Y1, X3, Y2 As Integer
        Dim Pen1 As System.Drawing.Pen

        Pen1 = New System.Drawing.Pen(ColorTranslator.FromOle(LineColor))
        X1 = LineLeft
        Y1 = LineTop
        X2 = (7 + KomaL * UpKomaCols) * CharWidth
        Y2 = 3 * CharHeight
        X3 = Y1 + Y2
        GraphicsA.DrawRectangle(Pen1, X1, Y1, X2, Y2)
        X1 = X1 + 7 * CharWidth

        ' One divider is drawn at the left edge of each cell. The last cell's right edge is the
        ' box border.
        For I = 1 To UpKomaCols
            GraphicsA.DrawLine(Pen1, X1, Y1, X1, X3)
            X1 = X1 + KomaL * CharWidth
        Next I
        Pen1.Dispose()
    End Sub
    ''' <summary>
    ''' Turns pixel X,Y into day D and hour H. Rows are measured here as two character lines, not
    ''' KomaH. A point in the hour-label column gives D=0 with H set. A point in the day-header row
    ''' gives H=0 with D kept. Anything above the frame, right of the last day or below the last
    ''' hour gives D=0 (and H=0 in the vertical cases).
    ''' </summary>
    Public Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef D As Integer, ByRef H As Integer)
        Dim DX, DY As Integer

        DX = X - LineLeft - (CharWidth * 3)
        DY = Y - LineTop - (CharHeight * 1)
        If DX < 0 Then
            D = 0
        Else
            ' Integer division picks the column. For example, DX = 2*KomaL*CharWidth+1 gives D=3.
            D = CInt(DX \ (CharWidth * KomaL)) + 1
            If D > NDay Then D = 0
        End If

        If DY < 0 Then
            If DY < 0 - CharHeight * 1 Then D = 0 : H = 0 Else H = 0
        Else
            H = CInt(DY \ (CharHeight * 2)) + 1
            If H > NHour Then D = 0 : H = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns the strip cell number under X, offset by KomaA (the number of the first cell shown).
    ''' With KomaA=10, the second cell gives 11. A point in the label area gives 0. There is no
    ''' upper bound check, so callers pair this with CheckPosK.
    ''' </summary>
    Public Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
        Dim DX As Integer

        DX = X - LineLeft - (CharWidth * 7)
        If DX < 0 Then K1 = 0 Else K1 = CInt(DX \ (CharWidth * KomaL)) + KomaA
    End Sub
    ''' <summary>
    ''' Sets the shared OkF flag when the point lies strictly inside the strip rectangle drawn by
    ''' DrawFrameK.
    ''' </summary>
    Public Sub CheckPosK(ByVal X As Integer, ByVal Y As Integer)
        Dim X1, Y1 As Integer

        X1 = X - LineLeft : Y1 = Y - LineTop
        If X1 > 0 And X1 < (7 + KomaL * UpKomaCols) * CharWidth And Y1 > 0 And Y1 < 3 * CharHeight Then
            OkF = True
        Else
            OkF = False
        End If
    End Sub
    ''' <summary>
    ''' These four routines step the cursor with wrap-around. In a single-line If, everything after
    ''' Then is conditional. So PDown moves to the next day only after passing NHour, and to day 1
    ''' only after passing NDay.
    ''' </summary>
    Public Sub PDown(ByRef D As Integer, ByRef H As Integer)
        H = H + 1 : If H > NHour Then D = D + 1 : H = 1 : If D > NDay Then D = 1
    End Sub
    Public Sub PUp(ByRef D As Integer, ByRef H As Integer)
        H = H - 1 : If H < 1 Then D = D - 1 : H = NHour : If D < 1 Then D = NDay
    End Sub
    Public Sub PRight(ByRef D As Integer, ByRef H As Integer)
        D = D + 1 : If D > NDay Then H = H + 1 : D = 1 : If H > NHour Then H = 1
    End Sub
    Public Sub PLeft(ByRef D As Integer, ByRef H As Integer)
        D = D - 1 : If D < 1 Then H = H - 1 : D = NDay : If H < 1 Then H = NHour
    End Sub
    ''' <summary>
    ''' MoveNo selects the strategy. 1 searches with each usable parameter set, 2 forces the
    ''' placement and pulls out what is in the way, and 3 places it only if CheckDownH allows.
    ''' </summary>
    Public Sub MoveT(ByVal MoveNo As Integer, ByVal T As Integer, _
            ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, _
            ByVal H2 As Integer)

        Dim I, II, S, S1, E As Integer
        Dim TH1 As Integer
        Dim J, H3 As Integer
        Dim Mess As String

        ModifyNo = 1
        DrawPosF = False
        OkF = False

        ' The cell holds an encoded value. RG keeps the part above 10000, and GetJ and GetI derive
        ' the block and item from the code.
        TH1 = TTable(T, D1, H1)
        J = GetJ(TH1)

        ' Moving within the same day is refused when the target start lies between H1-DBH(J) and
        ' H1. For example, with H1=4 and DBH=1, targets 3 and 4 are refused.
        If D1 = D2 Then
            H3 = DBH(J)
            If H2 <= H1 And H2 + H3 >= H1 Then OutMess(GetError(28) & "ため、移動できません。") : Exit Sub
        End If

        I = GetI(TH1)
        ' E keeps the offset of the grabbed hour inside the block. If a block starts at 3, is
        ' grabbed at 4 and is dropped at 6, then E=5.
        S1 = FindTop(I, T, D1, H1)
        E = H2 + S1 - H1

        If E < 1 Then OutMess(GetError(27) & "ため、移動できません。") : Exit Sub

        ' The item is pulled out before any strategy runs. Every failure path must PushDown entry
        ' 0 to restore it.
        PullUp(I, D1, S1)

        RI(0) = I : RD(0) = D1 : RH(0) = S1 : RG(0) = TH1 \ 10000
        Select Case MoveNo
            Case 1
                ' The source cell is set to -1 during the search and reset to 0 on success.
                TTable(T, D1, H1) = -1
                TitleA = "移動"
                GetUseParaModify()
                FormExe.btnPassKoma.Text = ""
                FormExe.Show()
                FormExe.DisplayKomaModify(I)

                For II = 1 To UseParaN

                    ParaP = UseParaP(II)
                    GetPara(ParaP)
                    DispParaNo(UseParaNo(II))
                    ExeMove(I, D2, E)

                    ' The loop stops at success (PX=0) or at PX -2 or -3. Only positive PX values
                    ' are reported as errors.
                    If PX = 0 Or PX = -2 Or PX = -3 Then Exit For
                Next II
                FormExe.Close()
                If PX = 0 Then
                    TTable(T, D1, H1) = 0
                    MessResult(1)
                    ' Only this strategy goes through the MakeSure confirmation dialog. Strategies
                    ' 2 and 3 record their result directly.
                    MakeSure(KN, 0)
                Else
                    PushDown(RI(0), RD(0), RH(0), RG(0))
                    If PX > 0 Then OutMess(GetError(PX) & "ため、移動できません。")
                End If
            Case 2
                GetPara(0)


                ' Presumably setup for UpAll: it forces a placement, and KP counts the items it
                ' displaced into RI(1..KP).
                FixTop = 20000
                KM = MMove : KP = 0
                RP(0) = -2 : RDD(1) = 0
                UpAll(I, D2, E)
                If PX = 0 Then

                    ' The unplaced list holds at most 2000 items. Going past that undoes the
                    ' forced placement with BackD and restores the lifted item.
                    If NUpKoma + KP > 2000 Then
                        BackD()
                        PushDown(RI(0), RD(0), RH(0), RG(0))
                        MsgOkE("未代入コマの数が多過ぎます。")
                        Exit Sub
                    End If

                    ' The record holds, in order: the displaced count, the original placement,
                    ' each displaced item, then the new placement. Displaced items are appended to
                    ' UpKoma as they are written.
                    Mess = SetInt(KP)
                    Mess = Mess & SetInt3(RI(0), RD(0), RH(0)) _
                    & SetInt(RG(0))
                    For S = 1 To KP

                        NUpKoma = NUpKoma + 1 : UpKoma(NUpKoma) = RI(S)
                        Mess = Mess & SetInt3(RI(S), RD(S), RH(S)) _
                            & SetInt(RG(S))
                    Next S

                    PushDown(I, D2, E, 0)
                    Mess = Mess & SetInt3(I, D2, E)
                    SetDoM(18, Mess)

                    DisplayAllTable()
                    If KP > 0 Then MsgOkI(KP.ToString & "個のコマを引き抜きました。")
                    OkF = True
                Else
                    PushDown(RI(0), RD(0), RH(0), RG(0))
                    If PX > 0 Then OutMess(GetError(PX) & "ため、移動できません。")
                End If

            Case 3
                PX = CheckDownH(I, D2, E)
                If PX = 0 Then
                    PushDown(I, D2, E, 0)
                    ' Uses the same layout as strategy 2, with a displaced count of 0.
                    Mess = SetInt(0) + SetInt3(RI(0), RD(0), RH(0)) _
                    & SetInt(RG(0)) & SetInt3(I, D2, E)
                    SetDoM(20, Mess)
                    DisplayAllTable()
                    OkF = True

                Else
                    PushDown(RI(0), RD(0), RH(0), RG(0))
                    If PX > 0 Then OutMess(GetError(PX) & "ため、移動できません。")
                End If
        End Select
    End Sub
    ''' <summary>
    ''' The CTable cell's low four digits give the item index. DAT maps that item to the T table,
    ''' and the move is delegated to MoveT with the same coordinates.
    ''' </summary>
    Public Sub MoveC(ByVal MoveNo As Integer, ByVal C As Integer, _
        ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer)
        Dim TH1 As Integer
        Dim I As Integer

        TH1 = CTable(C, D1, H1) : I = TH1 Mod 10000
        MoveT(MoveNo, DAT(I), D1, H1, D2, H2)

    End Sub
    ''' <summary>
    ''' First, each pair of step-log entries with the same item, day and hour is flagged, because
    ''' such moves cancel out. Unflagged entries with RP&gt;=0 become moved placements, and those
    ''' with RP&lt;0 become former positions.
    ''' </summary>
    Private Sub MakeSure(ByVal KN As Integer, ByVal FreeP As Integer)
        Dim I, K, TP, H, J, S, T, C, F2, F As Integer
        Dim Mess As String
        Dim TableF(100), TableF2(200), TableC(100), TableF3(100) As Integer
        Dim P As Integer

        SureF = True
        For I = ModifyNo - 1 To KN

            If RP(I) < 0 Then Continue For
            For K = 1 To I - 1
                If RI(I) = RI(K) Then
                    If RD(I) = RD(K) And RH(I) = RH(K) Then
                        TableF(I) = 1 : TableF(K) = 1 : Exit For
                    End If
                End If
            Next K
        Next I

        MovedKomaN = 0
        BeforeN = 0
        For I = ModifyNo - 1 To KN
            If TableF(I) = 0 Then
                If RP(I) >= 0 Then
                    MovedKomaN = MovedKomaN + 1
                    MovedKomaP(MovedKomaN) = I
                    H = RI(I)
                    ' An item spans DLN(H)+1 sub-blocks, each with DBQ(H)+1 members. Every member
                    ' marks its T, F and C numbers as affected.
                    For J = 0 To DLN(H)
                        S = DBQ(H)
                        For K = 0 To S
                            TableF2(DAT(H + K)) = 1
                            TableF3(DAF(H + K)) = 1
                        Next K

                        For K = DBC1(H) To DBC2(H)
                            TableC(GC(K)) = 1
                        Next K
                        H = H + S + 1
                    Next J
                Else
                    BeforeN = BeforeN + 1
                    BeforeP(BeforeN) = I
                End If
            End If
        Next I
        ' The affected tables are listed in MovedW/MovedP with kind 1 for T, 2 for C and 3 for F,
        ' in TNo, CNo and FNo order.
        NMoved = 0
        For TP = 1 To NT

            T = TNo(TP)
            If TableF2(T) = 1 Then

                NMoved = NMoved + 1
                MovedW(NMoved) = 1
                MovedP(NMoved) = T
            End If
        Next TP

        For S = 1 To NC

            C = CNo(S)
            If TableC(C) = 1 Then

                NMoved = NMoved + 1
                MovedW(NMoved) = 2
                MovedP(NMoved) = C
            End If
        Next S

        For F2 = 1 To NF

            F = FNo(F2)
            If TableF3(F) = 1 Then
                NMoved = NMoved + 1
                MovedW(NMoved) = 3 : MovedP(NMoved) = F
            End If
        Next F2

        If FormModifyT.LoadF = True Then
            TP = FormModifyT.VScroll1.Value
            ' The T form shows its current entry when TableNo is 1. Otherwise it shows the lifted
            ' item's table, and the selector is moved if the scroll position differs.
            If TableNo = 1 Then
                T = TNo(TP)
            Else
                T = DAT(RI(0))
            End If
            SetMovedT(T)
            If TP = VBMy.TP(T) Then
                FormModifyT.DisplayTable(T)
                FormModifyT.SetUpKoma(T)
            Else
                FormModifyT.Combo1.SelectedIndex = VBMy.TP(T) - 1
            End If
        End If

        If FormModifyC.LoadF = True Then
            S = FormModifyC.VScroll1.Value
            If TableNo = 2 Then
                C = CNo(S)
            Else
                C = GC(DBC1(RI(0)))
                If C = 0 Then C = CNo(S)
            End If
            SetMovedC(C)
            If S = VBMy.CP(C) Then
                FormModifyC.DisplayTable(C)
                FormModifyC.SetUpKoma(C)
            Else
                FormModifyC.Combo1.SelectedIndex = VBMy.CP(C) - 1
            End If
        End If

        If FormModifyF.LoadF = True Then
            F2 = FormModifyF.VScroll1.Value
            F = FNo(F2)
            SetMovedF(F)
            If F2 = FP(F) Then
                FormModifyF.DisplayTable(F)
            Else
                FormModifyF.Combo1.SelectedIndex = FP(F) - 1
            End If
        End If

        If FormUpKoma.LoadF = True Then FormUpKoma.SetData()

        FormSure.ShowDialog()

        ' On acceptance, the step log is written with the FreeP slot when ModifyNo is 2. On
        ' rejection, the steps are undone and entry 0 goes back either to its grid position or
        ' into UpKoma at FreeP, shifting later items up.
        If OkF = True Then
            Mess = SetInt(KN)
            If ModifyNo = 2 Then
                Mess = Mess & SetInt(FreeP)
            End If

            For I = 0 To KN
                Mess = Mess & SetInt3(RI(I), RD(I), RH(I)) _
                & SetInt(RG(I)) & SetInt(RP(I))
            Next I

            SetDoM(ModifyNo, Mess + MarkedW)

        Else
            RestoreTTM(KN)

            If ModifyNo = 1 Then
                PushDown(RI(0), RD(0), RH(0), RG(0))
            Else
                For P = NUpKoma To FreeP Step -1
                    UpKoma(P + 1) = UpKoma(P)
                Next P
                UpKoma(FreeP) = RI(0) : NUpKoma = NUpKoma + 1
            End If
        End If

        ' The highlight arrays are cleared before the forms redisplay in their normal state.
        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)

        If FormModifyT.LoadF = True Then
            If FormModifyT.VScroll1.Value = VBMy.TP(T) Then
                FormModifyT.DisplayTable(T)
                FormModifyT.SetUpKoma(T)
            Else
                FormModifyT.Combo1.SelectedIndex = VBMy.TP(T) - 1
            End If
        End If

        If FormModifyC.LoadF = True Then
            If FormModifyC.VScroll1.Value = VBMy.CP(C) Then
                FormModifyC.DisplayTable(C)
                FormModifyC.SetUpKoma(C)
            Else
                FormModifyC.Combo1.SelectedIndex = CP(C) - 1
            End If
        End If

        If FormModifyF.LoadF = True Then
            If FormModifyF.VScroll1.Value = VBMy.FP(F) Then
                FormModifyF.DisplayTable(F)
            Else
                FormModifyF.Combo1.SelectedIndex = FP(F) - 1
            End If
        End If

        If FormModifyMT.LoadF = True Then
            FormModifyMT.DisplayTable()
            FormModifyMT.SetUpKoma()
        End If

        If FormModifyMC.LoadF = True Then
            FormModifyMC.DisplayTable()
            FormModifyMC.SetUpKoma()
        End If

        If FormUpKoma.LoadF = True Then FormUpKoma.SetData()

        SureF = False
    End Sub
    ''' <summary>
    ''' Undoes the step log from K downward, latest first. Entries with RP&lt;0 are pushed back in.
    ''' Other entries are pulled up, and the entry they point to is set to -2 so it is pushed back
    ''' when reached. Entry 0 is left for the caller.
    ''' </summary>
    Private Sub RestoreTTM(ByVal K As Integer)
        Do
            If RP(K) < 0 Then
                If K > 0 Then
                    PushDown(RI(K), RD(K), RH(K), RG(K))
                    K = K - 1
                Else
                    Exit Sub
                End If
            Else
                If K < 0 Then
                    Exit Sub
                End If
                PullUp(RI(K), RD(K), RH(K))
                RP(RP(K)) = -2
                K = K - 1
            End If
        Loop
    End Sub
    ''' <summary>
    ''' MovedF marks the hours in table T now filled by moved entries. Each sub-block is checked at
    ''' its start hour, and the hour advances by DBH+1 per sub-block. TableB marks former positions
    ''' with the member index whose DAT is T.
    ''' </summary>
    Public Sub SetMovedT(ByVal T As Integer)
        Dim II, I, D, H, S, K, DD, HH, J, L, M As Integer

        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)

        For S = 1 To MovedKomaN
            K = MovedKomaP(S)
            DD = RI(K)
            D = RD(K)
            H = RH(K)

            I = DD
            For J = 0 To DLN(DD)
                HH = TTable(T, D, H) Mod 10000

                L = DBQ(I) : II = DBH(I)

                If I <= HH And HH <= I + L Then
                    For K = 0 To II
                        MovedF(D, H + K) = 1
                    Next K
                End If
                I = I + L + 1 : H = H + II + 1
            Next J

        Next S

        For S = 1 To BeforeN
            K = BeforeP(S)
            DD = RI(K)
            D = RD(K)
            H = RH(K)

            I = DD
            For J = 0 To DLN(DD)
                L = DBQ(I) : II = DBH(I)
                For M = 0 To L
                    If T = DAT(I + M) Then

                        For K = 0 To II
                            TableB(D, H + K) = I + M
                        Next K
                    End If
                Next M
                I = I + L + 1 : H = H + II + 1
            Next J
        Next S

    End Sub
    ''' <summary>
    ''' Works like SetMovedT, except that a slot is highlighted only when the C cell holds the
    ''' sub-block's first member exactly. Former positions are not filled in.
    ''' </summary>
    Public Sub SetMovedC(ByVal C As Integer)
        Dim I, D, H, S, K, II, DD, HH, J, L As Integer

        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)

        For S = 1 To MovedKomaN
            K = MovedKomaP(S)
            DD = RI(K)
            D = RD(K)
            H = RH(K)

            I = DD
            For J = 0 To DLN(DD)
                HH = CTable(C, D, H) Mod 10000

                L = DBQ(I) : II = DBH(I)

                If I = HH Then
                    For K = 0 To II
                        MovedF(D, H + K) = 1
                    Next K
                End If
                I = I + L + 1 : H = H + II + 1
            Next J
        Next S

    End Sub
End Module
