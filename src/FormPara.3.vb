' Edits the allocation-condition groups that the form holds in working copies (ParaCopy), with the
' group selector cmbPara choosing the displayed group AP, the name grid dgvParaName listing that
' group's entries, and ParaGroupPos remembering the current row of each group. Whenever the group
' or row changes, the handlers call GetPara and then SetPara so the detail controls follow the
' selection. Name cells and hour-grid cells are edited through combo boxes laid over the cell:
' SetText and SetTextD open them, GetText and GetTextD commit them, TextF1 and TextF2 mark an open
' editor, and KeyF stops arrow-key or programmatic selection changes from committing. Context
' menus copy, paste, insert and delete entries through the ClipPara buffer and fill hour cells
' rightwards; edits to names and row structure are offered only while AP equals APC. OK validates
' group APC and copies its entries from ParaCopy into Para, while Cancel closes without that copy.
Partial Friend Class FormPara
    Inherits System.Windows.Forms.Form

#Region "割付条件のサブルーチン"

    'タイトル行のデータグリッドビューの項目名と幅を設定する
    Private Sub SetDGVTitleH(ByRef dgv1 As DataGridView)
        ' Builds a one-row grid with one column per hour (NHour), headed by HourName(1..NHour),
        ' with fixed column widths and no column resizing or sorting.
        Dim col As Integer
        With dgv1
            'グリッドサイズと項目名を設定する（時間数）
            .RowCount = 1
            .ColumnCount = NHour
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AllowUserToResizeColumns = False
            ' Width is 6 characters of row header plus 4 per column plus 2 pixels, e.g. NHour = 6
            ' gives 30 characters + 2; above 10 hours the width stays fixed at 48 characters + 2.
            If NHour <= 10 Then
                .Width = (6 + 4 * NHour) * FormCharWidth + 2
            Else
                .Width = 48 * FormCharWidth + 2
            End If
            .Height = .ColumnHeadersHeight + .Rows(0).Height + 2
            ' The 6-character row header here is the 6 in the width formula above.
            .RowHeadersWidth = 6 * FormCharWidth
            .TopLeftHeaderCell.Value = "時限"
            For col = 1 To NHour
                '順番に並べ替えられないようにする
                .Columns(col - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(col - 1).Width = 4 * FormCharWidth
                .Columns(col - 1).HeaderCell.Value = HourName(col)
            Next col
            ' Gives the grid a current cell so later code reading CurrentCell finds one, while
            ' ClearSelection leaves it unhighlighted until the grid gets focus.
            .CurrentCell = .Rows(0).Cells(0)
            .ClearSelection()
        End With
    End Sub

    'タイトル行のデータグリッドビューの項目名と幅を設定する
    Private Sub SetDGVAfter(ByRef dgv1 As DataGridView)
        ' Sets up the one-row weekly-hours grid without columns; cmbNSpan_TextChanged adds the
        ' columns and sizes the width around the 8-character row header set here.
        With dgv1
            'グリッドサイズと項目名を設定する（時間数）
            .RowCount = 1
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .AllowUserToResizeColumns = False
            .Height = .ColumnHeadersHeight + .Rows(0).Height + 2
            .RowHeadersWidth = 8 * FormCharWidth
            .TopLeftHeaderCell.Value = "週時数"
            ' Rows(0).Cells(0) needs the grid to already have at least one column when this runs.
            .CurrentCell = .Rows(0).Cells(0)
            .ClearSelection()
        End With
    End Sub

    'キーが押されたときの処理
    Private Sub FormPara_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim Fkey As Boolean
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        ' Only F1 is handled; it opens the help topic for this form.
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1 'ヘルプ

                '「ヘルプトピックの表示」
                Call Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "割付条件の設定.htm")
        End Select
    End Sub

    'フォームが閉じられるときの処理
    Private Sub FormPara_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' OkF is False after any close; btnOk_Click sets it to True only after its own Close call,
        ' so only the OK path finishes with True.
        OkF = False
    End Sub

    '閉じるときの処理
    Private Sub FormPara_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing LoadF makes DataGridView1_CurrentCellChanged and cmbNSpan_TextChanged ignore
        ' any events raised after the form has closed.
        Call SaveForm(Me, Nothing)
        LoadF = False
    End Sub

    'ボタンがクリックされたときの処理（予備を含む）
    Private Sub btnEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInit.Click, btnPaste.Click, btnCopy.Click
        Dim name As String
        ' The button's Tag picks the action, and every action works on the single setting at
        ' SettingP.
        Dim Index As Integer = CType(eventSender, Button).Tag
        Select Case Index
            Case 1  '設定コピー
                Call GetPara()
                ' Copies into the one-slot buffer ParaCopy1; pasting is enabled only while the
                ' displayed group is the editable group APC.
                CopyParaType(ParaCopy(SettingP), ParaCopy1)
                ParaCopyF = True
                If AP = APC Then
                    btnPaste.Enabled = True
                End If
            Case 2  '設定貼り付け
                ' Paste and reset both replace the whole setting but put the old Name back, so the
                ' row keeps its listed name.
                name = ParaCopy(SettingP).Name
                CopyParaType(ParaCopy1, ParaCopy(SettingP))
                ParaCopy(SettingP).Name = name
                Call SetPara()
            Case 3  '初期化
                name = ParaCopy(SettingP).Name
                CopyParaType(ParaIni, ParaCopy(SettingP))
                ParaCopy(SettingP).Name = name
                Call SetPara()
        End Select
    End Sub

    'OKボタンがクリックされた時の処理
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Reads the controls back, checks group APC, and only if the check passes commits the
        ' group's working copies to Para and closes.
        Dim I, J, ParaBase, PN As Integer

        '設定を取得する
        Call GetPara()

        'チェックを行う
        Select Case APC
            ' Only groups 1, 3 and 6 have user-entered names and are checked; the other groups go
            ' straight to the commit.
            Case 1, 3, 6
                '有効な時限が選択されていない場合はエラー
                UseParaN = 0
                ' This local ParaBase hides the form field and starts at the group's first entry,
                ' whereas the field holds the index just before it.
                ParaBase = ParaGroupTop(APC)
                ' Group 3 stores a number as its name and counts an entry only if that number is
                ' above 0; the other groups count any non-empty name.
                If APC = 3 Then
                    For PN = 1 To MP
                        If Val(ParaCopy(ParaBase).Name) > 0 Then
                            UseParaN = UseParaN + 1
                            ' UseParaP keeps the ParaCopy index and UseParaNo the 1-based row,
                            ' e.g. group top 10 with rows 1 and 3 named gives UseParaN = 2,
                            ' UseParaP = 10, 12 and UseParaNo = 1, 3.
                            UseParaP(UseParaN) = ParaBase
                            UseParaNo(UseParaN) = PN
                        End If
                        ParaBase = ParaBase + 1
                    Next PN
                Else
                    For PN = 1 To MP
                        If ParaCopy(ParaBase).Name <> "" Then
                            UseParaN = UseParaN + 1
                            UseParaP(UseParaN) = ParaBase
                            UseParaNo(UseParaN) = PN
                        End If
                        ParaBase = ParaBase + 1
                    Next PN
                End If
                ' With no usable entry, the first entry is forced to "1" or "有効", the group APC is
                ' shown again, and the sub leaves before anything is committed.
                If UseParaN = 0 Then
                    Call MsgOkE("割付条件が１個以上必要です。")
                    ParaCopy(ParaGroupTop(APC)).Name = If(APC = 3, "1", "有効")
                    dgvParaName.Rows(0).Cells(0).Value = If(APC = 3, W(1), ParaCopy(ParaGroupTop(APC)).Name)
                    AP = APC
                    cmbPara.SelectedIndex = AP - 1
                    Exit Sub
                End If
        End Select

        ' Commits all MP entries of group APC from ParaCopy into Para; Cancel skips this step, so
        ' Para keeps its earlier values.
        ParaBase = ParaGroupTop(APC)
        For PN = 1 To MP
            CopyParaType(ParaCopy(ParaBase), Para(ParaBase))
            ParaBase = ParaBase + 1
        Next PN

        ' OkF is set after Close so that it is not left at the False written by FormClosing.
        Call Me.Close()
        OkF = True

    End Sub

    'キャンセルボタンがクリックされた時の処理
    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Call Me.Close()
    End Sub

    '戻るボタンがクリックされたときの処理
    Private Sub btnBack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBack.Click
        ' When the combo already shows APC, setting SelectedIndex would not raise the change
        ' event, so the handler is called directly to reload the group.
        If cmbPara.SelectedIndex = APC - 1 Then
            ComboPara_SelectedIndexChanged(cmbPara, New System.EventArgs())
        Else
            cmbPara.SelectedIndex = APC - 1
        End If
    End Sub

    'データグリッドビューのメニューがクリックされたときの処理
    Private Sub MenuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumParaCopy.Click, pumParaPaste.Click, pumParaInsert.Click, pumParaDelete.Click
        Dim P, I, N, J, K, L, S, D As Integer
        Dim Index As Integer = CType(eventSender, ToolStripMenuItem).Tag

        ' Controls are read back first so the entries moved below include the latest edits; S and
        ' D are the first and last selected rows, 1-based, and N is their count.
        Call GetPara()
        Call GetSelectRows(dgvParaName, S, D)
        N = D - S + 1

        Select Case Index
            Case 1  'コピー

                'Para行を入れる
                P = 1
                ' Copy puts the selected entries into ClipPara(1..N) in order.
                For I = S To D
                    CopyParaType(ParaCopy(ParaBase + I), ClipPara(P))
                    P = P + 1
                Next I

                'クリップボードの内容
                ClipN = N
                ' ClipNo records the kind of the source group, which DataGridView1_MouseDown
                ' compares before allowing name or full paste.
                ClipNo = ParaGroupClipNo(AP)

            Case 4  '挿入

                'Paraが有効かを調べる

                P = MP
                ' Insert needs the last N rows of the group to be empty; any named one among them
                ' aborts with a message.
                For I = MP - N + 1 To MP
                    If ParaCopy(ParaBase + P).Name > "" Then
                        Call MsgOkE("空白行が不足しています。")
                        Exit Sub
                    End If
                    P = P - 1
                Next I

                'Paraをコピーする
                P = MP
                ' Shifts rows S..MP-N down by N, last one first so nothing is overwritten, e.g. MP
                ' = 8, S = 3, N = 2 moves 6→8, 5→7, 4→6, 3→5.
                For I = MP - N To S Step -1
                    CopyParaType(ParaCopy(ParaBase + I), ParaCopy(ParaBase + P))
                    Call SetParaName1(P)
                    P = P - 1
                Next I

                'あいている行を消去
                For I = S To D
                    ' Only the Name of the opened rows is cleared; their other fields keep the
                    ' values those rows had before the shift.
                    ParaCopy(ParaBase + I).Name = ""
                    Call SetParaName1(I)
                Next I

            Case 5  '挿入前の設定・撤去の場合

                'Paraをコピーする
                P = S
                ' Delete moves rows after D up to S, e.g. MP = 8, S = 3, D = 4 moves 5→3 through
                ' 8→6, leaving P = 7.
                For I = D + 1 To MP
                    CopyParaType(ParaCopy(ParaBase + I), ParaCopy(ParaBase + P))
                    Call SetParaName1(P)
                    P = P + 1
                Next I

                ' Rows from P to MP are left over after the shift and get empty names.
                For I = P To MP
                    ParaCopy(ParaBase + I).Name = ""
                    Call SetParaName1(I)
                Next I

                Call SetPara()

        End Select

    End Sub

    'データグリッドビューのメニューがクリックされたときの処理
    Private Sub MenuPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumParaPasteName.Click, pumParaPasteCond.Click, pumParaPasteBoth.Click
        Dim P, I, J, S, D, N As Integer
        Dim Name As String
        Dim Index As Integer = CType(eventSender, ToolStripMenuItem).Tag

        ' Pastes over the selected rows, but never more rows than the clipboard holds.
        Call GetSelectRows(dgvParaName, S, D)
        N = D - S + 1
        ' E.g. three rows selected from S = 2 with ClipN = 1 gives D = 2, so only row 2 is pasted;
        ' a longer clipboard is cut to the selection.
        If ClipN < N Then
            D = S + ClipN - 1
        End If
        P = 1
        For I = S To D
            Select Case Index
                Case 1 '時間数のみ
                    ' Tag 1 copies only the Name.
                    ParaCopy(ParaBase + I).Name = ClipPara(P).Name
                    Call SetParaName1(I)
                Case 2 '制約条件のみ
                    ' Tag 2 copies everything except the Name, so the row's displayed name does
                    ' not change and is not redrawn.
                    Name = ParaCopy(ParaBase + I).Name
                    CopyParaType(ClipPara(P), ParaCopy(ParaBase + I))
                    ParaCopy(ParaBase + I).Name = Name
                Case 3 '時限数の時間数も含めて
                    ' Tag 3 copies the whole entry, name included.
                    CopyParaType(ClipPara(P), ParaCopy(ParaBase + I))
                    Call SetParaName1(I)
            End Select
            P = P + 1
        Next I
        Call SetPara()
    End Sub

    'データグリッドビューのメニューがクリックされたときの処理
    Private Sub MenuFill_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumParaFill.Click
        Dim S1, D1, S2, D2 As Integer
        Dim I, J As Integer

        ' Selection covers rows S1..D1 and columns S2..D2, 1-based, in the grid last entered
        ' (GridP).
        Call GetSelectCells(dgvHour(GridP), S1, S2, D1, D2)
        For I = S1 To D1
            For J = S2 + 1 To D2
                ' Each row's first selected column is copied to the columns to its right, e.g.
                ' columns 2 to 5 all take column 2's value.
                dgvHour(GridP).Rows(I - 1).Cells(J - 1).Value = dgvHour(GridP).Rows(I - 1).Cells(S2 - 1).Value
            Next J
        Next I

    End Sub

    'データグリッドビュー1へのフォーカスがあるときの処理
    Private Sub DataGridView1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvParaName.Enter
        ' Shows the current row highlighted only while the grid has focus; Leave clears it again.
        dgvParaName.CurrentCell.Selected = True
    End Sub

    'データｸﾞﾘｯﾄﾞﾋﾞｭｰ1からフォーカスがはずれたときの処理
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvParaName.Leave
        dgvParaName.ClearSelection()
    End Sub

    'データグリッドビュー1がクリックされたときの処理
    Private Sub DataGridView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvParaName.Click

        'クリックされた時に時限の先頭にカーソルを移動する
        ParaGroupPos(AP) = dgvParaName.CurrentCell.RowIndex + 1
        ' The new 1-based row position is stored before GetPara and SetPara run, so the reload
        ' uses the clicked row.
        Call GetPara()
        Call SetPara()

    End Sub

    'セル0を選択
    Private Sub DataGridView1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvParaName.CurrentCellChanged
        Dim r As Integer

        ' Ignores the changes raised while the form is still loading or after it has closed.
        If LoadF = True Then

            ' CurrentCell can be Nothing, e.g. while the rows are being rebuilt.
            If Not dgvParaName.CurrentCell Is Nothing Then

                r = dgvParaName.CurrentCell.RowIndex + 1
                ' Reloads only when the row really changes, so column moves or SetParaName setting
                ' the same row again cause no reload.
                If ParaGroupPos(AP) <> r Then
                    ParaGroupPos(AP) = r
                    Call GetPara()
                    Call SetPara()
                End If
            End If
        End If
    End Sub

    'セルがダブルクリックされたときの処理
    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvParaName.CellDoubleClick

        'クリックされたセルが選択されたセル範囲外の場合、そのセルだけ選択する
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' Header cells report index -1 and so never open the editor.
            Call SetText()
        End If

    End Sub

    'マウスのボタンが押されたときの処理
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles dgvParaName.MouseDown
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim F0 As Boolean

        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                ' Ctrl with the left button clears the previous selection, and only in the
                ' editable group.
                If AP = APC Then
                    If Control.ModifierKeys = Keys.Control Then
                        dgvParaName.ClearSelection()
                    End If
                End If
            Case System.Windows.Forms.MouseButtons.Right
                ' SetCellPos runs first, and OkF, read right after it, decides whether the menu is
                ' shown at all.
                Call SetCellPos(dgvParaName, X, Y)
                If Not OkF Then
                    Exit Sub
                End If
                dgvParaName.Select()
                ' Copy is always offered; the other items depend on the group and on the
                ' clipboard.
                pumParaCopy.Enabled = True
                If AP = APC Then
                    If ClipN > 0 Then
                        pumParaPaste.Enabled = True
                        ' Name and full paste need the same clipboard kind as this group and a
                        ' kind below 3; otherwise only the condition paste stays available.
                        If ParaGroupClipNo(AP) < 3 And ParaGroupClipNo(AP) = ClipNo Then
                            pumParaPasteName.Enabled = True
                            pumParaPasteBoth.Enabled = True
                        Else
                            pumParaPasteName.Enabled = False
                            pumParaPasteBoth.Enabled = False
                        End If
                    Else
                        pumParaPaste.Enabled = False
                    End If
                    ' Insert and delete follow ComboF, which SetParaName sets only for groups 1, 3
                    ' and 6 while they are the editable group.
                    If ComboF Then
                        pumParaInsert.Enabled = True
                        pumParaDelete.Enabled = True
                    Else
                        pumParaInsert.Enabled = False
                        pumParaDelete.Enabled = False
                    End If
                Else
                    pumParaPaste.Enabled = False
                    pumParaInsert.Enabled = False
                    pumParaDelete.Enabled = False
                End If
                ContextMenuStrip1.Show(dgvParaName, New Point(X, Y))
        End Select

    End Sub

    'キーが押されたときの処理
    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles dgvParaName.KeyDown
        ' Enter opens the name editor, and suppressing the key stops the grid from moving down a
        ' row.
        If e.KeyCode = Keys.Enter Then
            Call SetText()
            e.SuppressKeyPress = True
        End If
    End Sub

    '制限科目が変更されたときの処理
    Private Sub ComboPara_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbPara.SelectedIndexChanged
        ' Groups are numbered from 1, so combo index 0 is group 1.
        AP = cmbPara.SelectedIndex + 1
        ' SetParaName must run first, because it sets ParaBase and MP, which GetPara and SetPara
        ' rely on.
        Call SetParaName()

        Call GetPara()
        Call SetPara()
        dgvParaName.Select()
    End Sub

    'ｺﾝﾎﾞﾎﾞｯｸｽキーが押されたときの処理
    Private Sub Combo2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbParaName2.KeyDown, cmbParaName1.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        Select Case KeyCode
            ' Arrow keys only move through the list; KeyF makes the SelectedIndexChanged they
            ' raise skip the commit.
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down
                KeyF = True
            Case System.Windows.Forms.Keys.Enter
                Call GetText()
                eventArgs.SuppressKeyPress = True
            Case System.Windows.Forms.Keys.Escape
                ' Escape closes the editor without saving; clearing TextF1 turns the GetText from
                ' the following Leave into a no-op.
                TextF1 = False
                CType(eventSender, ComboBox).Visible = False
                CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub

    'コンボボックスのテキストが変更されたときの処理
    Private Sub Combo2_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbParaName2.SelectedIndexChanged, cmbParaName1.SelectedIndexChanged
        ' A selection without a pending arrow key, such as a mouse pick from the list, commits at
        ' once; a pending one just consumes the flag.
        If Not KeyF Then
            Call GetText()
        Else
            KeyF = False
        End If
    End Sub

    'コンボボックスからフォーカスがはずれたときの処理
    Private Sub Combo2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbParaName2.Leave, cmbParaName1.Leave
        Call GetText()
    End Sub

    'ｺﾝﾎﾞﾎﾞｯｸｽキーが押されたときの処理
    Private Sub Combo4_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles cmbAfterG.KeyDown, cmbTPContG.KeyDown, cmbTPTotG.KeyDown, cmbTDContG.KeyDown, cmbTDTotG.KeyDown, cmbCPUnderG.KeyDown
        Dim Index As Integer = CType(eventSender, ComboBox).Tag
        Dim KeyCode As Integer = eventArgs.KeyCode
        Dim Shift As Integer = eventArgs.KeyData \ &H10000

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down
                KeyF = True
            Case System.Windows.Forms.Keys.Enter
                Call GetTextD(Index)
                eventArgs.SuppressKeyPress = True
                ' After committing, Enter moves to the next column of the same row and stays put
                ' at the last column.
                If JP < dgvHour(Index).ColumnCount Then
                    JP = JP + 1
                    dgvHour(Index).CurrentCell = dgvHour(Index).Rows(IP - 1).Cells(JP - 1)
                End If
            Case System.Windows.Forms.Keys.Escape
                ' Escape discards the edit and gives Escape back to the form's Cancel button.
                TextF2 = False
                CType(eventSender, ComboBox).Visible = False
                CancelButton = btnCancel
                eventArgs.SuppressKeyPress = True
        End Select
    End Sub

    'コンボボックスのテキストが変更されたときの処理
    Private Sub Combo4_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAfterG.SelectedIndexChanged, cmbTPContG.SelectedIndexChanged, cmbTPTotG.SelectedIndexChanged, cmbTDContG.SelectedIndexChanged, cmbTDTotG.SelectedIndexChanged, cmbCPUnderG.SelectedIndexChanged
        Dim Index As Integer = CType(eventSender, ComboBox).Tag
        If Not KeyF Then
            Call GetTextD(Index)
        Else
            KeyF = False
        End If
    End Sub

    'コンボボックスからフォーカスがはずれたときの処理
    Private Sub Combo4_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAfterG.Leave, cmbTPContG.Leave, cmbTPTotG.Leave, cmbTDContG.Leave, cmbTDTotG.Leave, cmbCPUnderG.Leave
        Dim Index As Integer = CType(eventSender, ComboBox).Tag
        Call GetTextD(Index)
    End Sub

    Private Sub chkTD_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkTDCont.CheckedChanged, chkTDTot.CheckedChanged
        ' chkTPara is usable only while at least one of the two TD checkboxes is checked.
        If chkTDTot.Checked = False And chkTDCont.Checked = False Then
            chkTPara.Enabled = False
        Else
            chkTPara.Enabled = True
        End If
    End Sub

    Private Sub chkTDCont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTDCont.CheckedChanged
        chkTDContPlus.Enabled = chkTDCont.Checked
        cmbTDContPLus.Enabled = chkTDCont.Checked
    End Sub

    Private Sub chkCDCont_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCDCont.CheckedChanged
        chkCLoop.Enabled = chkCDCont.Checked
    End Sub

    Private Sub chkSepaK_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSepaK.CheckedChanged
        chkLoopK.Enabled = chkSepaK.Checked
    End Sub

    Private Sub chkSepaS_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSepaS.CheckedChanged
        chkLoopS.Enabled = chkSepaS.Checked
    End Sub

    '割付条件名のデータグリッドビューを設定する
    Private Sub SetParaName()
        Dim I As Integer

        ParaBase = ParaGroupTop(AP) - 1
        MP = ParaGroupN(AP)
        dgvParaName.RowCount = MP
        Select Case AP
            ' Groups 1, 3 and 6 show their stored names; groups 2, 4 and 5 show "有効" on every row
            ' and cannot be edited.
            Case 1, 3, 6
                For I = 1 To MP
                    dgvParaName.Rows(I - 1).HeaderCell.Value = KNum(I)
                    Call SetParaName1(I)
                Next I
                ComboF = True
            Case 2, 4, 5
                For I = 1 To MP
                    dgvParaName.Rows(I - 1).HeaderCell.Value = KNum(I)
                    dgvParaName.Rows(I - 1).Cells(0).Value = "有効"
                Next I
                ComboF = False
        End Select
        ' Any group other than APC is read-only, whatever its kind.
        If AP <> APC Then
            ComboF = False
        End If
        ' Restores the row remembered for this group; ParaGroupPos is 1-based.
        dgvParaName.CurrentCell = dgvParaName.Rows(ParaGroupPos(AP) - 1).Cells(0)
    End Sub

    '割付条件名を１行表示する
    Private Sub SetParaName1(ByRef I As Integer)
        ' Group 3 stores a number, and the cell shows the W text for it.
        If AP = 3 Then
            dgvParaName.Rows(I - 1).Cells(0).Value = W(CInt(Val(ParaCopy(ParaBase + I).Name)))
        Else
            dgvParaName.Rows(I - 1).Cells(0).Value = ParaCopy(ParaBase + I).Name
        End If
    End Sub

    'セルの位置にコンボボックスを表示する
    Private Sub SetText()
        Dim R As Rectangle

        ' KeyF is held True while the combo is filled, so its own SelectedIndexChanged does not
        ' commit, and released at the end.
        KeyF = True
        If Not ComboF Then
            Exit Sub
        End If
        IP = dgvParaName.CurrentCell.RowIndex + 1
        JP = dgvParaName.CurrentCell.ColumnIndex + 1
        If AP = 3 Then
            ComboA = cmbParaName2
            ' Maps the stored number to a list index: "1" gives 0, "2" gives 1, "3" gives 2 and
            ' "0" gives 3; GetText applies the reverse.
            ComboA.SelectedIndex = CInt((Val(ParaCopy(ParaBase + IP).Name) + 3) Mod 4)
        Else
            ComboA = cmbParaName1
            ComboA.Text = ParaCopy(ParaBase + IP).Name
        End If
        R = dgvParaName.GetCellDisplayRectangle(JP - 1, IP - 1, False)
        ' The combo is placed over the cell using the grid's position plus the cell's rectangle
        ' inside the grid.
        ComboA.SetBounds(dgvParaName.Left + R.Left, dgvParaName.Top + R.Top, R.Width, R.Height)
        ComboA.DroppedDown = True
        ComboA.Visible = True
        ComboA.Select()
        ' With no Cancel button, Escape reaches the combo's KeyDown instead of closing the form.
        CancelButton = Nothing
        TextF1 = True
        KeyF = False
    End Sub

    'コンボボックスの内容を取得する
    Public Sub GetText()
        ' Does nothing unless a name editor is open, so Leave or a selection change after Escape
        ' cannot overwrite the name.
        If Not TextF1 Then
            Exit Sub
        End If
        If AP = 3 Then
            ' Reverse of the mapping in SetText: index 0 stores "1", and index 3 stores "0", which
            ' btnOk_Click does not count as a used entry.
            ParaCopy(ParaBase + IP).Name = CStr((ComboA.SelectedIndex + 1) Mod 4)
        Else
            ParaCopy(ParaBase + IP).Name = ComboA.Text
        End If
        Call SetParaName1(IP)
        TextF1 = False
        ComboA.Visible = False
        CancelButton = btnCancel
    End Sub

    Private Sub cmbKX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbKX.Leave
        With cmbKX
            ' Each numeric box is checked on leaving against its own bounds pair DL(k) and DH(k),
            ' here k = 0.
            Call CheckTextLeave(.Text, DL(0), DH(0), 0)
        End With
    End Sub

    '週時数が変更されたときの処理
    Private Sub cmbTTot_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTPCont.SelectedIndexChanged, cmbTPTot.SelectedIndexChanged, cmbTDCont.SelectedIndexChanged, cmbTDTot.SelectedIndexChanged, cmbCPUnder.SelectedIndexChanged
        Dim I As Integer = CType(eventSender, ComboBox).Tag
        ' The sender's Tag picks which hour grid SetGrid refreshes.
        SetGrid(I)
    End Sub

    Private Sub cmbCDCont_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCDCont.Leave
        With cmbCDCont
            Call CheckTextLeave(.Text, DL(1), DH(1), 0)
        End With
    End Sub

    Private Sub cmbSepaSN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSepaSN.Leave
        With cmbSepaSN
            Call CheckTextLeave(.Text, DL(2), DH(2), 0)
        End With
    End Sub

    Private Sub cmbSepaKN_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbSepaKN.Leave
        With cmbSepaKN
            ' Shares bounds pair 2 with cmbSepaSN.
            Call CheckTextLeave(.Text, DL(2), DH(2), 0)
        End With
    End Sub

    Private Sub cmbNSpan_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbNSpan.TextChanged
        Dim N, J, N0 As Integer

        If LoadF Then
            With cmbNSpan
                N = IVal(.Text)
                ' Text outside DL(3)..DH(3) leaves the grid as it is.
                If N >= DL(3) And N <= DH(3) Then
                    With dgvAfter
                        N0 = .ColumnCount
                        ' Width is 8 characters of row header from SetDGVAfter plus 4 per column
                        ' plus 2 pixels, e.g. N = 5 gives 28 characters + 2.
                        .Width = (8 + 4 * N) * FormCharWidth + 2
                        .ColumnCount = N
                        For J = 1 To N
                            .Columns(J - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                            .Columns(J - 1).Width = 4 * FormCharWidth
                            .Columns(J - 1).HeaderCell.Value = J.ToString()
                        Next J
                        ' Starts after the old column count, so earlier cells keep their edited
                        ' values. When the grid shrinks the loop does not run.
                        For J = N0 + 1 To N
                            .Rows(0).Cells(J - 1).Value = ParaCopy(SettingP).SAfter(J).ToString()
                        Next J

                        .ClearSelection()
                    End With
                End If
            End With
        End If
    End Sub

    Private Sub cmbNSpan_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbNSpan.Leave
        With cmbNSpan
            Call CheckTextLeave(.Text, DL(3), DH(3), 0)
        End With
    End Sub

    Private Sub cmbTDMin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbTDMin.Leave
        With cmbTDMin
            Call CheckTextLeave(.Text, DL(4), DH(4), 0)
        End With
    End Sub

    '展開情報：データグリッドビューのフォーカスがあるときの処理
    Private Sub DataGridView2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles dgvAfter.Enter, dgvTDTot.Enter, dgvTPCont.Enter, dgvTDCont.Enter, dgvTPTot.Enter, dgvCPUnder.Enter
        ' GridP remembers the last entered hour grid; Leave, MenuFill_Click and the right-click
        ' commit use it.
        GridP = CType(eventSender, DataGridView).Tag
        dgvHour(GridP).CurrentCell.Selected = True
    End Sub

    'データｸﾞﾘｯﾄﾞﾋﾞｭｰ2からフォーカスがはずれたときの処理
    Private Sub DataGridView2_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvAfter.Leave, dgvTDTot.Leave, dgvTPCont.Leave, dgvTDCont.Leave, dgvTPTot.Leave, dgvCPUnder.Leave
        ' Clears the grid recorded by Enter in GridP, not the sender.
        dgvHour(GridP).ClearSelection()
    End Sub

    'セルがダブルクリックされたときの処理
    Private Sub DataGridView2_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvAfter.CellDoubleClick, dgvTDTot.CellDoubleClick, dgvTPCont.CellDoubleClick, dgvTDCont.CellDoubleClick, dgvTPTot.CellDoubleClick, dgvCPUnder.CellDoubleClick

        'クリックされたセルが選択されたセル範囲外の場合、そのセルだけ選択する
        Dim g As Integer
        If e.ColumnIndex >= 0 And e.RowIndex >= 0 Then
            ' The grid's Tag is its index in dgvHour.
            g = CType(sender, DataGridView).Tag
            Call SetTextD(g, 0)
        End If
    End Sub

    'マウスのボタンが押されたときの処理
    Private Sub DataGridView2_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles dgvAfter.MouseDown, dgvTDTot.MouseDown, dgvTPCont.MouseDown, dgvTDCont.MouseDown, dgvTPTot.MouseDown, dgvCPUnder.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X1, X2 As Integer
        Dim g As Integer

        g = CType(sender, DataGridView).Tag

        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                If System.Windows.Forms.Control.ModifierKeys = Keys.Control Then
                    dgvHour(g).ClearSelection()
                End If
            Case System.Windows.Forms.MouseButtons.Right
                ' An open cell editor is committed to the grid it was opened on before the current
                ' cell moves.
                If TextF2 Then GetTextD(GridP)
                Call SetCellPos(dgvHour(g), eventArgs.X, eventArgs.Y)
                If Not OkF Then Exit Sub
                dgvHour(g).Select()
                Call GetSelectColumns(dgvHour(g), X1, X2)
                ' The fill menu is shown only when the selection spans more than one column, since
                ' filling copies the first column rightwards.
                If X1 <> X2 Then
                    ContextMenuStrip2.Show()
                    ContextMenuStrip2.Location = dgvHour(g).PointToScreen(New Point(eventArgs.X, eventArgs.Y))
                End If
        End Select

    End Sub

    'キーが押されたときの処理
    Private Sub DataGridView2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles dgvAfter.KeyPress, dgvTDTot.KeyPress, dgvTPCont.KeyPress, dgvTDCont.KeyPress, dgvTPTot.KeyPress, dgvCPUnder.KeyPress
        Dim g As Integer
        Dim KeyAscii As Integer

        g = CType(sender, DataGridView).Tag
        KeyAscii = Asc(e.KeyChar)
        Select Case KeyAscii
            ' Printable characters open the editor and pass the typed code along, Enter opens it
            ' with 0, and other control keys are ignored.
            Case Is > 31
                Call SetTextD(g, KeyAscii)
            Case 13
                Call SetTextD(g, 0)
        End Select
    End Sub

#End Region

End Class
