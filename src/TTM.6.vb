' Runs the slot (コマ) assignment passes and reports on them. PushTry walks the entry list group by
' group: it places each group's slots at a fixed time, or tries the active condition sets in turn,
' and queues whatever fails in UpKoma. PushKoma retries the queued slots. Justify, reached through
' DoJustify and DoVerify, runs JustExe over a row range or over each condition set. All of these
' share globals, chiefly PX, where 0, -2 and -3 stop the search over condition sets and -3 also
' ends the run, and they finish with a tally built from NN and GetExeTime. AllEnabledOff and
' AllEnabledOn must be called as a pair, since the second re-enables only the forms recorded in
' FormF by the first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module TTM

    ''' <summary>
    ''' NJust and NOk are zeroed at the start of Justify and read only in its summary as NOk/NJust,
    ''' so 3 and 5 print "3/5"; nothing in this module increments them.
    ''' </summary>
    Private NJust, NOk As Integer
    ''' <summary>
    ''' RandD and RandH are rebuilt by SetRand before each run, with one character per day or hour,
    ''' starting at "1".
    ''' </summary>
    Private RandD As String
    Private RandH As String

    Private FormOrder() As Integer '表示する画面の表示順
    ''' <summary>
    ''' Flags which child forms AllEnabledOff disabled: indexes 1 to 7 are the fixed forms and
    ''' LabelNo + 7 is each label form. AllEnabledOn reads the same flags back.
    ''' </summary>
    Private FormF() As Boolean

    '割付に要した時間を返す（秒→分→時間→日）
    Private Function GetExeTime() As String
        ' Only days, hours, minutes and seconds are used, so milliseconds are dropped and zero
        ' parts are left out; 1h 0m 5s gives "1時間5秒", and a span under one second or a negative
        ' span gives "0秒".
        Dim DD As System.TimeSpan = EDateTime.Subtract(SDateTime)
        Dim Day As Long = DD.Days, Hour As Integer = DD.Hours, Minue As Integer = DD.Minutes, Second As Integer = DD.Seconds
        Dim W As String = ""
        If Day > 0 Then W = W & Day & "日"
        If Hour > 0 Then W = W & Hour & "時間"
        If Minue > 0 Then W = W & Minue & "分"
        If Second > 0 Then W = W & Second & "秒"
        If Len(W) = 0 Then W = "0秒"
        Return "(所要時間：" & W & ")"
    End Function

    ''' <summary>
    ''' Puts status text in the first status label and shows the second label; ClearMess undoes
    ''' both.
    ''' </summary>
    Public Sub SetMess(ByVal W As String)
        FormMain.ToolStripStatusLabel1.Text = W
        FormMain.ToolStripStatusLabel2.Visible = True
    End Sub

    Public Sub ClearMess()
        FormMain.ToolStripStatusLabel1.Text = ""
        FormMain.ToolStripStatusLabel2.Visible = False
    End Sub


    ''' <summary>
    ''' Moves FormNo to the front and shifts the entries ahead of it back by one. With 3,1,2 and
    ''' FormNo 2 the result is 2,3,1. If FormNo is not in slots 1 to 13, nothing changes.
    ''' </summary>
    Public Sub SetFormOrder(ByVal FormNo As Integer)
        Dim I, J As Integer
        For I = 1 To 13
            If FormOrder(I) = FormNo Then
                For J = I - 1 To 1 Step -1
                    FormOrder(J + 1) = FormOrder(J)
                Next J
                FormOrder(1) = FormNo
                Exit For
            End If
        Next I
    End Sub

    Public Sub AllEnabledOff(ByVal FormName As String)
        Dim MyForm As Form
        Dim F As String
        With FormMain
            .MenuFile.Enabled = False
            .MenuModify.Enabled = False
            .MenuView.Enabled = False
            .MenuMain.Enabled = False
            .MenuTool.Enabled = False
            .MenuHelp.Enabled = False
            .Toolbar2.Enabled = False
        End With
        ' FormF is cleared first, so only forms open at this moment are flagged. The main form and
        ' the caller are skipped, and Select Case takes the first matching case, so a caller named
        ' like one of the fixed forms is never flagged.
        Array.Clear(FormF, 0, FormF.Length)
        For Each MyForm In My.Application.OpenForms
            F = MyForm.Name
            Select Case F
                Case "FormMain"
                Case FormName
                Case "FormModifyT"
                    FormF(1) = True
                Case "FormModifyC"
                    FormF(2) = True
                Case "FormModifyF"
                    FormF(3) = True
                Case "FormModifyMT"
                    FormF(4) = True
                Case "FormModifyMC"
                    FormF(5) = True
                Case "FormUpKoma"
                    FormF(6) = True
                Case "FormKomaData"
                    FormF(7) = True
                Case "FormLabel"
                    ' LabelNo 1 maps to flag 8; the disable loop maps back with FormOrder(I) - 7
                    ' to reach FormLabelA.
                    FormF(CType(MyForm, FormLabel).LabelNo + 7) = True
            End Select
        Next MyForm
        ' Walks the display order from MFormOrder back to 1 and disables only the flagged forms.
        For I As Integer = MFormOrder To 1 Step -1
            If FormF(FormOrder(I)) = True Then
                Select Case FormOrder(I)
                    Case 1
                        FormModifyT.Enabled = False
                    Case 2
                        FormModifyC.Enabled = False
                    Case 3
                        FormModifyF.Enabled = False
                    Case 4
                        FormModifyMT.Enabled = False
                    Case 5
                        FormModifyMC.Enabled = False
                    Case 6
                        FormUpKoma.Enabled = False
                    Case 7
                        FormKomaData.Enabled = False
                    Case Else
                        FormLabelA(FormOrder(I) - 7).Enabled = False
                End Select
            End If
        Next I
    End Sub

    ''' <summary>
    ''' Depends on FormF as AllEnabledOff left it, so a form opened in between is not touched. The
    ''' forms with scroll bars get them refreshed after re-enabling.
    ''' </summary>
    Public Sub AllEnabledOn()
        With FormMain
            .MenuFile.Enabled = True
            .MenuModify.Enabled = True
            .MenuView.Enabled = True
            .MenuMain.Enabled = True
            .MenuTool.Enabled = True
            .MenuHelp.Enabled = True
            .Toolbar2.Enabled = True
        End With
        For I As Integer = MFormOrder To 1 Step -1
            If FormF(FormOrder(I)) = True Then
                Select Case FormOrder(I)
                    Case 1
                        FormModifyT.Enabled = True
                        FormModifyT.VScroll1.Refresh()
                        FormModifyT.HScroll1.Refresh()
                    Case 2
                        FormModifyC.Enabled = True
                        FormModifyC.VScroll1.Refresh()
                        FormModifyC.HScroll1.Refresh()
                    Case 3
                        FormModifyF.Enabled = True
                        FormModifyF.VScroll1.Refresh()
                    Case 4
                        FormModifyMT.Enabled = True
                        FormModifyMT.VScroll1.Refresh()
                        FormModifyMT.HScroll1.Refresh()
                    Case 5
                        FormModifyMC.Enabled = True
                        FormModifyMC.VScroll1.Refresh()
                        FormModifyMC.HScroll1.Refresh()
                    Case 6
                        FormUpKoma.Enabled = True
                    Case 7
                        FormKomaData.Enabled = True
                    Case Else
                        FormLabelA(FormOrder(I) - 7).Enabled = True
                End Select
            End If
        Next I
    End Sub

    Public Sub PushTry()
        Dim EndNo, I, J, IN1, K As Integer
        Dim NN(8), S As Integer
        Dim XX, LastN As Integer
        Dim ErrorMess As String
        ' MenuNo 1 starts a new run and MenuNo 2 resumes after IPause. Any other value skips the
        ' dialogs and starts from the first entry with EndNo 0. A cancelled dialog (OkF False)
        ' leaves before FormExe is shown.
        Select Case MenuNo
            Case 1
                Dim P As String = Nothing
                QuerySaveTTX(P)
                If OkF = False Then Exit Sub
                FormAssignPause.Min = 1
                FormAssignPause.ShowDialog()
                If OkF = False Then Exit Sub
                ParaP = 1
                FormPara.ShowDialog()
                If OkF = False Then Exit Sub
                ResetDoM()
                SetTT2()
                FormMain.SetMenuM()
                If NC > 0 Then FormModifyC.Show()
                If NT > 0 Then FormModifyT.Show()
                MakedF = True
                EndNo = 0
            Case 2
                FormAssignPause.Min = IPause + 1
                FormAssignPause.ShowDialog()
                If OkF = False Then Exit Sub
                ParaP = 1
                FormPara.ShowDialog()
                If OkF = False Then Exit Sub
                ResetDoM()
                EndNo = IPause
        End Select
        ExeNo = 1
        FormExe.Show()
        SetRand()
        Do
            ' LastN is the DLQ of the previous group and starts at 0, so each step jumps past that
            ' group's extra entries: EndNo 4 with LastN 2 moves to 7.
            EndNo = EndNo + LastN + 1
            If EndNo > NX Then
                IPause = NX
                ErrorMess = "終了しました。"
                Exit Do
            End If
            ' DLU packs a fixed-time code and a slot count. If MMove were 100, a DLU of 30502
            ' would give K = 2 and IN1 = 305.
            K = DLU(EndNo) Mod MMove '時間があと何日分あるか
            If NUpKoma + K > 2000 Then
                ' IPause is set one below this entry, so on a resume (EndNo = IPause, LastN 0) the
                ' next pass starts at this same entry.
                IPause = EndNo - 1
                ErrorMess = "未代入コマの数が多過ぎます。"
                Exit Do
            End If
            FormExe.DisplayKomaTry(EndNo, K)
            LastN = DLQ(EndNo)
            IN1 = DLU(EndNo) \ MMove
            If IN1 > 0 Then
                '時間固定さがす
                DispExeNo("    ")
                Dim I1, I2 As Integer
                ' The code is split by MMove when it exceeds MMove, otherwise by 10. With MMove
                ' 100, 305 gives 3 and 5, and 23 gives 2 and 3.
                If IN1 > MMove Then
                    I1 = IN1 \ MMove
                    I2 = IN1 Mod MMove
                Else
                    I1 = IN1 \ 10
                    I2 = IN1 Mod 10
                End If
                PX = CheckDownH(EndNo, I1, I2)
                If PX = 0 Then
                    PushFix(EndNo, I1, I2)
                    NN(0) = NN(0) + 1
                Else
                    ' A failed fixed placement queues the entry once and adds one to NN(8)
                    ' whatever K is. Answering Yes empties ErrorMess, which suppresses the closing
                    ' summary.
                    IPause = EndNo + LastN
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = EndNo
                    DispPassKoma()
                    NN(8) = NN(8) + 1
                    Select Case MsgBox(GetError(PX) & "ため、固定できませんでした。" & vbCrLf _
                                       & "割付を中止しますか？", CType(VB.MsgBoxStyle.YesNo + vbCritical + vbQuestion, VB.MsgBoxStyle), "時間番")
                        Case VB.MsgBoxResult.Yes
                            ErrorMess = ""
                            Exit Do
                    End Select
                End If
            Else
                For IP As Integer = 1 To UseParaN
                    ParaP = UseParaP(IP)
                    ' S keeps the count before PushA lowers K, so S - K slots go to the tally of
                    ' condition number UseParaNo(IP). The next set is tried only while PX has some
                    ' other nonzero value.
                    S = K
                    GetPara(ParaP)
                    IN1 = UseParaNo(IP)
                    DispParaNo(IN1)
                    PushA(EndNo, K)
                    NN(IN1) = NN(IN1) + S - K
                    If PX = 0 Or PX = -2 Or PX = -3 Then Exit For
                Next IP
                ' Each leftover slot becomes one UpKoma entry and one count in NN(8).
                If PX <> 0 Then  '中止
                    NN(8) = NN(8) + K
                    Do
                        NUpKoma = NUpKoma + 1
                        UpKoma(NUpKoma) = EndNo
                        K = K - 1
                        DispPassKoma()
                    Loop While K > 0
                    ' Only -3 or PauseF end the run here; other failures go on to the next group.
                    If PX = -3 Or PauseF Then
                        IPause = EndNo + LastN
                        ErrorMess = "中止します。"
                        Exit Do

                    End If
                End If
            End If
            ' The run stops once the group reaches PauseKomaNo, and the group's last entry is
            ' recorded as IPause.
            If PauseKomaNo <= EndNo + LastN Then
                IPause = EndNo + LastN
                ErrorMess = "終了しました。"
                Exit Do
            End If
        Loop
        FormExe.Close()
        RefreshFormM()
        ' XX is the number of slots placed and K2 adds the failures. Mid(Str(n), 2) drops the sign
        ' space Str puts before a non-negative number, so 40 placed and 2 failed print "40/42".
        If Len(ErrorMess) > 0 Then
            For I = 0 To 7
                XX = XX + NN(I)
            Next I
            Dim K2 As Integer = XX + NN(8)

            ErrorMess = ErrorMess & vbCrLf & "割付率は " & Mid(Str(XX), 2) & "/" & Mid(Str(K2), 2) & " コマでした。"
            ErrorMess = ErrorMess & vbCrLf & "    固定したコマ：" & VBAll.UInt(NN(0), 4)
            For IP As Integer = 1 To UseParaN
                J = UseParaNo(IP)
                ErrorMess = ErrorMess & vbCrLf & "    割付条件" & KNum(J) & "で割付したコマ：" _
                           & VBAll.UInt(NN(J), 4)
            Next IP
            ErrorMess = ErrorMess & vbCrLf & "    割付できなかったコマ：" & VBAll.UInt(NN(8), 4)
            ErrorMess = ErrorMess & vbCrLf & "    " & GetExeTime()
            MsgOkI(ErrorMess)
        End If
        ' Set on every path that reaches the end, including an abort.
        WriteF = True
    End Sub

    Public Sub PushKoma()
        Dim I As Integer = 0
        Dim IR As Integer
        Dim AllComaF As Boolean
        Dim NN(8) As Integer
        Dim IUpK As Integer
        Dim IPX, IP, IN1 As Integer
        Dim ErrorMess As String
        TitleA = "コマ代入"
        ' The question is asked only when the range covers more than one entry. Yes sets AllComaF,
        ' which makes the first failure end the pass, and Cancel leaves. For a single entry the
        ' skip button text is emptied.
        If PA < PB Then
            Select Case MsgBox("代入できないコマが出た時点で、コマの代入を中止しますか？", _
                               vbYesNoCancel, TitleA)
                Case vbYes
                    AllComaF = True
                Case vbNo
                    AllComaF = False
                Case vbCancel
                    Exit Sub
            End Select
            FormExe.btnPassKoma.Text = "次のコマへ"
        Else
            FormExe.btnPassKoma.Text = ""
        End If
        GetUseParaModify()
        FormExe.Show()
        SetRand()
        IUpK = PA
        Do
            I = I + 1
            IR = UpKoma(IUpK)
            FormExe.DisplayKomaModify(IR)
            ' Each set is tried through PushB until PX is 0, -2 or -3. IPX ends as the condition
            ' number of the last set tried, and that number is credited on success.
            For IP = 1 To UseParaN
                ParaP = UseParaP(IP)
                GetPara(ParaP)
                IPX = UseParaNo(IP) '割付条件番号
                DispParaNo(IPX)
                PushB(IR)
                If PX = 0 Or PX = -2 Or PX = -3 Then Exit For
            Next IP
            If PX = 0 Then
                NN(IPX) = NN(IPX) + 1
                ' On success IUpK stays and PB drops by one, so the next pass reads the following
                ' entry at the same index. The grid row is IUpK - 1 because the grid counts from
                ' 0.
                DeleteUpKoma(IUpK)
                If NUpKoma > 0 Then FormUpKoma.DataGridView1.Rows.Remove(FormUpKoma.DataGridView1.Rows(IUpK - 1))
                PB = PB - 1
                ' ErrorMess is reused as a buffer: it holds KN and IUpK, then for 0 to KN the RI,
                ' RD, RH, RG and RP values, and the result is handed to SetDoM with 2.
                ErrorMess = SetInt(KN) & SetInt(IUpK)
                For I1 As Integer = 0 To KN
                    ErrorMess = ErrorMess _
                        & SetInt3(RI(I1), RD(I1), RH(I1)) & SetInt(RG(I1)) & SetInt(RP(I1))
                Next
                SetDoM(2, ErrorMess)
            Else
                NN(8) = NN(8) + 1
                If PX = -3 Or AllComaF Then ErrorMess = "中止します。" : Exit Do
                IUpK = IUpK + 1
            End If
            If IUpK > PB Then ErrorMess = "終了しました。" : Exit Do
        Loop
        FormExe.Close()
        DisplayAllTable()
        Dim K As Integer = I - NN(8)
        ErrorMess = ErrorMess & vbCrLf & "代入率は " & Mid(Str(K), 2) & "/" & Mid(Str(I), 2) & " コマでした。"

        If ParaModifyNo < 8 Then
            ' With a single condition, the tally index is ParaP - 16, so ParaP 17 reports NN(1);
            ' ParaP is whatever the last loop pass left.
            IP = ParaP - 17 + 1
            ErrorMess = ErrorMess & vbCrLf & "    割付条件" & KNum(IP) & "で代入したコマ：" _
                       & VBAll.UInt(NN(IP), 4)
        Else
            For IP = 1 To UseParaN
                IN1 = UseParaNo(IP) '割付条件番号
                ErrorMess = ErrorMess & vbCrLf & "    自動割付" & KNum(IN1) & "で代入したコマ：" _
                           & VBAll.UInt(NN(IN1), 4)
            Next IP
        End If
        ErrorMess = ErrorMess & vbCrLf & "    代入できなかったコマ：" & VBAll.UInt(NN(8), 4)
        ErrorMess = ErrorMess & vbCrLf & "    " & GetExeTime()
        MsgOkI(ErrorMess)
        WriteF = True
    End Sub

    ''' <summary>
    ''' Builds the strings from Chr(48 + I), so NDay 5 gives "12345". Past nine the characters
    ''' continue with ':' and ';'.
    ''' </summary>
    Private Sub SetRand()
        Dim I, LL As Integer
        RandD = ""
        LL = NDay
        For I = 1 To LL
            RandD = RandD & Chr(48 + I)
        Next I
        RandH = ""
        LL = NHour
        For I = 1 To LL
            RandH = RandH & Chr(48 + I)
        Next I
    End Sub

    Private Sub PushA(ByVal I As Integer, ByRef U As Integer)
        Do
            DispExeNo("1   ")
            ExeA(I) '個数数える
            If PX <> 0 Then Exit Do
            U = U - 1
            If U = 0 Then Exit Sub
            FormExe.DisplayKomaTry(I, U)
        Loop
        If PX < 0 Then
            Exit Sub
        Else

            Do
                DispExeNo("2   ")
                ExeTry(I)
                If PX <> 0 Then Exit Do
                U = U - 1
                If U = 0 Then Exit Do
                FormExe.DisplayKomaTry(I, U)
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Runs only the ExeTry phase, for one slot, and leaves its result in PX.
    ''' </summary>
    Private Sub PushB(ByVal I As Integer)
        DispExeNo("2   ")
        ExeTry(I)
    End Sub

    ''' <summary>
    ''' Asks to save first. Index 1 to 3 covers a whole table (NT, NC or NF rows). Index 4 covers
    ''' the rows selected in the active label form. Index 5 selects the automatic mode, where
    ''' Justify sets the range for each condition set.
    ''' </summary>
    Public Sub DoJustify(ByVal Index As Integer)
        Dim P As String = "適正化"
        QuerySaveTTX(P)
        If OkF = False Then Exit Sub
        Select Case Index
            Case Is < 4
                MenuNo = Index
                TitleA = "適正化－全" & MenuLabel(MenuNo)
                PA = 1
                Select Case MenuNo
                    Case 1
                        PB = NT
                    Case 2
                        PB = NC
                    Case 3
                        PB = NF
                End Select
            Case 4
                Dim Wa As FormLabel = FormLabelA(ActiveFormLabelNo)
                MenuNo = Wa.LabelNo
                TitleA = "適正化－" & MenuLabel(MenuNo)
                GetSelectRows(Wa.DataGridView1, PA, PB)
                Wa = Nothing
            Case 5
                MenuNo = 4
                TitleA = "適正化－自動"
        End Select
        JustifyNo = 1
        Justify()
    End Sub

    ''' <summary>
    ''' Same range choice as DoJustify, but with no save prompt and no automatic mode; it sets
    ''' JustifyNo 2 and calls SetSBL before Justify.
    ''' </summary>
    Public Sub DoVerify(ByVal Index As Integer)
        Select Case Index
            Case Is < 4
                MenuNo = Index
                TitleA = "条件確認－全" & MenuLabel(MenuNo)
                PA = 1
                Select Case MenuNo
                    Case 1
                        PB = NT
                    Case 2
                        PB = NC
                    Case 3
                        PB = NF
                End Select
            Case 4
                Dim Wa As FormLabel = FormLabelA(ActiveFormLabelNo)
                MenuNo = Wa.LabelNo
                TitleA = "条件確認－" & MenuLabel(MenuNo)
                GetSelectRows(Wa.DataGridView1, PA, PB)
                Wa = Nothing
        End Select
        JustifyNo = 2
        SetSBL()
        Justify()
    End Sub

    Public Sub Justify()
        Dim I, IP, TargetMenuNo As Integer
        Dim ErrMessX As String
        NJust = 0
        NOk = 0
        ' In single-table mode, adjusting (JustifyNo 1) uses ParaP 8 with FormExe and ResetDoM,
        ' while checking (JustifyNo 2) uses ParaP 16 with neither. Only PX -3 stops the row loop.
        If MenuNo < 4 Then
            Select Case JustifyNo
                Case 1
                    ExeNo = 2
                    ParaP = 7 + JustifyNo
                    FormPara.ShowDialog()
                    If OkF = False Then Exit Sub
                    ResetDoM()
                    FormExe.btnPassKoma.Text = "次の" & MenuLabel(MenuNo) & "へ"
                    FormExe.Show()
                    FormResult.Visible = False
                Case 2
                    ExeNo = 4
                    ParaP = 16
                    FormPara.ShowDialog()
                    If OkF = False Then Exit Sub
                    FormResult.Visible = False
            End Select
            TargetMenuNo = MenuNo

            GetPara(ParaP)
            For I = PA To PB
                JustExe(TargetMenuNo, I)
                If PX = -3 Then Exit For '中止
            Next I
        Else
            ' In automatic mode, each condition set's Name, read with Val, picks the target table
            ' 1, 2 or 3 and runs it over the full range after ResetDoM. PX -1 ends only the
            ' current set, while -3 ends all of them.
            ExeNo = 3
            ParaP = 9 '割付条件番号
            FormPara.ShowDialog()
            If OkF = False Then Exit Sub
            PX = 0 'ExeT処理で使っている
            FormExe.btnPassKoma.Text = "次へ"
            FormExe.Show()
            For IP = 1 To UseParaN
                ParaP = UseParaP(IP)
                TargetMenuNo = CInt(Val(Para(ParaP).Name))
                FormExe.btnPassKoma.Text = "次の" & MenuLabel(TargetMenuNo) & "へ"
                FormResult.Visible = False
                GetPara(ParaP)
                DispParaNo(UseParaNo(IP))
                PA = 1
                Select Case TargetMenuNo
                    Case 1
                        PB = NT
                    Case 2
                        PB = NC
                    Case 3
                        PB = NF
                End Select
                ResetDoM()
                For I = PA To PB
                    JustExe(TargetMenuNo, I)
                    If PX = -1 Or PX = -3 Then Exit For
                Next I
                If PX = -3 Then Exit For
            Next IP
        End If
        ' Also reached in check mode, where FormExe was never shown.
        FormExe.Close()
        '結果表示
        Select Case JustifyNo
            Case 1

                DisplayAllTable()
                If FormResult.Visible = True Then
                    FormResult.List1.SelectedIndex = 0
                    FormResult.Activate()
                End If

                If PX = -3 Then ErrMessX = "中止します。" Else ErrMessX = "終了しました。"
                ErrMessX = ErrMessX & vbCrLf
                If NJust = 0 Then
                    If PX = -3 Then ErrMessX = ErrMessX & "ここまでは"
                    ErrMessX = ErrMessX & "すべて条件に合っていました。"
                Else
                    If PX = -3 Then ErrMessX = ErrMessX & "ここまでの"
                    Dim K As Integer = NOk
                    Dim K2 As Integer = NJust
                    ErrMessX = ErrMessX _
                        & "解消率は " & Mid(Str(K), 2) & "/" & Mid(Str(K2), 2) & " コマでした。"
                End If
                MsgOkI(ErrMessX & vbCrLf & GetExeTime())
                WriteF = True
            Case 2
                DisplayAllTable()
                If FormResult.Visible = True Then
                    FormResult.List1.SelectedIndex = 0
                    FormResult.Activate()
                Else
                    MsgOkI("すべて条件に合っていました。")
                End If

        End Select
    End Sub

End Module
