''' <summary>
''' On a timetable made from the start: the 表示 windows, the name lists (名前の変更, 順序の変更,
''' マークの設定 with 前戻る/次進む), range jobs and 一括修正 from a list, the confirmation FormSure, and
''' the jobs of 未代入コマ with コマデータ.
''' </summary>
Public Class LabelTests
    Implements IDisposable

    ''' <summary>
    ''' Quits without saving and starts again, as the tests after these expect to find the program.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds a new instance for each test and disposes it afterwards, so the program is
        ' reset after every test as well as by Make at the start.
        UI.Fresh()
    End Sub

    ''' <summary>
    ''' From a fresh start, three teachers, two classes, a room and six lessons (16 periods) through
    ''' 時間割作成へ and 新規割付, as a user answers the questions; Unused teachers teach nothing.
    ''' </summary>
    Private Shared Sub Make(ByVal ParamArray Unused() As String)
        ' The program starts fresh before any data is written, so nothing left by an earlier test
        ' reaches the arrays set below.
        UI.Fresh()
        UI.Run(Sub()
                   ' Only rows 1 to 10 of each data table are blanked, with as many columns as
                   ' each table has here. That covers the three teachers and any names passed as
                   ' Unused, as long as the total stays within ten.
                   For i = 1 To 10
                       For j = 1 To 8 : DataA(i, j) = "" : Next
                       For j = 1 To 6 : DataT(i, j) = "" : Next
                       For j = 1 To 5 : DataC(i, j) = "" : Next
                       For j = 1 To 4 : DataF(i, j) = "" : Next
                       For j = 1 To 3 : DataS(i, j) = "" : Next
                   Next
                   DNT = 3 : DataT(1, 1) = "山田" : DataT(2, 1) = "佐藤" : DataT(3, 1) = "鈴木"
                   ' Each extra name is added after the three teachers and raises DNT. For
                   ' example, Make with two names gives DNT = 5. No lesson row below names them,
                   ' so they have nothing to teach.
                   For Each T As String In Unused : DNT += 1 : DataT(DNT, 1) = T : Next
                   DNC = 2 : DataC(1, 1) = "1A" : DataC(2, 1) = "1B"
                   DNS = 3 : DataS(1, 1) = "国語" : DataS(2, 1) = "数学" : DataS(3, 1) = "英語"
                   ' The second room has "2" in column 2, and the room table later shows this as
                   ' its capacity. The first room's column 2 is left blank.
                   DNF = 2 : DataF(1, 1) = "理科室" : DataF(2, 1) = "音楽室" : DataF(2, 2) = "2"
                   ' Each string is split into the first four DataA columns. The last field adds
                   ' up to 3+3+2 per class, so the two classes give 16 periods.
                   Dim A() As String = {"山田,国語,1A,3", "佐藤,数学,1A,3", "鈴木,英語,1A,2", "山田,国語,1B,3", "佐藤,数学,1B,3", "鈴木,英語,1B,2"}
                   DNA = 6
                   For i = 1 To 6
                       Dim W() As String = A(i - 1).Split(","c)
                       For j = 1 To 4 : DataA(i, j) = W(j - 1) : Next
                   Next
                   ' Only the third lesson row names a room, in column 6; all other lessons use no
                   ' room.
                   DataA(3, 6) = "理科室"
                   ' The arrays are filled directly and then handed over with SetData, as if typed
                   ' into the lesson form, before the mode change below reads them.
                   TTE.SetData(FormNoA)
               End Sub)
        ' The answers are registered before the menu click that raises their dialogs, and they are
        ' listed in the order those dialogs appear.
        UI.Reply(DialogResult.Yes)      ' コマデータの並べ替え
        UI.Reply(DialogResult.Yes)      ' 新規割付を実行しますか
        UI.OnDialog(Of FormAssignPause)(Sub(F) F.btnOK.PerformClick())
        UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)       ' 割付率
        UI.Run(Sub() UI.Main.mnuToMain.PerformClick())
        UI.Run(Sub()
                   ' A dialog with no prepared answer shows up in Unexpected, so an empty list
                   ' means the whole setup ran as scripted. The timetable must then exist in make
                   ' mode.
                   Assert.Empty(UI.Unexpected)
                   Assert.Equal(cModeMake, ModeNo)
                   Assert.True(ExistTableF)
               End Sub)
        UI.Reset()
    End Sub

    ''' <summary>Opens a menu as the user does (its DropDownOpening sets the items) and clicks one item.</summary>
    Private Shared Sub Click(ByVal Menu As ToolStripMenuItem, ByVal Item As ToolStripItem)
        ' Showing the drop-down raises its DropDownOpening, which sets the items' state first.
        ' Hiding it again leaves the menu closed for the next click.
        Menu.ShowDropDown()
        Item.PerformClick()
        Menu.HideDropDown()
    End Sub

    ''' <summary>
    ''' N picks a list by its index in Item, where index 0 is unused and 1 to 6 follow the View
    ''' menu's label items. Rows R1 to R2 are selected, counted from 1, and the form is returned
    ''' from FormLabelA.
    ''' </summary>
    Private Shared Function ShowLabel(ByVal N As Integer, ByVal R1 As Integer, ByVal R2 As Integer) As FormLabel
        Dim Item() As ToolStripMenuItem = {Nothing, UI.Main.mnuLabelT, UI.Main.mnuLabelC, UI.Main.mnuLabelF, UI.Main.mnuLabelS, UI.Main.mnuLabelB, UI.Main.mnuLabelR}
        Click(UI.Main.MenuView, Item(N))
        SetSelectRows(FormLabelA(N).DataGridView1, R1, R2)
        Return FormLabelA(N)
    End Function

    ''' <summary>Raises the grid's own mouse events as a click on row R (1-based) does.</summary>
    Private Shared Sub ClickRow(ByVal D As DataGridView, ByVal R As Integer, ByVal B As MouseButtons)
        ' Row R is converted to the grid's 0-based row index. The click point is placed 2 pixels
        ' inside the top-left corner of the first cell, so it lands within that cell.
        Dim Rect As System.Drawing.Rectangle = D.GetCellDisplayRectangle(0, R - 1, False)
        Dim M As New MouseEventArgs(B, 1, Rect.X + 2, Rect.Y + 2, 0)
        Dim T As Type = GetType(DataGridView)
        Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Both handlers are protected, so they are reached through reflection. They are raised in
        ' the order a real click produces them, mouse down first, with the same button, so a right
        ' click also opens the pop-up menu.
        T.GetMethod("OnMouseDown", Flags).Invoke(D, {M})
        T.GetMethod("OnCellMouseClick", Flags).Invoke(D, {New DataGridViewCellMouseEventArgs(0, R - 1, 2, 2, M)})
    End Sub

    ''' <summary>
    ''' Item texts are joined with a comma before each one, and Mid drops the first comma. An empty
    ''' combo gives "", and items "a" and "b" give "a,b".
    ''' </summary>
    Private Shared Function Names(ByVal C As ComboBox) As String
        Dim W As String = ""
        For Each X As Object In C.Items
            W = W & "," & CStr(X)
        Next
        Return Mid(W, 2)
    End Function

    ''' <summary>
    ''' Only the form's direct controls are searched, and the first TextBox found is returned. A
    ''' TextBox inside a panel would not be found, and then Nothing is returned.
    ''' </summary>
    Private Shared Function Box(ByVal F As Form) As TextBox
        For Each C As Control In F.Controls
            If TypeOf C Is TextBox Then Return CType(C, TextBox)
        Next
        Return Nothing
    End Function

    ''' <summary>Pulls the free lessons of teacher row 1 out with 一括修正 引き抜き and shows 未代入コマ.</summary>
    Private Shared Sub PullOutFirstTeacher()
        ' The group dialog and its closing message are answered ahead of the menu click. The
        ' assertion makes sure the tests that call this get at least one unplaced lesson.
        UI.OnDialog(Of FormAssignGroup)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   ShowLabel(1, 1, 1).Activate()
                   Click(UI.Main.MenuModify, UI.Main.mnuGPopUp)
                   Assert.True(NUpKoma > 0)
                   Click(UI.Main.MenuView, UI.Main.mnuUpKoma)
               End Sub)
    End Sub

    <Fact>
    Public Sub ViewMenuShowsTheTablesListsAndNamesInDisplayOrder()
        Make()
        UI.Run(Sub()
                   Click(UI.Main.MenuView, UI.Main.mnuTableT)
                   Click(UI.Main.MenuView, UI.Main.mnuTableC)
                   Click(UI.Main.MenuView, UI.Main.mnuTableF)
                   ' And does not short-circuit here, so all three LoadF flags are read and all
                   ' must be true.
                   Assert.True(UI.Forms.FormModifyT.LoadF And UI.Forms.FormModifyC.LoadF And UI.Forms.FormModifyF.LoadF)
                   ' The overview tables follow the registration, which a new user has not made.
                   UI.Main.MenuView.ShowDropDown()
                   ' The two overview items are checked only after the drop-down has opened,
                   ' because the opening sets them; they must follow UsableA.
                   Assert.Equal(UsableA, UI.Main.mnuTableMT.Enabled)
                   Assert.Equal(UsableA, UI.Main.mnuTableMC.Enabled)
                   Assert.False(UI.Main.mnuUpKoma.Enabled)
                   ' This school has no elective subjects or classes.
                   Assert.False(UI.Main.mnuLabelB.Enabled Or UI.Main.mnuLabelR.Enabled)
                   UI.Main.MenuView.HideDropDown()
                   ShowFormModifyMT()
                   Assert.Same(UI.Forms.FormModifyMT, UI.Main.ActiveMdiChild)
                   ShowFormModifyMC()
                   Assert.Same(UI.Forms.FormModifyMC, UI.Main.ActiveMdiChild)
                   Dim Caption() As String = {"", "教師名", "クラス名", "特別教室名", "科目名"}
                   ' Count uses the same index as Caption, so each list must have exactly as many
                   ' rows as its N count: teachers, classes, rooms, then subjects.
                   Dim Count() As Integer = {0, NT, NC, NF, NS}
                   For N = 1 To 4
                       Dim F As FormLabel = ShowLabel(N, 1, 1)
                       Assert.Same(F, UI.Main.ActiveMdiChild)
                       Assert.Equal(Caption(N), F.Text)
                       Assert.Equal(N, ActiveFormLabelNo)
                       Assert.Equal(Count(N), F.DataGridView1.RowCount)
                   Next
                   ' Grid rows follow the display order, so row index 1 holds the teacher at
                   ' display position 2. That teacher is TNo(2), and TName is read by internal
                   ' number.
                   Assert.Equal(TName(TNo(2)), FormLabelA(1).DataGridView1.Rows(1).Cells(0).Value)
                   ' The subject check reads SName by the row number itself, which holds while the
                   ' subject order is untouched.
                   Assert.Equal(SName(3), FormLabelA(4).DataGridView1.Rows(2).Cells(0).Value)
                   ' With the rooms in another order the room table shows and keeps each room's
                   ' capacity (理科室 1, 音楽室 2), and 固定 beside a marked lesson stays in the room shown.
                   Dim L As FormLabel = ShowLabel(3, 1, 1)
                   ' The first room is selected when move mode starts. Clicking row 3, the empty
                   ' row after the two rooms, moves it to the end, so FNo changes from {1, 2} to
                   ' {2, 1}.
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeOrder)
                   ClickRow(L.DataGridView1, 3, MouseButtons.Left)
                   Assert.Equal({2, 1}, {FNo(1), FNo(2)})
                   Dim R As FormModifyF = UI.Forms.FormModifyF
                   ' Switching the combo away and back makes the room table reload its fields.
                   ' Entry 0 is now internal room 2, so Text1 shows its capacity, "2". FKyoyou
                   ' stays indexed by internal number and is unchanged.
                   R.Combo1.SelectedIndex = 1
                   R.Combo1.SelectedIndex = 0
                   Assert.Equal("2", R.Text1.Text)
                   Assert.Equal({1, 2}, {FKyoyou(1), FKyoyou(2)})
                   ' Every cell of internal room 1 whose FTable value has a nonzero remainder mod
                   ' 100 gets MovedF set to 3. This is the state the room table's MenuModify(8) is
                   ' run against.
                   For D = 1 To NDay
                       For H = 1 To NHour
                           If FTable(1, D, H) Mod 100 > 0 Then MovedF(D, H) = 3
                       Next
                   Next
                   ' Combo entry 1 is now internal room 1, because FNo(2) = 1. MenuModify(8) acts
                   ' on that room, and Text1 then shows its capacity, "1".
                   R.Combo1.SelectedIndex = 1
                   R.MenuModify(8)
                   Assert.Equal(-1, FTable(1, 1, 1) Mod 100)
                   Assert.Equal("1", R.Text1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameShowsInTheTablesAndIsUndoneAndRedone()
        Make()
        ' OnDialog(Of Form) answers the name prompt by writing into its first TextBox and pressing
        ' its AcceptButton.
        UI.OnDialog(Of Form)(Sub(F)
                                 Box(F).Text = "山本"
                                 F.AcceptButton.PerformClick()
                             End Sub)
        UI.Run(Sub()
                   Click(UI.Main.MenuView, UI.Main.mnuTableT)
                   ' P is the internal number of the teacher shown in the second row. That is the
                   ' row ShowLabel selects, and the rename is checked through TName(P).
                   Dim P As Integer = TNo(2)
                   Dim Old As String = TName(P)
                   Dim L As FormLabel = ShowLabel(1, 2, 2)
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeName)
                   Assert.Equal("山本", TName(P))
                   Assert.Equal("山本", L.DataGridView1.Rows(1).Cells(0).Value)
                   Assert.Contains("山本", Names(UI.Forms.FormModifyT.Combo1))
                   ' The rename adds one undo step, and the step at DoP must be of kind 15. Back
                   ' and Next then move the name in the array and the list together.
                   Assert.Equal(15, DoNo(DoP))
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal(Old, TName(P))
                   Assert.Equal(Old, L.DataGridView1.Rows(1).Cells(0).Value)
                   UI.Main.mnuNext.PerformClick()
                   Assert.Equal("山本", TName(P))
               End Sub)
    End Sub

    <Fact>
    Public Sub RenameRefusesAnEmptyAndADuplicateName()
        Make()
        ' The handlers are used in order for the two renames. A name of only blanks comes first,
        ' then the second class's existing name.
        UI.OnDialog(Of Form)(Sub(F)
                                 Box(F).Text = "  "
                                 F.AcceptButton.PerformClick()
                             End Sub)
        UI.OnDialog(Of Form)(Sub(F)
                                 Box(F).Text = CName(2)
                                 F.AcceptButton.PerformClick()
                             End Sub)
        ' Only one message box is answered, and Single confirms that only one appeared. The blank
        ' name is refused without a message, the duplicate with one, and DoP shows that neither
        ' adds an undo step.
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   Dim P As Integer = CNo(1)
                   Dim Old As String = CName(P)
                   Dim Steps As Integer = DoP
                   ShowLabel(2, 1, 1)
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeName)
                   Assert.Equal(Old, CName(P))
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeName)
                   Assert.Equal(Old, CName(P))
                   Assert.Equal(Steps, DoP)
                   Assert.Single(UI.Messages)
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeOrderMovesRowsAndTheTablesFollowUntilUndone()
        Make()
        UI.Run(Sub()
                   Click(UI.Main.MenuView, UI.Main.mnuTableT)
                   Dim Before As String = Names(UI.Forms.FormModifyT.Combo1)
                   Dim T1 As Integer = TNo(1), T2 As Integer = TNo(2), T3 As Integer = TNo(3)
                   ' Rows 1 and 2 are selected when move mode starts. Move mode adds one empty
                   ' row, so three teachers give 4 rows.
                   Dim L As FormLabel = ShowLabel(1, 1, 2)
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeOrder)
                   Assert.True(L.MoveF)
                   Assert.Equal(4, L.DataGridView1.RowCount)
                   ' The empty row after the last one stands for the end of the list.
                   ClickRow(L.DataGridView1, 4, MouseButtons.Left)
                   Assert.False(L.MoveF)
                   Assert.Equal({T3, T1, T2}, {TNo(1), TNo(2), TNo(3)})
                   Assert.Equal({2, 3, 1}, {TP(T1), TP(T2), TP(T3)})
                   ' Once the move is done the extra row is removed. The first row and the teacher
                   ' table's combo both follow the new order.
                   Assert.Equal(3, L.DataGridView1.RowCount)
                   Assert.Equal(TName(T3), L.DataGridView1.Rows(0).Cells(0).Value)
                   Assert.Equal(TName(T3) & "," & TName(T1) & "," & TName(T2), Names(UI.Forms.FormModifyT.Combo1))
                   ' The move adds one undo step of kind 16. Back restores both the order and the
                   ' combo text, and Next applies the move again.
                   Assert.Equal(16, DoNo(DoP))
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal({T1, T2, T3}, {TNo(1), TNo(2), TNo(3)})
                   Assert.Equal(Before, Names(UI.Forms.FormModifyT.Combo1))
                   UI.Main.mnuNext.PerformClick()
                   Assert.Equal({T3, T1, T2}, {TNo(1), TNo(2), TNo(3)})
               End Sub)
    End Sub

    <Fact>
    Public Sub CleanUpDropsUnusedTeachersAndKeepsTheOrderOfTheRest()
        Make("伊藤", "高橋")
        UI.Run(Sub()
                   ' An order as 順序の変更 leaves it, the unused 伊藤 and 高橋 apart.
                   Dim Order() As String = {"高橋", "山田", "鈴木", "伊藤", "佐藤"}
                   For I As Integer = 1 To 5
                       TNo(I) = Array.IndexOf(TName, Order(I - 1)) : TP(TNo(I)) = I
                   Next
               End Sub)
        ' Only the teacher box is checked in the clean-up dialog. Yes confirms the deletion and OK
        ' closes the final message, in the order they appear.
        UI.OnDialog(Of FormCleanUp)(Sub(F)
                                        F.chkT.Checked = True
                                        F.btnOK.PerformClick()
                                    End Sub)
        UI.Reply(DialogResult.Yes)      ' 未使用データを削除してもよろしいですか？
        UI.Reply(DialogResult.OK)
        UI.Run(Sub() Click(UI.Main.MenuTool, UI.Main.mnuCleanUp))
        UI.Run(Sub()
                   Assert.Equal(3, NT)
                   ' The two unused teachers are gone and NT is 3. The remaining three keep the
                   ' order they had relative to each other.
                   Assert.Equal({"山田", "鈴木", "佐藤"}, {TName(TNo(1)), TName(TNo(2)), TName(TNo(3))})
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub ChangeOrderOntoItsOwnRowsOrEndedByAMenuChangesNothing()
        Make()
        UI.Run(Sub()
                   ' The teacher order is recorded even though the class list is used. It proves
                   ' the class move leaves the teacher order untouched.
                   Dim T1 As Integer = TNo(1), T2 As Integer = TNo(2)
                   Dim Steps As Integer = DoP
                   Dim L As FormLabel = ShowLabel(2, 1, 1)
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeOrder)
                   ' Class row 1 is selected, and clicking row 2 drops the block right after
                   ' itself. The test expects this to change nothing.
                   ClickRow(L.DataGridView1, 2, MouseButtons.Left)
                   Assert.Equal(T1, TNo(1))
                   Click(UI.Main.MenuMain, UI.Main.mnuChangeOrder)
                   ' Opening another menu while move mode is on ends it without a move. The extra
                   ' row goes away, so RowCount is back to NC, and DoP shows that no undo step was
                   ' recorded.
                   UI.Main.MenuView.ShowDropDown()
                   UI.Main.MenuView.HideDropDown()
                   Assert.False(L.MoveF)
                   Assert.Equal(NC, L.DataGridView1.RowCount)
                   Assert.Equal(Steps, DoP)
               End Sub)
    End Sub

    <Fact>
    Public Sub MarksAreSetClearedAndUndoneOnSeveralRows()
        Make()
        UI.Run(Sub()
                   Dim L As FormLabel = ShowLabel(1, 1, 2)
                   ' Each mark item sets the same mark on every selected row and adds one undo
                   ' step. Mark 1 is shown as "◎", 5 as "※", and mnuMarking6 clears to 0, shown as
                   ' a full-width space.
                   Click(UI.Main.MenuMain, UI.Main.mnuMarking1)
                   Assert.Equal({1, 1, 0}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
                   Assert.Equal("◎", L.DataGridView1.Rows(1).Cells(1).Value)
                   SetSelectRows(L.DataGridView1, 2, 3)
                   Click(UI.Main.MenuMain, UI.Main.mnuMarking5)
                   Assert.Equal({1, 5, 5}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
                   SetSelectRows(L.DataGridView1, 1, 3)
                   Click(UI.Main.MenuMain, UI.Main.mnuMarking6)
                   Assert.Equal({0, 0, 0}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
                   Assert.Equal("　", L.DataGridView1.Rows(0).Cells(1).Value)
                   ' Two steps back return to the state after the first mark, one step per mark
                   ' action, and one step forward applies mark 5 again.
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal({1, 5, 5}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
                   Assert.Equal("※", L.DataGridView1.Rows(2).Cells(1).Value)
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal({1, 1, 0}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
                   UI.Main.mnuNext.PerformClick()
                   Assert.Equal({1, 5, 5}, {TMark(TNo(1)), TMark(TNo(2)), TMark(TNo(3))})
               End Sub)
    End Sub

    <Fact>
    Public Sub JustifyAndVerifyRunOverTheRangeChosenInAList()
        Make()
        ' The parameter dialog and the closing message are answered for the range check that
        ' follows.
        UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   ShowLabel(2, 2, 2)
                   Click(UI.Main.MenuMain, UI.Main.mnuVerifyRange)
                   Assert.Equal("条件確認－クラス", TitleA)
                   ' The run uses the list's number for MenuNo and the selected rows for PA and
                   ' PB. Class row 2 alone gives {2, 2, 2}.
                   Assert.Equal({2, 2, 2}, {MenuNo, PA, PB})
               End Sub)
        ' 適正化 first offers to save a changed timetable.
        If UI.Get(Function() WriteF) Then UI.Reply(DialogResult.No)
        UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   ShowLabel(1, 1, 3)
                   Click(UI.Main.MenuMain, UI.Main.mnuJustifyRange)
                   Assert.Equal("適正化－教師", TitleA)
                   ' Teacher rows 1 to 3 give MenuNo 1, PA 1 and PB 3. The last message recorded
                   ' must be the finish message.
                   Assert.Equal({1, 1, 3}, {MenuNo, PA, PB})
                   Assert.Empty(UI.Unexpected)
                   Assert.StartsWith("終了しました。", UI.Messages(UI.Messages.Count - 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub GroupFixAndReleaseOverTheSelectedTeachers()
        Make()
        ' Two sets of group dialog and message are answered, one for fixing and one for releasing.
        UI.OnDialog(Of FormAssignGroup)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.OnDialog(Of FormAssignGroup)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   ' Fixed counts the cells of teacher T whose TTable value exceeds 20000; the
                   ' test treats these as fixed cells.
                   Dim Fixed = Function(T As Integer)
                                   Dim N As Integer = 0
                                   For D = 1 To NDay
                                       For H = 1 To NHour
                                           If TTable(T, D, H) > 20000 Then N = N + 1
                                       Next
                                   Next
                                   Return N
                               End Function
                   ShowLabel(1, 1, 2).Activate()
                   Click(UI.Main.MenuModify, UI.Main.mnuGFix)
                   Assert.Contains("先生から", UI.Forms.FormAssignGroup.Label1.Text)
                   ' Only the two selected teachers get fixed cells, and the third has none.
                   ' Releasing then brings both counts back to zero.
                   Assert.True(Fixed(TNo(1)) > 0 And Fixed(TNo(2)) > 0)
                   Assert.Equal(0, Fixed(TNo(3)))
                   Click(UI.Main.MenuModify, UI.Main.mnuGFixCancel)
                   Assert.Equal(0, Fixed(TNo(1)) + Fixed(TNo(2)))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    ''' <summary>Finds a lesson of the first teacher (D1, H1) and a cell (D2, H2) free for its teacher and class.</summary>
    Private Shared Sub FindMove(ByRef T As Integer, ByRef D1 As Integer, ByRef H1 As Integer, ByRef D2 As Integer, ByRef H2 As Integer)
        ' D1 = 0 means no lesson found yet. The D1 = 0 test keeps the first lesson in
        ' day-then-hour order, because later lessons no longer overwrite it.
        T = TNo(1) : D1 = 0
        For D = 1 To NDay
            For H = 1 To NHour
                If TTable(T, D, H) > 0 And D1 = 0 Then D1 = D : H1 = H
            Next
        Next
        ' The class is read from the found lesson. The target cell must be free for that class as
        ' well as the teacher, so the move meets no clash with either.
        Dim C As Integer = VBMy.GC(DBC1(GetI(TTable(T, D1, H1))))
        For D = 1 To NDay
            For H = 1 To NHour
                ' Exit Sub keeps the first free cell in day-then-hour order. If there is no such
                ' cell, D2 and H2 keep the values the caller passed in.
                If TTable(T, D, H) = 0 And CTable(C, D, H) = 0 Then D2 = D : H2 = H : Exit Sub
            Next
        Next
    End Sub

    <Fact>
    Public Sub MoveCancelledInFormSureIsPutBack()
        Make()
        ' The handler checks that the confirmation grid names the moving teacher in row 0, column
        ' 1, before it cancels.
        UI.OnDialog(Of FormSure)(Sub(F)
                                     Assert.Equal(TName(TNo(1)), F.DataGridView1.Rows(0).Cells(1).Value)
                                     F.btnCancel.PerformClick()
                                 End Sub)
        UI.Run(Sub()
                   Dim T, D1, H1, D2, H2 As Integer
                   FindMove(T, D1, H1, D2, H2)
                   Dim Before As Integer = TTable(T, D1, H1)
                   Dim Steps As Integer = DoP
                   ' After the cancel, the lesson must still be in its old cell, the target cell
                   ' must be empty, and no undo step may be added.
                   MoveT(1, T, D1, H1, D2, H2)
                   Assert.Equal(Before, TTable(T, D1, H1))
                   Assert.Equal(0, TTable(T, D2, H2))
                   Assert.Equal(Steps, DoP)
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub MoveConfirmedInFormSureKeepsItsMarksUntilUndone()
        Make()
        UI.OnDialog(Of FormSure)(Sub(F)
                                     ' The first confirmation row is selected and given mark 3
                                     ' before OK. The move then keeps the mark, and the list shows
                                     ' it as "△".
                                     SetSelectRows(F.DataGridView1, 1, 1)
                                     F.btnMark3.PerformClick()
                                     F.btnOK.PerformClick()
                                 End Sub)
        UI.Run(Sub()
                   Dim T, D1, H1, D2, H2 As Integer
                   FindMove(T, D1, H1, D2, H2)
                   Dim Before As Integer = TTable(T, D1, H1)
                   ShowLabel(1, 1, 1)
                   MoveT(1, T, D1, H1, D2, H2)
                   Assert.Equal(0, TTable(T, D1, H1))
                   Assert.Equal(Before, TTable(T, D2, H2))
                   Assert.Equal(3, TMark(T))
                   Assert.Equal("△", FormLabelA(1).DataGridView1.Rows(0).Cells(1).Value)
                   ' The move and the mark form a single undo step of kind 1, so one Back restores
                   ' the cell and clears the mark to 0.
                   Assert.Equal(1, DoNo(DoP))
                   UI.Main.mnuBack.PerformClick()
                   Assert.Equal(Before, TTable(T, D1, H1))
                   Assert.Equal(0, TMark(T))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub TeacherTablePopUpJumpsToTheClassAndTheLessonData()
        Make()
        UI.Run(Sub()
                   Click(UI.Main.MenuView, UI.Main.mnuTableT)
                   Dim F As FormModifyT = UI.Forms.FormModifyT
                   ' The loops run backwards, so the last assignment wins. That leaves D1 and H1
                   ' at the teacher's first lesson in day-then-hour order.
                   Dim T As Integer = TNo(PosT), D1 As Integer, H1 As Integer
                   For D = NDay To 1 Step -1
                       For H = NHour To 1 Step -1
                           If TTable(T, D, H) > 0 Then D1 = D : H1 = H
                       Next
                   Next
                   Dim I As Integer = GetI(TTable(T, D1, H1))
                   ' The cell's pixel point is worked out from the table's layout. Day columns are
                   ' KomaL characters wide after a 3-character margin, and each hour takes two
                   ' character rows. For day 1, hour 1 this gives X = LineLeft + 3*CharWidth + 3
                   ' and Y = LineTop + CharHeight + 3.
                   Dim X As Integer = LineLeft + (3 + (D1 - 1) * KomaL) * CharWidth + 3
                   Dim Y As Integer = LineTop + (H1 * 2 - 1) * CharHeight + 3
                   Dim Flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                   ' A right-button press on the picture is raised through Control's protected
                   ' OnMouseDown. It sets the lesson's pop-up items visible, which is checked
                   ' next.
                   GetType(Control).GetMethod("OnMouseDown", Flags).Invoke(F.Picture1, {New MouseEventArgs(MouseButtons.Right, 1, X, Y, 0)})
                   Assert.True(UI.Main.pumSameKoma.Visible And UI.Main.pumKomaData.Visible)
                   ' The pop-up is closed, and its items are then run directly. The lesson data
                   ' must show the teacher and the cell's day and hour, and the class jump must
                   ' select the lesson's class.
                   UI.Main.ContextMenuStripM.Close()
                   UI.Main.pumSameKomaNo.PerformClick()
                   UI.Main.pumKomaData.PerformClick()
                   Assert.Equal(TName(T), UI.Forms.FormKomaData.DataGridView1.Rows(0).Cells(0).Value)
                   Assert.Contains(DayName(D1) & HourName(H1), UI.Forms.FormKomaData.Label1.Text)
                   UI.Main.pumTableC.DropDownItems(0).PerformClick()
                   Assert.Equal(GetCName(I), UI.Forms.FormModifyC.Combo1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub UnplacedListCopiesScrapsAndPlacesWithItsPopUpMenu()
        Make()
        PullOutFirstTeacher()
        UI.Run(Sub()
                   Dim G As DataGridView = UI.Forms.FormUpKoma.DataGridView1
                   Dim N As Integer = NUpKoma
                   Dim I As Integer = UpKoma(1)
                   Assert.Equal(N, G.RowCount)
                   ' The list has one row per unplaced lesson. The first row names the teacher of
                   ' UpKoma(1), read through DAT.
                   Assert.Equal(TName(DAT(I)), G.Rows(0).Cells(1).Value)
                   ' A right click sets PA and PB to the row and KomaNo to the lesson number. For
                   ' this list, copy and the table jump are visible but move is not.
                   ClickRow(G, 1, MouseButtons.Right)
                   Assert.True(UI.Main.pumUpKomaCopy.Visible And UI.Main.pumTableT.Visible)
                   Assert.False(UI.Main.pumMove.Visible)
                   Assert.Equal({1, 1, I}, {PA, PB, KomaNo})
                   UI.Main.ContextMenuStripM.Close()
                   UI.Main.pumUpKomaCopy.PerformClick()
                   Assert.Equal(N + 1, NUpKoma)
                   Assert.Equal(N + 1, G.RowCount)
                   Assert.Equal(CStr(I), G.Rows(N).Cells(0).Value)
                   ClickRow(G, N + 1, MouseButtons.Right)
                   UI.Main.ContextMenuStripM.Close()
                   UI.Main.pumUpKomaScrap.PerformClick()
                   Assert.Equal(N, NUpKoma)
                   Assert.Equal(N, G.RowCount)
                   ' The jump goes to the teacher's table.
                   ClickRow(G, 1, MouseButtons.Right)
                   UI.Main.ContextMenuStripM.Close()
                   UI.Main.pumTableT.DropDownItems(0).PerformClick()
                   Assert.Equal(TName(DAT(I)), UI.Forms.FormModifyT.Combo1.Text)
               End Sub)
        ' The parameter dialog is answered for placing the first unplaced lesson. The placement
        ' must remove one row and record an undo step of kind 2.
        UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Run(Sub()
                   Dim N As Integer = NUpKoma
                   UI.Forms.FormUpKoma.Activate()
                   ClickRow(UI.Forms.FormUpKoma.DataGridView1, 1, MouseButtons.Right)
                   UI.Main.ContextMenuStripM.Close()
                   UI.Main.pumUpKomaPush.PerformClick()
                   Assert.Equal(N - 1, NUpKoma)
                   Assert.Equal(2, DoNo(DoP))
               End Sub)
    End Sub

    <Fact>
    Public Sub LessonDataShowsTheRowsPlacesAndUnplacedCount()
        Make()
        PullOutFirstTeacher()
        UI.Run(Sub()
                   Dim I As Integer = UpKoma(1)
                   UI.Forms.FormUpKoma.Activate()
                   ' The first unplaced row is selected before the View menu item, so the lesson
                   ' data form shows that lesson.
                   SetSelectRows(UI.Forms.FormUpKoma.DataGridView1, 1, 1)
                   Click(UI.Main.MenuView, UI.Main.mnuKomaData)
                   Assert.Same(UI.Forms.FormKomaData, UI.Main.ActiveMdiChild)
                   Assert.Equal(DataA(I, 1), UI.Forms.FormKomaData.DataGridView1.Rows(0).Cells(0).Value)
                   Assert.Equal(DataA(I, 2), UI.Forms.FormKomaData.DataGridView1.Rows(0).Cells(1).Value)
                   Dim U As Integer = 0
                   For R = 1 To NUpKoma
                       If UpKoma(R) = I Then U = U + 1
                   Next
                   Assert.Contains("未代入 " & U, UI.Forms.FormKomaData.Label1.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub RepairGoesToDataAdditionAndBackThroughMakeTimetable()
        Make()
        PullOutFirstTeacher()
        ' The dialog raised when repair leaves the timetable is answered with OK.
        UI.OnDialog(Of FormReturnTTA)(Sub(F) F.btnOK.PerformClick())
        UI.Run(Sub()
                   Dim N As Integer = NUpKoma
                   Dim NA0 As Integer = DNA
                   UI.Forms.FormUpKoma.Activate()
                   ClickRow(UI.Forms.FormUpKoma.DataGridView1, 1, MouseButtons.Right)
                   UI.Main.ContextMenuStripM.Close()
                   ' Repair switches to data addition mode with the lesson form loaded. Its row at
                   ' 0-based index NA0, just after the earlier DNA rows, must hold a non-empty
                   ' value.
                   UI.Main.pumUpKomaRepair.PerformClick()
                   Assert.Equal(cModeAppend, ModeNo)
                   Assert.True(FormDataA(FormNoA).LoadF)
                   Assert.True(FormDataA(FormNoA).DataGridView1.Rows(NA0).Cells(0).Value > "")
                   ' Going back to make mode must reload the unplaced list, so its row count again
                   ' equals NUpKoma.
                   UI.Main.mnuToMain.PerformClick()
                   Assert.Equal(cModeMake, ModeNo)
                   Assert.True(UI.Forms.FormUpKoma.LoadF)
                   Assert.Equal(NUpKoma, UI.Forms.FormUpKoma.DataGridView1.RowCount)
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

End Class
