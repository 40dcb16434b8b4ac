Option Strict Off
Option Explicit On
''' <summary>
''' One name list of a made timetable. LabelNo 1 to 6 shows the teachers, classes, rooms, subjects,
''' elective subjects or elective classes; the first three in their display order (TNo, CNo, FNo)
''' with their marks. The Do* routines also run on a closed instance (the step history and FormSure
''' call them), so they touch the grid only while LoadF is set.
''' </summary>
Friend Class FormLabel

    Public LoadF As Boolean
    Public LabelNo As Integer
    ''' <summary>
    ''' True while 順序の変更 waits for the row before which the rows PA to PB go. The grid then has
    ''' one empty row at the end, which stands for "after the last".
    ''' </summary>
    Public MoveF As Boolean

    Private ReadOnly LabelW() As String = {"", "教師", "クラス", "特別教室", "科目", "選択科目", "選択クラス"}

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Key As String = Me.Name & LabelNo
        Dim LenL() As Integer = {0, LenT, LenC, LenF, LenS, LenS, LenC}

        Me.Text = LabelW(LabelNo) & "名"
        DataGridView1.Font = ScreenFont
        SetDGVStyle(DataGridView1)
        With DataGridView1
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            ' Only teachers, classes and rooms carry a mark.
            If LabelNo < 4 Then .ColumnCount = 2 Else .ColumnCount = 1
            .TopLeftHeaderCell.Value = "NO"
            .RowHeadersWidth = GetKeyInt(Key, "ColWidth0", 9 * CharWidth + 2)
            .Columns(0).HeaderCell.Value = LabelW(LabelNo)
            .Columns(0).Width = GetKeyInt(Key, "ColWidth1", GetCellWidth(LabelW(LabelNo), LenL(LabelNo) + 4))
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            If LabelNo < 4 Then
                .Columns(1).HeaderCell.Value = "マーク"
                .Columns(1).Width = GetKeyInt(Key, "ColWidth2", GetCellWidth("マーク", 6))
                .Columns(1).SortMode = DataGridViewColumnSortMode.NotSortable
            End If
        End With
        SetData()
        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me, Key)
        LoadF = True
    End Sub

    Private Sub FormLabel_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ActiveFormLabelNo = LabelNo
        SetFormOrder(cFormLabelBase + LabelNo)
    End Sub

    Private Sub FormLabel_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        ' A move left waiting would keep its extra row once no menu can end it.
        EndMove()
        ActiveFormLabelNo = 0
    End Sub

    Private Sub FormLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormLabel_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Key As String = Me.Name & LabelNo
        ' Kept while closing, as FormData does: when the main window closes, Mono has disposed the
        ' grid before FormClosed. A window never shown (ClearTT3 closes them all) has nothing to keep.
        If Not LoadF Then Exit Sub
        SaveForm(Me, Key)
        SetKeyInt(Key, "ColWidth0", DataGridView1.RowHeadersWidth)
        SetKeyInt(Key, "ColWidth1", DataGridView1.Columns(0).Width)
        If LabelNo < 4 Then SetKeyInt(Key, "ColWidth2", DataGridView1.Columns(1).Width)
    End Sub

    Private Sub FormLabel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    ''' <summary>
    ''' A click on row D during 順序の変更 moves the rows PA to PB before it. A click inside them or
    ''' right after them leaves the order as it is.
    ''' </summary>
    Private Sub DataGridView1_CellMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseClick
        Dim D As Integer
        If Not MoveF Or e.RowIndex < 0 Then Exit Sub
        D = e.RowIndex + 1
        EndMove()
        If D >= PA And D <= PB + 1 Then
            SetSelectRows(DataGridView1, PA, PB)
            Exit Sub
        End If
        DoMoveLabel(PA, PB, D)
        SetDoM(16, SetInt(LabelNo) & SetInt(PA) & SetInt(PB) & SetInt(D))
    End Sub

    Public Sub EndMove()
        If MoveF Then
            MoveF = False
            DataGridView1.RowCount = DataGridView1.RowCount - 1
            ClearMess()
        End If
    End Sub

    ''' <summary>
    ''' 名前の変更 of the one selected row. An empty name (also a cancelled input) and a name the
    ''' list already has are refused.
    ''' </summary>
    Public Sub CorrectLabel()
        Dim I, P As Integer
        Dim A, W As String

        GetSelectRows(DataGridView1, PA, PB)
        P = GetItem(PA)
        A = NameA()(P)
        W = Trim(InputBox(LabelW(LabelNo) & "名を入力してください。", TitleA, A))
        If W = "" Or W = A Then Exit Sub
        For I = 1 To GetN()
            If NameA()(I) = W Then
                MsgOkE("同じ名前がすでにあります。")
                Exit Sub
            End If
        Next
        DoCorrectLabel(P, W)
        SetDoM(15, SetInt(LabelNo) & SetInt(P) & SetStr(A) & SetStr(W))
    End Sub

    ''' <summary>
    ''' Index 1 to 5 sets ◎○△×※ (MarkW) on the rows PA to PB, 6 clears it. Only the rows whose
    ''' mark changes are recorded, each as label, item, old mark, new mark.
    ''' </summary>
    Public Sub Marking(ByVal Index As Integer)
        Dim R, P, M, U As Integer
        Dim W As String = ""

        M = Index Mod 6
        For R = PA To PB
            P = GetItem(R)
            If MarkA()(P) <> M Then
                U = U + 1
                W = W & SetInt(LabelNo) & SetInt(P) & SetInt(MarkA()(P)) & SetInt(M)
                DoMark(P, M)
            End If
        Next
        If U > 0 Then SetDoM(17, SetInt(U) & W)
    End Sub

    ''' <summary>
    ''' Sets mark M of item P (a teacher, class or room number, not a row).
    ''' </summary>
    Public Sub DoMark(ByVal P As Integer, ByVal M As Integer)
        MarkA()(P) = M
        If LoadF Then DataGridView1.Rows(GetRow(P) - 1).Cells(1).Value = MarkW(M)
    End Sub

    ''' <summary>
    ''' Names item H (a number, not a row) W and redraws what shows the name.
    ''' </summary>
    Public Sub DoCorrectLabel(ByVal H As Integer, ByVal W As String)
        NameA()(H) = W
        If LoadF Then SetRow(GetRow(H))
        RefreshFormM()
        If FormUpKoma.LoadF Then FormUpKoma.SetData()
        If FormKomaData.LoadF Then FormKomaData.SetData()
    End Sub

    ''' <summary>
    ''' Moves the rows H1 to H2 before row D (D = N + 1: to the end) in the display order, rebuilds
    ''' the positions TP/CP/FP and redraws the tables, which keep showing the same teacher, class
    ''' and room.
    ''' </summary>
    Public Sub DoMoveLabel(ByVal H1 As Integer, ByVal H2 As Integer, ByVal D As Integer)
        Dim No() As Integer = NoA()
        Dim Pos() As Integer = PosA()
        Dim N As Integer = GetN()
        Dim W(N) As Integer
        Dim I, J, K As Integer
        Dim T As Integer = TNo(PosT), C As Integer = CNo(PosC), F As Integer = FNo(PosF)

        K = 0
        For I = 1 To N + 1
            If I = D Then
                For J = H1 To H2
                    K = K + 1 : W(K) = No(J)
                Next
            End If
            If I <= N And (I < H1 Or I > H2) Then
                K = K + 1 : W(K) = No(I)
            End If
        Next
        For I = 1 To N
            No(I) = W(I)
            Pos(No(I)) = I
        Next
        PosT = TP(T) : PosC = CP(C) : PosF = FP(F)

        RefreshFormM()
        If LoadF Then
            SetData()
            If D > H2 Then D = D - (H2 - H1 + 1)
            SetSelectRows(DataGridView1, D, D + H2 - H1)
        End If
    End Sub

    Private Sub SetData()
        Dim R As Integer
        DataGridView1.RowCount = GetN()
        For R = 1 To GetN()
            SetRow(R)
        Next
    End Sub

    Private Sub SetRow(ByVal R As Integer)
        Dim P As Integer = GetItem(R)
        With DataGridView1.Rows(R - 1)
            .HeaderCell.Value = CStr(R)
            .Cells(0).Value = NameA()(P)
            If LabelNo < 4 Then .Cells(1).Value = MarkW(MarkA()(P))
        End With
    End Sub

    Private Function GetN() As Integer
        Select Case LabelNo
            Case 1 : Return NT
            Case 2 : Return NC
            Case 3 : Return NF
            Case 4 : Return NS
            Case 5 : Return NB
            Case Else : Return NR
        End Select
    End Function

    Private Function NameA() As String()
        Select Case LabelNo
            Case 1 : Return TName
            Case 2 : Return CName
            Case 3 : Return FName
            Case 4 : Return SName
            Case 5 : Return BName
            Case Else : Return RName
        End Select
    End Function

    Private Function NoA() As Integer()
        Select Case LabelNo
            Case 1 : Return TNo
            Case 2 : Return CNo
            Case Else : Return FNo
        End Select
    End Function

    Private Function PosA() As Integer()
        Select Case LabelNo
            Case 1 : Return TP
            Case 2 : Return CP
            Case Else : Return FP
        End Select
    End Function

    Private Function MarkA() As Integer()
        Select Case LabelNo
            Case 1 : Return TMark
            Case 2 : Return CMark
            Case Else : Return FMark
        End Select
    End Function

    ''' <summary>
    ''' The item on row R; subjects, elective subjects and elective classes keep their own order.
    ''' </summary>
    Private Function GetItem(ByVal R As Integer) As Integer
        If LabelNo < 4 Then Return NoA()(R) Else Return R
    End Function

    Private Function GetRow(ByVal P As Integer) As Integer
        If LabelNo < 4 Then Return PosA()(P) Else Return P
    End Function

End Class
