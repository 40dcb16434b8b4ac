' Edits timetable pieces: RepairKoma copies pending pieces into a data grid for rework, and GKoma
' cuts, copies or pastes every piece that starts and ends inside a selected hour range of one day.
' A circular undo history also lives here. SetDoM stores an operation code in DoNo and its encoded
' arguments in DoW at position DoP, which wraps within 0..MMove. UnDoM reverses the entry at DoP
' and steps back; ReDoM steps forward and replays the entry. A negated code marks an entry as
' undone, and calls that change the tables end by setting WriteF.
Option Strict Off
Option Explicit On
Partial Module TTM

    ''' <summary>
    ''' Parallel 1-based buffers filled by GKomaCopy and read by GKomaCut and GKomaPaste, indices
    ''' 1..GKomaN: the piece index, the hour offset from GHourS (1 = first selected hour), and the
    ''' table value divided by 10000.
    ''' </summary>
    Private GKomaNo() As Integer
    Private GKomaH() As Integer
    Private GKomaM() As Integer

    '計コマの修復
    Public Sub RepairKoma()
        Dim F, i, j, ND, N, H, M, S As Integer

        ' The range PA..PB of the UpKoma list is processed; UpKomaE may be lowered below if the
        ' grid fills up.
        ModeNo = 3
        UpKomaS = PA
        UpKomaE = PB
        UpKomaF = True

        FormMain.SetTTA()
        FormEditShow(7)

        ' ND is the count of grid rows in use, so copies are appended after row ND.
        ND = DNA
        With FormDataA(7).DataGridView1
            For j = UpKomaS To UpKomaE
                i = UpKoma(j)
                N = DLQ(i)
                ' A piece needs N+1 rows and the grid holds at most 3000. With ND=2995, N=4 the
                ' total is exactly 3000 and fits; with N=5 the loop stops, and UpKomaE is cut back
                ' to the last piece actually copied.
                If ND + N + 1 > 3000 Then
                    MsgOkE("コマデータの数が多過ぎます。")
                    UpKomaE = j - 1
                    Exit For
                End If

                Minus1(i)

                ' H is the 1-based row of the first copy. Row i+F of the source maps to grid index
                ' i+F-1, since grid rows are 0-based.
                H = ND + 1
                For F = 0 To N
                    ND = ND + 1
                    For M = 1 To 8
                        .Rows(ND - 1).Cells(M - 1).Value = .Rows(i + F - 1).Cells(M - 1).Value
                    Next
                Next
                '訓練項目記録
                S = DLH(i)
                ' Integer division: the check passes once DLU(i) reaches MMove (for non-negative
                ' values). The eighth column of the first copied row then gets "*" when DLH(i) is
                ' nonzero, and is emptied otherwise.
                If DLU(i) \ MMove > 0 Then
                    If S = 0 Then
                        .Rows(H - 1).Cells(7).Value = ""
                    Else
                        .Rows(H - 1).Cells(7).Value = "*"
                    End If
                End If

                ' Walks DLN(i)+1 sub-blocks, setting the fourth column of each block's first row
                ' to "1". H and M advance by the same DBQ(M) step, so target and source stay
                ' aligned.
                If S = 0 Then
                    M = i
                    For F = 0 To DLN(i)
                        .Rows(H - 1).Cells(3).Value = "1"
                        H = H + DBQ(M)
                        M = M + DBQ(M)
                    Next
                End If
            Next
        End With

        ' Marks the grid data as changed and the file as needing to be saved.
        FormDataA(7).ChangeF = True
        WriteF = True
    End Sub

    '特殊コマ選択
    Public Sub GKoma()
        Select Case MenuNo
            ' A cut copies first, so the buffers hold the cut pieces for a later paste. The undo
            ' history is then cleared, so no entry recorded before the cut can be undone.
            Case 1 '切取り
                GKomaCopy()
                GKomaCut()
                If GKomaN > 0 Then
                    ResetDoM()
                    WriteF = True
                    MsgOkI(GKomaN.ToString & "コマを切り取りました。")
                End If
            Case 2 'コピー
                ' Copying leaves the tables untouched, so neither the history nor WriteF is
                ' changed.
                GKomaCopy()
                If GKomaN > 0 Then
                    MsgOkI(GKomaN.ToString & "コマをコピーしました。")
                End If
            Case 3 '貼り付け
                ' Pasting also clears the undo history, even when nothing could be placed.
                GKomaPaste()
                ResetDoM()
                WriteF = True
        End Select
    End Sub

    Private Sub GKomaCopy()
        Dim D, H, K, S, I, J, L, M, Z As Integer
        Dim F As Boolean

        GKomaN = 0
        GHourN = 0
        D = GDay
        For H = GHourS To GHourE
            GHourN = GHourN + 1
            ' M is the first buffer slot of the current hour. The duplicate check below scans only
            ' entries added for this same hour.
            M = GKomaN + 1
            For Z = 1 To NT
                J = TNo(Z)
                S = TTable(J, D, H)
                ' A positive table value means the cell is occupied. GetI turns it into a piece
                ' index, and FindTop gives the hour where that piece starts.
                If S > 0 Then
                    I = GetI(S)
                    K = FindTop(I, J, D, H)
                    ' A piece is taken only at its first hour and only if its span ends within the
                    ' range. With GHourE=5, a piece starting at 4 with DLH=1 gives 5 and is kept;
                    ' with DLH=2 it gives 6 and is skipped.
                    If H = K And K + DLH(I) <= GHourE Then
                        F = False
                        For L = M To GKomaN
                            ' The same piece can appear under several J in one hour; it is
                            ' recorded once.
                            If GKomaNo(L) = I Then
                                F = True
                                Exit For
                            End If
                        Next
                        If F = False Then
                            GKomaN = GKomaN + 1
                            GKomaNo(GKomaN) = I
                            GKomaH(GKomaN) = GHourN
                            ' Integer division keeps only the part of S above 10000s, e.g. S=30012
                            ' stores 3.
                            GKomaM(GKomaN) = S \ 10000
                        End If
                    End If
                End If
            Next
        Next
    End Sub

    Private Sub GKomaCut()
        Dim D, H, I, K, M As Integer

        D = GDay
        For H = 1 To GKomaN
            I = GKomaNo(H)
            ' Rebuilds the absolute hour from the stored offset: with GHourS=3 and offset 2, K=4.
            ' PullUp runs before Minus1 for each piece.
            K = GHourS + GKomaH(H) - 1
            M = GKomaM(H)
            PullUp(I, D, K)
            Minus1(I)
        Next

        DisplayAllTable()
    End Sub

    Private Sub GKomaPaste()
        Dim E, F As String
        Dim D, H, I, K, M, NA, NF, NL, Z As Integer

        E = ""
        F = ""
        ' GetPara(0) is called before any checks are made.
        GetPara(0)
        NA = 0 : NF = 0 : NL = 0
        D = GDay
        For H = 1 To GKomaN
            I = GKomaNo(H)
            ' K uses the current GHourS, so pasted pieces keep their relative order but land under
            ' the hour range now selected.
            K = GHourS + GKomaH(H) - 1
            M = GKomaM(H)
            ' A zero from CheckDown lets the piece be placed with its stored divided value.
            ' Otherwise it joins the UpKoma list, which is capped at 2000 entries; pieces that
            ' miss the cap are counted in NL.
            Z = CheckDown(I, D, K)
            If Z = 0 Then
                NA = NA + 1
                PushDown(I, D, K, M)
                Plus1(I)
            Else
                NF = NF + 1
                If NUpKoma < 2000 Then
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = I
                    Plus1(I)
                    F = F & SetInt(I)
                Else
                    NL = NL + 1
                End If

            End If
        Next

        ' The tables are redrawn only if at least one piece was placed or listed.
        If NA + NF > 0 Then DisplayAllTable()

        E = NA.ToString & "コマを貼り付けしました。"
        ' NF counts every piece not placed, including those that were still added to the UpKoma
        ' list. Any such piece turns the message into an error box.
        If NF > 0 Then
            E = E & vbCrLf & NF.ToString & "コマを貼り付けできませんでした。"
            If NL > 0 Then E = E & vbCrLf & "未代入コマが多過ぎます。"
            MsgOkE(E)
        Else
            MsgOkI(E)
        End If
    End Sub

    '１つ前に戻す
    Public Sub UnDoM()
        Dim W, J, H1 As String
        Dim I, PN, H, M1, M2, TI, D, M3, U, F, IR, DR, T1, T2, M As Integer

        ' Takes the current entry and negates its code to mark it undone. It then steps back, so
        ' index 0 wraps to MMove.
        PN = DoNo(DoP)
        W = DoW(DoP)
        DoNo(DoP) = -DoNo(DoP)
        DoP = DoP - 1
        If DoP < 0 Then DoP = MMove

        Select Case PN
            Case 1, 2 '空き時間作成のみは、仮編集後と本編集後も同じ

                ' The GetInt calls below take fields from W one after another. Their order must
                ' match the way the entry's string was composed.
                U = GetInt(W) '作業の数
                If PN = 2 Then F = GetInt(W) 'ラベル番号
                ' Records 0..U are read, five fields each; record 0 is handled separately after
                ' the loop.
                For I = 0 To U
                    RI(I) = GetInt(W) 'コマ番号
                    RD(I) = GetInt(W) '日付
                    RH(I) = GetInt(W) '時限
                    RG(I) = GetInt(W) 'コマ数
                    RP(I) = GetInt(W) '元に戻すデータのポインタ
                Next

                ' Steps are reversed from last to first. A negative fifth field selects PushDown;
                ' otherwise PullUp is used. ReDoM chooses the opposite way for the same sign.
                For I = U To 1 Step -1
                    If RP(I) < 0 Then
                        PushDown(RI(I), RD(I), RH(I), RG(I))
                    Else
                        PullUp(RI(I), RD(I), RH(I))
                    End If
                Next
                ' Code 1 restores piece 0 with PushDown, while code 2 restores it with
                ' UnDeleteKoma and label number F.
                If PN = 1 Then
                    PushDown(RI(0), RD(0), RH(0), RG(0))
                Else
                    UnDeleteKoma(RI(0), F)
                End If

                ' Second section of the entry: label marks to restore, four fields each.
                U = GetInt(W)
                For I = 1 To U
                    F = GetInt(W) 'ラベル番号
                    IR = GetInt(W) 'ラベル種類
                    DR = GetInt(W) 'ラベル日数
                    TI = GetInt(W) '有無
                    FormLabelA(F).DoMark(IR, DR)
                Next

            Case 18, 20 '仮編集後の操作
                U = GetInt(W) '作業の数

                For I = 0 To U
                    RI(I) = GetInt(W) 'コマ番号
                    RD(I) = GetInt(W) '日付
                    RH(I) = GetInt(W) '時限
                    RG(I) = GetInt(W) 'コマ数
                Next

                ' The moved piece is lifted first. Then each displaced piece, in reverse order, is
                ' pushed back and dropped from the end of the UpKoma list.
                GetInt3(W, M1, D, H)
                PullUp(M1, D, H)
                For I = U To 1 Step -1
                    NUpKoma = NUpKoma - 1
                    PushDown(RI(I), RD(I), RH(I), RG(I))
                Next
                PushDown(RI(0), RD(0), RH(0), RG(0))

            Case 19
                U = GetInt(W) '作業の数

                ' Unlike codes 18 and 20, there is no record 0; the piece is restored by
                ' UnDeleteKoma before being lifted.
                For I = 1 To U
                    RI(I) = GetInt(W) 'コマ番号
                    RD(I) = GetInt(W) '日付
                    RH(I) = GetInt(W) '時限
                    RG(I) = GetInt(W) 'コマ数
                Next

                GetInt3(W, M1, D, H)
                F = GetInt(W)
                UnDeleteKoma(M1, F)
                PullUp(M1, D, H)
                For I = U To 1 Step -1
                    NUpKoma = NUpKoma - 1
                    PushDown(RI(I), RD(I), RH(I), RG(I))
                Next

            Case 3
                'ラベル複数のADD
                'ラベル複数のDEL
                GetInt3(W, M1, D, H)
                F = GetInt(W) 'ラベル番号
                UnDeleteKoma(M1, F)
                PullUp(M1, D, H)

            Case 4
                PN = GetInt(W)
                For I = 1 To PN
                    'これらの時限につけていた空き時間を消す
                    GetInt3(W, M1, D, H)
                    NUpKoma = NUpKoma - 1
                    PushDown(M1, D, H, 0)
                Next
            Case 5, 6
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    ' ReDoM makes the same call, so ChangeFix serves as its own inverse; the same
                    ' holds for ChangeFlex below.
                    ChangeFix(M1, D, H)
                Next
            Case 7, 8
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    ChangeFlex(M1, D, H)
                Next
            Case 9, 10
                F = GetInt(W) '表番号
                GetInt3(W, T1, D, H)

                ' Undo and redo share this toggle. For TTable and CTable, -1 becomes 0 and any
                ' other value becomes -1. For FTable, x becomes -x-1, which is self-inverse: 3
                ' becomes -4, and -4 becomes 3.
                Select Case F
                    Case 1
                        If TTable(T1, D, H) = -1 Then
                            TTable(T1, D, H) = 0
                        Else
                            TTable(T1, D, H) = -1
                        End If
                    Case 2
                        If CTable(T1, D, H) = -1 Then
                            CTable(T1, D, H) = 0
                        Else
                            CTable(T1, D, H) = -1
                        End If
                    Case 3
                        FTable(T1, D, H) = -FTable(T1, D, H) - 1
                End Select
            Case 11
                U = GetInt(W) 'コマ数
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Minus1(IR)
                Next
                ' The pieces are assumed to sit at the end of the UpKoma list, so only the count
                ' is reduced.
                NUpKoma = NUpKoma - U
            Case 12
                U = GetInt(W) 'コマ数
                F = GetInt(W) '位置
                ' Opens a gap of U slots at position F and refills it. Example: NUpKoma=5, F=2,
                ' U=2 moves entries 2..5 to 4..7, writes the pieces at 2 and 3, and sets NUpKoma
                ' to 7.
                For I = NUpKoma To F Step -1
                    UpKoma(I + U) = UpKoma(I)
                Next
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Plus1(IR)
                    UpKoma(F) = IR
                    F = F + 1
                Next
                NUpKoma = NUpKoma + U
            Case 13
                U = GetInt(W) 'コマ数
                M = GetInt(W)
                F = GetInt(W)
                ' The M pieces appended at the end are dropped before U pieces are reinserted at
                ' F. Minus1 then runs on the M dropped pieces.
                NUpKoma = NUpKoma - M
                For I = NUpKoma To F Step -1
                    UpKoma(I + U) = UpKoma(I)
                Next
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Plus1(IR)
                    UpKoma(F) = IR
                    F = F + 1
                Next
                NUpKoma = NUpKoma + U
                For I = 1 To M
                    IR = GetInt(W) 'コマ番号
                    Minus1(IR)
                Next
            Case 14
                U = GetInt(W) 'コマ数
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Minus1(IR)
                Next
                NUpKoma = NUpKoma - U
            Case 15
                F = GetInt(W)
                H = GetInt(W)
                J = GetStr(W)
                H1 = GetStr(W)
                ' Restores the label with the first stored string. ReDoM applies the second one.
                FormLabelA(F).DoCorrectLabel(H, J)
            Case 16
                F = GetInt(W)
                D = GetInt(W)
                T1 = GetInt(W)
                T2 = GetInt(W)
                ' Computes the reverse of the stored move. Example: D=3, T1=5, T2=8 gives (5, 7,
                ' 3); D=3, T1=8, T2=5 gives (5, 10, 9).
                If T2 > T1 Then
                    M1 = D + T2 - T1 - 1
                    M2 = T2 - 1
                    M3 = D
                Else
                    M1 = T2
                    M2 = T2 + T1 - D
                    M3 = T1 + 1
                End If
                FormLabelA(F).DoMoveLabel(M1, M2, M3)
            Case 17
                U = GetInt(W)
                For I = 1 To U
                    F = GetInt(W) 'ラベル番号
                    H = GetInt(W) 'ラベル種類
                    D = GetInt(W) 'ラベル日数
                    TI = GetInt(W) '有無
                    FormLabelA(F).DoMark(H, D)
                Next
        End Select

        DisplayAllTable()

        WriteF = True
    End Sub

    'UnDoと逆のことを行う
    Public Sub ReDoM()
        Dim W, J, P As String
        Dim I, PN, H, TI, D, U, F, IR, DR, M1, T1, T2, H1, H2, M As Integer

        ' Moves forward with wrap-around and restores the positive code, making the entry active
        ' again.
        DoP = DoP + 1
        If DoP > MMove Then DoP = 0

        DoNo(DoP) = -DoNo(DoP)

        PN = DoNo(DoP)
        W = DoW(DoP)

        Select Case PN
            Case 1
                U = GetInt(W) '作業の数

                GetInt3(W, M1, D, H)
                PullUp(M1, D, H)

                ' Both label-number fields are read only to skip past them in W.
                F = GetInt(W) 'ラベル番号
                F = GetInt(W) 'ラベル番号

                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    PN = GetInt(W)

                    ' The sign field is read here; a negative value selects PullUp, and otherwise
                    ' the piece is pushed down by PN.
                    If GetInt(W) < 0 Then
                        PullUp(M1, D, H)
                    Else
                        PushDown(M1, D, H, PN)
                    End If
                Next
                U = GetInt(W)
                For I = 1 To U
                    F = GetInt(W) 'ラベル番号
                    IR = GetInt(W) 'ラベル種類
                    DR = GetInt(W) 'ラベル日数
                    TI = GetInt(W) '有無
                    FormLabelA(F).DoMark(IR, TI)
                Next
            Case 2
                U = GetInt(W)
                F = GetInt(W) 'ラベル番号
                DeleteKoma(F)

                ' The position is read only to skip it, because DeleteKoma has already removed the
                ' piece.
                GetInt3(W, M1, D, H)

                F = GetInt(W) 'ラベル番号
                F = GetInt(W) 'ラベル番号

                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    PN = GetInt(W)

                    If GetInt(W) < 0 Then
                        PullUp(M1, D, H)
                    Else
                        PushDown(M1, D, H, PN)
                    End If
                Next
            Case 18, 20
                U = GetInt(W)

                GetInt3(W, M1, D, H)
                PN = GetInt(W)
                PullUp(M1, D, H)

                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    PN = GetInt(W)
                    ' Each displaced piece is appended to the UpKoma list and lifted. The final
                    ' triple is then pushed with 0.
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = M1
                    PullUp(M1, D, H)
                Next
                GetInt3(W, M1, D, H)
                PushDown(M1, D, H, 0)
            Case 19
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    PN = GetInt(W)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = M1
                    PullUp(M1, D, H)
                Next

                GetInt3(W, M1, D, H)
                F = GetInt(W) 'ラベル番号
                DeleteKoma(F)
                PushDown(M1, D, H, 0)
            Case 3
                GetInt3(W, M1, D, H)
                F = GetInt(W) 'ラベル番号
                DeleteKoma(F)
                PushDown(M1, D, H, 0)
            Case 4
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = M1
                    PullUp(M1, D, H)
                Next
            Case 5, 6
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    ChangeFix(M1, D, H)
                Next
            Case 7, 8
                U = GetInt(W)
                For I = 1 To U
                    GetInt3(W, M1, D, H)
                    ChangeFlex(M1, D, H)
                Next
            Case 9, 10
                F = GetInt(W) '表番号
                GetInt3(W, T1, D, H)

                Select Case F
                    Case 1
                        If TTable(T1, D, H) = -1 Then
                            TTable(T1, D, H) = 0
                        Else
                            TTable(T1, D, H) = -1
                        End If
                    Case 2
                        If CTable(T1, D, H) = -1 Then
                            CTable(T1, D, H) = 0
                        Else
                            CTable(T1, D, H) = -1
                        End If
                    Case 3
                        FTable(T1, D, H) = -FTable(T1, D, H) - 1
                End Select
            Case 11
                U = GetInt(W) 'コマ数
                For I = 1 To U
                    F = GetInt(W) 'コマ番号
                    Plus1(F)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = F
                Next
            Case 12
                U = GetInt(W) 'コマ数
                F = GetInt(W) '位置
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Minus1(IR)
                Next
                ' Closes the gap at F by moving later entries down U places; this is the reverse
                ' of the shift in UnDoM.
                For I = F + U To NUpKoma
                    UpKoma(I - U) = UpKoma(I)
                Next
                NUpKoma = NUpKoma - U
            Case 13
                U = GetInt(W) 'コマ数
                M = GetInt(W)
                F = GetInt(W)
                For I = 1 To U
                    IR = GetInt(W) 'コマ番号
                    Minus1(IR)
                Next
                ' The U pieces at F are removed. Then the M pieces are appended at the end,
                ' mirroring the undo.
                For I = F + U To NUpKoma
                    UpKoma(I - U) = UpKoma(I)
                Next
                NUpKoma = NUpKoma - U
                For I = 1 To M
                    IR = GetInt(W) 'コマ番号
                    Plus1(IR)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = IR
                Next
            Case 14
                U = GetInt(W) 'コマ数
                For I = 1 To U
                    F = GetInt(W) 'コマ番号
                    Plus1(F)
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = F
                Next
            Case 15
                F = GetInt(W)
                H = GetInt(W)
                J = GetStr(W)
                P = GetStr(W)
                FormLabelA(F).DoCorrectLabel(H, P)
            Case 16
                F = GetInt(W)
                H1 = GetInt(W)
                H2 = GetInt(W)
                D = GetInt(W)
                FormLabelA(F).DoMoveLabel(H1, H2, D)
            Case 17
                U = GetInt(W)
                For I = 1 To U
                    F = GetInt(W) 'ラベル番号
                    IR = GetInt(W) 'ラベル種類
                    DR = GetInt(W) 'ラベル日数
                    TI = GetInt(W) '有無
                    FormLabelA(F).DoMark(IR, TI)
                Next
        End Select
        DisplayAllTable()
        WriteF = True
    End Sub


    Public Sub SetDoM(ByVal PW As Integer, ByVal W As String)
        Dim I As Integer

        ' Advances to the next slot in the ring. When the ring wraps, the oldest entry is
        ' overwritten.
        DoP = DoP + 1
        If DoP > MMove Then DoP = 0
        DoNo(DoP) = PW
        DoW(DoP) = W
        Shiori(DoP) = False

        I = DoP + 1
        If I > MMove Then I = 0
        ' Zeroing the following slot ends the redo chain. Code 0 matches no case, so a redo into
        ' it changes nothing in the tables.
        DoNo(I) = 0


        FormMain.SetMenuDoM()
        WriteF = True
    End Sub

    Public Sub ResetDoM()
        ' Empties the whole history and refreshes the menu state. WriteF is left unchanged.
        DoP = 0
        Array.Clear(DoNo, 0, DoNo.Length)
        Array.Clear(DoW, 0, DoW.Length)
        Array.Clear(Shiori, 0, Shiori.Length)
        FormMain.SetMenuDoM()
    End Sub

    Private Sub MessResult(ByVal ModifyNo As Integer)
        Dim M As String

        ' The prefix is chosen by ParaModifyNo. The index is offset from ParaP by 16 (e.g.
        ' ParaP=17 gives KNum(1)) or by 23 (e.g. ParaP=24 gives KNum(1)).
        If ParaModifyNo < 8 Then
            M = "割付条件" & KNum(ParaP - 17 + 1) & "で" & WM(ModifyNo)
        Else
            M = "自動割付" & KNum(ParaP - 24 + 1) & "で" & WM(ModifyNo)
        End If

        ' A completed change goes to the status bar; a candidate search goes through SetMess.
        If SuggestedF = False Then
            M = M & "しました。"
            FormMain.ToolStripStatusLabel1.Text = M
        Else
            M = M & "候補を検索しました。"
            SetMess(M)
        End If
    End Sub

End Module
