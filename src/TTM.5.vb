' Finds and applies placements for a piece (koma) in the timetable, and keeps the shared tables,
' the unassigned-piece list and the edit records (SetDoM strings) in step. SuggestT lifts the
' piece or takes it from the unassigned list UpKoma. It tries ExeMove at every cell from the
' target onward under each use pattern and snapshots every successful trial into the Sug arrays.
' SuggestSure later replays the snapshot for the clicked cell, so it must follow a SuggestT call
' that found candidates. KomaDown, ChangeState/ChangeFix/ChangeFlex, CopyKoma and ScrapKoma edit
' tables and lists directly, using the SetInt/GetInt comma-field helpers.
Option Strict Off
Option Explicit On
Partial Module TTM
    ''' <summary>
    ''' Last day the SuggestT search scans to; not assigned here.
    ''' </summary>
    Private TryDateE As Integer
    ''' <summary>
    ''' NSug is the number of candidates found by SuggestT. FreeQ keeps its UpKoma position so
    ''' SuggestSure removes the same list entry.
    ''' </summary>
    Private NSug, FreeQ As Integer
    ''' <summary>
    ''' Indexed by ModifyNo; used as the prefix of the search title and the "not found" message.
    ''' </summary>
    Private WM() As String
    ''' <summary>
    ''' SugNo(D,H) holds the candidate number keyed by day and displayed hour, 0 meaning no
    ''' candidate; cleared at the start of each search.
    ''' </summary>
    Private SugNo(,) As Integer
    ''' <summary>
    ''' Per candidate: SugTop is its first SugData column, SugKN its KN (the entries run 0..KN), and
    ''' SugD/SugH the cell it was found at.
    ''' </summary>
    Private SugTop(), SugKN(), SugD(), SugH() As Integer
    ''' <summary>
    ''' SugData(0..4, n) stores RI, RD, RH, RG, RP for each moved piece; candidates are packed
    ''' back-to-back from column 1.
    ''' </summary>
    Private SugData(,) As Integer

    ''' <summary>
    ''' Marks in MovedF every hour covered by a segment of each moved piece whose DAF equals F. Each
    ''' piece is walked segment by segment from its recorded day and hour.
    ''' </summary>
    Public Sub SetMovedF(ByVal F As Integer)
        Dim TX, DX, HX, ADX, AHX, I, DNX, HNX, DAFX, DBQX, DBHX, J As Integer
        Dim K, M, SN As Integer

        'MovedFとTableBのクリア
        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)

        'MovedFを求める
        For M = 1 To MovedKomaN
            J = MovedKomaP(M) '動かされるコマ
            I = RI(J)
            ADX = RD(J)
            AHX = RH(J)
            DNX = DLN(I)
            K = I
            HNX = 0
            ' Runs DLN(I)+1 times, once per segment. Segment K spans DBQ(K)+1 entries and DBH(K)+1
            ' hours.
            Do While HNX <= DNX
                DBQX = DBQ(K)
                DBHX = DBH(K)
                For DX = 0 To DBQX
                    ' One matching entry in the segment is enough to mark all of the segment's
                    ' hours.
                    If F = DAF(K + DX) Then '数える条件
                        For HX = 0 To DBHX
                            MovedF(ADX, AHX + HX) = 1
                        Next HX
                    End If
                Next DX
                ' The next segment starts right below this one; e.g. AHX=3 with DBH=1 marks hours
                ' 3 and 4, and the next segment starts at 5.
                AHX = AHX + DBHX + 1
                K = K + DBQX + 1
                HNX = HNX + 1
            Loop
        Next M

    End Sub


    '代入候補手を求める
    Private Const MSug As Integer = 1000
    ''' <summary>
    ''' In move mode the piece is lifted first, so every trial sees its origin vacated and marked
    ''' -1. DHX is the gap between the clicked hour and the piece's top hour: candidates are keyed
    ''' by displayed hour HX while ExeMove gets the top hour LX. The search stops after the first
    ''' use pattern that yields any candidate; ExeMove results -1 and -3 end the pattern or the
    ''' whole search.
    ''' </summary>
    Public Sub SuggestT(ByVal T As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer, ByVal J As Integer)
        Dim TX, IX, HX, DX, WX, KX, DHX, MX, ADX, DD, HH, LX, MovedKomaN, K, I, NLX, TryDate, A, B, SN As Integer
        SettingNo = 4
        SettingKoma = KomaP
        FreeQ = FreeP
        SuggestedF = False
        DrawPosF = False
        OkF = False
        If TableNo = 1 Then FormModifyT.CancelMarkedKoma() Else FormModifyC.CancelMarkedKoma()
        If ModifyNo = 1 Then 'コマの移動
            If TableNo = 1 Then FormModifyT.DisplayKoma(D1, H1, 0) Else FormModifyC.DisplayKoma(D1, H1, 0)
            K = TTable(T, D1, H1)
            I = GetI(K)
            ' Top hour of the block containing H1; pieces spanning several hours are moved by
            ' their top.
            HX = FindTop(I, T, D1, H1)
            '移動元の引き抜き
            PullUp(I, D1, HX)
            ' The piece number comes from GetI and the 10000s part of the cell value is kept in
            ' RG. The PushDown calls below use this to put the piece back with its flags.
            RI(0) = I : RD(0) = D1 : RH(0) = HX : RG(0) = K \ 10000
            TTable(T, D1, H1) = -1
            DHX = H1 - HX
        Else 'コマの代入
            I = UpKoma(FreeP)
            RI(0) = I
            ' A negative DLH shifts the search down; e.g. DLH=-2 gives DHX=2, so hour HX is tried
            ' with top hour HX-2.
            If DLH(J) >= 0 Then DHX = 0 Else DHX = -DLH(J)
        End If

        '候補手を求める
        NSug = 0
        MovedKomaN = 0
        Array.Clear(SugNo, 0, SugNo.Length)
        TitleA = WM(ModifyNo) & "候補"
        GetUseParaModify()
        FormExe.btnPassKoma.Text = "次の時限へ"
        FormExe.Show()
        '移動候補のコマの動き
        FormExe.DisplayKomaModify(I)
        TryDate = DAT(I)
        For ADX = 1 To UseParaN
            ParaP = UseParaP(ADX)
            GetPara(ParaP)
            DispParaNo(UseParaNo(ADX))

            HH = H2
            ' Keeps the top hour at 1 or more; e.g. H2=1 with DHX=2 starts at hour 3.
            If HH - DHX < 1 Then HH = 1 + DHX
            For DD = D2 To TryDateE
                For HX = HH To NHour

                    LX = HX - DHX
                    If Not (TTable(TryDate, DD, LX) Mod 10000 = I AndAlso FindTop(I, TryDate, DD, LX) = LX) Then
                        If TableNo = 1 Then
                            FormModifyT.DrawPos(DD, HX, PosColor)
                            ExeMove(I, DD, LX)
                            FormModifyT.DrawPos(DD, HX, PicBackColor)
                        Else
                            FormModifyC.DrawPos(DD, HX, PosColor)
                            ExeMove(I, DD, LX)
                            FormModifyC.DrawPos(DD, HX, PicBackColor)
                        End If

                        ' PX is set by ExeMove: 0 is a successful placement, -1 abandons this
                        ' pattern, and -3 ends the search.
                        Select Case PX
                            Case 0
                                NSug = NSug + 1
                                SugNo(DD, HX) = NSug
                                SugTop(NSug) = MovedKomaN + 1
                                SugKN(NSug) = KN
                                SugD(NSug) = DD
                                SugH(NSug) = HX
                                For MX = 0 To KN
                                    MovedKomaN = MovedKomaN + 1
                                    SugData(0, MovedKomaN) = RI(MX)
                                    SugData(1, MovedKomaN) = RD(MX)
                                    SugData(2, MovedKomaN) = RH(MX)
                                    SugData(3, MovedKomaN) = RG(MX)
                                    SugData(4, MovedKomaN) = RP(MX)
                                Next MX
                                ' The trial is undone before the next cell. Putting the origin
                                ' piece back lets DisplayKoma draw the real table, and the PullUp
                                ' below lifts it again with -1 at (D1,H1) for the next trial.
                                RestoreTTM(KN)
                                If ModifyNo = 1 Then PushDown(RI(0), RD(0), RH(0), RG(0))
                                If TableNo = 1 Then
                                    FormModifyT.DisplayKoma(DD, HX, 2)
                                    FormModifyT.Picture1.Refresh()
                                Else
                                    FormModifyC.DisplayKoma(DD, HX, 2)
                                    FormModifyC.Picture1.Refresh()
                                End If
                                If ModifyNo = 1 Then
                                    PullUp(RI(0), RD(0), RH(0)) '動かされるコマ消去 
                                    TTable(T, D1, H1) = -1 '移動元に-1を書く 
                                End If
                                ' Ends the search so the next candidate, reserved MMove columns,
                                ' cannot push SugData beyond MSug entries.
                                If MovedKomaN + MMove > MSug Then
                                    MsgOkE("移動したコマの数が多いため、中止します。")
                                    GoTo TeEnd
                                End If
                            Case -1
                                GoTo MaxTry
                            Case -3
                                GoTo TeEnd
                        End Select
                    End If

                Next HX
MaxTry:
                ' A -1 exit also skips the remaining days of this pattern.
                If PX = -1 Then GoTo NextPara
                ' Days after the first are scanned from the first usable hour.
                HH = 1 + DHX
            Next DD
NextPara:
            If NSug > 0 Then GoTo TeEnd
        Next ADX
TeEnd:
        FormExe.Close()
        ' Puts the origin piece back, leaving the table as it was until SuggestSure applies a
        ' candidate.
        If ModifyNo = 1 Then PushDown(RI(0), RD(0), RH(0), RG(0)) 'コマの消去
        If NSug > 0 Then
            If TableNo = 1 Then
                FormModifyT.SettingOn() : SuggestedF = True : MessResult(ModifyNo)
                FormModifyT.DrawPos(D2, H2, PosColor) : DrawPosF = True
            Else
                FormModifyC.SettingOn() : SuggestedF = True : MessResult(ModifyNo)
                FormModifyC.DrawPos(D2, H2, PosColor) : DrawPosF = True
            End If
        Else
            MsgOkE(WM(ModifyNo) & "候補は見つかりませんでした｡")
            If TableNo = 1 Then FormModifyT.SettingOff() Else FormModifyC.SettingOff()
        End If
    End Sub
    ''' <summary>
    ''' Resolves the piece from the class-table cell, or from the unassigned list, and runs SuggestT
    ''' on the TTable row DAT(I).
    ''' </summary>
    Public Sub SuggestC(ByVal C As Integer, ByVal D1 As Integer, ByVal H1 As Integer, ByVal D2 As Integer, ByVal H2 As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer, ByVal J As Integer)
        Dim I, K, T As Integer

        If ModifyNo = 1 Then
            K = CTable(C, D1, H1)
            I = K Mod 10000
        Else
            I = UpKoma(FreeP)
        End If
        T = DAT(I)
        SuggestT(T, D1, H1, D2, H2, KomaP, FreeP, J)
    End Sub

    ''' <summary>
    ''' Removes entry FreeP by shifting later entries down; e.g. with NUpKoma=5 and FreeP=2, entries
    ''' 3..5 move to 2..4 and the count becomes 4.
    ''' </summary>
    Private Sub DeleteUpKoma(ByVal FreeP As Integer)
        Dim P As Integer

        For P = (FreeP + 1) To NUpKoma
            UpKoma(P - 1) = UpKoma(P)
        Next P
        NUpKoma = NUpKoma - 1
    End Sub

    '代入候補復元
    Public Sub SuggestSure(ByVal D As Integer, ByVal H As Integer)
        Dim NO, NX, MX, DX, HX, GX, PX As Integer
        ' Candidate number stored by SuggestT for this day and displayed hour.
        NO = SugNo(D, H)

        '1-1 代入候補だった
        If NO = 0 Then Exit Sub

        KN = SugKN(NO) 'コマ数
        NX = SugTop(NO)

        ' Reloads the R arrays with the snapshot taken when this candidate succeeded, so MakeSure
        ' sees the same state ExeMove produced.
        For MX = 0 To KN
            RI(MX) = SugData(0, NX) 'コマ
            RD(MX) = SugData(1, NX) 'D
            RH(MX) = SugData(2, NX) 'H
            RG(MX) = SugData(3, NX) 'G
            RP(MX) = SugData(4, NX) 'P
            NX = NX + 1
        Next MX

        If ModifyNo = 1 Then PullUp(RI(0), RD(0), RH(0)) Else DeleteUpKoma(FreeQ) '代入コマなら消去
        For MX = 1 To KN '他のコマ
            ' A negative RP marks a piece that ended up lifted; other pieces are put down at their
            ' recorded day, hour and flags.
            If RP(MX) < 0 Then PullUp(RI(MX), RD(MX), RH(MX)) Else PushDown(RI(MX), RD(MX), RH(MX), RG(MX))
        Next MX
        MakeSure(KN, FreeQ)
        ' When OkF is set, editing ends. Otherwise candidate marks and, in assign mode, the source
        ' piece are redrawn so another cell can be chosen.
        If OkF Then
            If TableNo = 1 Then FormModifyT.SettingOff() Else FormModifyC.SettingOff()
            Exit Sub
        End If

        If TableNo = 1 Then
            '候補手に表示
            For MX = 1 To NSug
                DX = SugD(MX)
                HX = SugH(MX)
                FormModifyT.DisplayKoma(DX, HX, 2)
            Next MX
            FormModifyT.Picture1.Refresh()
            '移動元に表示
            If ModifyNo = 2 Then
                FormModifyT.DisplayUpKoma(SettingKoma, 2)
                FormModifyT.Picture2.Refresh()
            End If
        Else
            '候補手に表示
            For MX = 1 To NSug
                DX = SugD(MX)
                HX = SugH(MX)
                FormModifyC.DisplayKoma(DX, HX, 2)
            Next MX
            FormModifyC.Picture1.Refresh()
            '移動元に表示
            If ModifyNo = 2 Then
                FormModifyC.DisplayUpKoma(SettingKoma, 2)
                FormModifyC.Picture2.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Places unassigned piece UpKoma(FreeP) at day D. DownNo 1 lets ExeMove shift other pieces
    ''' under each use pattern in turn. DownNo 2 lifts the pieces in the way with UpAll and appends
    ''' them to the unassigned list. DownNo 3 puts the piece down after CheckDownH and moves nothing
    ''' else.
    ''' </summary>
    Public Sub KomaDown(ByVal DownNo As Integer, ByVal KomaP As Integer, ByVal FreeP As Integer, ByVal J As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim DX, TrX, I, HX, A, M, P, GX As Integer, TitleX, GyoX As String

        ModifyNo = 2
        SettingKoma = KomaP
        DrawPosF = False
        OkF = False

        I = UpKoma(FreeP) '削除コマ
        If DLH(J) >= 0 Then
            HX = H
        Else
            HX = H + DLH(J)
            ' E.g. H=2 with DLH=-3 gives HX=-1, which is rejected.
            If HX < 1 Then OutMess(GetError(27) & "ため、代入できません。") : Exit Sub
        End If

        Select Case DownNo
            Case 1 '代入
                TitleA = "代入"
                '使用パターンNo
                GetUseParaModify()
                FormExe.btnPassKoma.Text = ""
                FormExe.Show()
                FormExe.DisplayKomaModify(I)
                RI(0) = I : RD(0) = D : RH(0) = HX : RG(0) = 0
                For A = 1 To UseParaN
                    ParaP = UseParaP(A)
                    GetPara(ParaP)
                    DispParaNo(UseParaNo(A))
                    ExeMove(I, D, HX)
                    ' Stops on success (0) or -2/-3; a -1 result moves on to the next pattern.
                    If PX = 0 Or PX = -2 Or PX = -3 Then Exit For
                Next A

                FormExe.Close()
                If PX = 0 Then
                    DeleteUpKoma(FreeP) '削除

                    MessResult(2)
                    MakeSure(KN, FreeP) '確定
                ElseIf PX > 0 Then
                    OutMess(GetError(PX) & "ため、代入できません。")
                End If

            Case 2 '引き抜き
                GetPara(0)
                ' FixTop, KM and KP are set here for UpAll; KM caps the lift at MMove pieces.
                FixTop = 20000
                KM = MMove : KP = 0
                RP(0) = -2
                RDD(1) = 0
                UpAll(I, D, HX)
                If PX = 0 Then
                    ' The unassigned list holds at most 2000 entries; BackD is called before
                    ' giving up.
                    If NUpKoma + KP > 2000 Then
                        BackD()
                        MsgOkE("未代入コマの数が多過ぎます。")
                        Exit Sub
                    Else
                        ' The record holds KP, then I, D, H, G of each lifted piece, then the
                        ' placed piece and FreeP.
                        GyoX = SetInt(KP)
                        For DX = 1 To KP
                            NUpKoma = NUpKoma + 1
                            UpKoma(NUpKoma) = RI(DX)
                            GyoX = GyoX & SetInt3(RI(DX), RD(DX), RH(DX)) & SetInt(RG(DX))
                        Next DX
                        PushDown(I, D, HX, 0) '引き抜きコマを消去
                        ' FreeP lies before the entries just appended, so deleting it does not
                        ' disturb them.
                        DeleteUpKoma(FreeP)
                        GyoX = GyoX & SetInt3(I, D, HX) & SetInt(FreeP)
                        SetDoM(19, GyoX)
                        DisplayAllTable()
                        If KP > 0 Then MsgOkI(KP.ToString & "個のコマを引き抜きました。")
                        OkF = True
                    End If
                ElseIf PX > 0 Then '逆に打たれたコマがある
                    OutMess(GetError(PX) & "ため、代入できません。")
                    Exit Sub
                End If
            Case 3 '打ち込み
                PX = CheckDownH(I, D, HX)
                If PX > 0 Then
                    OutMess(GetError(PX) & "ため、代入できません。")
                    Exit Sub
                End If
                PushDown(I, D, HX, 0) '打ち込みコマの消去
                DeleteUpKoma(FreeP)
                SetDoM(3, SetInt3(I, D, HX) & SetInt(FreeP))
                DisplayAllTable()
                OkF = True
        End Select

    End Sub

    ''' <summary>
    ''' Adds M to every TTable and CTable cell the piece covers from hour H on day D. Classes
    ''' GC(DBC1..DBC2) and teachers DAT(K..K+QX) are updated per segment; H is reused as the loop
    ''' variable.
    ''' </summary>
    Public Sub ChangeState(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer, ByVal M As Integer)
        Dim K, N, QX, HS, HE, CX, TX, X As Integer

        K = I
        HS = H
        For N = 0 To DLN(I)
            QX = DBQ(K)
            HE = HS + DBH(K)
            For H = HS To HE
                For CX = DBC1(K) To DBC2(K)
                    CTable(GC(CX), D, H) = CTable(GC(CX), D, H) + M
                Next CX
                For X = 0 To QX
                    TX = DAT(K + X)
                    TTable(TX, D, H) = TTable(TX, D, H) + M
                Next X
            Next H
            K = K + QX + 1
            HS = HE + 1
        Next N
    End Sub

    ''' <summary>
    ''' Toggles the 20000 part of every cell the piece covers. The test reads only the first
    ''' teacher's cell at each segment's top hour, e.g. 20037 becomes 37 and 37 becomes 20037.
    ''' </summary>
    Public Sub ChangeFix(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim K, N, QX, HS, HE, AX, CX, TX, X As Integer

        K = I
        HS = H
        For N = 0 To DLN(I)
            QX = DBQ(K)
            If TTable(DAT(K), D, HS) > 20000 Then AX = -20000 Else AX = 20000
            HE = HS + DBH(K)
            For H = HS To HE
                For CX = DBC1(K) To DBC2(K)
                    CTable(GC(CX), D, H) = CTable(GC(CX), D, H) + AX
                Next CX
                For X = 0 To QX
                    TX = DAT(K + X)
                    TTable(TX, D, H) = TTable(TX, D, H) + AX
                Next X
            Next H
            K = K + QX + 1
            HS = HE + 1
        Next N
    End Sub

    ''' <summary>
    ''' Toggles the 10000 part the same way, tested on the first teacher's cell; e.g. 10037 becomes
    ''' 37 and 37 becomes 10037.
    ''' </summary>
    Public Sub ChangeFlex(ByVal I As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim K, N, QX, HS, HE, AX, CX, TX, X As Integer

        K = I
        HS = H
        For N = 0 To DLN(I)
            QX = DBQ(K)
            If TTable(DAT(K), D, HS) > 10000 Then AX = -10000 Else AX = 10000
            HE = HS + DBH(K)
            For H = HS To HE
                For CX = DBC1(K) To DBC2(K)
                    CTable(GC(CX), D, H) = CTable(GC(CX), D, H) + AX
                Next CX
                For X = 0 To QX
                    TX = DAT(K + X)
                    TTable(TX, D, H) = TTable(TX, D, H) + AX
                Next X
            Next H
            K = K + QX + 1
            HS = HE + 1
        Next N
    End Sub

    ''' <summary>
    ''' Appends copies of UpKoma(PA..PB). The For bounds are fixed on entry, so copies added past PB
    ''' are not re-read. A message appears only when the 2000 limit cut the copy short.
    ''' </summary>
    Public Sub CopyKoma()
        Dim I, N, P As Integer, MessX, GyoX As String

        N = 0
        MessX = ""
        GyoX = ""
        For P = PA To PB
            If NUpKoma >= 2000 Then
                MessX = MessX & "未代入コマの数が多過ぎます。" & vbCrLf
                Exit For
            End If
            I = UpKoma(P)
            Plus1(I)
            N = N + 1
            NUpKoma = NUpKoma + 1
            UpKoma(NUpKoma) = I
            GyoX = GyoX & SetInt(I)
        Next P
        If N > 0 Then
            ' Record is N followed by the copied piece numbers.
            SetDoM(11, SetInt(N) & GyoX)
            DisplayAllTable()
        End If
        If Len(MessX) > 0 Then
            ' Str puts a leading space before a non-negative number; Mid drops it.
            If N > 0 Then MessX = MessX & Mid(Str(N), 2) & "個のコマを複製しました。" Else MessX = MessX & "コマを複製できませんでした。"
            MsgOkE(MessX)
        End If
    End Sub

    ''' <summary>
    ''' Removes UpKoma(PA..PB) and closes the gap. The record keeps N, PA and the removed pieces so
    ''' their positions are known.
    ''' </summary>
    Public Sub ScrapKoma()
        Dim I, N, P As Integer, GyoX As String

        N = PB - PA + 1
        GyoX = SetInt(N) & SetInt(PA)
        For P = PA To PB
            I = UpKoma(P)
            Minus1(I)
            GyoX = GyoX & SetInt(I)
        Next P
        For P = PB + 1 To NUpKoma
            UpKoma(P - N) = UpKoma(P)
        Next P
        NUpKoma = NUpKoma - N
        SetDoM(12, GyoX)
        DisplayAllTable()
    End Sub

    ''' <summary>
    ''' KomaRank is R*MSug plus a class part, so subtracting MSug lowers R by one in step with DLU;
    ''' e.g. 3005 becomes 2005.
    ''' </summary>
    Private Sub Minus1(ByVal I As Integer)
        DLU(I) = DLU(I) - 1
        KomaRank(I) = KomaRank(I) - MSug
    End Sub

    Public Sub Plus1(ByVal I As Integer)
        DLU(I) = DLU(I) + 1
        KomaRank(I) = KomaRank(I) + MSug
    End Sub

    ''' <summary>
    ''' Starting at a group head I, walks the groups of DLQ(I)+1 entries to DNA. Each head gets rank
    ''' R*1000 plus GC(DAC1(I)), with R=DLQ+DLH+(DLU mod MMove) capped at 99; e.g. 1+2+0 with class
    ''' 5 gives 3005.
    ''' </summary>
    Public Sub SetRank(ByVal I As Integer)
        Dim R, CX, QX, UX, HX As Integer

        Do
            QX = DLQ(I)
            UX = DLU(I) Mod MMove
            HX = DLH(I)
            CX = GC(DAC1(I))
            R = QX + HX + UX
            If R > 99 Then R = 99
            KomaRank(I) = R * MSug + CX
            I = I + QX + 1
        Loop While I <= DNA
    End Sub

    Private Sub UnDeleteKoma(ByVal I As Integer, ByVal P As Integer)
        Dim Q As Integer

        For Q = NUpKoma To P Step -1
            UpKoma(Q + 1) = UpKoma(Q)
        Next Q
        UpKoma(P) = I
        NUpKoma = NUpKoma + 1
    End Sub

    Private Sub DeleteKoma(ByVal P As Integer)
        Dim Q As Integer

        For Q = (P + 1) To NUpKoma
            UpKoma(Q - 1) = UpKoma(Q)
        Next Q
        NUpKoma = NUpKoma - 1
    End Sub

    ''' <summary>
    ''' Str gives non-negative numbers a leading space, which Mid removes; e.g. 37 gives "37," and
    ''' -1 gives "-1,".
    ''' </summary>
    Public Function SetInt(ByVal A As Integer) As String
        If A >= 0 Then Return Mid(Str(A), 2) & "," Else Return Str(A) & ","
    End Function

    Public Function SetInt3(ByVal A1 As Integer, ByVal A2 As Integer, ByVal A3 As Integer) As String
        Return SetInt(A1) & SetInt(A2) & SetInt(A3)
    End Function

    Public Function SetInt4(ByVal A1 As Integer, ByVal A2 As Integer, ByVal A3 As Integer, ByVal A4 As Integer) As String
        Return SetInt(A1) & SetInt(A2) & SetInt(A3) & SetInt(A4)
    End Function

    ''' <summary>
    ''' Tab-terminated field, read back by GetStr.
    ''' </summary>
    Public Function SetStr(ByVal A As String) As String
        Return A & vbTab
    End Function

    ''' <summary>
    ''' Consumes the first comma field of A; e.g. "12,-3," returns 12 and leaves "-3,". A last field
    ''' with no comma takes the rest of A.
    ''' </summary>
    Public Function GetInt(ByRef A As String) As Integer
        Dim P As Integer, S As String

        P = InStr(A, ",")
        If P = 0 Then
            S = A
            A = ""
        Else
            S = Left(A, P - 1)
            A = Mid(A, P + 1)
        End If
        Return CInt(Val(S))
    End Function

    ''' <summary>
    ''' Reads three consecutive fields, in the order SetInt3 wrote them.
    ''' </summary>
    Private Sub GetInt3(ByRef A As String, ByRef I As Integer, ByRef D As Integer, ByRef H As Integer)
        I = GetInt(A)
        D = GetInt(A)
        H = GetInt(A)
    End Sub

    Private Sub GetInt4(ByRef A As String, ByRef A1 As Integer, ByRef A2 As Integer, ByRef A3 As Integer, ByRef A4 As Integer)
        A1 = GetInt(A)
        A2 = GetInt(A)
        A3 = GetInt(A)
        A4 = GetInt(A)
    End Sub

    ''' <summary>
    ''' Same as GetInt but splits on a tab and returns the text.
    ''' </summary>
    Private Function GetStr(ByRef A As String) As String
        Dim P As Integer, S As String

        P = InStr(A, vbTab)
        If P = 0 Then
            S = A
            A = ""
        Else
            S = Left(A, P - 1)
            A = Mid(A, P + 1)
        End If
        Return S
    End Function

    ''' <summary>
    ''' Rebuilds only when ChangedSBLF is set. SSNo maps each S name to its first occurrence. BSNo
    ''' maps a B name to its matching S index, else to 300 plus its first B occurrence. DS1/DS2 take
    ''' the LName pairs whose names both resolve, counted in NLX.
    ''' </summary>
    Public Sub SetSBL()
        Dim NameX As String
        Dim X, Y, S1, S2 As Integer

        If ChangedSBLF Then
            For X = 1 To NS
                NameX = SName(X)
                SSNo(X) = X
                For Y = 1 To X - 1
                    If NameX = SName(Y) Then
                        SSNo(X) = Y
                        Exit For
                    End If
                Next Y
            Next X
            For X = 1 To NB
                NameX = BName(X)
                BSNo(X) = 300 + X
                For Y = 1 To NS
                    If NameX = SName(Y) Then
                        BSNo(X) = Y
                        Exit For
                    End If
                Next Y
                If BSNo(X) > 300 Then
                    For Y = 1 To X - 1
                        If NameX = BName(Y) Then
                            BSNo(X) = 300 + Y
                            Exit For
                        End If
                    Next Y
                End If
            Next X
            NLX = 0
            For X = 1 To NL
                S1 = SearchSB(LName(X, 0))
                S2 = SearchSB(LName(X, 1))
                If S1 > 0 And S2 > 0 Then
                    NLX = NLX + 1
                    DS1(NLX) = S1
                    DS2(NLX) = S2
                End If
            Next X
            ChangedSBLF = False
        End If
    End Sub

    ''' <summary>
    ''' S names are searched before B names, and B results are offset by 300; e.g. the third B name
    ''' gives 303, and an unknown name gives 0.
    ''' </summary>
    Private Function SearchSB(ByVal A As String) As Integer
        Dim X As Integer

        For X = 1 To NS
            If SName(X) = A Then Return X
        Next X
        For X = 1 To NB
            If BName(X) = A Then Return X + 300
        Next X
        Return 0
    End Function
End Module
