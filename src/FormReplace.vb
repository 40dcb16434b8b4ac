' Edits the search criteria, and with ReplaceF also the replacement criteria, in a small grid,
' then runs ReplaceTTD over rows of the grid on FormDataA(CurrentFormNo). The grid has one row, or
' two when ReplaceF is set. It has one column, or eight when StartFormNo is 7. A cell is edited
' through a ComboBox laid over it: SetText opens it and GetText writes its text back. TextF marks
' an open edit, and KeyF stops arrow-key or programmatic selection changes from committing it.
' Each action button calls GetData to copy the grid into FindW and set the row range PA..PB, then
' calls ReplaceTTD; FoundF and ChangeF carry state from one click to the next.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class FormReplace

    ''' <summary>
    ''' Slots 1 to 8 are filled in the Load handler; slot 0 is never assigned. With StartFormNo 7
    ''' each column has its own combo, otherwise slot 1 serves the single column.
    ''' </summary>
    Dim Combo1(8) As ComboBox
    ''' <summary>
    ''' The combo currently overlaid on a cell, chosen by SetText and hidden again by GetText or
    ''' Escape.
    ''' </summary>
    Dim ComboA As ComboBox

    ''' <summary>
    ''' Grid row count (1, or 2 with ReplaceF) and column count (8 for StartFormNo 7, else 1), set
    ''' in SetControl and used by every loop over the grid.
    ''' </summary>
    Dim MMax As Integer
    Dim JN As Integer

    ''' <summary>
    ''' One-based row and column of the cell that SetText opened, so GetText writes back to that
    ''' cell.
    ''' </summary>
    Dim IP, JP As Integer

    Dim LoadF As Boolean
    ''' <summary>
    ''' ChangeF records that the criteria changed since the last GetData. TextF records that an
    ''' overlay edit is open. KeyF tells Combo1_SelectedIndexChanged to skip one commit.
    ''' </summary>
    Dim ChangeF, TextF, KeyF As Boolean

    Private Sub FormReplace_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadForm(Me, Nothing)
        DataGridView1.Font = ScreenFont

        ' The combos are children of the form, not the grid, so SetText must offset their bounds
        ' by the grid position.
        For i As Integer = 1 To 8
            Combo1(i) = New ComboBox
            Combo1(i).Visible = False
            Combo1(i).Font = ScreenFont
            Combo1(i).TabIndex = 1
            Me.Controls.Add(Combo1(i))
            AddHandler Combo1(i).KeyDown, AddressOf Combo1_KeyDown
            AddHandler Combo1(i).SelectedIndexChanged, AddressOf Combo1_SelectedIndexChanged
            AddHandler Combo1(i).Leave, AddressOf Combo1_Leave
        Next i

        SetControl()

        LoadF = True

    End Sub

    Private Sub FormReplace_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = Keys.F1 Then
            ' The help topic name is the first two characters of the form caption followed by
            ' ".htm".
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, VB.Left(Me.Text, 2) & ".htm")
        End If
    End Sub

    Private Sub FormReplace_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveForm(Me, Nothing)
        ' Str puts a leading space before positive numbers and Mid(...,2) removes it, so column 3
        ' is saved as "ColWidth3". SetControl reads back the same keys.
        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)

        If StartFormNo = 7 Then
            For i As Integer = 1 To JN
                SetKeyInt(Me.Name, "ColWidth" & Mid(Str(i), 2), DataGridView1.Columns(i - 1).Width)
            Next i
        Else
            SetKeyInt(Me.Name, "ColWidthD" & Mid(Str(StartFormNo), 2), DataGridView1.Columns(0).Width)
        End If

        LoadF = False
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        ' Keeps a visible highlight only while the grid has focus; the Leave handler clears it.
        DataGridView1.CurrentCell.Selected = True
    End Sub
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            SetText()
        End If
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal EventArgs As MouseEventArgs) Handles DataGridView1.MouseDown
        Select Case EventArgs.Button
            Case MouseButtons.Left
                ' Commits any open overlay edit before the grid handles the click.
                GetText()
                If Control.ModifierKeys = Keys.Control Then
                    DataGridView1.ClearSelection()
                End If
            Case MouseButtons.Right
                GetText()
        End Select
    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Enter opens the editor with the cell's value and the list dropped down; the key
            ' press itself is suppressed.
            If DataGridView1.CurrentCell.Displayed Then SetText(0)
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Only printable characters open the editor; that character becomes the combo's first
        ' character.
        If KeyAscii > 31 Then
            If DataGridView1.CurrentCell.Displayed Then SetText(KeyAscii)
        End If
    End Sub

    Private Sub Combo1_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Dim KeyCode As Keys = eventArgs.KeyCode
        Select Case KeyCode
            Case Keys.Enter
                GetText()
                eventArgs.SuppressKeyPress = True
            Case Keys.Up, Keys.Down
                ' Arrow keys change the selected item. Setting KeyF makes the following
                ' SelectedIndexChanged skip the commit, so the user can scroll through the list.
                KeyF = True
            Case Keys.Escape
                ' Escape closes the overlay without writing to the cell and gives Escape back to
                ' btnCancel.
                TextF = False
                ComboA.Visible = False
                Me.CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub

    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        ' A mouse pick from the list commits immediately. A change caused by the arrow keys only
        ' clears the flag.
        If Not KeyF Then
            GetText()
        Else
            KeyF = False
        End If
    End Sub

    Private Sub Combo1_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs)
        GetText()
    End Sub

    Private Sub Option1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optTop.CheckedChanged, optCurrent.CheckedChanged
        ' Changing the scope disables Replace until Next finds a match again.
        btnReplace.Enabled = False
    End Sub

    Private Sub optSelect_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optSelect.CheckedChanged
        btnReplace.Enabled = False

        ' For StartFormNo 7 with ReplaceF, Next is unavailable while the selected-rows scope is
        ' checked.
        If ReplaceF And StartFormNo = 7 Then
            If Not optSelect.Checked Then
                btnNext.Enabled = True
            Else
                btnNext.Enabled = False
            End If
        End If
    End Sub

    Private Sub btnClear_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnClear.Click

        If StartFormNo = 7 Then
            ' StartFormNo 7 fills every cell with "$", which SetControl also adds as an item to
            ' each of the eight combos; other values of StartFormNo fill empty strings.
            For i As Integer = 1 To MMax
                For j As Integer = 1 To JN
                    DataGridView1.Rows(i - 1).Cells(j - 1).Value = "$"
                Next j
            Next i

        Else
            For i As Integer = 1 To MMax
                For j As Integer = 1 To JN
                    DataGridView1.Rows(i - 1).Cells(j - 1).Value = ""
                Next j
            Next i
        End If
    End Sub

    Private Sub btnNext_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnNext.Click

        GetData()

        ' ReplaceP picks the ReplaceTTD action: 1 here, 2 for Replace, 3 for All.
        ReplaceP = 1
        ReplaceTTD()

        optSelect.Enabled = False
        optSelectF = False

        If FoundF Then
            ' Checking optCurrent fires Option1_CheckedChanged, which disables Replace. The
            ' decision below must therefore come after it to have effect.
            optCurrent.Checked = True
            ' Replace is enabled only when the found row PA is above VNX.
            If PA > VNX Then
                btnReplace.Enabled = True
            Else
                btnReplace.Enabled = False
            End If
        Else
            ' When nothing is found, the scope falls back to the top.
            optTop.Checked = True
        End If
    End Sub
    Private Sub btnReplace_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnReplace.Click

        GetData()

        ReplaceP = 2
        ReplaceTTD()

        optSelectF = False
        optSelect.Enabled = False

        If FoundF Then
            optCurrent.Checked = True
            If PA > VNX Then
                btnReplace.Enabled = True
            Else
                btnReplace.Enabled = False
            End If
        Else
            optTop.Checked = True
        End If
    End Sub
    Private Sub btnAll_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnAll.Click

        GetData()

        ' FoundF is cleared first so that ReplaceTTD starts this pass with no earlier match.
        FoundF = False
        ReplaceP = 3
        ReplaceTTD()

        optSelectF = False
        optSelect.Enabled = False
        optTop.Checked = True
        btnNext.Enabled = True
        btnReplace.Enabled = False
    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()
    End Sub

    Private Sub SetText(Optional ByRef KeyA As Integer = 0)
        ' KeyF stays set while Text is assigned below, so a SelectedIndexChanged raised by that
        ' assignment does not commit.
        KeyF = True

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1

        If StartFormNo = 7 Then
            ComboA = Combo1(JP)
        Else
            ComboA = Combo1(1)
        End If

        Dim R As Rectangle = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        ComboA.SetBounds(DataGridView1.Left + R.Left, DataGridView1.Top + R.Top, R.Width, R.Height)
        If KeyA = 0 Then
            Dim S As String = DataGridView1.CurrentCell.Value
            ' When the cell is empty the combo keeps the text it already had.
            If S > "" Then
                ComboA.Text = S
            End If
            ComboA.DroppedDown = True
            ComboA.Visible = True
            ComboA.Select()
        Else
            ComboA.Visible = True
            ComboA.Select()
            ComboA.Text = VB.Chr(KeyA)
            ' The caret goes after the typed character so the user can continue typing.
            ComboA.SelectionStart = 1
            ComboA.SelectionLength = 0
        End If
        ComboA.BringToFront()

        ' Cleared while editing so that Escape reaches Combo1_KeyDown instead of closing the form.
        Me.CancelButton = Nothing

        TextF = True
        KeyF = False
    End Sub

    Private Sub GetText()
        ' Without an open edit there is nothing to write, so repeated calls from Leave, MouseDown
        ' and SelectedIndexChanged are harmless.
        If Not TextF Then Exit Sub

        Dim A, B As String

        B = ComboA.Text
        A = DataGridView1.CurrentCell.Value
        ' Only a real change disables Replace and sets ChangeF, which makes the next current-row
        ' search in GetData drop FoundF.
        If A <> B Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = B.ToString
            btnReplace.Enabled = False
            ChangeF = True
        End If

        TextF = False
        ComboA.Visible = False
        Me.CancelButton = btnCancel
    End Sub

    Private Sub SetControl()

        FormEditShow(StartFormNo)

        If Not ReplaceF Then
            MMax = 1
        Else
            MMax = 2
        End If

        If StartFormNo = 7 Then
            JN = 8
        Else
            JN = 1
        End If

        SetDGVStyle(DataGridView1)

        With DataGridView1
            .RowCount = MMax
            .ColumnCount = JN

            ' Saved widths are used when present; otherwise the matching widths of the
            ' FormDataA(StartFormNo) grid are used.
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", FormDataA(StartFormNo).DataGridView1.RowHeadersWidth)

            If StartFormNo = 7 Then
                For i As Integer = 1 To JN
                    .Columns(i - 1).HeaderCell.Value = FormDataA(StartFormNo).DataGridView1.Columns(i - 1).HeaderCell.Value
                    .Columns(i - 1).Width = GetKeyInt(Me.Name, "ColWidth" & Mid(Str(i), 2), FormDataA(StartFormNo).DataGridView1.Columns(i - 1).Width)
                    .Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                Next i

            Else
                Dim i As Integer = 1
                .Columns(i - 1).HeaderCell.Value = FormDataA(StartFormNo).DataGridView1.Columns(i - 1).HeaderCell.Value
                .Columns(i - 1).Width = GetKeyInt(Me.Name, "ColWidthD" & Mid(Str(StartFormNo), 2), FormDataA(StartFormNo).DataGridView1.Columns(i - 1).Width)
                .Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
            End If

            .Rows(0).HeaderCell.Value = "検索"

            ' The second header exists only when ReplaceF has created a second row.
            If ReplaceF Then
                .Rows(1).HeaderCell.Value = "置換"
            End If

            .ClearSelection()
            .CurrentCell = .Rows(0).Cells(0)

        End With

        For i As Integer = 1 To MMax
            For j As Integer = 1 To JN
                ' FindW is indexed by form, one-based row and one-based column, the same way
                ' GetData writes it back.
                DataGridView1.Rows(i - 1).Cells(j - 1).Value = FindW(StartFormNo, i, j)
            Next j
        Next i

        Select Case StartFormNo
            Case 1
                SetCombo(Combo1(1), 2)

            Case 2
                SetCombo(Combo1(1), 0)

            Case 3
                SetCombo(Combo1(1), 4)

            Case 4
                SetCombo(Combo1(1), 3)

            Case 5
                SetCombo(Combo1(1), 8)

            Case 6
                SetCombo(Combo1(1), 10)

            Case 7
                SetCombo(Combo1(1), 2)
                SetCombo(Combo1(2), 3)
                SetCombo(Combo1(3), 1)
                SetCombo(Combo1(4), 5)
                SetCombo(Combo1(5), 8)
                SetCombo(Combo1(6), 4)
                SetCombo(Combo1(7), 11)
                SetCombo(Combo1(8), 12)
                For i As Integer = 1 To 8
                    Combo1(i).Items.Add("$")
                Next i

            Case 11
                SetCombo(Combo1(1), 11)

            Case 8
                SetCombo(Combo1(1), 9)

        End Select

        optTop.Checked = True
        optSelect.Enabled = False
        btnNext.Enabled = True

        If Not ReplaceF Then
            btnReplace.Visible = False
            btnAll.Visible = False
        Else
            btnReplace.Visible = True
            btnAll.Visible = True

            If StartFormNo = 7 Then
                ' A preset optSelectF opens the dialog in the selected-rows scope, with Next
                ' disabled.
                If optSelectF Then
                    optSelect.Enabled = True
                    optSelect.Checked = True
                    btnNext.Enabled = False
                End If
            End If
        End If

        DataGridView1.Select()
        FoundF = False
        ' Set to True so that a first current-row search starts without an earlier match.
        ChangeF = True

    End Sub

    Private Sub GetData()
        ' Any overlay still open is dropped without writing back to its cell.
        TextF = False

        For i As Integer = 1 To MMax
            For j As Integer = 1 To JN
                FindW(StartFormNo, i, j) = DataGridView1.Rows(i - 1).Cells(j - 1).Value
            Next j
        Next i

        If optCurrent.Checked Then
            ' The current-row scope starts at the current row of the FormDataA(CurrentFormNo) grid
            ' and runs to DNA. An edited pattern clears FoundF.
            PA = FormDataA(CurrentFormNo).DataGridView1.CurrentCell.RowIndex + 1
            PB = DNA
            If ChangeF Then FoundF = False
        ElseIf optTop.Checked Then
            ' The top scope runs from row 1 to DNA and resets SearchNo and FoundF.
            SearchNo = 0
            PA = 1
            PB = DNA
            FoundF = False
        Else
            ' The selected-rows scope takes PA and PB from the grid's selection.
            GetSelectRows(FormDataA(CurrentFormNo).DataGridView1, PA, PB)
            FoundF = False
        End If
        ChangeF = False

    End Sub
End Class
