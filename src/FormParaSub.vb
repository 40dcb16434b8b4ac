Option Strict Off
Option Explicit On

''' <summary>
''' The four sub-editors of 割付条件 (FormPara.4.vb): FormNo 1 教師別時数 TPara(T, 0..2), 2 同一科目・
''' 同一教科 DataS(I, 2..3), 3 連続禁止科目 LName(I, 0..1) and NL, 4 分類条件 BunruiP(F). OK writes only
''' when a value changed and then sets ChangeF; the caller rebuilds what depends on them. The data
''' sheet columns the values come from (DataT 4..6, DataL, DataF 4) are kept the same, as
''' FormCleanUp keeps them, so データ入力へ戻る shows the edits.
''' </summary>
Friend Class FormParaSub
    Inherits System.Windows.Forms.Form

    Public FormNo As Integer
    Public ChangeF As Boolean
    Private IP, JP As Integer
    Private TextF, KeyF As Boolean
    Private ReadOnly Title() As String = {"", "教師別時数", "同一科目・同一教科", "連続禁止科目", "分類条件"}

    Private Sub FormParaSub_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I, J As Integer

        ChangeF = False
        TextF = False
        Me.Text = Title(FormNo)
        SetDGVStyle(DataGridView1)
        With DataGridView1
            Select Case FormNo
                Case 1
                    SetGrid(NT, "教師", LenT, "１日時数,連続時数,昼連加算")
                    For I = 1 To NT
                        .Rows(I - 1).HeaderCell.Value = TName(I)
                        ' -1 means no value of the teacher's own.
                        For J = 0 To 2
                            If TPara(I, J) >= 0 Then .Rows(I - 1).Cells(J).Value = CStr(TPara(I, J))
                        Next
                    Next
                Case 2
                    SetGrid(NS, "科目", LenS, "同一科目,同一教科")
                    For I = 1 To NS
                        .Rows(I - 1).HeaderCell.Value = SName(I)
                        .Rows(I - 1).Cells(0).Value = DataS(I, 2)
                        .Rows(I - 1).Cells(1).Value = DataS(I, 3)
                    Next
                Case 3
                    ' Every free row up to ML can take a new pair.
                    SetGrid(ML, "NO", 4, "科目,次科目")
                    For I = 1 To ML
                        .Rows(I - 1).HeaderCell.Value = CStr(I)
                    Next
                    For I = 1 To NL
                        .Rows(I - 1).Cells(0).Value = LName(I, 0)
                        .Rows(I - 1).Cells(1).Value = LName(I, 1)
                    Next
                Case 4
                    SetGrid(NF, "特別教室", LenF, "分類条件")
                    For I = 1 To NF
                        .Rows(I - 1).HeaderCell.Value = FName(I)
                        .Rows(I - 1).Cells(0).Value = Bunrui(BunruiP(I))
                    Next
            End Select
        End With
        LoadForm(Me, Me.Name & FormNo)
    End Sub

    Private Sub SetGrid(ByVal N As Integer, ByVal RowTitle As String, ByVal L As Integer, ByVal ColTitle As String)
        Dim K As Integer
        Dim S As String

        With DataGridView1
            ' The grid starts empty: one window serves every sub-editor.
            .Rows.Clear()
            .RowCount = N
            .ColumnCount = 1 + Len(ColTitle) - Len(Replace(ColTitle, ",", ""))
            .TopLeftHeaderCell.Value = RowTitle
            .RowHeadersWidth = (L + 5) * CharWidth + 2
            For K = 0 To .ColumnCount - 1
                S = ReadStr(ColTitle)
                .Columns(K).HeaderCell.Value = S
                .Columns(K).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(K).Width = GetCellWidth(S, If(FormNo < 3, 6, LenS) + 4)
            Next
        End With
        ' The buttons stand to the right of the grid.
        Me.Width = GetFormWidth(DataGridView1) + btnOK.Width + 24
    End Sub

    Private Sub FormParaSub_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
    End Sub

    Private Sub FormParaSub_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormParaSub_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Me.Name & FormNo)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim I, J, K, V As Integer
        Dim S As String

        GetText()
        With DataGridView1
            Select Case FormNo
                Case 1
                    ' DataT columns 4 to 6 carry the same values for the data sheet (GetTPara).
                    For I = 1 To NT
                        For J = 0 To 2
                            S = CStr(.Rows(I - 1).Cells(J).Value)
                            If S = "" Then V = -1 Else V = IVal(S)
                            If V <> TPara(I, J) Then
                                TPara(I, J) = V
                                DataT(I, J + 4) = S
                                ChangeF = True
                            End If
                        Next
                    Next
                Case 2
                    For I = 1 To NS
                        For J = 2 To 3
                            S = CStr(.Rows(I - 1).Cells(J - 2).Value)
                            If S <> DataS(I, J) Then
                                DataS(I, J) = S
                                ChangeF = True
                            End If
                        Next
                    Next
                Case 3
                    ' Filled rows close up; DataL and its counts follow, as the data sheet shows them.
                    K = 0
                    For I = 1 To ML
                        If CStr(.Rows(I - 1).Cells(0).Value) & CStr(.Rows(I - 1).Cells(1).Value) > "" Then
                            K += 1
                            For J = 0 To 1
                                S = CStr(.Rows(I - 1).Cells(J).Value)
                                If K > NL OrElse S <> LName(K, J) Then ChangeF = True
                                LName(K, J) = S
                                DataL(K, J + 1) = S
                            Next
                        End If
                    Next
                    If K <> NL Then ChangeF = True
                    For I = K + 1 To NL
                        LName(I, 0) = "" : LName(I, 1) = ""
                        DataL(I, 1) = "" : DataL(I, 2) = ""
                    Next
                    NL = K : DNL = K : UNL = K : VNL = K
                Case 4
                    ' DataF column 4 carries the same name for the data sheet (GetBunrui).
                    For I = 1 To NF
                        S = CStr(.Rows(I - 1).Cells(0).Value)
                        V = Array.IndexOf(Bunrui, S)
                        If V < 0 Then V = 0
                        If V <> BunruiP(I) Then
                            BunruiP(I) = V
                            DataF(I, 4) = Bunrui(V)
                            ChangeF = True
                        End If
                    Next
            End Select
        End With
        ' FormClosing clears OkF, so it is set after Close.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then SetText()
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        ' Commits an open edit before the click moves the current cell.
        GetText()
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            If DataGridView1.CurrentCell IsNot Nothing Then SetText()
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        If KeyAscii <= 31 Or DataGridView1.CurrentCell Is Nothing Then Exit Sub
        SetText(KeyAscii)
    End Sub

    Private Sub cmbEdit_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbEdit.KeyDown
        Select Case eventArgs.KeyCode
            Case Keys.Enter
                GetText()
                eventArgs.SuppressKeyPress = True
                If IP < DataGridView1.RowCount Then DataGridView1.CurrentCell = DataGridView1.Rows(IP).Cells(JP - 1)
                DataGridView1.Select()
            ' Arrow keys only move through the list; Enter or leaving commits.
            Case Keys.Up, Keys.Down
                KeyF = True
            Case Keys.Escape
                TextF = False
                cmbEdit.Visible = False
                Me.CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
                DataGridView1.Select()
        End Select
    End Sub

    Private Sub cmbEdit_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbEdit.SelectedIndexChanged
        If Not KeyF Then
            GetText()
        Else
            KeyF = False
        End If
    End Sub

    Private Sub cmbEdit_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbEdit.Leave
        GetText()
    End Sub

    ''' <summary>
    ''' Shows cmbEdit over the current cell with the choices of its column: periods for 教師別時数
    ''' (0 to 3 for 昼連加算), the names already used for 同一科目・同一教科, subject and elective
    ''' names for 連続禁止科目, Bunrui for 分類条件. The last two take only listed names.
    ''' </summary>
    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim I As Integer

        KeyF = True
        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        With cmbEdit
            .Items.Clear()
            Select Case FormNo
                Case 1
                    If JP < 3 Then
                        For I = 1 To NHour : AddItem(CStr(I)) : Next
                    Else
                        For I = 0 To 3 : AddItem(CStr(I)) : Next
                    End If
                Case 2
                    For I = 1 To NS : AddItem(CStr(DataGridView1.Rows(I - 1).Cells(JP - 1).Value)) : Next
                Case 3
                    For I = 1 To NS : AddItem(SName(I)) : Next
                    For I = 1 To NB : AddItem(BName(I)) : Next
                Case 4
                    For I = 1 To 4 : AddItem(Bunrui(I)) : Next
            End Select
            .Items.Add("")
            If FormNo > 2 Then .DropDownStyle = ComboBoxStyle.DropDownList Else .DropDownStyle = ComboBoxStyle.DropDown
            Dim R As Rectangle = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
            .SetBounds(DataGridView1.Left + R.Left, DataGridView1.Top + R.Top, R.Width + 16, R.Height)
            .SelectedIndex = .Items.IndexOf("" & DataGridView1.CurrentCell.Value)
            .Visible = True
            .Select()
            If KeyA = 0 Or FormNo > 2 Then
                .DroppedDown = True
            Else
                .Text = Chr(KeyA)
                .SelectionStart = 1
                .SelectionLength = 0
            End If
        End With
        ' With no CancelButton, Esc reaches cmbEdit_KeyDown to drop the edit instead of closing.
        Me.CancelButton = Nothing
        TextF = True
        KeyF = False
    End Sub

    Private Sub AddItem(ByVal S As String)
        If S > "" And Not cmbEdit.Items.Contains(S) Then cmbEdit.Items.Add(S)
    End Sub

    ''' <summary>
    ''' Commits cmbEdit into the cell; does nothing unless SetText opened it. A period count out of
    ''' range is refused by CheckTextLeave (message, nearest allowed value); blank means none.
    ''' </summary>
    Private Sub GetText()
        Dim S As String

        If TextF = False Then Exit Sub
        S = Trim(cmbEdit.Text)
        If FormNo = 1 And S > "" Then
            If JP < 3 Then CheckTextLeave(S, 1, NHour, 0) Else CheckTextLeave(S, 0, 3, 0)
        End If
        DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = S
        TextF = False
        cmbEdit.Visible = False
        Me.CancelButton = btnCancel
    End Sub
End Class
