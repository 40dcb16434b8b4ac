''' <summary>
''' Data entry in mode 1: the sheets (FormData), the edit menu, find/replace, FormInputKoma, the
''' single-lesson input, sorting, label cleanup and the hours check, driven through the menus and
''' the sheets' own handlers.
''' </summary>
Public Class GridTests
    Implements IClassFixture(Of UI.FreshStart)

    Private Shared ReadOnly Property Forms As Global.TT.My.MyProject.MyForms
        Get
            Return Global.TT.My.MyProject.Forms
        End Get
    End Property

    ''' <summary>Opens each menu on the path (so its DropDownOpening runs) and clicks the last item.</summary>
    Private Shared Sub Click(ByVal ParamArray Path() As ToolStripMenuItem)
        For I As Integer = 0 To Path.Length - 2
            Path(I).ShowDropDown()
        Next
        Path(Path.Length - 1).PerformClick()
        For I As Integer = Path.Length - 2 To 0 Step -1
            Path(I).HideDropDown()
        Next
    End Sub

    Private Shared Sub Edit(ByVal Item As ToolStripMenuItem)
        Click(UI.Main.MenuEdit, Item)
    End Sub

    Private Shared Function Enabled(ByVal Item As ToolStripMenuItem) As Boolean
        CType(Item.OwnerItem, ToolStripMenuItem).ShowDropDown()
        Enabled = Item.Enabled
        CType(Item.OwnerItem, ToolStripMenuItem).HideDropDown()
    End Function

    Private Shared Sub Handler(ByVal O As Object, ByVal Name As String, ByVal ParamArray Args() As Object)
        O.GetType.GetMethod(Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(O, Args)
    End Sub

    Private Shared Function Center(ByVal D As DataGridView, ByVal R As Integer, ByVal C As Integer) As Drawing.Point
        Dim Rect As Drawing.Rectangle = D.GetCellDisplayRectangle(C - 1, R - 1, False)
        Return New Drawing.Point(Rect.X + Rect.Width \ 2, Rect.Y + Rect.Height \ 2)
    End Function

    ''' <summary>
    ''' Drops the program's dialogs after use: a closed dialog stays hidden and is shown again on
    ''' the next ShowDialog, which UI does not answer a second time.
    ''' </summary>
    Private Shared Sub DropDialogs()
        Forms.FormEditSupp = Nothing : Forms.FormEditUse = Nothing : Forms.FormEditAux = Nothing
        Forms.FormReplace = Nothing : Forms.FormSelectLabel = Nothing
    End Sub

    ''' <summary>
    ''' Runs the steps in a dialog from its own message loop, so the message boxes they open are
    ''' answered (UI answers from a timer, which does not fire while its own answer runs).
    ''' </summary>
    Private Shared Sub Later(ByVal F As Form, ByVal Steps As Action)
        F.BeginInvoke(Steps)
    End Sub

    ''' <summary>
    ''' Double-clicks cell (R, C) of the sheet, types S into its editor and commits it. (Enter and typed
    ''' keys open the editor only on a Displayed cell, which Mono never reports.)
    ''' </summary>
    Private Shared Sub Put(ByVal F As FormData, ByVal R As Integer, ByVal C As Integer, ByVal S As String)
        F.DataGridView1.CurrentCell = F.DataGridView1.Rows(R - 1).Cells(C - 1)
        Handler(F, "DataGridView1_CellDoubleClick", F.DataGridView1, New DataGridViewCellEventArgs(C - 1, R - 1))
        For Each Ctl As Control In F.Controls
            If Ctl.Visible AndAlso (TypeOf Ctl Is TextBox OrElse TypeOf Ctl Is ComboBox) Then Ctl.Text = S
        Next
        F.GetText()
    End Sub

    ''' <summary>Opens a sheet through its menu item and types the rows ("a,b,,d": empty cells are skipped).</summary>
    Private Shared Function Sheet(ByVal No As Integer, ByVal Item As ToolStripMenuItem, ByVal ParamArray Lines() As String) As FormData
        Click(UI.Main.MenuData, Item)
        Dim F As FormData = FormDataA(No)
        Application.DoEvents()
        Assert.Same(F, UI.Main.ActiveMdiChild)
        Type(F, Lines)
        Return F
    End Function

    Private Shared Sub Type(ByVal F As FormData, ByVal ParamArray Lines() As String)
        For I As Integer = 0 To Lines.Length - 1
            Dim Cells() As String = Lines(I).Split(","c)
            For J As Integer = 0 To Cells.Length - 1
                If Cells(J) <> "" Then Put(F, I + 1, J + 1, Cells(J))
            Next
        Next
    End Sub

    Private Shared Function Grid(ByVal F As FormData, ByVal R1 As Integer, ByVal R2 As Integer, Optional ByVal C2 As Integer = 4) As String
        Return GetBlockData(F.DataGridView1, R1, 1, R2, C2).Replace(vbTab, ",").Replace(vbCrLf, "/")
    End Function

    Private Shared Sub Cells(ByVal F As FormData, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer)
        F.DataGridView1.CurrentCell = F.DataGridView1.Rows(R1 - 1).Cells(C1 - 1)
        SetSelectCells(F.DataGridView1, R1, C1, R2, C2)
    End Sub

    ''' <summary>Whole rows, as after a click on the row headers (FormData's MouseDown switches the mode).</summary>
    Private Shared Sub WholeRows(ByVal F As FormData, ByVal R1 As Integer, ByVal R2 As Integer)
        Handler(F, "DataGridView1_MouseDown", F.DataGridView1, New MouseEventArgs(MouseButtons.Left, 1, 2, F.DataGridView1.ColumnHeadersHeight + 2, 0))
        F.DataGridView1.CurrentCell = F.DataGridView1.Rows(R1 - 1).Cells(0)
        SetSelectRows(F.DataGridView1, R1, R2)
    End Sub

    ''' <summary>A new data file with teachers, classes, subjects and three lessons.</summary>
    Private Shared Function NewData() As FormData
        UI.Reset()
        ' The sheets write pending edits back when they close, so they are read first.
        GetDataAll()
        ClearTT1()
        ' No grades yet, as at a fresh start (ClearTT1 leaves the single-lesson tables).
        UnitGN = 0 : UnitS = 0 : UnitG = 0
        Sheet(FormNoT, UI.Main.mnuDataT, "山田,3", "鈴木,2")
        Sheet(FormNoC, UI.Main.mnuDataC, "1A,3,1", "1B,2,1")
        Sheet(FormNoS, UI.Main.mnuDataS, "国語", "数学")
        Return Sheet(FormNoA, UI.Main.mnuDataA, "山田,国語,1A,2", "鈴木,数学,1B,2", "山田,数学,1B,1")
    End Function

    <Fact>
    Public Sub DataSheets_NamesAndTheSuppressAndUseEditorsReachTheTables()
        UI.Run(Sub()
                   NewData()
                   Dim T As FormData = Sheet(FormNoT, UI.Main.mnuDataT)
                   ' 禁止: Space marks day 1 period 1; a cancelled editor leaves the cell alone.
                   UI.OnDialog(Of FormEditSupp)(Sub(F)
                                                    Handler(F, "Picture1_PreviewKeyDown", F.Picture1, New PreviewKeyDownEventArgs(Keys.Space))
                                                    ' A click on the period names marks nothing.
                                                    Handler(F, "Picture1_MouseDown", F.Picture1, New MouseEventArgs(MouseButtons.Left, 1, LineLeft + 1, LineTop + 2 * CharHeight + 1, 0))
                                                    F.btnOK.PerformClick()
                                                End Sub)
                   T.DataGridView1.CurrentCell = T.DataGridView1.Rows(0).Cells(2)
                   Handler(T, "DataGridView1_CellDoubleClick", T.DataGridView1, New DataGridViewCellEventArgs(2, 0))
                   DropDialogs()
                   UI.OnDialog(Of FormEditSupp)(Sub(F) F.btnCancel.PerformClick())
                   Handler(T, "DataGridView1_CellDoubleClick", T.DataGridView1, New DataGridViewCellEventArgs(2, 0))
                   ' 許容数: at most 2 rooms, 1 on day 1 period 1.
                   DropDialogs()
                   Dim F3 As FormData = Sheet(FormNoF, UI.Main.mnuDataF, "理科室")
                   UI.OnDialog(Of FormEditUse)(Sub(F)
                                                   F.Text1.Text = "2"
                                                   Handler(F, "Text1_PreviewKeyDown", F.Text1, New PreviewKeyDownEventArgs(Keys.Tab))
                                                   F.Text2.Text = "1"
                                                   Handler(F, "Text2_KeyDown", F.Text2, New KeyEventArgs(Keys.Enter))
                                                   F.btnOK.PerformClick()
                                               End Sub)
                   F3.DataGridView1.CurrentCell = F3.DataGridView1.Rows(0).Cells(1)
                   Handler(F3, "DataGridView1_CellDoubleClick", F3.DataGridView1, New DataGridViewCellEventArgs(1, 0))
                   DropDialogs()
                   Sheet(FormNoB, UI.Main.mnuDataB, "選A")
                   Sheet(FormNoR, UI.Main.mnuDataG, "1AB,1A,1B")
                   Sheet(FormNoH, UI.Main.mnuDataBunrui, "実験")
                   Sheet(FormNoP, UI.Main.mnuDataNoContinue, "国語,数学")
                   GetDataAll()
                   Assert.Equal(2, DNT)
                   Assert.Equal({"山田", "3", "11"}, {DataT(1, 1), DataT(1, 2), DataT(1, 3)})
                   Assert.Equal("鈴木", DataT(2, 1))
                   Assert.Equal({"1A", "3", "1"}, {DataC(1, 1), DataC(1, 2), DataC(1, 3)})
                   Assert.Equal({"理科室", "02" & "11" & "01"}, {DataF(1, 1), DataF(1, 2)})
                   Assert.Equal({"1AB", "1A", "1B"}, {DataR(1, 1), DataR(1, 2), DataR(1, 3)})
                   Assert.Equal({"選A", "実験", "国語", "数学"}, {DataB(1), DataH(1), DataL(1, 1), DataL(1, 2)})
                   Assert.Equal({1, 1, 1, 1}, {DNB, DNR, DNH, DNL})
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub
    <Fact>
    Public Sub LessonSheet_AuxEditorSetsTheDirection()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   DropDialogs()
                   ' 指定 of a 2-period lesson: consecutive.
                   UI.OnDialog(Of FormEditAux)(Sub(F)
                                                   F.optCont.Checked = True
                                                   F.btnOK.PerformClick()
                                               End Sub)
                   Put(A, 1, 8, "")
                   ' A row without 時数 opens no editor.
                   Put(A, 4, 8, "")
                   ' The same dialog, fixed on 月1 for one row, opens an empty 指定 as 指定なし.
                   UI.OnDialog(Of FormEditAux)(Sub(F)
                                                   F.optFix.Checked = True
                                                   F.btnOK.PerformClick()
                                               End Sub)
                   Put(A, 2, 8, "")
                   UI.OnDialog(Of FormEditAux)(Sub(F) F.btnOK.PerformClick())
                   Put(A, 3, 8, "")
                   GetDataAll()
                   Assert.Equal({"*", ChangeDHString(1, 1), ""}, {DataA(1, 8), DataA(2, 8), DataA(3, 8)})
                   Assert.Equal(3, DNA)
                   Assert.Empty(UI.Unexpected)
                   DropDialogs()
               End Sub)
    End Sub

    <Fact>
    Public Sub EditMenu_CellCommandsWithUndoAndRedo()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   ' Copy two rows, paste on one cell: the block takes the clipboard's size.
                   Cells(A, 1, 1, 2, 4)
                   Edit(UI.Main.mnuCopy)
                   Assert.Equal("山田" & vbTab & "国語" & vbTab & "1A" & vbTab & "2" & vbCrLf & "鈴木" & vbTab & "数学" & vbTab & "1B" & vbTab & "2" & vbCrLf, My.Computer.Clipboard.GetText())
                   Cells(A, 5, 1, 5, 1)
                   Edit(UI.Main.mnuPaste)
                   Assert.Equal("山田,国語,1A,2/鈴木,数学,1B,2/", Grid(A, 5, 6))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal(",,,/,,,/", Grid(A, 5, 6))
                   Edit(UI.Main.mnuRedo)
                   Assert.Equal("山田,国語,1A,2/鈴木,数学,1B,2/", Grid(A, 5, 6))
                   ' 下へ複写 repeats the first selected row.
                   Cells(A, 5, 1, 7, 2)
                   Edit(UI.Main.mnuDuplicate)
                   Assert.Equal("山田,国語,1A,2/山田,国語,1B,2/山田,国語,,/", Grid(A, 5, 7))
                   ' 削除 clears; 切り取り clears and puts the block on the clipboard.
                   Cells(A, 7, 1, 7, 2)
                   Edit(UI.Main.mnuDelete)
                   Cells(A, 6, 3, 6, 4)
                   Edit(UI.Main.mnuCut)
                   Assert.Equal("山田,国語,1A,2/山田,国語,,/,,,/", Grid(A, 5, 7))
                   Assert.Equal("1B" & vbTab & "2" & vbCrLf, My.Computer.Clipboard.GetText())
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal("山田,国語,1B,2/", Grid(A, 6, 6))
                   ' 追加コピー: the narrower block gets empty columns.
                   Cells(A, 1, 1, 1, 3)
                   Edit(UI.Main.mnuAppend)
                   Assert.Equal("1B" & vbTab & "2" & vbTab & vbCrLf & "山田" & vbTab & "国語" & vbTab & "1A" & vbCrLf, My.Computer.Clipboard.GetText())
                   Assert.Equal("山田,国語,1A,2/鈴木,数学,1B,2/山田,数学,1B,1/", Grid(A, 1, 3))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub
    <Fact>
    Public Sub EditMenu_RowCommandsNeedWholeRows()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   ' Part of a row: no line commands.
                   Cells(A, 1, 1, 1, 3)
                   Assert.False(Enabled(UI.Main.mnuLineCut))
                   Assert.True(Enabled(UI.Main.mnuCut))
                   ' 行切取削除: the rows below move up, the row goes to the clipboard.
                   WholeRows(A, 1, 1)
                   Assert.True(Enabled(UI.Main.mnuLineCut))
                   Edit(UI.Main.mnuLineCut)
                   Assert.Equal("鈴木,数学,1B,2/山田,数学,1B,1/,,,/", Grid(A, 1, 3))
                   ' 行挿入貼付 on one row inserts as many rows as the clipboard holds.
                   WholeRows(A, 2, 2)
                   Edit(UI.Main.mnuLinePaste)
                   Assert.Equal("鈴木,数学,1B,2/山田,国語,1A,2/山田,数学,1B,1/", Grid(A, 1, 3))
                   ' 行挿入 and 行削除, then undo of the delete.
                   WholeRows(A, 1, 2)
                   Edit(UI.Main.mnuLineInsert)
                   Assert.Equal(",,,/,,,/鈴木,数学,1B,2/", Grid(A, 1, 3))
                   Edit(UI.Main.mnuLineDelete)
                   Assert.Equal("鈴木,数学,1B,2/山田,国語,1A,2/山田,数学,1B,1/", Grid(A, 1, 3))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal(",,,/,,,/鈴木,数学,1B,2/", Grid(A, 1, 3))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal("鈴木,数学,1B,2/山田,国語,1A,2/", Grid(A, 1, 2))
                   ' 行順次挿入 takes the clipboard's lines one selection at a time; the last empties it.
                   Cells(A, 2, 1, 3, 4)
                   Edit(UI.Main.mnuCopy)
                   WholeRows(A, 1, 1)
                   Edit(UI.Main.mnuLineOrder)
                   Assert.Equal("山田" & vbTab & "数学" & vbTab & "1B" & vbTab & "1" & vbCrLf, My.Computer.Clipboard.GetText())
                   WholeRows(A, 3, 3)
                   Edit(UI.Main.mnuLineOrder)
                   Assert.False(My.Computer.Clipboard.ContainsText())
                   Assert.Equal("山田,国語,1A,2/鈴木,数学,1B,2/山田,数学,1B,1/山田,国語,1A,2/山田,数学,1B,1/", Grid(A, 1, 5))
                   Assert.False(Enabled(UI.Main.mnuPaste))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub ContextMenu_RightClickAndPasteIntoAnotherSheet()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Dim T As FormData = Sheet(FormNoT, UI.Main.mnuDataT)
                   Dim D As DataGridView = T.DataGridView1
                   ' A right click on a selected cell keeps the selection; elsewhere it moves the cell.
                   Cells(T, 1, 1, 2, 2)
                   Dim P As Drawing.Point = Center(D, 2, 2)
                   Handler(T, "DataGridView1_MouseDown", D, New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
                   Assert.True(T.pumCopy.Enabled)
                   T.pumCopy.PerformClick()
                   T.ContextMenuStrip1.Close()
                   Assert.Equal("山田" & vbTab & "3" & vbCrLf & "鈴木" & vbTab & "2" & vbCrLf, My.Computer.Clipboard.GetText())
                   P = Center(D, 3, 1)
                   Handler(T, "DataGridView1_MouseDown", D, New MouseEventArgs(MouseButtons.Right, 1, P.X, P.Y, 0))
                   T.ContextMenuStrip1.Close()
                   Dim R1, C1, R2, C2 As Integer
                   GetSelectCells(D, R1, C1, R2, C2)
                   Assert.Equal({3, 1, 3, 1}, {R1, C1, R2, C2})
                   ' Off the cells (column header): no menu, OkF False.
                   OkF = True
                   Handler(T, "DataGridView1_MouseDown", D, New MouseEventArgs(MouseButtons.Right, 1, P.X, 2, 0))
                   Assert.False(OkF)
                   ' Paste into コマデータ through the clipboard.
                   Sheet(FormNoA, UI.Main.mnuDataA)
                   Cells(A, 4, 1, 4, 1)
                   Edit(UI.Main.mnuPaste)
                   Assert.Equal("山田,3,,/鈴木,2,,/", Grid(A, 4, 5))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub Paste_FillsTheSelectionOnly_MissingTextBecomesEmpty()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   ' A 2 x 3 block on a 3 x 2 selection: repeated down, cut at the selection.
                   My.Computer.Clipboard.SetText("a" & vbTab & "b" & vbTab & "c" & vbCrLf & "d" & vbTab & "e" & vbTab & "f" & vbCrLf)
                   Cells(A, 5, 1, 7, 2)
                   Edit(UI.Main.mnuPaste)
                   Assert.Equal(",,,/a,b,,/d,e,,/a,b,,/,,,/", Grid(A, 4, 8))
                   ' Ragged text without the last line end, on one cell: 2 x 2, the missing cell empty.
                   My.Computer.Clipboard.SetText("x" & vbTab & "y" & vbCrLf & "z")
                   Cells(A, 5, 2, 5, 2)
                   Edit(UI.Main.mnuPaste)
                   Assert.Equal("a,x,y,/d,z,,/", Grid(A, 5, 6))
                   ' One cell near the last column: cut at JN.
                   Cells(A, 5, 8, 5, 8)
                   Edit(UI.Main.mnuPaste)
                   Assert.Equal("x" & vbCrLf & "z" & vbCrLf, GetBlockData(A.DataGridView1, 5, 8, 6, 8))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal(vbCrLf & vbCrLf, GetBlockData(A.DataGridView1, 5, 8, 6, 8))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub
    <Fact>
    Public Sub FindAndReplace_AcrossSheets()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Dim T As FormData = Sheet(FormNoT, UI.Main.mnuDataT)
                   Cells(T, 1, 1, 1, 1)
                   DropDialogs()
                   ' 検索: the teacher sheet first, then the lessons, then the end.
                   Dim Hits As New List(Of String)
                   UI.OnDialog(Of FormReplace)(Sub(F) Later(F, Sub()
                                                                   F.DataGridView1.Rows(0).Cells(0).Value = "鈴木"
                                                                   For I As Integer = 1 To 3
                                                                       F.btnNext.PerformClick()
                                                                       Hits.Add(CurrentFormNo & ":" & FormDataA(CurrentFormNo).DataGridView1.CurrentCellAddress.ToString)
                                                                   Next
                                                                   F.btnCancel.PerformClick()
                                                               End Sub))
                   UI.Reply(DialogResult.OK)
                   Edit(UI.Main.mnuFind)
                   Assert.Equal({"1:{X=0,Y=1}", "7:{X=0,Y=1}", "1:{X=0,Y=0}"}, Hits)
                   Assert.Equal({"検索が終了しました。"}, UI.Messages)
                   ' 置換 all: the teacher and every lesson of his; one undo puts them all back.
                   DropDialogs()
                   Sheet(FormNoT, UI.Main.mnuDataT)
                   Cells(T, 1, 1, 1, 1)
                   UI.OnDialog(Of FormReplace)(Sub(F) Later(F, Sub()
                                                                   F.DataGridView1.Rows(0).Cells(0).Value = "山田"
                                                                   F.DataGridView1.Rows(1).Cells(0).Value = "田中"
                                                                   F.btnAll.PerformClick()
                                                                   F.btnCancel.PerformClick()
                                                               End Sub))
                   UI.Reply(DialogResult.OK)
                   Edit(UI.Main.mnuReplace)
                   Assert.Equal("3個のデータを置換しました。", UI.Messages(1))
                   Assert.Equal({"田中", "田中", "鈴木", "田中"}, {DataT(1, 1), DataA(1, 1), DataA(2, 1), DataA(3, 1)})
                   Assert.Equal("田中,国語,1A,2/", Grid(A, 1, 1))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal("山田,3,,/", Grid(T, 1, 1))
                   Assert.Equal("山田,国語,1A,2/鈴木,数学,1B,2/山田,数学,1B,1/", Grid(A, 1, 3))
                   Assert.Empty(UI.Unexpected)
                   DropDialogs()
               End Sub)
    End Sub

    ''' <summary>Types into FormInputKoma's teacher/subject grid through its own editor.</summary>
    Private Shared Sub PutK(ByVal F As FormInputKoma, ByVal R As Integer, ByVal C As Integer, ByVal S As String)
        F.DataGridView1.CurrentCell = F.DataGridView1.Rows(R - 1).Cells(C - 1)
        Handler(F, "DataGridView1_CellDoubleClick", F.DataGridView1, New DataGridViewCellEventArgs(C - 1, R - 1))
        For Each Ctl As Control In F.grpData.Controls
            If Ctl.Visible AndAlso TypeOf Ctl Is ComboBox AndAlso Ctl.Top > F.DataGridView1.Top Then Ctl.Text = S
        Next
        Handler(F, "GetText")
    End Sub

    <Fact>
    Public Sub InputKoma_AddsLessonRows()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Sheet(FormNoB, UI.Main.mnuDataB, "選A")
                   Click(UI.Main.MenuData, UI.Main.mnuDataAssist)
                   Dim K As FormInputKoma = Forms.FormInputKoma
                   K.cmbT.Text = "鈴木" : K.cmbS.Text = "国語" : K.cmbC.Text = "1A" : K.cmbNK.Text = "3"
                   Handler(K, "ComboNK_Leave", K.cmbNK, EventArgs.Empty)
                   K.chkCont.Checked = True
                   K.btnMake.PerformClick()
                   Assert.Equal("鈴木,国語,1A,3,,,,*/", Grid(A, 4, 4, 8))
                   ' A missing teacher is listed; No adds nothing.
                   K.cmbT.Text = ""
                   UI.Reply(DialogResult.No)
                   K.btnMake.PerformClick()
                   Assert.StartsWith("次の1個のデータが入力されていません。", UI.Messages(0))
                   Assert.Equal(",,,,,,,/", Grid(A, 5, 5, 8))
                   ' Two teachers: one row each, the first carries the elective class and subject.
                   K.chkCont.Checked = False : K.cmbNT.Text = "2" : K.cmbNK.Text = "1" : K.cmbR.Text = "1B" : K.cmbB.Text = "選A"
                   Handler(K, "ComboNK_Leave", K.cmbNK, EventArgs.Empty)
                   PutK(K, 1, 1, "山田") : PutK(K, 1, 2, "国語") : PutK(K, 2, 1, "鈴木") : PutK(K, 2, 2, "数学")
                   ' Its own cut and paste keep rows and columns apart.
                   SetSelectCells(K.DataGridView1, 2, 1, 2, 2)
                   K.pumCut.PerformClick()
                   Assert.Equal("山田,国語/,/", GetBlockData(K.DataGridView1, 1, 1, 2, 2).Replace(vbTab, ",").Replace(vbCrLf, "/"))
                   K.DataGridView1.CurrentCell = K.DataGridView1.Rows(1).Cells(0)
                   SetSelectCells(K.DataGridView1, 2, 1, 2, 1)
                   K.pumPaste.PerformClick()
                   K.btnMake.PerformClick()
                   Assert.Equal("山田,国語,1B,1,選A,,,/鈴木,数学,,,,,,/", Grid(A, 5, 6, 8))
                   ' A meeting of the two takes no elective subject, though 選A stays in its hidden box.
                   K.chkConf.Checked = True
                   K.btnMake.PerformClick()
                   Assert.Equal("山田,国語,*,1,,,,/鈴木,国語,,,,,,/", Grid(A, 7, 8, 8))
                   Assert.Equal(1, UI.Messages.Count)
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub
    <Fact>
    Public Sub SingleLessons_GradesHoursAndAutoMake()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Click(UI.Main.MenuData, UI.Main.mnuDataCollect, UI.Main.mnuDataGrade)
                   Dim Y As FormData = FormDataA(FormNoY)
                   Put(Y, 1, 1, "1")
                   Click(UI.Main.MenuData, UI.Main.mnuDataCollect, UI.Main.mnuDataUnit)
                   Dim G As FormData = FormDataA(FormNoG)
                   Assert.Equal({"国語", "数学", "1"}, {CStr(G.DataGridView1.Rows(0).HeaderCell.Value), CStr(G.DataGridView1.Rows(1).HeaderCell.Value), CStr(G.DataGridView1.Columns(0).HeaderCell.Value)})
                   Put(G, 1, 1, "3") : Put(G, 2, 1, "2")
                   ' A count deleted again, after the sheet was left once, makes nothing.
                   Click(UI.Main.MenuData, UI.Main.mnuDataCollect, UI.Main.mnuDataGrade)
                   Click(UI.Main.MenuData, UI.Main.mnuDataCollect, UI.Main.mnuDataUnit)
                   Cells(G, 2, 1, 2, 1)
                   Edit(UI.Main.mnuDelete)
                   ' 国語 3 periods for grade 1: one lesson for each class of the grade.
                   Cells(G, 1, 1, 2, 1)
                   UI.Reply(DialogResult.OK)
                   Click(UI.Main.MenuData, UI.Main.mnuDataCollect, UI.Main.mnuDataMake)
                   Assert.Equal({"コマデータに2個のデータを追加しました。"}, UI.Messages)
                   Assert.Equal(",国語,1A,3/,国語,1B,3/,,,/", Grid(A, 4, 6))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal(",,,/", Grid(A, 4, 4))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub KomaSort_SixOrders()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Type(A, "鈴木,数学,1B,2", "山田,数学,1A,1", "鈴木,国語,1A,1", "山田,国語,1B,2")
                   Dim Order = Function(Item As ToolStripMenuItem) As String
                                   Click(UI.Main.MenuData, UI.Main.mnuKomaSort, Item)
                                   Return Grid(A, 1, 4, 3)
                               End Function
                   ' 割付順: more periods first, then the later class.
                   Assert.Equal("鈴木,数学,1B/山田,国語,1B/山田,数学,1A/鈴木,国語,1A/", Order(UI.Main.mnuOrderM))
                   Assert.Equal("山田,国語,1B/山田,数学,1A/鈴木,国語,1A/鈴木,数学,1B/", Order(UI.Main.mnuOrderTSC))
                   Assert.Equal("鈴木,国語,1A/山田,数学,1A/山田,国語,1B/鈴木,数学,1B/", Order(UI.Main.mnuOrderCS))
                   Assert.Equal("鈴木,国語,1A/山田,国語,1B/山田,数学,1A/鈴木,数学,1B/", Order(UI.Main.mnuOrderSC))
                   ' 特定教師 / 特定クラス: the chosen ones first; the list's second name is chosen.
                   Dim ChooseSecond = Sub()
                                          DropDialogs()
                                          UI.OnDialog(Of FormSelectLabel)(Sub(F)
                                                                              F.List1.SetSelected(0, False)
                                                                              F.List1.SetSelected(1, True)
                                                                              F.btnOK.PerformClick()
                                                                          End Sub)
                                      End Sub
                   ChooseSecond()
                   Assert.Equal("鈴木,国語,1A/鈴木,数学,1B/山田,国語,1B/山田,数学,1A/", Order(UI.Main.mnuOrderT1))
                   ChooseSecond()
                   Assert.Equal("山田,国語,1B/鈴木,数学,1B/鈴木,国語,1A/山田,数学,1A/", Order(UI.Main.mnuOrderC1))
                   ' A cancelled choice leaves the order.
                   DropDialogs()
                   UI.OnDialog(Of FormSelectLabel)(Sub(F) F.btnCancel.PerformClick())
                   Assert.Equal("山田,国語,1B/鈴木,数学,1B/鈴木,国語,1A/山田,数学,1A/", Order(UI.Main.mnuOrderT1))
                   ' One undo returns the order before the last sort.
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal("鈴木,国語,1A/鈴木,数学,1B/山田,国語,1B/山田,数学,1A/", Grid(A, 1, 4, 3))
                   ' A linked lesson counts as chosen when a linked row has the chosen class.
                   Type(A, "", "", "", "", "山田,国語,1A,1", "鈴木,数学,1B,1")
                   A.DataGridView1.Rows(5).Cells(7).Value = "+"
                   ChooseSecond()
                   Click(UI.Main.MenuData, UI.Main.mnuKomaSort, UI.Main.mnuOrderC1)
                   Assert.Equal("山田,国語,1B/鈴木,数学,1B/山田,国語,1A/鈴木,数学,1B/鈴木,国語,1A/山田,数学,1A/", Grid(A, 1, 6, 3))
                   Assert.Empty(UI.Unexpected)
                   DropDialogs()
               End Sub)
    End Sub

    <Fact>
    Public Sub LabelCleanup_AddDeleteAndSortRooms()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Put(A, 1, 6, "理科室") : Put(A, 2, 6, "音楽室")
                   Dim F As FormData = Sheet(FormNoF, UI.Main.mnuDataF)
                   Dim Arrange = Sub(Item As ToolStripMenuItem) Click(UI.Main.MenuData, UI.Main.mnuLabelArrange, Item)
                   UI.Reply(DialogResult.OK) : Arrange(UI.Main.mnuAutoAppend)
                   UI.Reply(DialogResult.OK) : Arrange(UI.Main.mnuAutoAppend)
                   Assert.Equal({"2個のデータを追加しました。", "追加するデータはありませんでした。"}, UI.Messages)
                   Assert.Equal("理科室/音楽室/", Grid(F, 1, 2, 1))
                   Put(F, 3, 1, "化学室")
                   Sheet(FormNoA, UI.Main.mnuDataA)
                   Put(A, 2, 6, "") : Put(A, 3, 6, "化学室")
                   Sheet(FormNoF, UI.Main.mnuDataF)
                   UI.Reply(DialogResult.OK) : Arrange(UI.Main.mnuAutoDelete)
                   Assert.Equal("1個のデータを削除しました。", UI.Messages(2))
                   Assert.Equal("理科室/化学室//", Grid(F, 1, 3, 1))
                   Arrange(UI.Main.mnuLabelSort)
                   Assert.Equal("化学室/理科室/", Grid(F, 1, 2, 1))
                   Edit(UI.Main.mnuUndo)
                   Assert.Equal("理科室/化学室/", Grid(F, 1, 2, 1))
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub SureHours_ListsTheDifferences()
        UI.Run(Sub()
                   Dim A As FormData = NewData()
                   Click(UI.Main.MenuData, UI.Main.mnuSureHour)
                   Dim H As FormHours = Forms.FormHours
                   Assert.True(H.LoadF)
                   Assert.Equal("1A -1/1B +1/", String.Concat(From R As DataGridViewRow In H.DataGridView1.Rows Select R.HeaderCell.Value & " " & R.Cells(0).Value & "/"))
                   ' Corrected hours: one message, no list.
                   Sheet(FormNoC, UI.Main.mnuDataC, ",2", ",3")
                   UI.Reply(DialogResult.OK)
                   Click(UI.Main.MenuData, UI.Main.mnuSureHour)
                   Assert.Equal({"教師時数、クラス時数ともすべて一致しました。"}, UI.Messages)
                   Assert.False(H.LoadF)
                   ' An unknown class is an error, listed in FormDataError.
                   Sheet(FormNoA, UI.Main.mnuDataA, ",,1C")
                   UI.Reply(DialogResult.OK)
                   Click(UI.Main.MenuData, UI.Main.mnuSureHour)
                   Assert.Equal("データに1個の誤りがありました。", UI.Messages(1))
                   Assert.True(Forms.FormDataError.Visible)
                   Forms.FormDataError.Close()
                   Assert.Empty(UI.Unexpected)
               End Sub)
    End Sub

    <Fact>
    Public Sub QuitCancelledAtTheSaveQuestionKeepsTheProgramAndTheChange()
        UI.Run(Sub() NewData())
        UI.Reply(DialogResult.Cancel)   ' データを保存しますか？
        UI.Run(Sub() UI.Main.mnuEnd.PerformClick())
        UI.Run(Sub()
                   Assert.True(UI.Main.Visible)
                   Assert.True(WriteF)
                   Assert.Equal("山田,国語,1A,2/", Grid(FormDataA(FormNoA), 1, 1))
               End Sub)
        Assert.EndsWith("を保存しますか？", UI.Messages.Single)
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
