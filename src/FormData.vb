' Turns one form class into a grid editor for whichever data table FormNo selects: teachers,
' classes, special rooms, subjects, elective subjects, elective classes, lesson data,
' no-consecutive subject pairs, grade names, a single lesson-hours row, or category names. FormNo
' must be set before Load runs, because Load reads it to build rows, columns, header text and
' combo boxes, then fills the grid with SetData. Cells are edited through an overlay: SetText
' places Text1 or one of the Combo1 boxes over the current cell, and GetText writes the result
' back and records it with SetDo, with IP, JP, BoxStyle, TextF and KeyF carrying the edit state
' between them. Suppress, allowance and auxiliary columns open modal dialogs instead, exchanging
' the value through AData and OkF. On deactivation or closing, any open edit is committed and
' GetData runs; a user close only hides the form and saves its placement and column widths.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class FormData
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    '
    '　　　教師・クラスデータシート
    '
    '------------------------------------------------------------------------------------------
    Public JN As Integer
    ''' <summary>
    ''' Rows numbered below IB are header rows: Load colours them blue, SetText and the Edit dialogs
    ''' refuse them, and the context menu offers only copy and append there; IB is 1 when a layout
    ''' has no header rows.
    ''' </summary>
    Public IB As Integer '見出行数+1＝データ開始行番号
    ''' <summary>
    ''' Total grid row count including header rows, and the row limit TextKeyReturn will not move
    ''' past.
    ''' </summary>
    Public MMax As Integer '最大行数（桁数）
    ''' <summary>
    ''' Must be assigned before the form loads; it picks the layout, the combo set, the help topic
    ''' and the FormDataA entry used.
    ''' </summary>
    Public FormNo As Integer '　フォーム管理番号
    Public NE As Integer '　行・列見出し数
    ''' <summary>
    ''' These three hold 1-based column numbers compared in CellDoubleClick; a layout that never
    ''' assigns one leaves it 0, which no column number matches, so that dialog never opens there.
    ''' </summary>
    Public SuppressNo As Integer '　禁止データ列番号
    Public UseNo As Integer '　許容数データ列番号（特別教室用）
    Public AuxNo As Integer '　補助データ列番号

    ''' <summary>
    ''' Combo1 entries 1 to ComboN are created in Load; entry 0 is never created.
    ''' </summary>
    Public ComboN As Integer 'コンボボックス列数
    Public NoF As Boolean '　非表示フラグ
    ''' <summary>
    ''' True only between the end of Load and FormClosed; ColumnWidthChanged ignores events while it
    ''' is False, so widths restored during Load are not spread across selected columns.
    ''' </summary>
    Public LoadF As Boolean
    Public ChangeF As Boolean '　個人データから更新されたか

    ''' <summary>
    ''' TextBoxA and ComboBoxA point at the editor SetText chose; BoxStyle 1 means the text box is
    ''' active and 2 means a combo box is.
    ''' </summary>
    Dim Combo1(8) As ComboBox, TextBoxA As TextBox, ComboBoxA As ComboBox
    Dim BoxStyle As Integer
    ''' <summary>
    ''' IP and JP are the 1-based row and column of the cell under edit, set by SetText and the Edit
    ''' dialogs and read by GetText and TextKeyReturn.
    ''' </summary>
    Dim IP As Integer
    Dim JP As Integer
    ''' <summary>
    ''' While True, the next Combo1_SelectedIndexChanged is swallowed and KeyF is reset, so
    ''' arrow-key browsing and text set inside SetText do not commit the cell.
    ''' </summary>
    Dim KeyF As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Each data form is an MDI child of FormMain, which is shown so the child has a visible
        ' parent.
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ObjForm As System.Windows.Forms.Form
        Dim FormID As String, K As Integer
        Dim StrA As String
        Dim CL(14) As Integer
        Dim Title As String = ""

        ' Str gives a leading space for non-negative numbers and Mid drops it, so FormNo 3 yields
        ' "FormData3"; this key names the settings section for placement and column widths.
        FormID = "FormData" + Mid(Str(FormNo), 2)
        DataGridView1.Font = ScreenFont
        Text1.Font = ScreenFont

        ' Each layout sets MMax rows, JN columns, IB, CL(0) as the row-header width in characters,
        ' CL(1) to CL(JN) as column widths in characters, and Title as comma-separated headers in
        ' column order.
        Select Case FormNo
            Case FormNoT
                MMax = 200
                JN = 6
                IB = VNT + 1
                CL(0) = 4
                CL(1) = LenT
                CL(2) = 2
                CL(3) = 2
                CL(4) = 2
                CL(5) = 2
                CL(6) = 2
                SuppressNo = 3 '　禁止データ列番号
                Me.Text = "教師名"
                Title = "教師,時数,禁止,１日時数,連続時数,昼連加算"
            Case FormNoC
                MMax = 100
                JN = 4
                IB = VNC + 1
                CL(0) = 4
                CL(1) = LenC
                CL(2) = 2
                CL(3) = 4
                CL(4) = 2
                SuppressNo = 4 '　禁止データ列番号
                Me.Text = "クラス名"
                Title = "クラス,時数,学年,禁止"
            Case FormNoF
                MMax = 100
                JN = 4
                IB = VNF + 1
                CL(0) = 4
                CL(1) = LenF
                CL(2) = 4
                CL(3) = 2
                CL(4) = 10
                UseNo = 2 '　許容数データ列番号
                SuppressNo = 3 '　禁止データ列番号
                Me.Text = "特別教室名"
                Title = "特別教室,許容数,禁止,分類条件"
            Case FormNoS
                MMax = 300
                JN = 3
                IB = VNS + 1
                CL(0) = 4
                CL(1) = LenS
                CL(2) = 6
                CL(3) = 6
                Me.Text = "科目名"
                Title = "科目,同一科目,同一教科"
            Case FormNoB
                MMax = 200
                JN = 1
                IB = VNB + 1
                CL(0) = 4
                CL(1) = LenS
                Me.Text = "選択科目名"
                Title = "選択科目"
            Case FormNoR
                MMax = 200
                JN = 14
                IB = VNR + 1
                CL(0) = 4
                ' All fourteen elective-class columns share the class-name width LenC.
                For K = 1 To JN
                    CL(K) = LenC
                Next
                Me.Text = "選択クラス名"
                Title = "選択クラス"
                ' Headers after the first are numbered from 1, so K=2 adds "ｸﾗｽ1" and K=14 adds
                ' "ｸﾗｽ13".
                For K = 2 To JN
                    Title = Title + ",ｸﾗｽ" + Mid(Str(K - 1), 2)
                Next
            Case FormNoA
                MMax = 3000
                JN = 8
                IB = VNA + 1
                CL(0) = 5
                ' Lesson-data column widths come from the LenA table, one entry per column.
                For K = 1 To JN
                    CL(K) = LenA(K)
                Next
                AuxNo = 8
                Me.Text = "コマデータ"
                Title = "教師,科目,クラス,時数,選択,特別教室,分類,指定"
            Case FormNoP
                MMax = 50
                JN = 2
                IB = 1
                CL(0) = 4
                CL(1) = LenS
                CL(2) = LenS
                Me.Text = "連続禁止科目"
                Title = "科目,次科目"
            Case FormNoY
                MMax = 30
                JN = 1
                IB = 1
                CL(0) = 4
                CL(1) = 4
                Me.Text = "学年名"
                Title = "学年"
            Case FormNoG
                ' A single row whose row header is sized by LenS and whose column header is a
                ' blank.
                MMax = 1
                JN = 1
                IB = 1
                CL(0) = LenS
                CL(1) = 20
                Me.Text = "コマ時数"
                Title = " "
            Case FormNoH
                MMax = 50
                JN = 1
                IB = VNH + 1
                CL(0) = 4
                CL(1) = 4
                Me.Text = "分類名"
                Title = "分類"
        End Select

        'データグリッドの行・列設定
        SetDGVStyle(DataGridView1)
        With DataGridView1
            ' Rows created while the template is blue become header rows; switching the template
            ' to black before growing to MMax colours the rest black, so IB=3 gives two blue rows
            ' followed by MMax-2 black ones.
            If IB > 1 Then
                .RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Blue
                .RowCount = IB - 1 '見出し行数
            End If
            .RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
            .RowCount = MMax '行数
            .ColumnCount = JN '列数
            .TopLeftHeaderCell.Value = "NO"
            ' A previously saved row-header width wins; otherwise the width is (CL(0)+5) character
            ' widths plus 2 pixels.
            .RowHeadersWidth = GetKeyInt(FormID, "ColWidth0", (CL(0) + 5) * CharWidth + 2)
            For K = 1 To JN
                ' Title is passed to ReadStr once per column, so its comma-separated entries must
                ' match JN in number and order.
                StrA = ReadStr(Title)
                .Columns(K - 1).HeaderCell.Value = StrA '列見出しデータ作成
                .Columns(K - 1).SortMode = DataGridViewColumnSortMode.NotSortable 'ソート機能無効
                ' Each column K uses its saved "ColWidthK" setting if present, else a width
                ' computed from the header text and CL(K)+4 characters.
                .Columns(K - 1).Width = GetKeyInt(FormID, "ColWidth" + Mid(Str(K), 2), GetCellWidth(StrA, CL(K) + 4))
            Next
        End With
        ' The form is fitted to the grid only after all column widths are final.
        Me.Width = GetFormWidth(DataGridView1)

        ObjForm = Me
        LoadForm(ObjForm, FormID)

        ' These counts must cover the combos SetText uses: column 4 for special rooms, columns 2
        ' and up for elective classes, columns 1 to 7 for lesson data, and every column for
        ' no-consecutive pairs.
        ComboN = 0
        Select Case FormNo
            Case FormNoT
            Case FormNoC
            Case FormNoF
                ComboN = 1
            Case FormNoS
            Case FormNoB
            Case FormNoR
                ComboN = 1
            Case FormNoA
                ComboN = 7
            Case FormNoP
                ComboN = 1
            Case FormNoY
            Case FormNoG
            Case FormNoH
        End Select
        ' Combos start hidden and share one set of handlers; SetText later shows one of them over
        ' a cell.
        For K = 1 To ComboN
            Combo1(K) = New System.Windows.Forms.ComboBox
            Combo1(K).Visible = False
            Combo1(K).Font = ScreenFont
            Combo1(K).TabIndex = 1
            Me.Controls.Add(Combo1(K))
            AddHandler Combo1(K).KeyDown, AddressOf Combo1_KeyDown
            AddHandler Combo1(K).SelectedIndexChanged, AddressOf Combo1_SelectedIndexChanged
            AddHandler Combo1(K).Leave, AddressOf Combo1_Leave
        Next

        FormDataA(FormNo).NoF = True 'フォーム非表示

        KeyF = False
        ' KeyF is cleared before the grid is filled, and LoadF is set only afterwards, so width
        ' handling stays off throughout loading.
        SetData((FormNo))
        LoadF = True
    End Sub
    Private Sub FormData_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' Combo item lists are rebuilt on every activation, before any edit in that session can
        ' open a combo.
        SetComboAll()
        ActiveFormDataNo = FormNo
    End Sub
    Private Sub FormData_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
        ' The open edit is committed first so that GetData reads the grid including the latest
        ' typed value.
        GetText() '編集データがあればバッファーへ
        GetData(FormNo)
        ActiveFormDataNo = 0
    End Sub
    ''' <summary>
    ''' Fills the combo lists of the FormDataA entry for this FormNo; for lesson data, Combo1(K)
    ''' serves column K, and each call passes its own list number; the lesson-hours layout refreshes
    ''' its titles instead.
    ''' </summary>
    Public Sub SetComboAll()
        With FormDataA(FormNo)
            Select Case FormNo
                Case FormNoT
                Case FormNoC
                Case FormNoF
                    SetCombo(.Combo1(1), 14)
                Case FormNoS
                Case FormNoB
                Case FormNoR
                    SetCombo(.Combo1(1), 0)
                Case FormNoA
                    SetCombo(.Combo1(1), 2)
                    SetCombo(.Combo1(2), 3)
                    SetCombo(.Combo1(3), 1)
                    SetCombo(.Combo1(4), 5)
                    SetCombo(.Combo1(5), 8)
                    SetCombo(.Combo1(6), 4)
                    SetCombo(.Combo1(7), 11)
                Case FormNoP
                    SetCombo(.Combo1(1), 9)
                Case FormNoY
                Case FormNoG
                    SetTitleL(FormNo)
            End Select
        End With
    End Sub

    Private Sub FormData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim HelpStr As String

        ' Most layouts open a help page named after the form caption; three layouts share pages
        ' and jump to an anchor instead.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            'ヘルプ
            Select Case FormNo
                Case FormNoH
                    HelpStr = "補助ラベル名.htm#分類名"
                Case FormNoY
                    HelpStr = "単独コマ一括入力.htm#学年名"
                Case FormNoG
                    HelpStr = "単独コマ一括入力.htm#コマ時数"
                Case Else
                    HelpStr = Me.Text & ".htm"
            End Select
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, HelpStr)
        End If
    End Sub


    Private Sub FormData_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim FormID As String, I As Integer

        FormID = "FormData" + Mid(Str(FormNo), 2)
        GetText() '編集データがあればバッファーへ
        ' A user close is cancelled and the form hidden, so the instance and its grid survive for
        ' reopening; other close reasons let it close, and the saving below runs in both cases.
        If eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing Then
            eventArgs.Cancel = True '閉じない 
            Me.Visible = False '隠す
        End If
        TextF = False
        GetData(FormNo)

        SaveForm(Me, FormID)
        ' Widths are written under the same keys Load reads, so the next load restores them.
        SetKeyInt(FormID, "ColWidth0", DataGridView1.RowHeadersWidth)
        For I = 1 To JN
            SetKeyInt(FormID, "ColWidth" + Mid(Str(I), 2), DataGridView1.Columns(I - 1).Width)
        Next
    End Sub
    Private Sub FormData_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        ' Highlights the current cell on entry; Leave clears the selection.
        DataGridView1.CurrentCell.Selected = True
    End Sub
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        Dim JP As Integer
        ' Header clicks report index -1 and are excluded; the column of the current cell then
        ' decides between a dialog and inline editing.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            JP = DataGridView1.CurrentCell.ColumnIndex + 1
            If JP = SuppressNo Then
                EditSupp() '禁止データ編集
            ElseIf JP = UseNo Then
                EditUse() '許容数データ編集
            ElseIf JP = AuxNo Then
                EditAux() '補助データ編集
            Else
                SetText() 'データ編集開始
            End If
        End If
    End Sub
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim IP As Integer, JP As Integer, JP2 As Integer
        Dim IP2 As Integer 'コマ移動

        ' X and Y are relative to the grid: a press in the row-header strip switches to row
        ' selection, one in the column-header strip to column selection, with the current cell
        ' selected if nothing else is.
        If X < DataGridView1.RowHeadersWidth Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
        ElseIf Y < DataGridView1.ColumnHeadersHeight Then
            DataGridView1.SelectionMode = DataGridViewSelectionMode.ColumnHeaderSelect
            If DataGridView1.GetCellCount(DataGridViewElementStates.Selected) = 0 Then
                DataGridView1.CurrentCell.Selected = True
            End If
        End If
        Select Case eventArgs.Button
            Case System.Windows.Forms.MouseButtons.Left
                GetText() '編集データがあればバッファーへ
                ' A Ctrl+left click clears the existing selection.
                If System.Windows.Forms.Control.ModifierKeys = System.Windows.Forms.Keys.Control Then DataGridView1.ClearSelection()
            Case System.Windows.Forms.MouseButtons.Right
                GetText() '編集データがあればバッファーへ
                SetCellPos(DataGridView1, X, Y)
                ' When SetCellPos leaves OkF False, no menu is shown.
                If OkF = False Then Exit Sub
                Me.Activate()
                DataGridView1.Select()
                GetSelectCells(DataGridView1, IP, JP, IP2, JP2)
                ' Every menu item starts disabled and is enabled by rule: data rows allow cut,
                ' copy and delete; paste and append need clipboard text; duplicate needs a
                ' selection spanning more than one row, such as rows 5 to 7; whole-row selections
                ' add the line commands.
                pumCut.Enabled = False
                pumCopy.Enabled = False
                pumAppend.Enabled = False
                pumPaste.Enabled = False
                pumDuplicate.Enabled = False
                pumDelete.Enabled = False
                pumLineCut.Enabled = False
                pumLinePaste.Enabled = False
                pumLineOrder.Enabled = False
                pumLineInsert.Enabled = False
                pumLineDelete.Enabled = False
                If IP >= IB Then
                    pumCut.Enabled = True
                    pumCopy.Enabled = True
                    pumDelete.Enabled = True
                    If VB.Len(My.Computer.Clipboard.GetText()) > 0 Then
                        pumAppend.Enabled = True
                        pumPaste.Enabled = True
                    End If
                    If IP < IP2 Then pumDuplicate.Enabled = True
                    '行選択
                    If CheckSelectRow(DataGridView1) Then
                        pumLineCut.Enabled = True
                        pumLineInsert.Enabled = True
                        pumLineDelete.Enabled = True
                        If Len(My.Computer.Clipboard.GetText()) > 0 Then
                            pumLinePaste.Enabled = True
                            pumLineOrder.Enabled = True
                        End If
                    End If
                Else
                    pumCopy.Enabled = True
                    If VB.Len(My.Computer.Clipboard.GetText()) > 0 Then pumAppend.Enabled = True
                End If
                ContextMenuStrip1.Show(DataGridView1, New System.Drawing.Point(X, Y))
        End Select
    End Sub
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
        ' Enter opens the editor instead of the grid's own move, and only for a displayed cell,
        ' since the overlay is placed from the cell's on-screen rectangle.
        If e.KeyCode = Keys.Enter Then
            If DataGridView1.CurrentCell.Displayed Then
                SetText() 'データ編集開始
            End If
            e.SuppressKeyPress = True
        End If
    End Sub
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles DataGridView1.KeyPress
        Dim KeyAscii As Integer = Asc(e.KeyChar)
        ' Any printable character opens the editor seeded with that character, so typing "A"
        ' starts a new value "A" with the caret after it.
        If KeyAscii > 31 Then
            If DataGridView1.CurrentCell.Displayed Then
                SetText(KeyAscii) 'データ編集開始
            End If
        End If
    End Sub
    Private Sub DataGridView1_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DataGridView1.Scroll
        ' The overlay sits at fixed coordinates, so the edit is committed before the cell scrolls
        ' away from under it.
        GetText() '編集データがあればバッファーへ
        DataGridView1.Select()
    End Sub
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        Dim Width As Integer = e.Column.Width
        Dim I As Integer = e.Column.Index + 1
        Dim J As Integer, JP As Integer, JP2 As Integer

        ' When the resized column lies within the selected column range, every selected column
        ' gets the same width; columns 2 to 4 selected and column 3 dragged to 80 sets 2 and 4 to
        ' 80 too.
        If LoadF = False Then Exit Sub
        If DataGridView1.Columns(I - 1).Selected Then
            GetSelectColumns(DataGridView1, JP, JP2)
            If I < JP Then Exit Sub
            If I > JP2 Then Exit Sub
            ' The handler is detached while widths are set so these changes do not re-enter it.
            RemoveHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
            For J = JP To JP2
                DataGridView1.Columns(J - 1).Width = Width
            Next
            AddHandler DataGridView1.ColumnWidthChanged, AddressOf DataGridView1_ColumnWidthChanged
        End If
    End Sub
    Private Sub Text1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Enter 'リターンキー
                TextKeyReturn()
                eventArgs.SuppressKeyPress = True
            Case System.Windows.Forms.Keys.Escape 'ESCｷｰ
                ' Clearing TextF before hiding makes the following Leave and GetText return early,
                ' so the typed text is discarded.
                TextF = False
                If BoxStyle = 1 Then
                    TextBoxA.Visible = False
                Else
                    ComboBoxA.Visible = False
                End If
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub
    Private Sub Text1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.Leave
        '編集完了
        GetText()
    End Sub
    Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Enter 'リターンキー
                TextKeyReturn()
                eventArgs.SuppressKeyPress = True
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down 'アプダウンキー
                ' Arrow keys set KeyF so the selection change they cause only moves through the
                ' list without committing.
                KeyF = True
            Case System.Windows.Forms.Keys.Escape 'ESCｷｰ
                TextF = False
                If BoxStyle = 1 Then
                    TextBoxA.Visible = False
                Else
                    ComboBoxA.Visible = False
                End If
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        ' Picking an item with the mouse commits the cell and moves on like Enter.
        If KeyF = False Then
            TextKeyReturn()
        Else
            KeyF = False
        End If
    End Sub
    Private Sub Combo1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        '編集完了
        GetText()
    End Sub
    ''' <summary>
    ''' Commits the edit, then moves by KeyDirection: 1 goes right and wraps to column 1 of the next
    ''' row, 2 goes down in the same column, 3 stays put; other values reopen the same cell. With
    ''' JN=4, row 10 column 4 under direction 1 moves to row 11 column 1; at the last row or cell
    ''' nothing moves.
    ''' </summary>
    Private Sub TextKeyReturn()
        '文字キー（Enter）待ち受け
        GetText()

        Select Case KeyDirection
            Case 1
                If JP < JN Then
                    JP = JP + 1
                ElseIf IP < MMax Then
                    IP = IP + 1
                    JP = 1
                Else
                    Exit Sub
                End If
            Case 2
                If IP < MMax Then
                    IP = IP + 1
                Else
                    Exit Sub
                End If
            Case 3
                Exit Sub
        End Select
        DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)
        SetText()

    End Sub
    ''' <summary>
    ''' Opens the overlay editor on the current cell: the text box is the default, a layout-specific
    ''' column switches to a combo, and KeyA non-zero starts the editor with that character instead
    ''' of the cell value.
    ''' </summary>
    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim BoxStr As String
        KeyF = True
        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        ' Header rows cannot be edited.
        If IP < IB Then Exit Sub
        TextBoxA = Text1
        BoxStyle = 1
        Select Case FormNo
            Case FormNoT
            Case FormNoC
            Case FormNoF
                If JP = 4 Then
                    ComboBoxA = Combo1(1)
                    BoxStyle = 2
                End If
            Case FormNoS
            Case FormNoB
            Case FormNoR
                If JP > 1 Then
                    ComboBoxA = Combo1(1)
                    BoxStyle = 2
                End If
            Case FormNoA
                If JP < 8 Then
                    ComboBoxA = Combo1(JP)
                    BoxStyle = 2
                End If
            Case FormNoP
                ComboBoxA = Combo1(1)
                BoxStyle = 2
        End Select
        ' The display rectangle is relative to the grid, so the grid's Left and Top are added to
        ' place the editor in the grid's parent coordinates.
        With DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
            If BoxStyle = 1 Then
                TextBoxA.SetBounds(DataGridView1.Left + .Left, DataGridView1.Top + .Top, .Width, .Height)
                ' Without a typed key, the current value is loaded and fully selected so typing
                ' replaces it.
                If KeyA = 0 Then
                    BoxStr = DataGridView1.CurrentCell.Value
                    TextBoxA.Text = BoxStr
                    TextBoxA.SelectionStart = 0
                    TextBoxA.SelectionLength = VB.Len(BoxStr)
                    TextBoxA.Visible = True
                    TextBoxA.Select()
                Else
                    ' The box is shown and focused before the typed character is set, and the
                    ' caret is placed after it.
                    TextBoxA.Visible = True
                    TextBoxA.Select()
                    TextBoxA.Text = VB.Chr(KeyA)
                    TextBoxA.SelectionStart = 1
                    TextBoxA.SelectionLength = 0
                End If
                TextBoxA.BringToFront()
            Else
                ComboBoxA.SetBounds(DataGridView1.Left + .Left, DataGridView1.Top + .Top, .Width, .Height)
                If KeyA = 0 Then
                    BoxStr = DataGridView1.CurrentCell.Value
                    If BoxStr > "" Then ComboBoxA.Text = BoxStr
                    ' The list drops open at once so a choice can be made directly.
                    ComboBoxA.DroppedDown = True
                    ComboBoxA.Visible = True
                    ComboBoxA.Select()
                Else
                    ComboBoxA.Visible = True
                    ComboBoxA.Select()
                    ComboBoxA.Text = VB.Chr(KeyA)
                    ComboBoxA.SelectionStart = 1
                    ComboBoxA.SelectionLength = 0
                End If
                ComboBoxA.BringToFront()
            End If
        End With
        ' TextF marks an open edit; GetText does nothing while it is False.
        TextF = True
        KeyF = False
    End Sub
    ''' <summary>
    ''' Single commit point for overlay edits: reads the active editor, writes the cell at IP, JP
    ''' only when the text differs, records the change with SetDo as the one-cell range IP, JP to
    ''' IP, JP with old and new values, then closes the editor.
    ''' </summary>
    Public Sub GetText()
        Dim OldItem As String, Item As String

        If TextF = False Then Exit Sub
        If BoxStyle = 1 Then
            Item = TextBoxA.Text
        Else
            Item = ComboBoxA.Text
        End If
        OldItem = DataGridView1.Rows(IP - 1).Cells(JP - 1).Value
        If OldItem <> Item Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = Item
            SetDo(1, FormNo, IP, JP, IP, JP, OldItem, Item, False)
        End If
        TextF = False
        If BoxStyle = 1 Then
            TextBoxA.Visible = False
        Else
            ComboBoxA.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Edits a suppress cell in a modal dialog: AData carries the value in and out, the caption
    ''' joins column 1 of the row with a label, and OkF False means the change is dropped.
    ''' </summary>
    Private Sub EditSupp()
        Dim OldItem As String, Item As String

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        If IP < IB Then Exit Sub
        OldItem = DataGridView1.CurrentCell.Value
        AData = OldItem
        FormEditSupp.Text = CStr(DataGridView1.Rows(IP - 1).Cells(0).Value) & "［授業禁止データ］"
        FormEditSupp.Tag = Me.Text
        FormEditSupp.ShowDialog()
        If OkF = False Then Exit Sub
        Item = AData
        If OldItem <> Item Then
            DataGridView1.CurrentCell.Value = Item
            SetDo(1, FormNo, IP, JP, IP, JP, OldItem, Item, False) 'データ更新
        End If
    End Sub
    ''' <summary>
    ''' Same exchange as EditSupp for the allowance column, through FormEditUse.
    ''' </summary>
    Private Sub EditUse()
        Dim OldItem As String, Item As String

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        If IP < IB Then Exit Sub
        OldItem = DataGridView1.CurrentCell.Value
        AData = OldItem
        FormEditUse.Text = CStr(DataGridView1.Rows(IP - 1).Cells(0).Value) & "［許容数データ］"
        FormEditUse.ShowDialog()
        If OkF = False Then Exit Sub
        Item = AData
        If OldItem <> Item Then
            DataGridView1.CurrentCell.Value = Item
            SetDo(1, FormNo, IP, JP, IP, JP, OldItem, Item, False) 'データ更新
        End If
    End Sub
    ''' <summary>
    ''' Opens the auxiliary dialog only when column 4 of the row holds a number of at least 1, which
    ''' is passed as Jisuu; LinkF is True for every data row below the first one.
    ''' </summary>
    Private Sub EditAux()
        Dim OldItem As String, Item As String
        Dim JM As Integer

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1
        If IP < IB Then Exit Sub
        JM = IVal(DataGridView1.Rows(IP - 1).Cells(3).Value)
        If JM < 1 Then Exit Sub
        OldItem = DataGridView1.CurrentCell.Value
        AData = OldItem
        FormEditAux.Jisuu = JM
        FormEditAux.LinkF = IP > IB
        FormEditAux.ShowDialog()
        If OkF = False Then Exit Sub
        Item = AData
        If OldItem <> Item Then
            DataGridView1.CurrentCell.Value = Item
            SetDo(1, FormNo, IP, JP, IP, JP, OldItem, Item, False) 'データ更新
        End If
    End Sub
    Private Sub PopUpMenuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pumCut.Click, pumCopy.Click, pumAppend.Click, pumPaste.Click, pumDuplicate.Click, pumDelete.Click, pumLineCut.Click, pumLinePaste.Click, pumLineOrder.Click, pumLineInsert.Click, pumLineDelete.Click
        ' All context-menu items share this handler; each item's Tag is the integer command passed
        ' to EditDo.
        Dim Tag As Integer = CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag

        EditDo(Tag)
    End Sub
End Class
