Option Strict Off
Option Explicit On

Partial Module VBAll
    Public Const FormNoT As Integer = 1
    Public Const FormNoC As Integer = 2
    Public Const FormNoF As Integer = 3
    Public Const FormNoS As Integer = 4
    Public Const FormNoB As Integer = 5
    Public Const FormNoR As Integer = 6
    Public Const FormNoA As Integer = 7
    Public Const FormNoP As Integer = 8
    Public Const FormNoY As Integer = 9
    Public Const FormNoG As Integer = 10
    Public Const FormNoH As Integer = 11

    'データグリッドの共通スタイル（行の追加・削除・高さ変更なし、セルの編集はプログラムから）
    Public Sub SetDGVStyle(ByVal D As DataGridView)
        D.AllowUserToAddRows = False
        D.AllowUserToDeleteRows = False
        D.AllowUserToResizeRows = False
        ' With EditProgrammatically, typing in a cell does not start an edit, so cells change only
        ' when code sets their Value, for example through SetBlockData or FillData.
        D.EditMode = DataGridViewEditMode.EditProgrammatically
        D.Font = ScreenFont
    End Sub

    '選択範囲（行・列は 1 から）。選択がなければカレントセル
    Public Sub GetSelectCells(ByVal D As DataGridView, ByRef R1 As Integer, ByRef C1 As Integer, ByRef R2 As Integer, ByRef C2 As Integer)
        ' The minimums start at Integer.MaxValue and the maximums at 0, so the first selected cell
        ' replaces all four bounds. R2 is still 0 afterwards exactly when SelectedCells was empty.
        ' For example, cells at index (0,2) and (3,1) give R1=1, R2=4, C1=2, C2=3.
        R1 = Integer.MaxValue : C1 = Integer.MaxValue : R2 = 0 : C2 = 0
        For Each Cell As DataGridViewCell In D.SelectedCells
            R1 = Math.Min(R1, Cell.RowIndex + 1) : R2 = Math.Max(R2, Cell.RowIndex + 1)
            C1 = Math.Min(C1, Cell.ColumnIndex + 1) : C2 = Math.Max(C2, Cell.ColumnIndex + 1)
        Next
        If R2 = 0 Then
            ' With nothing selected, the range becomes the single current cell. When the grid has
            ' no current cell, CurrentCellAddress is (-1,-1), so all four bounds come back 0.
            R1 = D.CurrentCellAddress.Y + 1 : R2 = R1
            C1 = D.CurrentCellAddress.X + 1 : C2 = C1
        End If
    End Sub

    ''' <summary>
    ''' Bounds are 1-based and inclusive. When R1 &gt; R2 or C1 &gt; C2 the old selection is cleared
    ''' and nothing is selected. Indices past the grid throw.
    ''' </summary>
    Public Sub SetSelectCells(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer)
        Dim I, J As Integer
        D.ClearSelection()
        For I = R1 To R2
            For J = C1 To C2
                D.Rows(I - 1).Cells(J - 1).Selected = True
            Next
        Next
    End Sub

    ''' <summary>
    ''' Only the row bounds are returned. The column bounds and the fallback to the current cell
    ''' come from GetSelectCells.
    ''' </summary>
    Public Sub GetSelectRows(ByVal D As DataGridView, ByRef R1 As Integer, ByRef R2 As Integer)
        Dim C1, C2 As Integer
        GetSelectCells(D, R1, C1, R2, C2)
    End Sub

    '行選択ができない選択モードでは、行の全セルを選択する
    Public Sub SetSelectRows(ByVal D As DataGridView, ByVal R1 As Integer, ByVal R2 As Integer)
        Dim I As Integer
        ' Rows(i).Selected can only select a whole row in the two row-select modes. In other modes
        ' a whole row is imitated by selecting columns 1 to ColumnCount.
        If D.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect Or D.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            D.ClearSelection()
            For I = R1 To R2
                D.Rows(I - 1).Selected = True
            Next
        Else
            SetSelectCells(D, R1, 1, R2, D.ColumnCount)
        End If
    End Sub

    Public Sub GetSelectColumns(ByVal D As DataGridView, ByRef C1 As Integer, ByRef C2 As Integer)
        Dim R1, R2 As Integer
        GetSelectCells(D, R1, C1, R2, C2)
    End Sub

    '元に戻す・繰り返すの範囲を選択する（RowF：行の操作）
    Public Sub SetSelectDGV(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal RowF As Boolean)
        ' When RowF is set, C1 and C2 are ignored and whole rows are selected again, so a row
        ' operation that is undone or repeated shows as a full-row selection.
        If RowF Then
            SetSelectRows(D, R1, R2)
        Else
            SetSelectCells(D, R1, C1, R2, C2)
        End If
    End Sub

    '行全体が選択されているか
    Public Function CheckSelectRow(ByVal D As DataGridView) As Boolean
        Dim R1, C1, R2, C2 As Integer
        GetSelectCells(D, R1, C1, R2, C2)
        ' The bounding box must span every column, and the number of selected cells must equal its
        ' area, so a ragged selection with the same bounds fails. For example, 3 columns with rows
        ' 2 to 3 fully selected give 6 = 2*3, which is True. With no selection the box is the
        ' current cell but Count is 0, so the result is False.
        Return C1 = 1 And C2 = D.ColumnCount And D.SelectedCells.Count = (R2 - R1 + 1) * D.ColumnCount
    End Function

    '行 Row（1 から）を先頭に表示する
    Public Sub SetTopRow(ByVal D As DataGridView, ByVal Row As Integer)
        If D.RowCount = 0 Then Exit Sub
        ' Row is clamped to 1..RowCount, then made 0-based. With RowCount 10, Row 15 gives index
        ' 9, and Row 0 gives index 0.
        D.FirstDisplayedScrollingRowIndex = Math.Max(0, Math.Min(Row, D.RowCount) - 1)
    End Sub

    '右クリックの位置：選択されていないセルならカレントセルを移す。セル以外は OkF = False
    Public Sub SetCellPos(ByVal D As DataGridView, ByVal X As Integer, ByVal Y As Integer)
        Dim H As DataGridView.HitTestInfo = D.HitTest(X, Y)
        ' OkF stays False for a click on headers or empty space, so the caller can tell the click
        ' missed the cells.
        OkF = H.Type = DataGridViewHitTestType.Cell
        If Not OkF Then Exit Sub
        ' A right click inside the existing selection keeps that selection, so a context command
        ' acts on the whole range.
        If Not D.Rows(H.RowIndex).Cells(H.ColumnIndex).Selected Then
            D.ClearSelection()
            D.CurrentCell = D.Rows(H.RowIndex).Cells(H.ColumnIndex)
            D.CurrentCell.Selected = True
        End If
    End Sub

    '範囲のデータ：セルはタブ、行は改行で区切る（各行の末尾に改行）
    Public Function GetBlockData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer) As String
        Dim I, J As Integer
        Dim S As New System.Text.StringBuilder
        For I = R1 To R2
            For J = C1 To C2
                ' A tab goes before every cell but the first, so lines have no trailing tab. Empty
                ' cells give "" through CStr. Every line, the last included, ends in vbCrLf, the
                ' same shape GetClipData produces.
                If J > C1 Then S.Append(vbTab)
                S.Append(CStr(D.Rows(I - 1).Cells(J - 1).Value))
            Next
            S.Append(vbCrLf)
        Next
        Return S.ToString
    End Function

    '範囲にデータを入れる。データが足りないセルは空白
    Public Sub SetBlockData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        Dim I, J As Integer
        ' Text ending in vbCrLf splits with a trailing empty element. Lines beyond R2 - R1 + 1 are
        ' ignored. For example, "a<Tab>b<CrLf>" pasted into 2 rows by 3 columns gives a, b, "" and
        ' then a blank row.
        Dim Lines() As String = Split(S, vbCrLf)
        Dim Cells() As String
        For I = R1 To R2
            ' Rows past the end of the text get an empty array (UBound -1), so every cell in them
            ' is set to "".
            If I - R1 <= UBound(Lines) Then Cells = Split(Lines(I - R1), vbTab) Else Cells = New String() {}
            For J = C1 To C2
                If J - C1 <= UBound(Cells) Then
                    D.Rows(I - 1).Cells(J - 1).Value = Cells(J - C1)
                Else
                    D.Rows(I - 1).Cells(J - 1).Value = ""
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Every cell of the rectangle gets the same value S. With S = "" this clears the range.
    ''' </summary>
    Public Sub FillData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        Dim I, J As Integer
        For I = R1 To R2
            For J = C1 To C2
                D.Rows(I - 1).Cells(J - 1).Value = S
            Next
        Next
    End Sub

    '各行の末尾に空白の列を N 個加える
    Public Sub AddNullData(ByRef S As String, ByVal N As Integer)
        ' N tabs are inserted before each vbCrLf, so each line gains N empty cells at its end.
        ' Text with no vbCrLf is unchanged. For example, "a<Tab>b<CrLf>" with N=2 becomes
        ' "a<Tab>b<Tab><Tab><CrLf>".
        S = Replace(S, vbCrLf, New String(vbTab, N) & vbCrLf)
    End Sub

    'クリップボードのテキストを ClipT へ（末尾は改行）。ClipRN 行数、ClipCN 列数
    Public Sub GetClipData()
        Dim I As Integer
        Dim Lines() As String
        ClipT = My.Computer.Clipboard.GetText()
        ' After this step every line ends in vbCrLf, so Split leaves one empty element at the end
        ' and UBound equals the line count. For example, "a<Tab>b<CrLf>c" gives ClipRN=2 and
        ' ClipCN=2. An empty clipboard splits into one element, giving ClipRN=0 and ClipCN=0.
        If ClipT <> "" And Right(ClipT, 2) <> vbCrLf Then ClipT &= vbCrLf
        Lines = Split(ClipT, vbCrLf)
        ClipRN = UBound(Lines)
        ClipCN = 0
        For I = 0 To ClipRN - 1
            ClipCN = Math.Max(ClipCN, UBound(Split(Lines(I), vbTab)) + 1)
        Next
    End Sub

    'ClipT をクリップボードへ（空のときはクリア）
    Public Sub SetClipData()
        ' Clipboard.SetText throws on an empty string, so empty ClipT clears the clipboard
        ' instead.
        If ClipT = "" Then
            My.Computer.Clipboard.Clear()
        Else
            My.Computer.Clipboard.SetText(ClipT)
        End If
    End Sub
End Module
