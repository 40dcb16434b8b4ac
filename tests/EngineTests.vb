''' <summary>
''' The assignment engine of module TTM (SetTTM, DUp/DUnDo, ExeB, ExeMove with ExeA/ExeTry around
''' them) driven as a user drives it: a small school typed into the data sheets, 時間割作成へ,
''' コマの割付, 適正化, 条件確認 and the hand moves on the teacher table.
''' </summary>
Public Class EngineTests
    Implements IDisposable

    ''' <summary>
    ''' The next test, whichever class it is in, finds the program as a new process starts it: the
    ''' restart keeps the modules, so the school and the timetable are dropped first.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI.Run(Sub()
                   ' The label windows, 未代入コマ and コマデータ throw when they close under Mono
                   ' (their FormClosed reads the grid's columns, gone by then), so they are dropped
                   ' unclosed.
                   For I As Integer = 1 To NFormLabel
                       If FormLabelA(I).LoadF Then
                           Dim L As FormLabel = FormLabelA(I)
                           FormLabelA(I) = New FormLabel With {.LabelNo = I}
                           L.Dispose()
                       End If
                   Next
                   If UI.Forms.FormUpKoma.LoadF Then UI.Forms.FormUpKoma.Dispose()
                   If UI.Forms.FormKomaData.LoadF Then UI.Forms.FormKomaData.Dispose()
                   WriteF = False
                   If ModeNo <> cModeData Then UI.Main.mnuToData.PerformClick()
                   ClearTT1()
               End Sub)
        UI.Restart()
        UI.Reset()
    End Sub

    ' 4 teachers, 3 classes, one room; 山田 may not teach on 月1, 1A has no lesson on 金6; 田中's
    ' 理科 in 1A is fixed to 火3 and in 1C is one 2-period block; 理科室 takes one class at a time.
    Private Shared ReadOnly Teachers()() As String = {
        ({"山田"}), ({"佐藤"}), ({"鈴木"}), ({"田中"})}
    Private Shared ReadOnly Classes()() As String = {({"1A", "", "", "56"}), ({"1B"}), ({"1C"})}
    Private Shared ReadOnly Lessons()() As String = {
        ({"田中", "理科", "1A", "1", "", "理科室", "", "23"}),
        ({"山田", "国語", "1A", "4"}), ({"山田", "国語", "1B", "4"}), ({"山田", "国語", "1C", "3"}),
        ({"佐藤", "数学", "1A", "4"}), ({"佐藤", "数学", "1B", "3"}), ({"佐藤", "数学", "1C", "3"}),
        ({"鈴木", "英語", "1A", "3"}), ({"鈴木", "英語", "1B", "3"}), ({"鈴木", "英語", "1C", "4"}),
        ({"田中", "理科", "1B", "2", "", "理科室"}),
        ({"田中", "理科", "1C", "2", "", "理科室", "", "*"})}
    ' 山田 only on 月 (not 月1) and 火: there each of his classes can get 国語 once a day, so 5 of
    ' his 11 lessons cannot be placed.
    Private Const OnlyMonTue As String = "11313233343536414243444546515253545556616263646566"

    Private Shared Sub Fill(ByVal No As Integer, ByVal Rows()() As String)
        FormEditShow(No)
        With FormDataA(No)
            ' the sheet as a new process shows it: the restart keeps the last data in the modules
            For R As Integer = 0 To .DataGridView1.RowCount - 1
                For C As Integer = 0 To .JN - 1
                    .DataGridView1.Rows(R).Cells(C).Value = If(R < Rows.Length AndAlso C < Rows(R).Length, Rows(R)(C), "")
                Next
            Next
            .ChangeF = True
        End With
    End Sub

    ''' <summary>
    ''' UI.OnDialog for a dialog the program shows more than once on its default instance: UI
    ''' answers a window only once, so the closed instance is taken off its list again.
    ''' </summary>
    Private Shared Sub OnDialog(Of T As Form)(ByVal Act As Action(Of T))
        UI.OnDialog(Of T)(Sub(F)
                              Act(F)
                              Forget(F)
                          End Sub)
    End Sub

    Private Shared Sub Forget(ByVal F As Form)
        CType(GetType(UI).GetField("Seen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), HashSet(Of Form)).Remove(F)
    End Sub

    ''' <summary>A fresh program with the school typed in, in data mode.</summary>
    Private Shared Sub MakeSchool(Optional ByVal Supp As String = "11")
        ' no question to save on the way out (a user answers No), and a new process starts with
        ' nothing changed: the restart keeps the modules
        UI.Run(Sub() WriteF = False)
        UI.Restart()
        UI.Reset()
        UI.Run(Sub()
                   Fill(FormNoT, Teachers)
                   FormDataA(FormNoT).DataGridView1.Rows(0).Cells(2).Value = Supp
                   Fill(FormNoC, Classes)
                   Fill(FormNoF, {({"理科室", "1"})})
                   Fill(FormNoS, {({"国語"}), ({"数学"}), ({"英語"}), ({"理科"})})
                   Fill(FormNoA, Lessons)
               End Sub)
    End Sub

    ''' <summary>
    ''' 時間割作成へ (the program sorts the lessons into 割付順 first), then 新規割付 with the pause
    ''' dialog (stop after lesson Pause, 0 = the last) and the conditions as they come.
    ''' </summary>
    Private Shared Sub ToMainAndAssign(Optional ByVal Pause As Integer = 0)
        UI.Reply(DialogResult.Yes)
        UI.Reply(DialogResult.Yes)
        OnDialog(Of FormAssignPause)(Sub(F) PauseAt(F, Pause))
        OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub() UI.Main.mnuToMain.PerformClick())

    End Sub

    Private Shared Sub PauseAt(ByVal F As FormAssignPause, ByVal Pause As Integer)
        If Pause > 0 Then F.optPauseNo.Checked = True : F.txtPauseNo.Text = CStr(Pause)
        F.btnOK.PerformClick()
    End Sub

    ''' <summary>The placed lessons, checked against the rules the engine must keep.</summary>
    Private Shared Sub AssertRules()
        Dim Subj As New HashSet(Of String)
        For T As Integer = 1 To NT
            For D As Integer = 1 To NDay
                For H As Integer = 1 To NHour
                    Dim V As Integer = TTable(T, D, H)
                    If V > 0 Then
                        Dim J As Integer = V Mod 10000
                        Assert.Equal(T, DAT(J))
                        ' the class holds this lesson there too: no class and no teacher twice
                        Assert.Equal(V, CTable(VBMy.GC(DBC1(J)), D, H))
                        ' 同一科目を最大限別な日に配置する: one lesson of a subject a day per class
                        If DBH(J) = 0 Then Assert.True(Subj.Add(GetCName(J) & SName(DAS(J)) & D), GetCName(J) & SName(DAS(J)) & D)
                        ' 理科室 takes one class at a time
                        If DAF(J) > 0 Then Assert.Equal(1, FTable(DAF(J), D, H) Mod 100)
                    End If
                Next
            Next
        Next
        ' 禁止 periods stay free
        Assert.Equal(-1, TTable(SearchT("山田"), 1, 1))
        Assert.Equal(-1, CTable(SearchC("1A"), 5, 6))
        ' the fixed lesson where it was fixed
        Assert.True(CTable(SearchC("1A"), 2, 3) > 20000)
        Assert.Equal("理科", SName(DAS(CTable(SearchC("1A"), 2, 3) Mod 10000)))
        ' the 2-period lesson of 1C in two periods side by side
        Dim P As New List(Of Drawing.Point)
        For D As Integer = 1 To NDay
            For H As Integer = 1 To NHour
                Dim V As Integer = CTable(SearchC("1C"), D, H)
                If V > 0 AndAlso DBH(V Mod 10000) > 0 Then P.Add(New Drawing.Point(D, H))
            Next
        Next
        If P.Count > 0 Then
            Assert.Equal(2, P.Count)
            Assert.Equal(P(0).X, P(1).X)
            Assert.Equal(P(0).Y + 1, P(1).Y)
        End If
    End Sub

    ''' <summary>The tables and the unplaced list as they stand, to compare two states.</summary>
    Private Shared Function Snap() As String
        Dim S As New Text.StringBuilder
        For D As Integer = 0 To NDay
            For H As Integer = 0 To NHour
                For T As Integer = 1 To NT
                    S.Append(TTable(T, D, H)).Append(","c)
                Next
                For C As Integer = 1 To NC
                    If D > 0 Then S.Append(CTable(C, D, H)).Append(","c)
                Next
                If D > 0 Then S.Append(FTable(1, D, H)).Append(","c)
            Next
        Next
        For P As Integer = 1 To NUpKoma
            S.Append(UpKoma(P)).Append(";"c)
        Next
        Return S.ToString
    End Function

    ' ---- the teacher table as a user works it: clicks on its cells, the menus of FormMain ----

    Private Shared Sub Mouse(ByVal Pic As String, ByVal X As Integer, ByVal Y As Integer, Optional ByVal X2 As Integer = -1, Optional ByVal Y2 As Integer = -1)
        For Each Ev As String In {"_MouseDown", "_MouseUp"}
            GetType(FormModifyT).GetMethod(Pic & Ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(UI.Forms.FormModifyT, New Object() {UI.Forms.FormModifyT, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
            ' a drag lets go elsewhere
            If X2 >= 0 Then X = X2 : Y = Y2
        Next
    End Sub

    ''' <summary>A drag from one cell of the teacher table to another.</summary>
    Private Shared Sub Drag(ByVal P As Drawing.Point, ByVal Q As Drawing.Point)
        Mouse("Picture1", CellX(P.X), CellY(P.Y), CellX(Q.X), CellY(Q.Y))
    End Sub

    Private Shared Function CellX(ByVal D As Integer) As Integer
        Return LineLeft + CharWidth * (3 + (D - 1) * KomaL) + CharWidth
    End Function

    Private Shared Function CellY(ByVal H As Integer) As Integer
        Return LineTop + CharHeight * (2 * H - 1) + CharHeight \ 2
    End Function

    ''' <summary>A click on day D, period H of the teacher table.</summary>
    Private Shared Sub Click(ByVal P As Drawing.Point)
        Mouse("Picture1", CellX(P.X), CellY(P.Y))
    End Sub

    ''' <summary>A click on the first lesson of the teacher's 未代入コマ strip.</summary>
    Private Shared Sub ClickUnplaced()
        Mouse("Picture2", LineLeft + CharWidth * 8, CharHeight)
    End Sub

    ''' <summary>Shows teacher T in the teacher table.</summary>
    Private Shared Sub ShowT(ByVal T As Integer)
        UI.Forms.FormModifyT.Show()
        UI.Forms.FormModifyT.Combo1.SelectedIndex = TP(T) - 1
    End Sub

    ' A menu command of FormMain for the teacher table, which the click made the active window.
    Private Shared Sub Menu(ByVal Item As ToolStripMenuItem)
        UI.Forms.FormModifyT.Activate()
        Application.DoEvents()
        ActiveFormModifyNo = cFormModifyT
        Item.PerformClick()
    End Sub

    ''' <summary>Where teacher T has a free (not fixed) lesson of class C on a day other than NotDay.</summary>
    Private Shared Function Lesson(ByVal T As Integer, ByVal C As String, Optional ByVal NotDay As Integer = 0) As Drawing.Point
        For D As Integer = 1 To NDay
            For H As Integer = 1 To NHour
                Dim V As Integer = TTable(T, D, H)
                If V > 0 And V < 10000 AndAlso D <> NotDay AndAlso GetCName(V Mod 10000) = C Then Return New Drawing.Point(D, H)
            Next
        Next
        Throw New Xunit.Sdk.XunitException("no lesson of " & C)
    End Function

    ''' <summary>The next FormMess is read (MessW) and closed.</summary>
    Private Shared Sub OnReason(ByVal Got As List(Of String))
        OnDialog(Of FormMess)(Sub(F)
                                     Got.Add(MessW)
                                     F.btnOK.PerformClick()
                                 End Sub)
    End Sub

    ' ---- コマの割付 ----

    <Fact>
    Public Sub NewAssignmentFillsTheTablesWithinTheRules()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Assert.Equal(cModeMake, ModeNo)
                   Assert.True(UI.Forms.FormModifyT.LoadF And UI.Forms.FormModifyC.LoadF)
                   Assert.Empty(UI.Unexpected)
                   Assert.Contains("割付率は 35/35 コマでした。", UI.Messages.Last)
                   Assert.Equal(0, NUpKoma)
                   AssertRules()
               End Sub)
    End Sub

    <Fact>
    Public Sub LessonsThatCannotBePlacedGoToTheUnplacedList()
        MakeSchool(OnlyMonTue)
        ToMainAndAssign()
        UI.Run(Sub()
                   Assert.Equal(5, NUpKoma)
                   For P As Integer = 1 To NUpKoma
                       Assert.Equal("山田", TName(DAT(UpKoma(P))))
                   Next
                   Assert.True(UI.Forms.FormUpKoma.LoadF)
                   Assert.Contains("割付率は 30/35 コマでした。", UI.Messages.Last)
                   Assert.Contains("割付できなかったコマ：   5", UI.Messages.Last)
                   AssertRules()
               End Sub)
    End Sub

    <Fact>
    Public Sub PauseAtALessonThenContinue()
        MakeSchool()
        ToMainAndAssign(3)
        UI.Run(Sub()
                   Assert.Equal(3, IPause)
                   For C As Integer = 1 To NC
                       For D As Integer = 1 To NDay
                           For H As Integer = 1 To NHour
                               Assert.True(CTable(C, D, H) Mod 10000 <= 3)
                           Next
                       Next
                   Next
               End Sub)
        OnDialog(Of FormAssignPause)(Sub(F) PauseAt(F, 0))
        OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   UI.Main.mnuTryContinue.PerformClick()
                   Assert.Equal(NX, IPause)
                   Assert.Equal(0, NUpKoma)
                   Assert.Empty(UI.Unexpected)
                   AssertRules()
               End Sub)
    End Sub

    ''' <summary>
    ''' Presses 中止 in FormExe at the first DoEvents of the search while FormExe shows: the timer
    ''' is due by then (the search resets CancelP before it lets the buttons work).
    ''' </summary>
    Private Shared Function StopSoon() As Timer
        Dim T As New Timer With {.Interval = 10}
        AddHandler T.Tick, Sub()
                               If UI.Forms.FormExe.Visible Then T.Stop() : UI.Forms.FormExe.btnCancel.PerformClick()
                           End Sub
        T.Start()
        Threading.Thread.Sleep(50)
        Return T
    End Function

    <Fact>
    Public Sub StopInFormExeEndsTheRun()
        MakeSchool(OnlyMonTue)
        Dim Stopper As Timer = UI.Get(Function() StopSoon())
        ToMainAndAssign()
        UI.Run(Sub()
                   Stopper.Dispose()
                   Assert.StartsWith("中止します。", UI.Messages.Last)
                   Assert.True(IPause < NX)
                   Assert.Equal("山田", TName(DAT(UpKoma(NUpKoma))))
                   Assert.False(UI.Forms.FormExe.Visible)
                   AssertRules()
               End Sub)
    End Sub

    <Fact>
    Public Sub BackToDataEntry()
        MakeSchool()
        ToMainAndAssign()
        UI.Reply(DialogResult.No)
        UI.Run(Sub()
                   UI.Main.mnuToData.PerformClick()
                   Assert.Equal(cModeData, ModeNo)
                   Assert.False(UI.Forms.FormModifyT.LoadF)
                   Assert.Equal(0, CTable(SearchC("1A"), 2, 3))
                   With FormDataA(FormNoA)
                       Assert.True(.Visible)
                       Assert.NotEqual("", CStr(.DataGridView1.Rows(11).Cells(0).Value))
                       Assert.Equal("", .DataGridView1.Rows(12).Cells(0).Value)
                   End With
               End Sub)
    End Sub

    ' ---- hand moves on the teacher table ----

    ''' <summary>The next confirmation (FormSure) is answered with OK or Cancel.</summary>
    Private Shared Sub OnSure(ByVal Ok As Boolean)
        OnDialog(Of FormSure)(Sub(F) If Ok Then F.btnOK.PerformClick() Else F.btnCancel.PerformClick())
    End Sub

    ''' <summary>Where lesson J (its first period) sits now for its teacher, or Nothing.</summary>
    Private Shared Function Place(ByVal J As Integer) As Drawing.Point?
        For D As Integer = 1 To NDay
            For H As Integer = 1 To NHour
                If TTable(DAT(J), D, H) > 0 AndAlso TTable(DAT(J), D, H) Mod 10000 = J Then Return New Drawing.Point(D, H)
            Next
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub MoveOntoAnotherLessonPlacesThatOneAgainAndGoesIntoTheSteps()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Suzuki As Integer = SearchT("鈴木"), C As Integer = SearchC("1A")
                   ShowT(Suzuki)
                   Dim A As Drawing.Point = Lesson(Suzuki, "1A"), B As Drawing.Point
                   ' a period where 鈴木 is free and 1A has a free lesson of another teacher
                   For Each B In From D In Enumerable.Range(1, NDay) From H In Enumerable.Range(1, NHour)
                                 Select New Drawing.Point(D, H)
                       If TTable(Suzuki, B.X, B.Y) = 0 AndAlso CTable(C, B.X, B.Y) > 0 AndAlso CTable(C, B.X, B.Y) < 10000 Then Exit For
                   Next
                   Dim JA As Integer = TTable(Suzuki, A.X, A.Y), JB As Integer = CTable(C, B.X, B.Y)
                   Dim Before As String = Snap()
                   ' cancelled in the confirmation: everything goes back
                   OnSure(False)
                   Click(A) : Menu(UI.Main.mnuMove) : Click(B)
                   Assert.Equal(Before, Snap())
                   OnSure(True)
                   Click(A) : Menu(UI.Main.mnuMove) : Click(B)
                   Assert.Equal(JA, TTable(Suzuki, B.X, B.Y))
                   Assert.Equal(0, TTable(Suzuki, A.X, A.Y))
                   Assert.NotEqual(B, Place(JB).Value)
                   AssertRules()
                   Dim After As String = Snap()
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal(Before, Snap())
                   UI.Main.mnuNext.PerformClick()
                   Assert.Equal(After, Snap())
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub RefusedMovesNameTheRuleAndLeaveTheTable()
        MakeSchool()
        ToMainAndAssign()
        Dim Got As New List(Of String)
        UI.Run(Sub()
                   Dim Yamada As Integer = SearchT("山田"), Tanaka As Integer = SearchT("田中")
                   Dim Before As String = Snap()
                   ShowT(Yamada)
                   Dim A As Drawing.Point = Lesson(Yamada, "1A")
                   ' to 月1, where 山田 may not teach
                   OnReason(Got)
                   Click(A) : Menu(UI.Main.mnuMove) : Click(New Drawing.Point(1, 1))
                   ' onto 火3, where 1A has its fixed 理科 (山田 is free there or the period is his)
                   OnReason(Got)
                   Click(A) : Menu(UI.Main.mnuMove) : Click(New Drawing.Point(2, 3))
                   ' the 2-period 理科 of 1C cannot start in the last period
                   ShowT(Tanaka)
                   Dim B As Drawing.Point = Lesson(Tanaka, "1C")
                   OnReason(Got)
                   Click(B) : Menu(UI.Main.mnuMove) : Click(New Drawing.Point(If(B.X = 1, 2, 1), NHour))
                   Assert.Equal(Before, Snap())
               End Sub)
        Assert.Equal({"山田先生の月曜日１時限の授業が禁止されているため、移動できません。",
                      "1Aの火曜日３時限に固定授業があるため、移動できません。"}, Got.Take(2))
        Assert.Matches("^.曜日の授業時限を超えるため、移動できません。$", Got(2))
    End Sub
    ''' <summary>The first period (D, H) for which Ok holds.</summary>
    Private Shared Function Find(ByVal Ok As Func(Of Integer, Integer, Boolean)) As Drawing.Point
        For D As Integer = 1 To NDay
            For H As Integer = 1 To NHour
                If Ok(D, H) Then Return New Drawing.Point(D, H)
            Next
        Next
        Throw New Xunit.Sdk.XunitException("no such period")
    End Function

    ''' <summary>Class C has a lesson of subject S on day D.</summary>
    Private Shared Function Has(ByVal C As String, ByVal S As String, ByVal D As Integer) As Boolean
        For H As Integer = 1 To NHour
            Dim V As Integer = CTable(SearchC(C), D, H)
            If V > 0 AndAlso SName(DAS(V Mod 10000)) = S Then Return True
        Next
        Return False
    End Function

    ''' <summary>Teacher T and class C are free in period P.</summary>
    Private Shared Function Open(ByVal T As Integer, ByVal C As String, ByVal D As Integer, ByVal H As Integer) As Boolean
        Return TTable(T, D, H) = 0 AndAlso CTable(SearchC(C), D, H) = 0
    End Function

    <Fact>
    Public Sub MoveToADayThatHasTheSubjectMovesTheOtherOneAway()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Yamada As Integer = SearchT("山田")
                   ShowT(Yamada)
                   Dim A As Drawing.Point = Lesson(Yamada, "1A")
                   ' a free period on another day that already has 国語 for 1A
                   Dim B As Drawing.Point = Find(Function(D, H) D <> A.X AndAlso Has("1A", "国語", D) AndAlso Open(Yamada, "1A", D, H))
                   Dim JA As Integer = TTable(Yamada, A.X, A.Y)
                   OnSure(True)
                   Click(A) : Menu(UI.Main.mnuMove) : Click(B)
                   Assert.Equal(JA, TTable(Yamada, B.X, B.Y))
                   AssertRules()
               End Sub)
    End Sub

    <Fact>
    Public Sub MoveCandidatesAndDragAndDrop()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Yamada As Integer = SearchT("山田")
                   ShowT(Yamada)
                   Dim A As Drawing.Point = Lesson(Yamada, "1B")
                   Dim JA As Integer = TTable(Yamada, A.X, A.Y)
                   Dim B As Drawing.Point = Find(Function(D, H) Not Has("1B", "国語", D) AndAlso Open(Yamada, "1B", D, H))
                   ' 移動候補 from 月1 on, then the chosen candidate
                   OnSure(True)
                   Click(A) : Menu(UI.Main.mnuMoveSearch) : Click(New Drawing.Point(1, 1))
                   Assert.StartsWith("割付条件①で移動候補を検索しました。", UI.Main.ToolStripStatusLabel1.Text)
                   Click(B)
                   Assert.Equal(JA, TTable(Yamada, B.X, B.Y))
                   AssertRules()
                   ' and dragged back
                   OnSure(True)
                   Drag(B, A)
                   Assert.Equal(JA, TTable(Yamada, A.X, A.Y))
                   AssertRules()
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub ForcedAndManualMoves()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Yamada As Integer = SearchT("山田")
                   ShowT(Yamada)
                   Dim Before As String = Snap()
                   Dim A As Drawing.Point = Lesson(Yamada, "1A")
                   Dim JA As Integer = TTable(Yamada, A.X, A.Y)
                   ' 強制移動 onto another teacher's free lesson of 1A: that one goes to 未代入コマ
                   Dim B As Drawing.Point = Find(Function(D, H) TTable(Yamada, D, H) = 0 AndAlso CTable(SearchC("1A"), D, H) > 0 AndAlso CTable(SearchC("1A"), D, H) < 10000)
                   Dim JB As Integer = CTable(SearchC("1A"), B.X, B.Y)
                   UI.Reply(DialogResult.OK)
                   Click(A) : Menu(UI.Main.mnuMoveStrong) : Click(B)
                   Assert.Equal("1個のコマを引き抜きました。", UI.Messages.Last)
                   Assert.Equal(JA, TTable(Yamada, B.X, B.Y))
                   Assert.Equal(1, NUpKoma)
                   Assert.Equal(JB, UpKoma(1))
                   ' 手移動 to a free period
                   Dim C As Drawing.Point = Find(Function(D, H) Open(Yamada, "1A", D, H))
                   Click(B) : Menu(UI.Main.mnuMoveManual) : Click(C)
                   Assert.Equal(JA, TTable(Yamada, C.X, C.Y))
                   UI.Main.mnuBack.PerformClick()
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal(Before, Snap())
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub PullOutFixHalfFixAndBanGoIntoTheSteps()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Sato As Integer = SearchT("佐藤")
                   ShowT(Sato)
                   Dim Before As String = Snap()
                   Dim A As Drawing.Point = Lesson(Sato, "1A"), B As Drawing.Point = Lesson(Sato, "1B"), C As Drawing.Point = Lesson(Sato, "1C")
                   Dim E As Drawing.Point = Find(Function(D, H) TTable(Sato, D, H) = 0)
                   Dim JA As Integer = TTable(Sato, A.X, A.Y)
                   Click(A) : Menu(UI.Main.mnuPopUp)
                   Assert.Equal(0, TTable(Sato, A.X, A.Y))
                   Assert.Equal(JA, UpKoma(NUpKoma))
                   Click(B) : Menu(UI.Main.mnuFix)
                   Assert.InRange(TTable(Sato, B.X, B.Y), 20001, 29999)
                   Click(C) : Menu(UI.Main.mnuFlex)
                   Assert.InRange(TTable(Sato, C.X, C.Y), 10001, 19999)
                   Click(E) : Menu(UI.Main.mnuSuppress)
                   Assert.Equal(-1, TTable(Sato, E.X, E.Y))
                   ' a fixed lesson does not move
                   UI.Reply(DialogResult.OK)
                   Click(B) : Menu(UI.Main.mnuMove)
                   Assert.Equal("固定コマです。", UI.Messages.Last)
                   Dim After As String = Snap()
                   For I As Integer = 1 To 4 : UI.Main.mnuBack.PerformClick() : Next
                   Assert.Equal(Before, Snap())
                   For I As Integer = 1 To 4 : UI.Main.mnuNext.PerformClick() : Next
                   Assert.Equal(After, Snap())
               End Sub)
    End Sub

    <Fact>
    Public Sub AssignUnplacedLessonsByHand()
        MakeSchool()
        ToMainAndAssign()
        UI.Run(Sub()
                   Dim Yamada As Integer = SearchT("山田"), C As Integer = SearchC("1A")
                   ShowT(Yamada)
                   Dim A As Drawing.Point = Lesson(Yamada, "1A")
                   Dim JA As Integer = TTable(Yamada, A.X, A.Y)
                   Click(A) : Menu(UI.Main.mnuPopUp)
                   ' 代入 onto another teacher's lesson of 1A: that one is placed again elsewhere
                   Dim B As Drawing.Point = Find(Function(D, H) TTable(Yamada, D, H) = 0 AndAlso CTable(C, D, H) > 0 AndAlso CTable(C, D, H) < 10000)
                   Dim JB As Integer = CTable(C, B.X, B.Y)
                   OnSure(True)
                   ClickUnplaced() : Menu(UI.Main.mnuPushDown) : Click(B)
                   Assert.Equal(JA, TTable(Yamada, B.X, B.Y))
                   Assert.Equal(0, NUpKoma)
                   Assert.NotEqual(B, Place(JB).Value)
                   AssertRules()
                   ' 強制代入 sends the lesson in the way to 未代入コマ
                   Click(B) : Menu(UI.Main.mnuPopUp)
                   Dim B2 As Drawing.Point = Find(Function(D, H) TTable(Yamada, D, H) = 0 AndAlso CTable(C, D, H) > 0 AndAlso CTable(C, D, H) < 10000)
                   Dim JB2 As Integer = CTable(C, B2.X, B2.Y)
                   UI.Reply(DialogResult.OK)
                   ClickUnplaced() : Menu(UI.Main.mnuPushStrong) : Click(B2)
                   Assert.Equal(JA, TTable(Yamada, B2.X, B2.Y))
                   Assert.Equal(JB2, UpKoma(NUpKoma))
                   ' 手代入 into a free period, 代入候補 from 月1 on
                   Click(B2) : Menu(UI.Main.mnuPopUp)
                   Dim P As Drawing.Point = Find(Function(D, H) Open(Yamada, "1A", D, H))
                   ClickUnplaced() : Menu(UI.Main.mnuPushManual) : Click(P)
                   Assert.Equal(JA, TTable(Yamada, P.X, P.Y))
                   Click(P) : Menu(UI.Main.mnuPopUp)
                   OnSure(True)
                   ClickUnplaced() : Menu(UI.Main.mnuPushSearch) : Click(New Drawing.Point(1, 1)) : Click(P)
                   Assert.Equal(JA, TTable(Yamada, P.X, P.Y))
                   Assert.Equal(JB2, UpKoma(NUpKoma))
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    ''' <summary>自動代入 of the selected rows of 未代入コマ.</summary>
    Private Shared Sub AutoAssign(ByVal Row As Integer)
        With UI.Forms.FormUpKoma
            .Show()
            SetSelectRows(.DataGridView1, Row, Row)
            GetSelectRows(.DataGridView1, PA, PB)
        End With
        UI.Main.pumUpKomaPush.PerformClick()
    End Sub

    <Fact>
    Public Sub AutoAssignPlacesAPulledOutLesson()
        MakeSchool()
        ToMainAndAssign()
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim Suzuki As Integer = SearchT("鈴木")
                   ShowT(Suzuki)
                   Click(Lesson(Suzuki, "1C")) : Menu(UI.Main.mnuPopUp)
                   AutoAssign(1)
                   Assert.Contains("代入率は 1/1 コマでした。", UI.Messages.Last)
                   Assert.Equal(0, NUpKoma)
                   AssertRules()
               End Sub)
    End Sub

    <Fact>
    Public Sub AutoAssignThatCannotSucceedOrIsStoppedLeavesTheTable()
        MakeSchool(OnlyMonTue)
        ToMainAndAssign()
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim Before As String = Snap()
                   ' every period left to 山田 needs his 国語 of that day moved, which needs it again
                   AutoAssign(1)
                   Assert.Contains("代入率は 0/1 コマでした。", UI.Messages.Last)
                   Assert.Equal(Before, Snap())
               End Sub)
        ' and 中止 on the way
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim Before As String = Snap()
                   Dim Stopper As Timer = StopSoon()
                   AutoAssign(1)
                   Stopper.Dispose()
                   Assert.StartsWith("中止します。", UI.Messages.Last)
                   Assert.Equal(Before, Snap())
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    ' ---- 適正化 and 条件確認 ----

    ''' <summary>
    ''' 手移動 (checked only against the basic rules) of a 国語 of 1A to a day that has one already:
    ''' a breach of 同一科目を最大限別な日に配置する.
    ''' </summary>
    Private Shared Sub MakeBreach()
        Dim Yamada As Integer = SearchT("山田")
        ShowT(Yamada)
        Dim A As Drawing.Point = Lesson(Yamada, "1A")
        Dim B As Drawing.Point = Find(Function(D, H) D <> A.X AndAlso Has("1A", "国語", D) AndAlso Open(Yamada, "1A", D, H))
        Click(A) : Menu(UI.Main.mnuMoveManual) : Click(B)
        Assert.Equal(TTable(Yamada, B.X, B.Y) Mod 10000, CTable(SearchC("1A"), B.X, B.Y) Mod 10000)
    End Sub

    ''' <summary>The rows of label window No (1 教師名, 2 クラス名) holding Name are selected, in the active label window.</summary>
    Private Shared Sub SelectLabel(ByVal No As Integer, ByVal Row As Integer)
        If No = 1 Then UI.Main.mnuLabelT.PerformClick() Else UI.Main.mnuLabelC.PerformClick()
        SetSelectRows(FormLabelA(No).DataGridView1, Row, Row)
        ActiveFormLabelNo = No
    End Sub

    <Fact>
    Public Sub JustifyResolvesABreachForAllClassesARangeAndAuto()
        MakeSchool()
        ToMainAndAssign()
        For Each Item As String In {"mnuJustifyC", "mnuJustifyRange", "mnuJustifyAuto"}
            ' the question to save first, the conditions, the result
            UI.Reply(DialogResult.No)
            OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
            UI.Reply(DialogResult.OK)
            UI.Run(Sub()
                       MakeBreach()
                       If Item = "mnuJustifyRange" Then SelectLabel(2, CP(SearchC("1A")))
                       ' 自動 works on the kind named by its conditions, here クラス
                       If Item = "mnuJustifyAuto" Then Para(pParaJustifyAuto).Name = "2"
                       CType(CallByName(UI.Main, Item, CallType.Get), ToolStripMenuItem).PerformClick()
                       Assert.Contains("解消率は 1/1 コマでした。", UI.Messages.Last)
                       AssertRules()
                   End Sub)
        Next
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub VerifyListsTheBreachesAndShowsThem()
        MakeSchool()
        ToMainAndAssign()
        OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   UI.Main.mnuVerifyC.PerformClick()
                   Assert.Equal("すべて条件に合っていました。", UI.Messages.Last)
               End Sub)
        OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Run(Sub()
                   MakeBreach()
                   Dim Before As String = Snap()
                   UI.Main.mnuVerifyC.PerformClick()
                   With UI.Forms.FormResult
                       Assert.True(.Visible)
                       Assert.Equal(1, .List1.Items.Count)
                       Assert.Contains("1A", CStr(.List1.Items(0)))
                       ' choosing it shows 1A in the class table
                       .List1.SelectedIndex = -1
                       .List1.SelectedIndex = 0
                   End With
                   Assert.Equal(CP(SearchC("1A")), UI.Forms.FormModifyC.VScroll1.Value)
                   Assert.Equal(Before, Snap())
               End Sub)
        ' a range without the breach
        OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   SelectLabel(2, CP(SearchC("1B")))
                   UI.Main.mnuVerifyRange.PerformClick()
                   Assert.Equal("すべて条件に合っていました。", UI.Messages.Last)
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    ' ---- a made timetable: 基本条件変更, 時限移動, the step history ----

    <Fact>
    Public Sub ChangeConditionsOfAMadeTimetable()
        MakeSchool()
        ToMainAndAssign()
        ' dropping 土, which has lessons, is refused, and 土 shown again keeps its periods; a new
        ' lunch period is taken
        Dim Shown As String = Nothing
        UI.OnDialog(Of FormCond)(Sub(F)
                                     F.cmbDay.SelectedIndex = 4
                                     ' its message comes while the dialog is open, so after the answer
                                     F.BeginInvoke(New Action(Sub()
                                                                  F.btnOK.PerformClick()
                                                                  F.cmbDay.SelectedIndex = 5
                                                                  Shown = CStr(F.DataGridView1.Rows(5).Cells(0).Value)
                                                                  F.btnCancel.PerformClick()
                                                                  Forget(F)
                                                              End Sub))
                                 End Sub)
        UI.Reply(DialogResult.OK)
        OnDialog(Of FormCond)(Sub(F)
                                  F.cmbLunch.SelectedIndex = 2
                                  F.btnOK.PerformClick()
                              End Sub)
        UI.Run(Sub()
                   Dim Before As String = Snap()
                   UI.Main.mnuChangeCond.PerformClick()
                   Assert.Matches("^土曜日.時限にコマがあるため、変更できません。$", UI.Messages.Last)
                   Assert.Equal(6, NDay)
                   Assert.Equal(CStr(DayHour(6)), Shown)
                   UI.Main.mnuChangeCond.PerformClick()
                   Assert.Equal(3, LunchP)
                   Assert.Equal(Before, Snap())
                   Assert.True(UI.Forms.FormModifyT.LoadF And UI.Forms.FormModifyC.LoadF)
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub CutAndPastePeriods()
        MakeSchool()
        ToMainAndAssign()
        ' 時限移動 of the whole of 月: cut, then pasted back from 月1
        OnDialog(Of FormAssignJigen)(Sub(F)
                                         F.cmbDay.SelectedIndex = 0 : F.cmbHourS.SelectedIndex = 0 : F.cmbHourE.SelectedIndex = NHour - 1
                                         F.btnOK.PerformClick()
                                     End Sub)
        UI.Reply(DialogResult.OK)
        OnDialog(Of FormAssignJigen)(Sub(F)
                                         F.cmbDay.SelectedIndex = 0 : F.cmbHourS.SelectedIndex = 0
                                         F.btnOK.PerformClick()
                                     End Sub)
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim Before As String = Snap(), N As Integer = 0
                   ' the lessons of 月, a 2-period one once
                   For C As Integer = 1 To NC
                       For H As Integer = 1 To NHour
                           If CTable(C, 1, H) > 0 AndAlso (H = 1 OrElse CTable(C, 1, H - 1) <> CTable(C, 1, H)) Then N += 1
                       Next
                   Next
                   UI.Main.mnuGKomaCut.PerformClick()
                   Assert.Equal(N & "コマを切り取りました。", UI.Messages.Last)
                   For C As Integer = 1 To NC
                       For H As Integer = 1 To NHour
                           Assert.True(CTable(C, 1, H) <= 0)
                       Next
                   Next
                   UI.Main.mnuGKomaPaste.PerformClick()
                   Assert.Equal(N & "コマを貼り付けしました。", UI.Messages.Last)
                   Assert.Equal(Before, Snap())
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub BookmarkRestoreReplayAndErase()
        MakeSchool()
        ToMainAndAssign()
        UI.Reply(DialogResult.Yes)
        UI.Run(Sub()
                   Dim Tanaka As Integer = SearchT("田中")
                   ShowT(Tanaka)
                   Dim S(3) As String
                   S(0) = Snap()
                   For I As Integer = 1 To 3
                       Click(Find(Function(D, H) TTable(Tanaka, D, H) = 0)) : Menu(UI.Main.mnuSuppress)
                       S(I) = Snap()
                       If I = 1 Then UI.Main.mnuBookmark.PerformClick()
                   Next
                   UI.Main.mnuRestore.PerformClick()
                   Assert.Equal(S(1), Snap())
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal(S(0), Snap())
                   UI.Main.mnuReplay.PerformClick()
                   Assert.Equal(S(1), Snap())
                   UI.Main.mnuReplay.PerformClick()
                   Assert.Equal(S(3), Snap())
                   UI.Main.mnuEraseProcess.PerformClick()
                   Assert.False(UI.Main.mnuBack.Enabled)
                   Assert.Equal(S(3), Snap())
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
