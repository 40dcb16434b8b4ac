''' <summary>
''' The assignment engine of module TTM (SetTTM, DUp/DUnDo, ExeB, ExeMove with ExeA/ExeTry around
''' them) driven as a user drives it: a small school typed into the data sheets, 時間割作成へ,
''' コマの割付, 適正化, 条件確認 and the hand moves on the teacher table.
''' </summary>
Public Class EngineTests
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
                              CType(GetType(UI).GetField("Seen", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), HashSet(Of Form)).Remove(F)
                          End Sub)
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

    Private Shared Sub Mouse(ByVal Pic As String, ByVal X As Integer, ByVal Y As Integer)
        For Each Ev As String In {"_MouseDown", "_MouseUp"}
            GetType(FormModifyT).GetMethod(Pic & Ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(UI.Forms.FormModifyT, New Object() {UI.Forms.FormModifyT, New MouseEventArgs(MouseButtons.Left, 1, X, Y, 0)})
        Next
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

    ''' <summary>Shows teacher T in the teacher table, the active table.</summary>
    Private Shared Sub ShowT(ByVal T As Integer)
        UI.Forms.FormModifyT.Show()
        UI.Forms.FormModifyT.Combo1.SelectedIndex = TP(T) - 1
        UI.Forms.FormModifyT.Activate()
        Application.DoEvents()
        ActiveFormModifyNo = cFormModifyT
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

    ''' <summary>A period where teacher T and class C are both free, on day D (0: any day).</summary>
    Private Shared Function Free(ByVal T As Integer, ByVal C As String, Optional ByVal D As Integer = 0) As Drawing.Point
        For D1 As Integer = 1 To NDay
            For H As Integer = 1 To NHour
                If (D = 0 Or D = D1) AndAlso TTable(T, D1, H) = 0 AndAlso CTable(SearchC(C), D1, H) = 0 Then Return New Drawing.Point(D1, H)
            Next
        Next
        Throw New Xunit.Sdk.XunitException("no free period")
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

    <Fact>
    Public Sub StopInFormExeEndsTheRun()
        MakeSchool(OnlyMonTue)
        ' 中止 as soon as the search lets FormExe's buttons work
        Dim Stopper As New Timer With {.Interval = 10}
        AddHandler Stopper.Tick, Sub()
                                     If UI.Forms.FormExe.Visible Then UI.Forms.FormExe.btnCancel.PerformClick() : Stopper.Stop()
                                 End Sub
        UI.Run(Sub() Stopper.Start())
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
                   Click(A) : UI.Main.mnuMove.PerformClick() : Click(New Drawing.Point(1, 1))
                   ' onto 火3, where 1A has its fixed 理科 (山田 is free there or the period is his)
                   OnReason(Got)
                   Click(A) : UI.Main.mnuMove.PerformClick() : Click(New Drawing.Point(2, 3))
                   ' the 2-period 理科 of 1C cannot start in the last period
                   ShowT(Tanaka)
                   Dim B As Drawing.Point = Lesson(Tanaka, "1C")
                   OnReason(Got)
                   Click(B) : UI.Main.mnuMove.PerformClick() : Click(New Drawing.Point(If(B.X = 1, 2, 1), NHour))
                   Assert.Equal(Before, Snap())
               End Sub)
        Assert.Equal({"山田先生の月曜日１時限の授業が禁止されているため、移動できません。",
                      "1Aの火曜日３時限に固定授業があるため、移動できません。"}, Got.Take(2))
        Assert.Matches("^.曜日の授業時限を超えるため、移動できません。$", Got(2))
    End Sub
End Class
