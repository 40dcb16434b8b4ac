'================================================================================
'　　フォーム　コマデータ入力補助
'================================================================================
Imports VB = Microsoft.VisualBasic
Friend Class FormInputKoma
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Only elements 1 and 2 are created and used, and each is chosen by the 1-based grid column.
    ''' Column 1 is filled from the same list kind (2) as cmbT, and column 2 from the same kind (3)
    ''' as cmbS.
    ''' </summary>
    Private Combo1(2) As ComboBox
    ''' <summary>
    ''' Holds whichever of the two Combo1 boxes is currently laid over a grid cell as its editor. It
    ''' is set in SetText and read by GetText and the key handlers.
    ''' </summary>
    Private ComboBoxA As ComboBox

    ''' <summary>
    ''' Cached count from cmbNK. It is set at load and written into each generated record by the OK
    ''' button.
    ''' </summary>
    Private NK As Integer
    ''' <summary>
    ''' Cached count from cmbNT, accepted only within 1 to 99. It decides which of the three layouts
    ''' SetData shows and how many grid rows exist.
    ''' </summary>
    Private NT As Integer
    ''' <summary>
    ''' Mirrors chkConf. When it is set, the class is replaced by "*" in the generated record, and
    ''' the grid drops its subject column.
    ''' </summary>
    Private fConf As Boolean

    '  データテーブルのカーソル位置
    Private JN As Integer
    ''' <summary>
    ''' IP and JP are the 1-based row and column of the cell being edited. They are converted with
    ''' "- 1" wherever the grid's 0-based indexes are needed.
    ''' </summary>
    Private IP As Integer
    Private JP As Integer
    ''' <summary>
    ''' MMax is the grid's row count (set to NT) and JN is its column count (2, or 1 in conference
    ''' mode). Both are rebuilt by SetData.
    ''' </summary>
    Private MMax As Integer


    ''' <summary>
    ''' Set whenever GetText writes a value into the grid that differs from the cell's previous
    ''' value.
    ''' </summary>
    Private ChangeF As Boolean
    ''' <summary>
    ''' True from the moment SetText shows the editor combo until GetText commits it or Escape hides
    ''' it. GetText does nothing while it is False, so a hidden editor is never written back.
    ''' </summary>
    Private TextF As Boolean    'コンボ表示フラグ
    ''' <summary>
    ''' Suppresses the commit that Combo1_SelectedIndexChanged would otherwise make. It is raised
    ''' for arrow-key browsing and during SetText's own setup.
    ''' </summary>
    Private KeyF As Boolean     '内容間移動

    ''' <summary>
    ''' The fixed-period checkbox may be enabled only when this is True. It is computed once at load
    ''' from ModeNo.
    ''' </summary>
    Private FixF As Boolean
    '================================================================================
    '　[機能]　コンストラクタ
    '================================================================================
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Makes the form an MDI child of FormMain. FormMain is shown first so the child has a
        ' visible container.
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub
    '================================================================================
    '　[機能]　フォームロード処理
    '================================================================================
    Private Sub FormInputKoma_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I, J As Integer

        ' LoadForm is paired with SaveForm in FormClosed.
        LoadForm(Me, Nothing)
        J = 1

        ' Both fixed-day and fixed-hour combos are aligned against the same label with the same
        ' offset J.
        AdjustControl(lblFix1, cmbFixD, J) : AdjustControl(lblFix1, cmbFixH, J)

        lblFix2.Left = lblFix1.Right
        lblFix3.Left = lblFix2.Right

        ' Fixed-period entry is allowed only in ModeNo 1. The NK handler also consults this flag,
        ' so it stays the upper bound for chkFix.Enabled.
        FixF = (ModeNo = 1)


        '  初期値の設定

        For I = 1 To 10
            ' Both count combos offer 1 to 10 in the list, while typed values are accepted up to
            ' 99 by the TextChanged and Leave handlers.
            cmbNT.Items.Add(CStr(I))
        Next
        For I = 1 To 10
            cmbNK.Items.Add(CStr(I))
        Next
        chkFix.Enabled = FixF


        ' Lists are 1-based lookups of the day and hour names, so the combo's SelectedIndex + 1
        ' gives back the day or period number used by the OK button.
        For I = 1 To NDay
            cmbFixD.Items.Add(DayName(I))
        Next
        For I = 1 To NHour
            cmbFixH.Items.Add(HourName(I))
        Next


        '  科目コンボボックス生成

        For I = 1 To 2
            ' The editor combos are created at runtime inside grpData, the same container as the
            ' grid. This lets SetText position them by adding the grid's own offset to the cell
            ' rectangle.
            Combo1(I) = New ComboBox
            'データ表示部を上に
            Combo1(I).Visible = False
            Combo1(I).TabIndex = 13
            'データエリアの作成
            grpData.Controls.Add(Combo1(I))
            ' The handlers are wired by hand because the controls are created in code. All are
            ' shared by both combos and act on ComboBoxA rather than on the sender.
            AddHandler Combo1(I).KeyDown, AddressOf Combo1_KeyDown
            AddHandler Combo1(I).SelectedIndexChanged, AddressOf Combo1_SelectedIndexChanged


            ' Losing focus commits the edit, so clicking elsewhere never discards typed text.
            AddHandler Combo1(I).Leave, AddressOf Combo1_Leave

        Next


        '  科目・クラスのコンボボックス設定

        SetComboMe()


        '  変数設定
        NT = IVal(cmbNT.Text)
        NK = IVal(cmbNK.Text)
        fConf = chkConf.Checked


        ' Selects the first day and first period as the default fixed position, which SetLabelP
        ' uses to show the end period.
        cmbFixD.Text = DayName(1)
        cmbFixH.Text = HourName(1)

        SetData()


    End Sub
    '================================================================================
    '　[機能]　フォームのリサイズ
    '================================================================================
    Private Sub FormInputKoma_Resize(ByVal eventSender As System.Object, _
                                      ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        '  フレーム
        grpData.Width = ClientRectangle.Width - grpData.Left - 10
        ' The frame fills the client area minus a 10-pixel margin, and the grid then fills the
        ' frame the same way. The frame must be sized first because the grid's size is derived
        ' from it.
        grpData.Height = ClientRectangle.Height - grpData.Top - 10
        '  表部
        DataGridView1.Width = grpData.Width - DataGridView1.Left - 10
        DataGridView1.Height = grpData.Height - DataGridView1.Top - 10

    End Sub
    '================================================================================
    '　[機能]　アクティブ処理
    '    画面がアクティブになった時、変更した情報をコンボボックスに反映
    '================================================================================
    Private Sub FormInputKoma_Activated(ByVal eventSender As System.Object, _
                                         ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation so that names added on other forms appear in these lists
        ' without reopening the form.
        SetComboMe()
    End Sub
    '================================================================================
    '　[機能]　コンボボックスの設定
    '================================================================================
    Private Sub SetComboMe()
        Dim wduno As String

        ' Refreshes the shared data first so the SetCombo calls below list current names.
        GetDataAll()

        'コンボボックスの再取得（追加や参照ボタンで既存以外のものに修正されている恐れ）
        wduno = cmbT.Text : SetCombo(cmbT, 2) : cmbT.Text = wduno
        wduno = cmbS.Text : SetCombo(cmbS, 3) : cmbS.Text = wduno
        wduno = cmbC.Text : SetCombo(cmbC, 13) : cmbC.Text = wduno
        wduno = cmbR.Text : SetCombo(cmbR, 13) : cmbR.Text = wduno
        wduno = cmbB.Text : SetCombo(cmbB, 8) : cmbB.Text = wduno

        ' The grid editors are refilled too, but without restoring text, because their values live
        ' in the grid cells.
        SetCombo(Combo1(1), 2)
        SetCombo(Combo1(2), 3)

    End Sub
    '================================================================================
    '　[機能]　ヘルプ表示
    '================================================================================
    Private Sub FormInputKoma_KeyDown(ByVal eventSender As System.Object, _
                                       ByVal eventArgs As System.Windows.Forms.KeyEventArgs) _
        Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help topic is looked up by the form's caption with ".htm" appended, so renaming
            ' the caption changes which page opens.
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, _
                System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub
    '================================================================================
    '　[機能]　終了処理
    '================================================================================
    Private Sub FormInputKoma_FormClosed(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) _
        Handles MyBase.FormClosed
        ' Pairs with LoadForm in the Load handler.
        SaveForm(Me, Nothing)
    End Sub
    '================================================================================
    '　[機能]　担当数表示・1～99判定
    '================================================================================
    Private Sub ComboNT_TextChanged(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.EventArgs) _
        Handles cmbNT.TextChanged
        Dim I As Integer

        I = IVal(cmbNT.Text)
        ' Text outside 1 to 99, including non-numbers, leaves NT and the layout unchanged. Each
        ' valid keystroke rebuilds the layout immediately.
        If I >= 1 And I <= 99 Then
            NT = I
            '選択数、担当数により、選択クラス、選択科目の表示非表示を
            SetData()
        End If
    End Sub
    '================================================================================
    '　[機能]　担当数表示・1～99またはデフォルト値に修正
    '================================================================================
    Private Sub ComboNT_Leave(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.EventArgs) _
        Handles cmbNT.Leave
        ' NT is passed alongside the text and the 1 to 99 bounds.
        CheckTextLeave(cmbNT.Text, 1, 99, NT)
    End Sub
    '================================================================================
    '　[機能]　選択数表示・1～99判定
    '================================================================================
    Private Sub ComboNK_TextChanged(ByVal sender As System.Object, _
                                              ByVal e As System.EventArgs) _
        Handles cmbNK.TextChanged
        Dim I As Integer


        '  コマ数チェック

        I = IVal(cmbNK.Text)


        ' A fixed position needs the block to fit within one day's NHour periods. For example,
        ' with NHour = 6, any value from 1 to 6 enables chkFix (subject to FixF) and 7 disables
        ' it.
        If I >= 1 And I <= NHour Then
            chkFix.Enabled = FixF
        Else
            chkFix.Enabled = False
        End If

        ' A continuous block needs at least two periods. For example, with NHour = 6, a value of 1
        ' disables chkCont and chkNoon, 2 enables chkCont, and chkNoon follows chkCont's state.
        If I >= 2 And I <= NHour Then
            chkCont.Enabled = True
            chkNoon.Enabled = chkCont.Checked
        Else
            chkCont.Enabled = False
            chkNoon.Enabled = False
        End If

        '  ラベル設定
        SetLabelP()

    End Sub
    '================================================================================
    '　[機能]　選択数表示・1～99またはデフォルト値に修正
    '================================================================================
    Private Sub ComboNK_Leave(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.EventArgs) _
        Handles cmbNK.Leave
        ' Same range handling as cmbNT, applied to NK.
        CheckTextLeave(cmbNK.Text, 1, 99, NK)
    End Sub
    '================================================================================
    '　[機能]　ラベル表示更新
    '================================================================================
    Private Sub ComboP_SelectedIndexChanged(ByVal eventSender As System.Object, _
                                              ByVal eventArgs As System.EventArgs) _
       Handles cmbFixH.SelectedIndexChanged
        SetLabelP()
    End Sub
    Private Sub SetLabelP()
        Dim I As Integer

        ' SelectedIndex is 0-based, so the start period is SelectedIndex + 1 and the last period
        ' is SelectedIndex + NK. For example, a start at the 3rd period (index 2) with NK = 2
        ' shows HourName(4).
        I = IVal(cmbNK.Text) + cmbFixH.SelectedIndex

        ' A block running past the last period leaves the label blank instead of indexing beyond
        ' HourName.
        If I <= NHour Then
            lblFix2.Text = HourName(I)
        Else
            lblFix2.Text = ""
        End If
    End Sub
    '================================================================================
    '　[機能]　ラベル表示
    '================================================================================
    Private Sub CheckFix_CheckedChanged(ByVal eventSender As System.Object, _
                                         ByVal eventArgs As System.EventArgs) _
        Handles chkFix.CheckedChanged
        If chkFix.Checked Then
            cmbFixD.Enabled = True
            cmbFixH.Enabled = True

            ' Fixed and continuous are kept mutually exclusive: checking either one unchecks the
            ' other. Clearing chkCont here also re-fires its handler, which disables chkNoon.
            chkCont.Checked = False
            chkNoon.Enabled = False

        Else
            cmbFixD.Enabled = False
            cmbFixH.Enabled = False
        End If

    End Sub
    '================================================================================
    '　[機能]　連続コマチェックボックス処理
    '================================================================================
    Private Sub CheckCont_CheckedChanged(ByVal eventSender As System.Object, _
                                           ByVal eventArgs As System.EventArgs) _
        Handles chkCont.CheckedChanged
        If chkCont.Checked Then
            ' The reverse half of the fixed/continuous exclusion.
            chkFix.Checked = False

        End If
        ' The no-lunch-crossing option only applies to a continuous block.
        chkNoon.Enabled = chkCont.Checked
    End Sub
    '================================================================================
    '　[機能]　クラスを使用しない会議等のチェックボックス処理
    '================================================================================
    Private Sub CheckConf_CheckedChanged(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.EventArgs) _
        Handles chkConf.CheckedChanged
        ' fConf changes which fields are visible and the grid's column count, so the layout is
        ' rebuilt.
        fConf = chkConf.Checked


        '選択数、担当数により、選択クラス、選択科目の表示非表示を
        SetData()
    End Sub

    '================================================================================
    '　[機能]　セルエリアに入った場合色変えのため選択
    '================================================================================
    Private Sub DataGridView1_Enter(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
            Handles DataGridView1.Enter
        ' Selects the current cell on entry so it shows the selection colour.
        DataGridView1.CurrentCell.Selected = True

    End Sub
    '================================================================================
    '　[機能]　クリックした場合文字色変えのため選択(他に移動時)あり
    '================================================================================
    Private Sub DataGridView1_Leave(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
            Handles DataGridView1.Leave
        DataGridView1.ClearSelection()
    End Sub
    '================================================================================
    '　[機能]　ダブルクリック処理
    '================================================================================
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, _
                                              ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) _
            Handles DataGridView1.CellDoubleClick
        ' Double-clicks on row or column headers report index -1 and are ignored. KeyA 0 opens the
        ' editor with the cell's value and its list dropped down.
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            SetText(0)
        End If
    End Sub
    '================================================================================
    '　[機能]　クリック処理
    '================================================================================
    Private Sub DataGridView1_MouseDown(sender As Object, EventArgs As System.Windows.Forms.MouseEventArgs) _
            Handles DataGridView1.MouseDown
        Dim I As Integer
        Dim J As Integer
        Dim Button As MouseButtons


        I = EventArgs.X
        J = EventArgs.Y
        Button = EventArgs.Button
        If Button = MouseButtons.Left Then
            ' Any open editor is committed before the click moves the current cell, because
            ' GetText writes to the stored IP/JP cell.
            GetText()   '最終セル以外クリックするとエラーのため
            ' Ctrl+left-click clears the grid's selection.
            If Control.ModifierKeys = Keys.Control Then DataGridView1.ClearSelection()

        ElseIf Button = MouseButtons.Right Then
            GetText()
            ' Moves the current cell to the clicked pixel position. The menu is only shown when
            ' OkF is True afterwards.
            SetCellPos(DataGridView1, I, J)
            If Not OkF Then Exit Sub

            Activate()
            DataGridView1.Select()

            ' Paste is offered only when the clipboard holds text. Insert and delete line depend
            ' on CheckSelectRow.
            If Len(My.Computer.Clipboard.GetText) > 0 Then
                pumPaste.Enabled = True
            Else
                pumPaste.Enabled = False
            End If
            If CheckSelectRow(DataGridView1) Then
                pumInsertLine.Enabled = True
                pumDeleteLine.Enabled = True
            Else
                pumInsertLine.Enabled = False
                pumDeleteLine.Enabled = False
            End If


            ' The menu opens at the click point, in grid coordinates.
            ContextMenuStrip1.Show(DataGridView1, New Point(I, J))
        End If

    End Sub
    '================================================================================
    '　[機能]　キーダウン処理
    '================================================================================
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.KeyEventArgs) _
                    Handles DataGridView1.KeyDown
        If e.KeyCode = Keys.Return Then
            ' The editor is positioned from the cell's display rectangle, so it is opened only for
            ' a cell currently on screen.
            If DataGridView1.CurrentCell.Displayed = True Then
                SetText()
            End If
            ' Suppressing the key stops the grid's own Enter behaviour from moving the current
            ' cell.
            e.SuppressKeyPress = True

        End If
    End Sub

    '================================================================================
    '　[機能]　キープレス処理
    '================================================================================
    Private Sub DataGridView1_KeyPress(ByVal sender As Object, _
                              ByVal e As System.Windows.Forms.KeyPressEventArgs) _
            Handles DataGridView1.KeyPress
        Dim K As Integer

        K = Asc(e.KeyChar)

        ' Typing a printable character opens the editor seeded with that character, so typing over
        ' a cell starts a new value instead of editing the old one.
        If K > 31 Then  'スペースより上のすべての文字
            If DataGridView1.CurrentCell.Displayed = True Then
                SetText(K)
            End If
        End If
    End Sub
    '================================================================================
    '　[機能]　編集処理
    '================================================================================
    Public Sub MenuEdit(ByRef Index As Integer)
        Dim Lr, Lc, Rr, Rc As Integer
        Dim M1, Cr As Integer
        Dim Rn, Cn As Integer
        Dim BloData As String
        Dim ClipData As String


        '  選択範囲の取得
        GetSelectCells(DataGridView1, Lc, Lr, Rc, Rr)
        Rn = Rc - Lc + 1

        Cn = Rr - Lr + 1


        Select Case Index

            Case 1  '切り取り
                '  範囲のデータをクリアし、クリップボードに保存
                ClipT = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)
                SetClipData()
                FillData(DataGridView1, Lc, Lr, Rc, Rr, "")

            Case 2  'コピー
                '  クリップボードに保存
                ClipT = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)
                SetClipData()

            Case 3  '貼り付け
                GetClipData()

                ' A single-cell selection is grown to the clipboard's size, clipped at the last
                ' row and column, and re-selected so the user sees the pasted area.
                If Lc = Rc And Lr = Rr Then

                    Rc = Lc + ClipRN - 1
                    Rr = Lr + ClipCN - 1
                    If Rc > MMax Then Rc = MMax
                    If Rr > JN Then Rr = JN

                    SetSelectCells(DataGridView1, Lc, Lr, Rc, Rr)
                    BloData = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)
                    SetBlockData(DataGridView1, Lc, Lr, Rc, Rr, ClipT)
                    ClipData = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)

                Else

                    ClipData = ClipT
                    ' For a larger selection the clipboard block is repeated M1 + 1 times down the
                    ' rows. For example, 5 selected rows with a 2-row clipboard gives M1 = 4 \ 2 =
                    ' 2, so three copies are joined.
                    M1 = (Rn - 1) \ ClipRN
                    For Cr = 1 To M1
                        ClipData = ClipData & ClipT
                    Next
                    BloData = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)
                    SetBlockData(DataGridView1, Lc, Lr, Rc, Rr, ClipData)
                End If
            Case 5  '行挿入

                ' Inserting Rn rows pushes the bottom Rn rows off the grid, so the insert is
                ' refused when any of those rows holds data.
                If CheckSpace(Rn) = 0 Then Exit Sub
                ' Rows Lc to Rc are inserted.
                InsRow(DataGridView1, Lc, Rc)
            Case 6  '行削除
                BloData = GetBlockData(DataGridView1, Lc, Lr, Rc, Rr)
                DelRow(DataGridView1, Lc, Rc)
        End Select

    End Sub
    '================================================================================
    '　[機能]　スペースチェック
    '================================================================================
    Private Function CheckSpace(ByRef L As Integer) As Integer
        Dim I As Integer
        Dim J As Integer

        With DataGridView1
            ' Checks the last L rows across all JN columns. For example, with MMax = 5 and L = 2,
            ' rows 4 and 5 are scanned. The function returns 0 at the first non-empty cell and 1
            ' when all are empty.
            For I = MMax - L + 1 To MMax
                For J = 1 To JN
                    If CStr(DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then Return 0
                Next
            Next
            Return 1
        End With
    End Function

    '================================================================================
    '　[機能]　機器のキー処理
    '================================================================================
    Private Sub Combo1_KeyDown(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.Windows.Forms.KeyEventArgs)
        Select Case eventArgs.KeyCode
            ' Enter commits the value and moves to the next cell. The key is suppressed so the
            ' combo does not also act on it.
            Case Keys.Return
                TextKeyReturn()
                eventArgs.SuppressKeyPress = True

            Case Keys.Up, Keys.Down
                ' Arrow keys change SelectedIndex. KeyF makes the following SelectedIndexChanged
                ' skip the commit, so browsing the list does not write each item.
                KeyF = True
            Case Keys.Escape
                ' Escape hides the editor without writing. Clearing TextF first makes the later
                ' Leave-triggered GetText a no-op.
                TextF = False
                ComboBoxA.Visible = False
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub
    '================================================================================
    '　[機能]　機器のセレクトインデックス処理
    '================================================================================
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, _
                                ByVal eventArgs As System.EventArgs)
        ' A selection made with the mouse commits and moves at once. A selection caused by an
        ' arrow key or by SetText only consumes the KeyF flag.
        If Not KeyF Then
            TextKeyReturn()
        Else
            KeyF = False
        End If
    End Sub
    '================================================================================
    '　[機能]　機器からフォーカスを外すとき処理
    '================================================================================
    Private Sub Combo1_Leave(sender As Object, e As System.EventArgs)
        GetText()
    End Sub
    '================================================================================
    '　[機能]　リターン押下処理
    '================================================================================
    Private Sub TextKeyReturn()
        ' The edit is committed first, so the stored IP/JP still points at the cell being left.
        GetText()

        Select Case KeyDirection
            ' Direction 1 moves right and wraps to column 1 of the next row, stopping at the last
            ' cell. For example, with JN = 2, finishing row 1 column 2 opens row 2 column 1.
            Case 1
                If JP < JN Then
                    JP = JP + 1
                Else
                    If IP < MMax Then
                        IP = IP + 1
                        JP = 1
                    Else
                        Exit Sub
                    End If
                End If
            ' Direction 2 moves down the same column. Direction 3 stays put with the editor
            ' closed. Any other value reopens the editor on the same cell.
            Case 2
                If IP < MMax Then
                    IP = IP + 1
                Else
                    Exit Sub
                End If

            Case 3
                Exit Sub

        End Select

        ' The grid's current cell must be moved before SetText, because SetText reads its position
        ' from CurrentCell.
        DataGridView1.CurrentCell = DataGridView1.Rows(IP - 1).Cells(JP - 1)

        ' Reopens the editor on the new cell with its existing value.
        SetText()

    End Sub
    '================================================================================
    '　[機能]　確定ボタン処理
    '================================================================================
    Private Sub btnOk_Click(ByVal eventSender As System.Object, _
                            ByVal eventArgs As System.EventArgs) Handles btnMake.Click

        Dim Fd As Integer  '固定
        Dim Fh As Integer  '固定
        Dim I As Integer

        Dim S As String
        Dim SH As String    '担当者数、選択数、固定
        Dim SP As String    '担当者名、科目
        Dim Sq As String    '担当者名
        Dim SK As String    'Koma
        Dim PN As Integer
        Dim Bo As Boolean
        Dim Bo1 As Boolean
        Dim Er As String  '結果表示
        Dim T As String     '【教師】
        Dim W As String     '【科目】
        Dim C As String     '【クラス】
        Dim R As String     '【選択クラス】
        Dim B As String     '【選択科目】
        Dim RW As Integer
        Dim Rc As Integer
        Dim RN As Integer
        Dim WSRow, WSCol, WERow, WECol As Integer


        '  固定コマの場合入力チェック
        Bo = chkFix.Checked

        If Bo Then
            ' Both indexes become 1-based day and period numbers.
            Fd = cmbFixD.SelectedIndex + 1
            Fh = cmbFixH.SelectedIndex + 1

            ' Fh + NK - 1 is the last period of the block and must not pass DayHour(Fd), which the
            ' message names as the day's final period. For example, a start at period 5 with NK =
            ' 2 ends at 6 and is rejected on a day ending at 5.
            If Fh + NK - 1 > DayHour(Fd) Then
                MsgOkE(DayName(Fd) & "曜日は" & HourName(DayHour(Fd)) & "限までですので、指定された時限には固定できません。")
                Exit Sub
            End If
        End If


        '  連続コマの場合入力チェック
        Bo = chkCont.Checked
        If Bo Then
            Bo1 = chkNoon.Checked
            If Bo1 Then
                ' 昼休みを回らない場合連続コマ数が昼前コマ数より多いとエラー
                If NK > LunchP And NK > NHour - LunchP Then
                    MsgOkE("昼休みをまたがないようにはできません。")
                    ' The noon option is unchecked for the user before returning, so pressing the
                    ' button again proceeds without it.
                    chkNoon.Checked = False
                    Exit Sub
                End If
            End If
        End If

        PN = 0
        Er = ""

        'エラーチェック
        Bo1 = cmbT.Visible
        T = cmbT.Text
        W = cmbS.Text
        C = cmbC.Text
        R = cmbR.Text
        B = cmbB.Text
        If Bo1 And T = "" Then
            PN = PN + 1 : AddError(Er, "教師名")
        End If

        Bo1 = cmbS.Visible
        If Bo1 And W = "" Then
            PN = PN + 1 : AddError(Er, "科目名")
        End If

        Bo1 = cmbC.Visible
        If Bo1 And C = "" Then
            PN = PN + 1 : AddError(Er, "クラス名")
        End If

        Bo1 = cmbR.Visible
        If Bo1 And R = "" Then
            PN = PN + 1 : AddError(Er, "選択クラス名")
        End If

        Bo1 = cmbB.Visible
        If Bo1 And B = "" Then
            PN = PN + 1 : AddError(Er, "選択科目名")
        End If


        '  一括担当の場合、表部のエラーチェック

        Bo1 = DataGridView1.Visible
        If Bo1 Then
            For RW = 1 To NT
                For Rc = 1 To JN
                    ' Every one of the NT rows and JN columns must be filled. For example, a blank
                    ' subject in row 3 adds "NO3 科目名".
                    Bo1 = CStr(DataGridView1.Rows(RW - 1).Cells(Rc - 1).Value) = ""
                    If Bo1 Then
                        PN = PN + 1
                        ' PN keeps counting past ten, and header-field errors use up the same ten
                        ' listed slots, but only the first ten entries are added to the message.
                        If PN < 11 Then
                            AddError(Er, "NO" & Mid(Str(RW), 2))
                            If Rc = 1 Then Er = Er & " 教師名" Else Er = Er & " 科目名"
                        End If
                    End If
                Next
            Next
        End If


        '　エラーがあった場合、エラーの数、エラーを表示し表示したら終了
        If PN > 0 Then

            ' Drops the leading CrLf that AddError puts before the first entry.
            Er = Mid(Er, 3)
            ' When more than ten items are missing, an ellipsis line is appended to the message.
            If PN > 10 Then Er = Er & vbCrLf & "　　　……"

            ' Str puts a leading space before a positive number, which Mid(…, 2) removes. The
            ' default button is No, so pressing Enter cancels, while Yes builds the record with
            ' the blanks.
            I = MsgBox("次の" & Mid(Str(PN), 2) & "個のデータが入力されていません。" & vbCrLf _
                        & Er & vbCrLf & "このままコマデータを作成しますか？", _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or _
                        MsgBoxStyle.Exclamation, "時間番")


            If I = MsgBoxResult.No Then Exit Sub

        End If

        '  分担作成

        If NT = 1 Then
            '  １人の場合
            If fConf Then
                ' In conference mode with one teacher, "*" takes the place of the class.
                C = "*"
            End If

            SH = T & vbTab & W & vbTab & C & vbTab
            SP = vbTab & vbTab
            Sq = ""
        Else
            If Not fConf Then
                ' With several teachers, the first grid row supplies the main record's teacher and
                ' subject. The selection class R and selection subject B go into the class slot
                ' and into SP.
                SH = CStr(DataGridView1.Rows(0).Cells(0).Value) & vbTab & CStr(DataGridView1.Rows(0).Cells(1).Value) & vbTab & R & vbTab
                SP = B & vbTab & vbTab
            Else
                SH = CStr(DataGridView1.Rows(0).Cells(0).Value) & vbTab & W & vbTab & "*" & vbTab
                SP = vbTab & vbTab
            End If
            '２人以上の場合、一括データも作成
            Sq = ""
            If Not fConf Then
                For RW = 2 To NT
                    ' Each further teacher becomes its own line with teacher and subject followed
                    ' by six empty fields. This gives eight tab-separated fields, the same count
                    ' as the main line.
                    Sq = Sq & CStr(DataGridView1.Rows(RW - 1).Cells(0).Value) & vbTab & CStr(DataGridView1.Rows(RW - 1).Cells(1).Value) & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                Next
            Else
                For RW = 2 To NT
                    Sq = Sq & CStr(DataGridView1.Rows(RW - 1).Cells(0).Value) & vbTab & W & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbCrLf
                Next

            End If
        End If

        '  固定かの作成
        If chkFix.Checked Then
            ' A fixed block is encoded from its 1-based day and start period.
            SK = TTD.ChangeDHString(Fd, Fh)
        Else
            If chkCont.Checked Then
                ' A continuous block is marked "*". The noon option appends LunchP, so a lunch
                ' after period 4 gives "*4".
                SK = "*"
                If chkNoon.Checked Then
                    SK = SK & LunchP.ToString
                End If
            Else
                SK = ""
            End If
        End If

        '  ＳＫ３の作成
        RN = NT

        ' The main line's eight fields are: teacher, subject, class, NK, selection subject, two
        ' empty fields, and SK. The extra-teacher lines follow it.
        S = SH & NK.ToString & vbTab & SP & vbTab & SK & vbCrLf & Sq

        '  1レコードの場合作成実行

        If S > "" Then
            ' Writing starts in the row after DNA in FormDataA(7)'s grid. The end row is clipped
            ' to that grid's MMax.
            DNA = GetDataN(7)
            WSRow = DNA + 1
            WSCol = 1
            WERow = DNA + RN
            WECol = FormDataA(7).JN
            If WERow > FormDataA(7).MMax Then WERow = FormDataA(7).MMax
            ' The target grid is scrolled and its current cell moved to the first written row so
            ' the new data is on screen.
            SetTopRow(FormDataA(7).DataGridView1, WSRow)


            '　2001/09/11　位置カーソルの移動追加

            FormDataA(7).DataGridView1.CurrentCell = FormDataA(7).DataGridView1.Rows(WSRow - 1).Cells(WSCol - 1)

            SetSelectCells(FormDataA(7).DataGridView1, WSRow, WSCol, WERow, WECol)
            ' The whole text block S is written over the selected range of the target grid.
            SetBlockData(FormDataA(7).DataGridView1, WSRow, WSCol, WERow, WECol, S)
            SetDo(15, 7, WSRow, WSCol, WERow, WECol, "", S, False)

            ' Focus returns to this form so further records can be entered.
            Activate()
            Exit Sub
        End If
    End Sub

    Private Sub AddError(ByRef E As String, ByRef W As String)
        ' Each entry starts with a line break and indentation. The caller strips the break before
        ' the first entry.
        E = E & vbCrLf & "　　" & W

    End Sub
    '================================================================================
    '　[機能]　見出しの設定処理
    '================================================================================
    Private Sub SetTitle(ByRef A As String)
        Dim I As Integer
        Dim J As Integer


        '  表のスタイルをセット
        SetDGVStyle(DataGridView1)

        With DataGridView1

            '  行数、列数を設定
            .RowCount = MMax
            .ColumnCount = JN
            ' Row-header and column widths are copied from FormDataA(7)'s grid, so the columns
            ' line up with the table the data is written into.
            .RowHeadersWidth = FormDataA(7).DataGridView1.RowHeadersWidth

            For J = 1 To JN
                .Columns(J - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(J - 1).Width = FormDataA(7).DataGridView1.Columns(J - 1).Width
                ' Each column's heading comes from a separate ReadStr call on A. A must therefore
                ' carry one entry per column, as the callers' lists with JN entries do.
                .Columns(J - 1).HeaderCell.Value = ReadStr(A)
            Next
            For I = 1 To MMax
                ' Row headers show 1-based numbers, matching the "NO" numbers in the OK button's
                ' error list.
                .Rows(I - 1).HeaderCell.Value = I.ToString
            Next


            .ClearSelection()

        End With
    End Sub
    '================================================================================
    '　[機能]　テキスト用コンボボックスの設定と表示
    '================================================================================
    Private Sub SetText(Optional ByVal KeyA As Integer = 0)
        Dim D As Rectangle
        Dim S As String

        ' KeyF stays up while Text and DroppedDown are set, so the SelectedIndexChanged they may
        ' raise does not commit immediately.
        KeyF = True

        IP = DataGridView1.CurrentCell.RowIndex + 1
        JP = DataGridView1.CurrentCell.ColumnIndex + 1

        ' The editor is chosen by column: the teacher list for column 1 and the subject list for
        ' column 2.
        ComboBoxA = Combo1(JP)

        D = DataGridView1.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        With D
            ' The cell rectangle is relative to the grid, so the grid's Left and Top are added to
            ' place the combo in their shared container.
            ComboBoxA.SetBounds(DataGridView1.Left + .Left, DataGridView1.Top + .Top, .Width, .Height)
        End With
        If KeyA = 0 Then
            S = DataGridView1.CurrentCell.Value
            ' An empty cell leaves the combo's previous text in place.
            If S > "" Then ComboBoxA.Text = S
            ComboBoxA.DroppedDown = True
            ComboBoxA.Visible = True
            ComboBoxA.Select()
        Else
            ComboBoxA.Visible = True
            ComboBoxA.Select()
            ' The typed character replaces the text and the caret is placed after it, so typing
            ' continues naturally.
            ComboBoxA.Text = Chr(KeyA)
            ComboBoxA.SelectionStart = 1
            ComboBoxA.SelectionLength = 0
        End If

        ' The combo is brought in front so it covers the grid cell.
        ComboBoxA.BringToFront()
        TextF = True
        KeyF = False
    End Sub
    '================================================================================
    '　[機能]　コンボの値をテーブルへ
    '================================================================================
    Private Sub GetText()
        Dim S As String
        Dim S0 As String

        ' Nothing is written unless an editor is open, which makes the many defensive calls from
        ' clicks and focus changes harmless.
        If Not TextF Then Exit Sub


        S = ComboBoxA.Text

        S0 = DataGridView1.Rows(IP - 1).Cells(JP - 1).Value
        ' The cell is written only when the text differs, so ChangeF marks real changes only.
        If S0 <> S Then
            DataGridView1.Rows(IP - 1).Cells(JP - 1).Value = S
            ChangeF = True
        End If
        TextF = False
        ' Closing the editor here means every commit path also hides it.
        ComboBoxA.Visible = False


    End Sub
    '================================================================================
    '　[機能]　選択数による各ラベルの表示位置、表示非表示
    '================================================================================
    Private Sub SetData()

        Dim T As Integer
        Dim cT As Integer
        Dim L As Integer

        ' The teacher label and combo positions are the anchor that each layout builds from. L is
        ' the vertical step, taken from the spacing of the NT and NK labels.
        T = lblT.Top
        cT = cmbT.Top

        L = lblNK.Top - lblNT.Top

        ' One teacher: teacher, subject and class combos are stacked, the class is hidden in
        ' conference mode, and the grid is hidden. Because the grid is hidden, the OK button skips
        ' the table check.
        If NT = 1 Then      'エリアの場合
            lblT.Top = T
            lblS.Top = lblT.Top + L
            lblC.Top = lblS.Top + L

            cmbT.Top = cT
            cmbS.Top = cmbT.Top + L
            cmbC.Top = cmbS.Top + L

            lblT.Visible = True
            lblS.Visible = True
            lblC.Visible = True
            cmbT.Visible = True
            cmbS.Visible = True
            cmbC.Visible = True

            If fConf Then
                lblC.Visible = False
                cmbC.Visible = False
            End If
            lblR.Visible = False
            lblB.Visible = False
            cmbR.Visible = False
            cmbB.Visible = False
            DataGridView1.Visible = False
        Else
            ' Several teachers: the selection class and subject move to the anchor, and a grid of
            ' NT rows by 2 columns is placed below them.
            If Not fConf Then   '２人以上＆通常の場合
                lblR.Top = T
                lblB.Top = lblR.Top + L

                cmbR.Top = cT
                cmbB.Top = cmbR.Top + L

                DataGridView1.Top = lblB.Top + L

                MMax = NT
                JN = 2

                SetTitle("教師名,科目名")

                lblR.Visible = True
                lblB.Visible = True
                cmbR.Visible = True
                cmbB.Visible = True
                DataGridView1.Visible = True

                lblT.Visible = False
                lblS.Visible = False
                lblC.Visible = False
                cmbT.Visible = False
                cmbS.Visible = False
                cmbC.Visible = False
            Else    '２人以上で１クラスのとき
                lblS.Top = T
                cmbS.Top = cT
                DataGridView1.Top = lblS.Top + L

                MMax = NT
                JN = 1

                SetTitle("教師名")

                lblS.Visible = True
                cmbS.Visible = True
                DataGridView1.Visible = True

                lblT.Visible = False
                lblC.Visible = False
                lblR.Visible = False
                lblB.Visible = False
                cmbT.Visible = False
                cmbC.Visible = False
                cmbR.Visible = False
                cmbB.Visible = False
            End If
            ' The grid is stretched to the bottom of the frame, with a 15-pixel margin here
            ' against 10 in Resize.
            DataGridView1.Height = grpData.Height - DataGridView1.Top - 15
        End If
    End Sub
    '================================================================================
    '　[機能]　ポップアップメニュークリック処理
    '================================================================================
    Private Sub PopUpMenuInputKoma_Click(ByVal eventSender As System.Object, _
                                          ByVal eventArgs As System.EventArgs) _
        Handles pumInsertLine.Click, pumDeleteLine.Click, _
                pumPaste.Click, pumCopy.Click, pumCut.Click
        ' Each menu item's Tag holds the Index that MenuEdit switches on: 1 cut, 2 copy, 3 paste,
        ' 5 insert line, 6 delete line.
        MenuEdit(CType(eventSender, ToolStripMenuItem).Tag)

    End Sub

End Class
