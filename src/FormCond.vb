' Dialog for editing the timetable's basic conditions: day count, hour count, lunch hour, day and
' hour names, and the number of lessons on each day. Load copies the shared values into the
' "1"-suffixed working fields (SetData), and the controls and grid edit only those copies. Grid
' cells are edited through the floating combo cmbHour1, opened by SetText and committed by
' GetText. OK validates the copies, runs ChangeCond in mode 2 to adjust the timetable tables, and
' only then writes the copies back with GetData.
Option Strict Off
Option Explicit On
Friend Class FormCond
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set True only after OK has written changed conditions back, so the caller can tell an
    ''' applied edit from a cancel or an unchanged OK.
    ''' </summary>
    Public ChangedF As Boolean
    ''' <summary>
    ''' 1-based column and row of the cell being edited in cmbHour1; GetText and the Enter key use
    ''' them to find that cell again.
    ''' </summary>
    Dim JP As Integer
    Dim IP As Integer

    Dim JN As Integer
    Dim NDay1 As Int32
    Dim NHour1 As Int32
    Dim LunchP1 As Int32
    Dim DayName1(7) As String
    Dim HourName1(10) As String
    Dim DayHour1(7) As Int32

    Dim MMax As Integer
    ''' <summary>
    ''' True while cmbHour1 holds an open edit; GetText does nothing unless it is set.
    ''' </summary>
    Dim TextF As Boolean
    ''' <summary>
    ''' When True, the next SelectedIndexChanged of cmbHour1 is not treated as a commit (arrow-key
    ''' browsing, or SetText filling the combo).
    ''' </summary>
    Dim KeyF As Boolean
    ''' <summary>
    ''' Last comma-separated name lists accepted by validation; the Leave handlers compare against
    ''' them to skip re-checking unchanged text.
    ''' </summary>
    Dim DayNameX1 As String
    Dim HourNameX1 As String
    Private Sub FormCond_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        VBAll.LoadForm(Me, Nothing)

        If ModeNo = 1 Then
            Me.Text = "基本条件"
        Else
            Me.Text = "基本条件変更"
        End If

        ' Array.Copy throws unless the shared arrays are no longer than the local ones (8 and 11
        ' elements, indices 0 to 7 and 0 to 10).
        Array.Copy(DayName, DayName1, DayName.Length)
        Array.Copy(HourName, HourName1, HourName.Length)
        MMax = NDay
        JN = 1

        VBAll.SetDGVStyle(Me.DataGridView1)
        With DataGridView1
            .RowCount = NDay
            .ColumnCount = JN
            .TopLeftHeaderCell.Value = "曜日"
            .Columns(0).HeaderCell.Value = "授業時数"
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AllowUserToResizeColumns = False
            .AutoResizeRowHeadersWidth(DataGridViewRowHeadersWidthSizeMode.AutoSizeToFirstHeader)
            .AutoResizeColumns()
            ' Sizes the grid to fit the header column plus its single column, with no horizontal
            ' scrolling.
            .Width = .RowHeadersWidth + .Columns(0).Width + 2
            .Height = btnCancel.Bottom - DataGridView1.Top
            .CurrentCell = .Rows(0).Cells(0)
            .ClearSelection()
        End With

        With cmbDay.Items
            .Clear()
            ' The choices 1 to 7 and 1 to 10 match the upper bounds of DayName1/DayHour1 and
            ' HourName1, so a selection can never index past them.
            For I As Integer = 1 To 7
                .Add(CStr(I))
            Next I
        End With

        With cmbHour.Items
            .Clear()
            For I As Integer = 1 To 10
                .Add(CStr(I))
            Next I
        End With

        ' SetData sets combo text, which raises the change handlers; the flag is reset afterwards
        ' so loading alone never reports a change.
        SetData()

        cmbDay.Select()
        ChangedF = False
    End Sub

    Private Sub FormCond_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

        txtDay.Width = btnOK.Right - txtDay.Left
        txtHour.Width = txtDay.Width
        DataGridView1.Height = btnCancel.Bottom - DataGridView1.Top

    End Sub

    Private Sub FormCond_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help topic is chosen from the caption, so the two captions set in Load open
            ' different pages.
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If

    End Sub

    Private Sub FormCond_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Paired with LoadForm in Load.
        VBAll.SaveForm(Me, Nothing)
    End Sub
    Private Sub cmbDay_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbDay.SelectedIndexChanged
        ' The index is 0-based, so index 4 gives 5 days; SetWeek then resizes the grid to that
        ' many rows.
        NDay1 = cmbDay.SelectedIndex + 1
        SetWeek()

    End Sub
    Private Sub cmbHour_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbHour.SelectedIndexChanged
        NHour1 = Me.cmbHour.SelectedIndex + 1
        ' SetLunch clamps the lunch hour to the new count before SetHour1 rebuilds the choices
        ' offered by the cell editor.
        SetLunch()
        SetHour1()

    End Sub
    Private Sub cmbLunch_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLunch.SelectedIndexChanged
        LunchP1 = cmbLunch.SelectedIndex + 1

    End Sub
    Private Sub txtDay_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDay.Leave

        ' Skips validation when focus moves to Cancel, so an invalid name list never blocks
        ' closing the dialog.
        If Me.ActiveControl.Name = "btnCancel" Then Exit Sub
        If DayNameX1 = txtDay.Text Then Exit Sub
        ' CheckDayName also writes the parsed names into DayName1, and SetWeek then shows them as
        ' row headers.
        If CheckDayName(txtDay.Text) Then
            DayNameX1 = txtDay.Text
            SetWeek()
        Else
            txtDay.Select()
        End If

    End Sub
    Private Sub txtHour_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHour.Leave

        If Me.ActiveControl.Name = "btnCancel" Then Exit Sub
        If HourNameX1 = txtHour.Text Then Exit Sub
        If CheckHourName(txtHour.Text) Then
            HourNameX1 = txtHour.Text
            ' CheckHourName has already refreshed HourName1, so the lunch list is rebuilt with the
            ' new hour names.
            SetLunch()
        Else
            txtHour.Select()
        End If

    End Sub
    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        DataGridView1.CurrentCell.Selected = True
    End Sub
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        ' Negative indices are header cells, which open no editor.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then SetText()
    End Sub
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        If Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        ' A left click anywhere in the grid first commits any edit still open in cmbHour1.
        GetText()
        If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Then DataGridView1.ClearSelection()


    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown

        If e.KeyCode = Keys.Enter Then
            ' Enter opens the editor on the current cell, and the key press is suppressed so the
            ' grid does not also move to the next row.
            If DataGridView1.CurrentCell.Displayed Then SetText()
            e.SuppressKeyPress = True
            Exit Sub
        End If

    End Sub
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)

        ' Control characters are ignored; any printable key opens the editor with that character
        ' as its initial text.
        If KeyAscii <= 31 Then Exit Sub
        If DataGridView1.CurrentCell.Displayed Then SetText(KeyAscii)

    End Sub
    Private Sub cmbHour1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbHour1.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Enter
                GetText()
                eventArgs.SuppressKeyPress = True
                ' After committing, Enter moves down one row unless the edited row is the last
                ' one.
                If IP < DataGridView1.RowCount Then
                    IP = IP + 1
                    DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)
                End If
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down
                ' Arrow keys change the selected index; KeyF stops that change from being
                ' committed and closing the editor.
                KeyF = True
            Case System.Windows.Forms.Keys.Escape
                ' Escape discards the edit: the cell and DayHour1 keep their old values and Cancel
                ' is restored as the form's cancel button.
                TextF = False
                cmbHour1.Visible = False
                Me.CancelButton = Me.btnCancel
                eventArgs.SuppressKeyPress = True
        End Select

    End Sub

    Private Sub cmbHour1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbHour1.SelectedIndexChanged
        If Not KeyF Then
            GetText()
        Else
            KeyF = False
        End If

    End Sub
    Private Sub cmbHour1_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbHour1.Leave
        GetText()

    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click


        Dim ErrorS As String = ""
        Dim I, H As Int32

        ' When nothing differs from the shared values, the whole validation is skipped and the
        ' dialog just closes.
        If CheckChange() Then

            If CheckDayName(DayNameX1) = False Then
                txtDay.Select()
                Exit Sub
            End If

            If CheckHourName(HourNameX1) = False Then
                txtHour.Select()
                Exit Sub
            End If

            With DataGridView1
                For H = 1 To NDay1
                    ' Each shown day needs a lesson count from 1 to NHour1. For example, with
                    ' NHour1 = 6 a cell holding 7 or 0 stops here and focuses that cell.
                    I = IVal(CStr(.Rows(H - 1).Cells(0).Value))
                    If I < 1 Or I > NHour1 Then
                        VBAll.MsgOkE(DayName1(H) & "曜日の授業時数が範囲外です。")
                        .CurrentCell = .Rows(H - 1).Cells(0)
                        .Select()
                        Exit Sub
                    End If
                Next H
            End With

            ' Both notes are informational (MsgOkI) and do not stop the save; the second is added
            ' only when either name list differs from the default lists.
            If NDay1 > 6 Or NHour1 > 9 Then ErrorS = "『日課番』や『監督番』で読み込みできる時間割ファイルは、６曜日×９時限までです。" & vbCrLf

            If DayNameX1 <> "月,火,水,木,金,土,日" Or HourNameX1 <> "１,２,３,４,５,６,７,８,９,10" Then
                ErrorS = ErrorS & "曜日名や時限名を変更した場合でも、『日課番』の［授業計画］や『監督番』の［教室条件］において時間割ファイルを参照するときは、時間表の先頭から曜日は月、火、水、…、時限は1、2、3、…で指定します。"
            End If

            If ErrorS > "" Then VBAll.MsgOkI(ErrorS)

            If ModeNo = 2 Then
                ' ChangeCond must run before GetData, because it compares the new counts with the
                ' still-unchanged NDay and DayHour.
                If ChangeCond() = False Then Exit Sub
            End If

            GetData()

            ' Called after GetData so they receive the newly accepted name lists.
            SetDayName(DayNameX)
            SetHourName(HourNameX)

            ChangedF = True
            WriteF = True
            AuxIniF = True
        End If
        Me.Close()

    End Sub
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click


        Me.Close()

    End Sub
    Private Sub SetData()
        Dim d As Int32
        NDay1 = NDay
        NHour1 = NHour
        LunchP1 = LunchP
        DayNameX1 = DayNameX
        HourNameX1 = HourNameX

        ' Only days 1 to NDay are copied; slots above keep their previous contents, which SetWeek
        ' shows if the day count is raised.
        For d = 1 To NDay1
            DayHour1(d) = DayHour(d)
        Next d

        ' Setting the combo text fires its change handler, so the working fields above must
        ' already be filled.
        cmbDay.Text = CStr(NDay)
        cmbHour.Text = CStr(NHour)

        txtDay.Text = DayNameX
        txtHour.Text = HourNameX
        SetLunch()
        SetHour1()
        SetWeek()

    End Sub

    Private Sub GetData()
        Dim d As Int32
        NDay = NDay1
        NHour = NHour1
        LunchP = LunchP1
        DayNameX = DayNameX1
        HourNameX = HourNameX1

        For d = 1 To NDay
            DayHour(d) = DayHour1(d)

        Next d


    End Sub
    ''' <summary>
    ''' Rebuilds the lunch choices from the current hour names. If the hour count drops below the
    ''' lunch hour, lunch moves to the last hour (lunch 5 with 4 hours becomes 4).
    ''' </summary>
    Private Sub SetLunch()
        Dim I As Int32

        With cmbLunch
            .Items.Clear()
            For I = 1 To NHour1
                .Items.Add(HourName1(I))
            Next I
            If LunchP1 > NHour1 Then LunchP1 = NHour1
            .Text = HourName1(LunchP1)
        End With


    End Sub
    Private Sub SetHour1()
        Dim I As Int32

        With cmbHour1.Items
            .Clear()
            For I = 1 To NHour1
                .Add(CStr(I))
            Next I
        End With

    End Sub
    Private Sub SetWeek()
        Dim K As Int32

        ' Row K shows DayName1(K) as its header and DayHour1(K) as its value, so the grid is
        ' always rebuilt from the working copies.
        MMax = NDay1
        With DataGridView1
            .RowCount = NDay1
            For K = 1 To NDay1
                .Rows(K - 1).HeaderCell.Value = (DayName1(K))
                .Rows(K - 1).Cells(0).Value = CStr(DayHour1(K))
            Next K
        End With

    End Sub
    ''' <summary>
    ''' KeyA = 0 opens the editor with the cell's value and the list dropped down; a nonzero KeyA
    ''' starts it with that character and the caret after it.
    ''' </summary>
    Private Sub SetText(Optional ByRef KeyA As Integer = 0)
        Dim TextS As String

        ' KeyF stays set while the combo is filled, so the text change does not count as a commit;
        ' it is cleared once setup is done.
        KeyF = True
        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        With cmbHour1
            Dim Rect As System.Drawing.Rectangle = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
            ' The cell rectangle is relative to the grid, so the grid's own position is added to
            ' place the combo over the cell on the form.
            .SetBounds((DataGridView1.Left + Rect.Left), (DataGridView1.Top + Rect.Top), Rect.Width, Rect.Height)
            If KeyA = 0 Then
                TextS = CStr(DataGridView1.CurrentCell.Value)
                If TextS > "" Then .Text = TextS
                .DroppedDown = True
                .Visible = True
                .Select()
            Else
                .Visible = True
                .Select()
                .Text = Chr(KeyA)
                .SelectionStart = 1
                .SelectionLength = 0
            End If
            ' The cancel button is cleared so Escape reaches cmbHour1's KeyDown instead of closing
            ' the dialog.
            Me.CancelButton = CType(Nothing, System.Windows.Forms.IButtonControl)
            TextF = True
            KeyF = False
        End With

    End Sub
    Private Sub GetText()
        Dim TextS, TextZ As String

        If TextF = False Then Exit Sub
        With cmbHour1
            ' The text is passed together with the range 1 to NHour1 before it is read back.
            VBAll.CheckTextLeave(.Text, 1, NHour1, 0)
            TextS = .Text
            TextZ = CStr(DataGridView1.Rows(IP - 1).Cells(JP - 1).Value)
            ' DayHour1 and the cell are written only when the text differs from what the cell
            ' shows.
            If TextZ <> TextS Then
                DayHour1(IP) = IVal(TextS)
                DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = TextS
            End If
            TextF = False
            cmbHour1.Visible = False
            Me.CancelButton = Me.btnCancel
        End With

    End Sub
    Private Function CheckDayName(ByVal W As String) As Boolean
        Dim I, J, K, P As Integer
        Dim S, ErrorS1, ErrorS2 As String

        ErrorS1 = "曜日名は漢字１文字か半角２文字以下でなければなりません。"
        ErrorS2 = "曜日名が足りません。"

        ' The trailing comma gives every token, including the last, a closing comma for InStr to
        ' find.
        W = W & ","

        J = Len(W)
        I = 1
        K = 0
        Do
            P = InStr(I, W, ",")
            S = Mid(W, I, P - I)
            ' Len(S) - 1 is 0 for a one-character name, which is always accepted. It is 1 for two
            ' characters, accepted only if they take 2 Shift_JIS bytes (two single-byte
            ' characters). Empty or longer names fall to Case Else and fail.
            Select Case Len(S) - 1
                Case 0
                    K = K + 1
                    I = P + 1
                    ' Names are stored as they are parsed, so DayName1 already holds the earlier
                    ' names when a later token fails.
                    DayName1(K) = S
                Case 1
                    Dim n As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(S)
                    If n = 2 Then
                        K = K + 1
                        I = P + 1
                        DayName1(K) = S
                    Else
                        VBAll.MsgOkE(ErrorS1)
                        Return False
                    End If
                Case Else
                    VBAll.MsgOkE(ErrorS1)
                    Return False
            End Select
        Loop Until K = 7 Or I > J
        If K < NDay1 Then
            VBAll.MsgOkE(ErrorS2)
            Return False
        End If

        Return True
    End Function
    Private Function CheckHourName(ByVal W As String) As Boolean
        Dim I, J, K, P As Integer
        Dim S, ErrorS1, ErrorS2 As String

        ErrorS1 = "時限名は漢字１文字か半角２文字以下でなければなりません。"
        ErrorS2 = "時限名が足りません。"

        W = W & ","

        J = Len(W)
        I = 1
        K = 0
        Do
            P = InStr(I, W, ",")
            S = Mid(W, I, P - I)
            Select Case Len(S) - 1
                Case 0
                    K = K + 1
                    I = P + 1
                    HourName1(K) = S
                Case 1
                    Dim n As Integer = System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(S)

                    If n = 2 Then
                        K = K + 1
                        I = P + 1
                        HourName1(K) = S
                    Else
                        VBAll.MsgOkE(ErrorS1)
                        Return False
                    End If
                Case Else
                    VBAll.MsgOkE(ErrorS1)
                    Return False
            End Select
        Loop Until K = 10 Or I > J

        ' For example, NHour1 = 6 with only five names fails here.
        If K < NHour1 Then
            VBAll.MsgOkE(ErrorS2)
            Return False
        End If

        Return True

    End Function
    Private Function CheckChange() As Boolean
        Dim d As Int32

        If NDay1 <> NDay Then Return True
        If NHour1 <> NHour Then Return True
        If LunchP1 <> LunchP Then Return True
        If DayNameX1 <> DayNameX Then Return True
        If HourNameX1 <> HourNameX Then Return True

        ' Only the old day count is checked here; a change in day count has already returned True
        ' above.
        For d = 1 To NDay
            If DayHour1(d) <> DayHour(d) Then Return True
        Next d

        Return False

    End Function
    Private Function ChangeCond() As Boolean
        Dim D, H, N As Integer
        ' NewHour holds the requested lessons per day; it becomes zero for days that are being
        ' removed.
        Dim NewHour(7) As Int32
        Array.Copy(DayHour1, NewHour, DayHour1.Length)

        ' Days above the old day count are treated as having no lessons, so added days get all
        ' their hours set by SppOff below.
        For D = NDay + 1 To 7
            DayHour(D) = 0
        Next D

        If NDay1 < NDay Then
            For D = NDay1 + 1 To NDay
                NewHour(D) = 0
            Next D
            N = NDay
        Else
            N = NDay1
        End If

        For D = 1 To N
            If NewHour(D) < DayHour(D) Then
                For H = NewHour(D) + 1 To DayHour(D)
                    For I As Integer = 1 To NT
                        If TTable(I, D, H) > 0 Then
                            VBAll.MsgOkE(TTM.FNWC(D, H) & "にコマがあるため、変更できません。")
                            Return False
                        End If
                    Next
                Next
            End If
        Next D

        ' Hours gained on a day get SppOff's values, and hours from the day's new count up to
        ' NHour1 get SppOn's. Example: a day going from 4 to 6 lessons with NHour1 = 7 gets SppOff
        ' on hours 5 and 6 and SppOn on hour 7.
        For D = 1 To NDay1
            For H = DayHour(D) + 1 To DayHour1(D)
                SppOff(D, H)
            Next
            For H = DayHour1(D) + 1 To NHour1
                SppOn(D, H)
            Next
        Next

        Return True

    End Function
    ''' <summary>
    ''' Sets one day and hour to 0 in TTable and CTable and to 10000 in FTable for every I, C and F.
    ''' </summary>
    Private Sub SppOff(ByVal D As Integer, ByVal H As Integer)
        Dim I, C, F As Integer

        For I = 1 To NT
            TTable(I, D, H) = 0
        Next
        For C = 1 To NC
            CTable(C, D, H) = 0
        Next
        For F = 1 To NF
            FTable(F, D, H) = 10000
        Next
    End Sub
    ''' <summary>
    ''' Writes the values opposite to SppOff: -1 in TTable and CTable and -10001 in FTable.
    ''' </summary>
    Private Sub SppOn(ByVal D As Integer, ByVal H As Integer)
        Dim I, C, F As Integer

        For I = 1 To NT
            TTable(I, D, H) = -1
        Next
        For C = 1 To NC
            CTable(C, D, H) = -1
        Next
        For F = 1 To NF
            FTable(F, D, H) = -10001
        Next
    End Sub

End Class
