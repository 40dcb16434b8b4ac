''' <summary>
''' The dialogs as a user reaches them from the menus: データの確認 (FormDataError),
''' ラベル長の確認 / コマ幅の確認 (FormCheckLen), ラベル長の設定 (FormLabelLen), コマの設定
''' (FormDesignKoma), the sub-editors of 割付条件 (FormParaSub) and 時限移動 (FormAssignJigen).
''' </summary>
Public Class DialogTests
    Implements IDisposable

    ' 山田 teaches 9 lessons, more than one a day on a 6-day week.
    Private Shared ReadOnly Lessons()() As String = {
        ({"山田", "国語", "1A", "4"}), ({"山田", "国語", "1B", "3"}), ({"佐藤", "数学", "1A", "3"}),
        ({"佐藤", "数学", "1B", "3", "", "理科室"}), ({"山田", "古典", "1A", "2"})}

    ''' <summary>Leaves a fresh program in data mode to the tests that follow.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the class after each test, so even a test that fails partway leaves the
        ' next one a program freshly restarted in data mode rather than a half-filled dialog or
        ' timetable.
        UI.Run(Sub() WriteF = False)
        UI.Restart()
        UI.Reset()
    End Sub

    ''' <summary>
    ''' Types each row into sheet No's grid cell by cell, so Rows must not have more rows or columns
    ''' than the grid offers; short rows simply leave their later cells as they were.
    ''' </summary>
    Private Shared Sub Fill(ByVal No As Integer, ByVal Rows()() As String)
        FormEditShow(No)
        With FormDataA(No)
            For R As Integer = 0 To Rows.Length - 1
                For C As Integer = 0 To Rows(R).Length - 1
                    .DataGridView1.Rows(R).Cells(C).Value = Rows(R)(C)
                Next
            Next
            .ChangeF = True
        End With
    End Sub

    ''' <summary>A fresh program in data mode with the school typed into the sheets.</summary>
    Private Shared Sub MakeSchool(ByVal Teachers()() As String, ByVal Lessons()() As String)
        ' Quitting asks nothing when nothing is left to save.
        UI.Run(Sub() WriteF = False)
        ' Restarting before filling means each test starts from empty sheets, whatever the test
        ' before it typed.
        UI.Restart()
        UI.Reset()
        UI.Run(Sub()
                   WriteF = False
                   Fill(FormNoT, Teachers)
                   Fill(FormNoC, {({"1A"}), ({"1B"})})
                   Fill(FormNoF, {({"理科室", "1"})})
                   Fill(FormNoS, {({"国語"}), ({"数学"}), ({"古典"})})
                   Fill(FormNoA, Lessons)
               End Sub)
    End Sub

    ''' <summary>
    ''' 時間割作成へ (割付順 first); with Assign the offered 新規割付 runs with the conditions as
    ''' they come, else the program waits in timetable mode with nothing placed.
    ''' </summary>
    Private Shared Sub ToMain(ByVal Assign As Boolean)
        ' Both teachers fit the Lessons table, so the data check passes and the timetable menu can
        ' proceed; the handlers and replies below are set up before the menu click that raises
        ' them, in the order the prompts come.
        MakeSchool({({"山田"}), ({"佐藤"})}, Lessons)
        UI.Reply(DialogResult.Yes)
        ' With Assign, the offered assignment is accepted and both its dialogs are confirmed as
        ' they open, then its closing report is answered; without it, the offer is declined and no
        ' lesson is placed.
        If Assign Then
            UI.Reply(DialogResult.Yes)
            UI.OnDialog(Of FormAssignPause)(Sub(F) F.btnOK.PerformClick())
            UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
            UI.Reply(DialogResult.OK)
        Else
            UI.Reply(DialogResult.No)
        End If
        UI.Run(Sub() UI.Main.mnuToMain.PerformClick())
        ' Fails at once if any prompt was answered out of order and the program stayed in data
        ' mode.
        UI.Run(Sub() Assert.Equal(cModeMake, ModeNo))
        UI.Reset()
    End Sub

    ''' <summary>
    ''' Returns the first visible form of type T, or Nothing; the Visible check skips a default
    ''' instance that exists but was closed or never shown.
    ''' </summary>
    Private Shared Function Open(Of T As Form)() As T
        For Each F As Form In Application.OpenForms
            If TypeOf F Is T AndAlso F.Visible Then Return CType(F, T)
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' ShowDialog keeps a closed dialog as the default instance, and UI answers a window only once:
    ''' a dialog opened again in the same run is made fresh first.
    ''' </summary>
    Private Shared Sub Fresh(Of T As Form)()
        ' Finds the default instance by the name of T's class, so T must be named exactly like a
        ' property of UI.Forms; disposing it makes the next use build a new one.
        UI.Run(Sub() CType(CallByName(UI.Forms, GetType(T).Name, CallType.Get), Form).Dispose())
    End Sub

    ''' <summary>
    ''' Clicks the menu item or button later on the UI thread and waits until the modal T it opens
    ''' is up; the test then fills it in. Dialogs that open further modal windows are driven so.
    ''' </summary>
    Private Shared Sub OpenModal(Of T As Form)(ByVal Item As Func(Of Object))
        ' Set from the dialog handler while the click below is still inside the modal loop, and
        ' read by Until from this test thread.
        Dim Up As Boolean
        Fresh(Of T)()
        UI.OnDialog(Of T)(Sub(F) Up = True)
        UI.Run(Sub()
                   Dim X As Object = Item()
                   ' The click is posted with BeginInvoke so this Run returns at once; clicked
                   ' directly, ShowDialog would block the UI thread until the dialog closed. X is
                   ' late-bound, so a menu item and a button both work.
                   UI.Main.BeginInvoke(New Action(Sub() X.PerformClick()))
               End Sub)
        ' Up once UI has taken the dialog, so no later answer goes to it.
        Until(Function() Up)
    End Sub

    ''' <summary>Waits until the condition holds on the UI thread, e.g. until a dialog's caller has gone on.</summary>
    Private Shared Sub Until(ByVal Cond As Func(Of Boolean))
        ' Polls every 50 ms for at most 60 seconds; the timeout message carries the collected
        ' messages and unexpected windows, which usually show which prompt was never answered.
        Dim Limit As Date = Now.AddSeconds(60)
        Do Until UI.Get(Cond)
            If Now > Limit Then Throw New TimeoutException("waited in vain; messages: " & String.Join(" | ", UI.Messages) & "; unexpected: " & String.Join(" | ", UI.Unexpected))
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' Teacher numbers are 1-based; 0 means no teacher has that name, which makes a following grid
    ''' row index of -1.
    ''' </summary>
    Private Shared Function TeacherNo(ByVal Name As String) As Integer
        For I As Integer = 1 To NT
            If TName(I) = Name Then Return I
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Counts filled cells across every class and period of day D; e.g. three classes each with
    ''' four lessons on D give 12.
    ''' </summary>
    Private Shared Function LessonsOn(ByVal D As Integer) As Integer
        Dim N As Integer
        For C As Integer = 1 To NC
            For H As Integer = 1 To NHour
                If CTable(C, D, H) > 0 Then N += 1
            Next
        Next
        Return N
    End Function

    <Fact>
    Public Sub DataCheckListsTheErrorsAndALineShowsItsCell()
        ' Two faults are planted: 高橋 is not among the teachers, and 123 is not a sensible lesson
        ' count; the first lesson row is clean.
        MakeSchool({({"山田"}), ({"佐藤"})}, {({"山田", "国語", "1A", "3"}), ({"高橋", "数学", "1A", "3"}), ({"佐藤", "数学", "1B", "123"})})
        UI.Reply(DialogResult.OK)
        UI.Run(Sub() UI.Main.mnuSureData.PerformClick())
        UI.Run(Sub()
                   Assert.Equal({"データに2個の誤りがありました。"}, UI.Messages)
                   Dim E As FormDataError = UI.Forms.FormDataError
                   Assert.True(E.LoadF)
                   Assert.Equal(2, E.List1.Items.Count)
                   Assert.Contains("高橋", CStr(E.List1.Items(0)))
                   Assert.Contains("123", CStr(E.List1.Items(1)))
                   ' Item 1 is the 123 error, which sits in lesson row 2 (the third row, 0-based)
                   ' and column 3 (the count), so Enter must activate the lesson sheet with that
                   ' cell current.
                   E.List1.SelectedIndex = 1
                   UI.Press(E.List1, Keys.Enter)
                   Assert.Same(FormDataA(FormNoA), UI.Main.ActiveMdiChild)
                   Dim Cell = FormDataA(FormNoA).DataGridView1.CurrentCell
                   Assert.Equal({2, 3}, {Cell.RowIndex, Cell.ColumnIndex})
               End Sub)
    End Sub

    ''' <summary>
    ''' Lessons holds only known teachers, classes and subjects with small counts, so the check
    ''' finds nothing and FormDataError is not loaded.
    ''' </summary>
    <Fact>
    Public Sub DataCheckOnCleanDataSaysThereIsNoError()
        MakeSchool({({"山田"}), ({"佐藤"})}, Lessons)
        UI.Reply(DialogResult.OK)
        UI.Run(Sub() UI.Main.mnuSureData.PerformClick())
        UI.Run(Sub()
                   Assert.Equal({"データにエラーはありませんでした。"}, UI.Messages)
                   Assert.False(UI.Forms.FormDataError.LoadF)
               End Sub)
    End Sub

    <Fact>
    Public Sub LengthChecksListTheNamesThatDoNotFit()
        ' Yamamoto has 8 letters and Mathematics 11, while Sato, 1A and 1B are short; the limits
        ' set below decide which of them are listed.
        MakeSchool({({"Yamamoto"}), ({"Sato"})}, Lessons)
        UI.Run(Sub()
                   Fill(FormNoS, {({"Mathematics"})})
                   ' The lengths are globals shared with later tests, so they are saved here and
                   ' put back in Finally even when an assertion fails.
                   Dim T0 As Integer = LenT, S0 As Integer = LenS, K0 As Integer = LenK
                   Try
                       LenT = 4 : LenS = 6 : LenK = 6
                       UI.Main.mnuSureLabelLength.PerformClick()
                       With UI.Forms.FormCheckLen
                           Assert.True(.LoadF)
                           Assert.Equal("ラベル長の確認", .Text)
                           ' The teacher is too long for 4 and the subject for 6; the classes fit.
                           Assert.Equal(4, .List1.Items.Count)
                           ' Each group of names has a header line followed by its names; with
                           ' LenT 4 the teacher line starts with the first 4 letters and a gap,
                           ' and with LenS 6 the subject line with the first 6.
                           Assert.Equal({"【教師名】", "【科目名】"}, {.List1.Items(0), .List1.Items(2)})
                           Assert.StartsWith("Yama ", CStr(.List1.Items(1)))
                           Assert.StartsWith("Mathem ", CStr(.List1.Items(3)))
                       End With
                       ' The cell-width check measures against LenK (6), and here the subject
                       ' group comes before the teacher group.
                       UI.Main.mnuSureKomaLength.PerformClick()
                       With UI.Forms.FormCheckLen
                           Assert.Equal("コマ幅の確認", .Text)
                           Assert.Equal({"【科目名】", "Mathem"}, {CStr(.List1.Items(0)), Left(CStr(.List1.Items(1)), 6)})
                           ' Yamamoto has 8 characters, more than the 6 of a lesson cell.
                           Assert.Equal("【教師名】", CStr(.List1.Items(2)))
                       End With
                       ' At 12 both Yamamoto (8) and Mathematics (11) fit, so only the message
                       ' appears; its OK reply is queued before the click that shows it.
                       LenT = 12 : LenS = 12
                       UI.Reply(DialogResult.OK)
                       UI.Main.mnuSureLabelLength.PerformClick()
                       Assert.Equal({"ラベル長を超える名前はありませんでした。"}, UI.Messages)
                       Assert.False(UI.Forms.FormCheckLen.LoadF)
                   Finally
                       LenT = T0 : LenS = S0 : LenK = K0
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub LabelLengthCheckCutsAJapaneseNameWhereItsWidthPassesTheLimit()
        ' A name of 7 full-width characters, 14 columns, against a limit of 8.
        MakeSchool({({"長い名前の先生"}), ({"佐藤"})}, Lessons)
        UI.Run(Sub()
                   Dim T0 As Integer = LenT
                   Try
                       LenT = 8
                       UI.Main.mnuSureLabelLength.PerformClick()
                       ' Each character is two columns wide: the fifth passes 8.
                       With UI.Forms.FormCheckLen
                           ' The listed name is the part within the limit, then a gap, then the
                           ' part that overflows; 長い名前 takes exactly 8 columns.
                           Assert.Equal({"【教師名】", "長い名前  の先生"}, {CStr(.List1.Items(0)), CStr(.List1.Items(1))})
                           Assert.Equal(2, .List1.Items.Count)
                       End With
                   Finally
                       LenT = T0
                   End Try
               End Sub)
    End Sub

    <Fact>
    Public Sub LabelLengthSettingRefusesOutOfRangeAndWidensTheTables()
        ToMain(True)
        ' LenT is read through UI.Get on the UI thread because the program's globals belong to
        ' that thread.
        Dim T0 As Integer = UI.Get(Function() LenT)
        Try
            OpenModal(Of FormLabelLen)(Function() UI.Main.mnuSetLabelLength)
            UI.Reply(DialogResult.OK)
            UI.Run(Sub()
                       Dim F = Open(Of FormLabelLen)()
                       ' One over MaxLenLabel must be refused with ErrOutNum and leave LenT as it
                       ' was, with the dialog still open for another try.
                       F.cmbLenT.Text = CStr(MaxLenLabel + 1)
                       F.btnOK.PerformClick()
                   End Sub)
            UI.Run(Sub()
                       Assert.Equal({ErrOutNum}, UI.Messages)
                       Assert.Equal(T0, LenT)
                       Dim F = Open(Of FormLabelLen)()
                       F.cmbLenT.Text = "12"
                       F.btnOK.PerformClick()
                       Assert.True(OkF)
                       ' A single accepted value reaches LenT, LenA(1) and LenDT together.
                       Assert.Equal({12, 12, 12}, {LenT, LenA(1), LenDT})
                       ' The combo is widened to one character more than the label plus one and a
                       ' half scroll bars; e.g. with LenT 12 it is 13 character widths plus that
                       ' margin.
                       Assert.Equal(CInt((12 + 1) * CharWidth + 1.5 * UI.Forms.FormModifyT.VScroll1.Width), UI.Forms.FormModifyT.Combo1.Width)
                   End Sub)
        Finally
            UI.Run(Sub()
                       ' LenA(1) is reset along with LenT, and SetLabelLen applies them again so
                       ' later tests see the old widths.
                       LenT = T0 : LenA(1) = T0
                       SetLabelLen()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub KomaSettingChangesTheCellColourAndWidth()
        ToMain(True)
        ' The colour and cell width are shared settings, restored in Finally.
        Dim C0 As Integer = UI.Get(Function() FreeBackColor), K0 As Integer = UI.Get(Function() LenK)
        Try
            OpenModal(Of FormDesignKoma)(Function() UI.Main.mnuSetKoma)
            ' The colour dialog is answered with red.
            UI.OnDialog(Of Form)(Sub(F)
                                     UI.Main.ColorDialog1.Color = Drawing.Color.Red
                                     F.DialogResult = DialogResult.OK
                                 End Sub)
            UI.Reply(DialogResult.OK)
            UI.Run(Sub()
                       Dim F = Open(Of FormDesignKoma)()
                       ' Entry 2 of the list is the background of an ordinary cell, the one the
                       ' colour button changes here.
                       F.lstColor.SelectedIndex = 2
                       Assert.Equal("通常コマ：背景", F.lstColor.Text)
                       F.btnColor.PerformClick()
                       ' 99 is out of range, so this first OK must fail.
                       F.cmbLenK.Text = "99"
                       F.btnOK.PerformClick()
                   End Sub)
            UI.Run(Sub()
                       Assert.Equal({ErrOutNum}, UI.Messages)
                       ' The red picked before the refused OK is not yet stored: a refused OK
                       ' applies neither the width nor the colour.
                       Assert.Equal(C0, FreeBackColor)
                       Dim F = Open(Of FormDesignKoma)()
                       F.cmbLenK.Text = "4"
                       F.btnOK.PerformClick()
                       Assert.Equal(Drawing.ColorTranslator.ToOle(Drawing.Color.Red), FreeBackColor)
                       ' KomaL follows LenK as one wider, 4 giving 5; the restore in Finally keeps
                       ' the same rule with K0 + 1.
                       Assert.Equal({4, 5}, {LenK, KomaL})
                       ' The timetable picture spans 3 columns plus 5 per day, plus 5 pixels; on a
                       ' 6-day week that is 33 character widths plus 5.
                       Assert.Equal((3 + 5 * NDay) * CharWidth + 5, UI.Forms.FormModifyT.Picture1.Width)
                   End Sub)
        Finally
            UI.Run(Sub()
                       FreeBackColor = C0 : LenK = K0 : KomaL = K0 + 1
                       RefreshFormAll()
                   End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub TeacherHoursFromTheSubEditorRuleTheNextAssignment()
        ToMain(False)
        ' With nothing placed, a new assignment is started by hand so FormPara can be edited
        ' before it runs.
        OpenModal(Of FormAssignPause)(Function() UI.Main.mnuTryNew)
        Dim Up As Boolean
        ' The handler for FormPara is set before the pause dialog's OK, because that OK opens
        ' FormPara modally inside the same click.
        UI.OnDialog(Of FormPara)(Sub(F) Up = True)
        UI.Run(Sub() Open(Of FormAssignPause)().btnOK.PerformClick())
        Until(Function() Up)
        Dim P As FormPara = UI.Get(Function() Open(Of FormPara)())
        ' 山田 may teach one lesson a day.
        OpenModal(Of FormParaSub)(Function() P.btnParaT)
        UI.Run(Sub()
                   Dim S = Open(Of FormParaSub)()
                   Assert.Equal("教師別時数", S.Text)
                   ' Grid rows are 0-based and teacher numbers 1-based, hence the minus one;
                   ' column 0 holds the hours per day.
                   S.DataGridView1.Rows(TeacherNo("山田") - 1).Cells(0).Value = "1"
                   S.btnOK.PerformClick()
               End Sub)
        UI.Reply(DialogResult.OK)
        ' The caller marks the data changed once the editor has closed.
        Until(Function() WriteF)
        UI.Run(Sub()
                   ' The value is stored in TPara and also written back to column 4 of the
                   ' teacher's data row.
                   Assert.Equal(1, TPara(TeacherNo("山田"), 0))
                   Assert.Equal("1", DataT(TeacherNo("山田"), 4))
                   ' Both boxes are ticked before OK so the assignment runs with the teacher
                   ' conditions, which the loop below then checks.
                   P.chkTDTot.Checked = True
                   P.chkTPara.Checked = True
                   P.btnOK.PerformClick()
               End Sub)
        ' The assignment runs once FormPara has closed; it ends with its report.
        Until(Function() UI.Messages.Count > 0)
        UI.Run(Sub()
                   Assert.StartsWith("終了しました。", UI.Messages(0))
                   Dim T As Integer = TeacherNo("山田")
                   For D As Integer = 1 To NDay
                       Dim N As Integer = 0
                       For H As Integer = 1 To NHour
                           If TTable(T, D, H) > 0 Then N += 1
                       Next
                       Assert.True(N <= 1, DayName(D) & ": " & N)
                   Next
                   ' 山田 has 4 + 3 + 2 = 9 lessons but may use only one period on each of NDay
                   ' days, so 9 - NDay stay unplaced; on 6 days that is 3.
                   Assert.Equal(9 - NDay, NUpKoma)
               End Sub)
    End Sub

    <Fact>
    Public Sub SubEditorsWriteTheirConditionsAndCancelKeepsThem()
        ToMain(True)
        OpenModal(Of FormPara)(Function() UI.Main.mnuParaModifyR1)
        Dim P As FormPara = UI.Get(Function() Open(Of FormPara)())
        ' Each editor is filled in and closed; its caller then rebuilds what depends on it.
        Dim Edit = Sub(B As Func(Of Object), Act As Action(Of FormParaSub))
                       OpenModal(Of FormParaSub)(B)
                       UI.Run(Sub() Act(Open(Of FormParaSub)()))
                   End Sub
        ' キャンセル leaves the teacher's own hours as they were.
        Edit(Function() P.btnParaT, Sub(S)
                                        ' Row 0 is the first teacher; 2 is typed into column 1 and
                                        ' then thrown away by キャンセル.
                                        S.DataGridView1.Rows(0).Cells(1).Value = "2"
                                        S.btnCancel.PerformClick()
                                    End Sub)
        UI.Run(Sub()
                   Assert.False(OkF)
                   Assert.Equal(-1, TPara(1, 1))
               End Sub)
        ' 古典 counts as the same subject as 国語.
        Edit(Function() P.btnParaS, Sub(S)
                                        ' The editor lists one row per subject, in the order of
                                        ' SName.
                                        Assert.Equal(NS, S.DataGridView1.RowCount)
                                        For I As Integer = 1 To NS
                                            If SName(I) = "国語" Or SName(I) = "古典" Then S.DataGridView1.Rows(I - 1).Cells(0).Value = "国"
                                        Next
                                        S.btnOK.PerformClick()
                                    End Sub)
        ' Waits until both subjects share one group value, which the caller computes only after
        ' the editor has closed.
        Until(Function() SDS(Array.IndexOf(SName, "国語")) = SDS(Array.IndexOf(SName, "古典")))
        UI.Run(Sub() Assert.Equal({"国", "国"}, {DataS(Array.IndexOf(SName, "国語"), 2), DataS(Array.IndexOf(SName, "古典"), 2)}))
        ' 国語 must not be followed by 数学; the pair reaches the search through SetSBL.
        Edit(Function() P.btnParaL, Sub(S)
                                        S.DataGridView1.Rows(0).Cells(0).Value = "国語"
                                        S.DataGridView1.Rows(0).Cells(1).Value = "数学"
                                        S.btnOK.PerformClick()
                                    End Sub)
        ' The pair reaches DS1 and DS2 only after the editor closes, so the test waits for DS1(1)
        ' to be set.
        Until(Function() DS1(1) > 0)
        UI.Run(Sub()
                   Assert.Equal({1, 1}, {NL, DNL})
                   ' One pair gives one entry in both NL and DNL, with the subject names kept in
                   ' LName and in the data row as well.
                   Assert.Equal({"国語", "数学"}, {LName(1, 0), DataL(1, 2)})
                   Assert.Equal({Array.IndexOf(SName, "国語"), Array.IndexOf(SName, "数学")}, {DS1(1), DS2(1)})
               End Sub)
        Edit(Function() P.btnParaF, Sub(S)
                                        ' Row 0 is 理科室, the only room; picking Bunrui(2) must
                                        ' store 2 in BunruiP(1) and the name itself in column 4 of
                                        ' its data row.
                                        S.DataGridView1.Rows(0).Cells(0).Value = Bunrui(2)
                                        S.btnOK.PerformClick()
                                    End Sub)
        UI.Run(Sub()
                   Assert.Equal(2, BunruiP(1))
                   Assert.Equal(Bunrui(2), DataF(1, 4))
                   ' FormPara is cancelled last; the checks above already hold before that.
                   P.btnCancel.PerformClick()
               End Sub)
        UI.Run(Sub() Assert.Empty(UI.Unexpected))
    End Sub

    <Fact>
    Public Sub SubEditorShownAgainShowsAndStoresOnlyItsOwnData()
        ToMain(True)
        OpenModal(Of FormPara)(Function() UI.Main.mnuParaModifyR1)
        Dim P As FormPara = UI.Get(Function() Open(Of FormPara)())
        ' The window of 同一科目 shows 連続禁止科目 next (one run: no other window between them).
        Fresh(Of FormParaSub)()
        UI.OnDialog(Of FormParaSub)(Sub(S)
                                        ' This handler answers the first editor opened below, the
                                        ' one for 同一科目, and types two rows into it.
                                        S.DataGridView1.Rows(0).Cells(0).Value = "国語" : S.DataGridView1.Rows(0).Cells(1).Value = "文系"
                                        S.DataGridView1.Rows(1).Cells(0).Value = "数学" : S.DataGridView1.Rows(1).Cells(1).Value = "理系"
                                        S.btnOK.PerformClick()
                                    End Sub)
        Dim Shown As String = Nothing
        ' The second handler answers the 連続禁止科目 editor, recording what its first row shows before
        ' confirming.
        UI.OnDialog(Of FormParaSub)(Sub(S)
                                        Shown = CStr(S.DataGridView1.Rows(0).Cells(0).Value) & CStr(S.DataGridView1.Rows(0).Cells(1).Value)
                                        S.btnOK.PerformClick()
                                    End Sub)
        UI.Run(Sub()
                   ' Each click returns only after its dialog has been answered, so both run one
                   ' after the other inside this Run.
                   P.btnParaS.PerformClick()
                   P.btnParaL.PerformClick()
                   ' An empty first row and NL 0 show that the rows typed into the first editor
                   ' neither appear in the second one nor are stored by its OK.
                   Assert.Equal("", Shown)
                   Assert.Equal(0, NL)
                   P.btnCancel.PerformClick()
               End Sub)
        UI.Run(Sub() Assert.Empty(UI.Unexpected))
    End Sub

    <Fact>
    Public Sub TeacherHoursOutOfRangeAreRefusedInTheCell()
        ToMain(True)
        OpenModal(Of FormPara)(Function() UI.Main.mnuParaModifyR1)
        Dim P As FormPara = UI.Get(Function() Open(Of FormPara)())
        OpenModal(Of FormParaSub)(Function() P.btnParaT)
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim S = Open(Of FormParaSub)()
                   S.DataGridView1.CurrentCell = S.DataGridView1.Rows(0).Cells(0)
                   ' Enter on a cell opens the in-cell combo; its items run up to NHour, one more
                   ' than NHour.
                   UI.Press(S.DataGridView1, Keys.Enter)
                   Assert.True(S.cmbEdit.Visible)
                   Assert.Equal(NHour + 1, S.cmbEdit.Items.Count)
                   ' NHour + 1 is one past the last item, so Enter must be refused.
                   S.cmbEdit.Text = CStr(NHour + 1)
                   UI.Press(S.cmbEdit, Keys.Enter)
               End Sub)
        UI.Run(Sub()
                   Assert.Equal({ErrOutNum}, UI.Messages)
                   Dim S = Open(Of FormParaSub)()
                   ' After the refusal the cell holds NHour, the largest allowed value, and OK
                   ' stores that.
                   Assert.Equal(CStr(NHour), S.DataGridView1.Rows(0).Cells(0).Value)
                   S.btnOK.PerformClick()
                   Assert.Equal(NHour, TPara(1, 0))
                   P.btnCancel.PerformClick()
               End Sub)
    End Sub

    <Fact>
    Public Sub PeriodMoveCutsPastesAndCopiesTheLessonsOfADay()
        ToMain(True)
        ' Picks the day with the most lessons; the strict comparison keeps the earliest of equal
        ' days, so with no lessons at all it is day 1.
        Dim D As Integer = UI.Get(Function()
                                      Dim Best As Integer = 1
                                      For I As Integer = 1 To NDay
                                          If LessonsOn(I) > LessonsOn(Best) Then Best = I
                                      Next
                                      Return Best
                                  End Function)
        Dim N As Integer = UI.Get(Function() LessonsOn(D))
        Dim NH As Integer = UI.Get(Function() NHour)
        Dim EndEnabled As Boolean
        Dim Jigen = Sub(Item As Func(Of Object), S As Integer, E As Integer)
                        UI.Run(Sub()
                                   ' The tool menu is opened and closed first so anything its
                                   ' opening does has run before the item is clicked.
                                   UI.Main.MenuTool.ShowDropDown()
                                   UI.Main.MenuTool.HideDropDown()
                               End Sub)
                        Fresh(Of FormAssignJigen)()
                        UI.OnDialog(Of FormAssignJigen)(Sub(F)
                                                            F.cmbDay.SelectedIndex = D - 1
                                                            F.cmbHourS.SelectedIndex = S - 1
                                                            ' Recorded before choosing an end period, since a
                                                            ' paste dialog must not offer one.
                                                            EndEnabled = F.cmbHourE.Enabled
                                                            If EndEnabled Then F.cmbHourE.SelectedIndex = E - 1
                                                            F.btnOK.PerformClick()
                                                        End Sub)
                        UI.Reply(DialogResult.OK)
                        UI.Run(Sub() CType(Item(), ToolStripMenuItem).PerformClick())
                    End Sub
        ' Cutting periods 1 to NH removes every lesson of day D, and the message counts them.
        Jigen(Function() UI.Main.mnuGKomaCut, 1, NH)
        UI.Run(Sub()
                   Assert.Equal({N & "コマを切り取りました。"}, UI.Messages)
                   Assert.Equal(0, LessonsOn(D))
               End Sub)
        UI.Reset()
        ' Pasting at period 1 of the same day puts all N lessons back.
        Jigen(Function() UI.Main.mnuGKomaPaste, 1, 0)
        UI.Run(Sub()
                   Assert.Equal({N & "コマを貼り付けしました。"}, UI.Messages)
                   ' A paste takes only the day and the first period.
                   Assert.False(EndEnabled)
                   Assert.Equal(N, LessonsOn(D))
               End Sub)
        UI.Reset()
        Jigen(Function() UI.Main.mnuGKomaCopy, 1, NH)
        UI.Run(Sub()
                   Assert.Equal({N & "コマをコピーしました。"}, UI.Messages)
                   ' A copy records N lessons in GKomaN and leaves the day as it was.
                   Assert.Equal({N, N}, {GKomaN, LessonsOn(D)})
               End Sub)
    End Sub

    <Fact>
    Public Sub PeriodMoveRefusesAReversedRangeAndPasteTakesOnlyTheStart()
        ToMain(True)
        OpenModal(Of FormAssignJigen)(Function()
                                          UI.Main.MenuTool.ShowDropDown()
                                          UI.Main.MenuTool.HideDropDown()
                                          Return UI.Main.mnuGKomaCopy
                                      End Function)
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim F = Open(Of FormAssignJigen)()
                   Assert.True(F.cmbHourE.Enabled)
                   ' Start at period 3 and end at period 1, a range running backwards.
                   F.cmbHourS.SelectedIndex = 2
                   F.cmbHourE.SelectedIndex = 0
                   F.btnOK.PerformClick()
               End Sub)
        UI.Run(Sub()
                   Assert.Equal({"時限の範囲が正しくありません。"}, UI.Messages)
                   ' After the error message the dialog stays open for correction, so it is
                   ' cancelled by hand.
                   Assert.NotNull(Open(Of FormAssignJigen)())
                   Open(Of FormAssignJigen)().btnCancel.PerformClick()
               End Sub)
        UI.Run(Sub()
                   ' Nothing was copied, because the refused range never reached the copy.
                   Assert.Equal(0, GKomaN)
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub
End Class
