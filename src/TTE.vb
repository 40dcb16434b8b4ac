''' <summary>
''' Implements the editing layer over the table forms in FormDataA: menu edit commands on the
''' selected grid block, an eleven-slot undo/redo ring, rows generated or pruned from references in
''' table 7, sorting, and a resumable search and replace. Data moves between each table's global
''' arrays and its DataGridView1 through GetData, which copies grid to arrays only when ChangeF is
''' set, and SetData, which rewrites the grid and clears ChangeF. Every changing command saves the
''' before and after text of the affected block with SetDo. UnDo and ReDo read that slot back with
''' GetDo and replay it with SetBlockData, FillData, InsRow and DelRow. ReplaceTTD keeps its
''' position in shared state (SearchNo, PA, FoundF and static column indexes) and leaves each search
''' hit by throwing FoundException, so each call resumes where the last one stopped.
''' </summary>
Module TTE
    ''' <summary>
    ''' Row at which the last search or replace was started from EditDo; when a pass ends outside
    ''' table 7, ReplaceTTD scrolls back to this row and reselects its first cell.
    ''' </summary>
    Dim StartRow As Integer
    ''' <summary>
    ''' Form, row, and first and last column of the most recent block written in replace-all mode
    ''' (ReplaceP = 3). At the end of the run ReplaceTTD selects that block and stores it as the
    ''' position of the single undo entry for the whole run.
    ''' </summary>
    Dim LastForm, LastI, LastJA, LastJB As Integer
    ''' <summary>
    ''' Replacement text per column, indexes 1 to 14, read only when Replace1 writes a table 7 row.
    ''' A fresh ReplaceTTD run fills every slot with the replacement string. The table 7 pass then
    ''' overwrites columns 1 to 8 for each row it checks, with "$" keeping that row's current value.
    ''' </summary>
    Dim ReplaceW(14) As String

    '編集ウィンドウを表示する
    Public Sub FormEditShow(ByVal P As Integer)
        ' A minimized form is first returned to normal size; a form in any other window state is
        ' shown and activated as it is.
        With FormDataA(P)
            '最小化されている場合、通常の大きさにする
            If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
            .Show()
            .Activate()
        End With
    End Sub

    'コンボボックスに表名を入れる
    '  コン,勤,フ,臨,撮,単,発
    Public Sub SetCombo(ByVal ComboObj As ComboBox, _
        ByVal DataNo As Integer)
        ' The list is rebuilt from scratch on each call from the current array counts (DNC, DNR
        ' and so on), so it shows the arrays as last loaded, not grid edits that GetData has not
        ' yet copied. A DataNo with no Case, such as 6 or 7, yields only the trailing empty entry.
        With ComboObj
            Dim I, J As Integer
            .Items.Clear()
            Select Case DataNo
                Case 0 '科目
                    For I = 1 To DNC
                        .Items.Add(DataC(I, 1))
                    Next
                ' Names from DataC come first, then DataR, then the wildcard "*". With 3 and 2
                ' names the list holds 3 + 2 + 1 entries plus the final empty one, 7 in all.
                Case 1 'コマ
                    For I = 1 To DNC
                        .Items.Add(DataC(I, 1))
                    Next
                    For I = 1 To DNR
                        .Items.Add(DataR(I, 1))
                    Next
                    .Items.Add("*")
                Case 2 'コン
                    For I = 1 To DNT
                        .Items.Add(DataT(I, 1))
                    Next
                Case 3 '勤務
                    For I = 1 To DNS
                        .Items.Add(DataS(I, 1))
                    Next
                Case 4 'フ表
                    For I = 1 To DNF
                        .Items.Add(DataF(I, 1))
                    Next
                Case 5 '形式
                    ' The format choices are the fixed strings "1" to "10" and are not read from
                    ' any table.
                    For I = 1 To 10
                        .Items.Add(CStr(I))
                    Next
                Case 8 '勤集約
                    For I = 1 To DNB
                        .Items.Add(DataB(I))
                    Next
                Case 9 '時間集約
                    For I = 1 To DNS
                        .Items.Add(DataS(I, 1))
                    Next
                    For I = 1 To DNB
                        .Items.Add(DataB(I))
                    Next
                Case 10 '共通
                    For I = 1 To DNR
                        .Items.Add(DataR(I, 1))
                    Next
                Case 11 '記号
                    For I = 1 To DNH
                        .Items.Add(DataH(I))
                    Next
                Case 12 '日々時々刻々
                    ' The pairs from ChangeDHString, for every day 1 to NDay and hour 1 to DayHour
                    ' of that day, are listed only when ModeNo is 1. The "*" and "+" entries
                    ' below, each followed by hour labels 1 to NHour - 1, are added in every mode.
                    If ModeNo = 1 Then
                        For I = 1 To NDay
                            For J = 1 To DayHour(I)
                                .Items.Add(ChangeDHString(I, J))
                            Next
                        Next
                    End If
                    .Items.Add("*")
                    For J = 1 To NHour - 1
                        .Items.Add("*" & DHString(J))
                    Next
                    .Items.Add("+")
                    For J = 1 To NHour - 1
                        .Items.Add("+" & DHString(J))
                    Next
                Case 13 '変換
                    For I = 1 To DNC
                        .Items.Add(DataC(I, 1))
                    Next
                    For I = 1 To DNR
                        .Items.Add(DataR(I, 1))
                    Next
                Case 14 '分類
                    For I = 1 To 4
                        .Items.Add(Bunrui(I))
                    Next
            End Select
            ' The empty item goes last in every list, so a blank value can be chosen whatever
            ' DataNo is.
            .Items.Add("")
        End With
    End Sub
    '編集処理
    Public Sub EditDo(ByVal Index As Integer)
        ' Every command acts on the form whose index is ActiveFormDataNo. Each command that
        ' changes cells saves the block text before the change, and after it where that differs,
        ' then passes SetDo a code that UnDo and ReDo switch on. These codes are not the menu
        ' indexes: for example, clear stores 2 and row delete stores 10.
        Dim Dgv As DataGridView
        Dim UnitA, UnitB As String
        Dim RowA, RowB, UnitA1, UnitB1, ColA, ColB As Integer
        Dim UN, UG, Col1, Row1, Col2, Row2 As Integer
        Dim I, J As Integer
        With FormDataA(ActiveFormDataNo)
            '  [行];select
            GetSelectCells(.DataGridView1, UN, ColB, UG, ColA)
            ' The selection comes back as top row, left column, bottom row and right column,
            ' 1-based, in the order the block helpers take them. UnitA1 is the row count and
            ' UnitB1 the column count: rows 3 to 6 with columns 2 to 4 give 4 and 3.
            UnitA1 = UG - UN + 1
            UnitB1 = ColA - ColB + 1

            Select Case Index
                Case 1 '消去
                    ' The block goes to the clipboard before it is emptied, so the removed text
                    ' can still be pasted. The entry is recorded as code 2, with the old text for
                    ' undo and an empty redo text.
                    ClipT = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    SetClipData()
                    FillData(.DataGridView1, UN, ColB, UG, ColA, "")
                    SetDo(2, .FormNo, UN, ColB, UG, ColA, ClipT, "")
                Case 2 '複写
                    ClipT = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    SetClipData()
                Case 3 '貼付
                    ' No cell changes here: the selected block's text is appended to the clipboard
                    ' text. First the side with fewer columns is padded through AddNullData by the
                    ' difference; a 2-column clipboard and a 3-column selection pad the clipboard
                    ' by 1.
                    GetClipData()
                    UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    If ClipCN < UnitB1 Then
                        AddNullData(ClipT, UnitB1 - ClipCN)
                    ElseIf ClipCN > UnitB1 Then
                        AddNullData(UnitA, ClipCN - UnitB1)
                    End If
                    ClipT += UnitA
                    SetClipData()
                Case 4 '一括貼付
                    GetClipData()
                    ' A single selected cell is grown to the clipboard's size, clamped to the last
                    ' row MMax and last column JN. For example, 10 clipboard rows pasted at row 95
                    ' of a 100-row grid select rows 95 to 100. The redo text is then read back
                    ' from the grid, so it holds exactly what the grid contains after the paste.
                    If UN = UG And ColB = ColA Then
                        UG = UN + ClipRN - 1
                        ColA = ColB + ClipCN - 1
                        If UG > .MMax Then UG = .MMax
                        If ColA > .JN Then ColA = .JN
                        SetSelectCells(.DataGridView1, UN, ColB, UG, ColA)
                        UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                        SetBlockData(.DataGridView1, UN, ColB, UG, ColA, ClipT)
                        UnitB = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    Else
                        ' For a larger selection the clipboard text is used once, plus (rows - 1)
                        ' \ clipboard rows more times. A 7-row selection and a 3-row clipboard
                        ' give 1 + 6 \ 3 = 3 copies, 9 lines of text for the 7-row block.
                        UnitB = ClipT
                        For I = 1 To (UnitA1 - 1) \ ClipRN
                            UnitB += ClipT
                        Next
                        UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                        SetBlockData(.DataGridView1, UN, ColB, UG, ColA, UnitB)
                    End If
                    SetDo(3, .FormNo, UN, ColB, UG, ColA, UnitA, UnitB)
                Case 5 '横貼付
                    ' Horizontal paste copies the top row of the selection into every selected
                    ' row. The first row's text is repeated UnitA1 times (four times for rows 5 to
                    ' 8) and written over the whole block. Its undo entry is code 4.
                    UnitA = GetBlockData(.DataGridView1, UN, ColB, UN, ColA)
                    UnitB = ""
                    For I = 1 To UnitA1
                        UnitB = UnitB & UnitA
                    Next
                    UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    SetBlockData(.DataGridView1, UN, ColB, UG, ColA, UnitB)
                    SetDo(4, .FormNo, UN, ColB, UG, ColA, UnitA, UnitB)
                Case 6 '一括変換
                    ' Bulk convert saves the block and empties it. It is recorded as code 5, so
                    ' redo empties the block again.
                    UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    FillData(.DataGridView1, UN, ColB, UG, ColA, "")
                    SetDo(5, .FormNo, UN, ColB, UG, ColA, UnitA, "")
                Case 8 '行消去
                    ' Row clear puts the rows' text on the clipboard, then removes the rows with
                    ' DelRow, which shifts every lower row up. The True flag is stored with the
                    ' entry and handed to SetSelectDGV when the entry is replayed.
                    ClipT = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    SetClipData()
                    DelRow(.DataGridView1, UN, UG)
                    SetDo(6, .FormNo, UN, ColB, UG, ColA, ClipT, "", True)
                Case 9 '行複写
                    GetClipData()
                    ' When exactly one row is selected, the insert height comes from the clipboard
                    ' instead. ClipRN is cut down to the rows left before MMax (a 5-row clipboard
                    ' at row 98 of 100 gives 3). Those rows are checked free at the bottom,
                    ' inserted, selected and filled. Each early exit happens before any cell
                    ' changes, so no undo entry is left behind.
                    If UN = UG Then '選択が行全体の場合
                        If UN + ClipRN - 1 > .MMax Then
                            ClipRN = .MMax - UN + 1
                        End If
                        If CheckSpace(ClipRN) = 0 Then
                            '挿入のためのスペースが足りない
                            Exit Sub
                        End If
                        UG = UN + ClipRN - 1
                        InsRow(.DataGridView1, UN, UG)
                        SetSelectRows(.DataGridView1, UN, UG)
                        SetBlockData(.DataGridView1, UN, ColB, UG, ColA, ClipT)
                    Else
                        ' With several rows selected, exactly that many rows are inserted and the
                        ' clipboard is pasted into them.
                        If CheckSpace(UnitA1) = 0 Then
                            '挿入のためのスペースが足りない
                            Exit Sub
                        End If
                        InsRow(.DataGridView1, UN, UG)
                        SetBlockData(.DataGridView1, UN, ColB, UG, ColA, ClipT)
                    End If
                    SetDo(7, .FormNo, UN, ColB, UG, ColA, "", ClipT, True)
                Case 10 '行複数複写
                    GetClipData()
                    If CheckSpace(UnitA1) = 0 Then
                        '挿入のためのスペースが足りない
                        Exit Sub
                    End If
                    InsRow(.DataGridView1, UN, UG)
                    SetBlockData(.DataGridView1, UN, ColB, UG, ColA, ClipT)
                    SetDo(8, .FormNo, UN, ColB, UG, ColA, "", ClipT, True)
                    For I = 1 To UnitA1
                        J = InStr(ClipT, vbNewLine)
                        If J = 0 Then
                            ClipT = ""
                            Exit For
                        Else
                            ' Mid from J + 2 skips both characters of vbNewLine, CR and LF.
                            ClipT = Mid(ClipT, J + 2)
                        End If
                    Next
                    SetClipData()
                Case 11 '行空挿入
                    ' Blank insert has no text to keep, so both undo texts are empty; undo deletes
                    ' the rows and redo inserts them empty again.
                    If CheckSpace(UnitA1) = 0 Then
                        '挿入のためのスペースが足りない
                        Exit Sub
                    End If
                    InsRow(.DataGridView1, UN, UG)
                    SetDo(9, .FormNo, UN, ColB, UG, ColA, "", "", True)
                Case 12 '行削除
                    ' Row delete is row clear without the clipboard: the removed text survives
                    ' only in the undo entry (code 10), which reinserts and refills the rows.
                    UnitA = GetBlockData(.DataGridView1, UN, ColB, UG, ColA)
                    DelRow(.DataGridView1, UN, UG)
                    SetDo(10, .FormNo, UN, ColB, UG, ColA, UnitA, "", True)
                Case 14 '検索
                    ' ReplaceTTD matches against the global arrays, not the grids, and GetDataAll
                    ' is called first. Both search and replace reset SearchNo and record the start
                    ' form, so the dialog begins a new run from this form.
                    Call GetDataAll()
                    ReplaceF = False
                    SearchNo = 0
                    StartFormNo = .FormNo
                    CurrentFormNo = StartFormNo
                    optSelectF = False
                    .DataGridView1.ClearSelection()
                    .DataGridView1.CurrentCell = .DataGridView1.Rows(UN - 1).Cells(0)
                    ' In table 7, columns 1 to 8 of the start row are selected, because rows there
                    ' are matched as a whole; other tables mark a single cell.
                    If StartFormNo <> 7 Then
                        '一コマ以外の場合、セル選択
                        .DataGridView1.CurrentCell.Selected = True
                    Else
                        '一コマの場合、行選択
                        SetSelectCells(.DataGridView1, UN, 1, UN, 8)
                    End If
                    StartRow = UN
                    FormReplace.Text = "検索－" & FormMain.ActiveMdiChild.Text
                    FormReplace.ShowDialog()
                    ' ReplaceTTD moves CurrentFormNo as it jumps between tables, so after the
                    ' modal dialog closes, focus goes to the grid holding the last hit, which may
                    ' not be the starting one.
                    FormDataA(CurrentFormNo).DataGridView1.Focus()
                Case 15 '置換
                    Call GetDataAll()
                    ReplaceF = True
                    SearchNo = 0
                    StartFormNo = .FormNo
                    CurrentFormNo = StartFormNo
                    optSelectF = False
                    If StartFormNo <> 7 Then
                        '一コマ以外の場合、セル選択
                        .DataGridView1.ClearSelection()
                        .DataGridView1.CurrentCell = .DataGridView1.Rows(UN - 1).Cells(0)
                        .DataGridView1.CurrentCell.Selected = True
                    Else
                        ' In table 7, a selection that already spans several whole rows is kept,
                        ' and only in that case is optSelectF set True. Otherwise the start row's
                        ' columns 1 to 8 are selected, as for search.
                        If UN <> UG AndAlso CheckSelectRow(FormDataA(7).DataGridView1) Then
                            '一コマの場合、既に行選択されている
                            .DataGridView1.ClearSelection()
                            .DataGridView1.CurrentCell = .DataGridView1.Rows(UN - 1).Cells(0)
                            SetSelectRows(.DataGridView1, UN, UG)
                            optSelectF = True
                        Else
                            '一コマの場合
                            .DataGridView1.ClearSelection()
                            .DataGridView1.CurrentCell = .DataGridView1.Rows(UN - 1).Cells(0)
                            SetSelectCells(.DataGridView1, UN, 1, UN, 8)
                        End If
                    End If
                    StartRow = UN
                    FormReplace.Text = "置換－" & FormMain.ActiveMdiChild.Text
                    FormReplace.ShowDialog()
                    FormDataA(CurrentFormNo).DataGridView1.Focus()
                Case 16 '行自動挿入
                    AutoAppend(.FormNo)
                Case 17 '行自動消去
                    AutoDelete(.FormNo)
                Case 18 'コマデータ自動作成
                    ' AutoMake always works from table 10's selection and writes into table 7,
                    ' whichever form is active; the two commands above work on the active form's
                    ' table.
                    AutoMake()
            End Select
        End With
    End Sub

    '元に戻す
    Public Sub UnDo()
        ' Undoes the entry at DoIndex. GetDo reads it and brings back its form, scroll position
        ' and selection before the change is reversed.
        Dim A, B As String
        A = "" : B = ""
        Dim Index, FormNo, Row1, Col1, Row2, Col2 As Integer
        Dim UnitN, I As Integer
        Dim UnitAll1 As String
        Dim UnitAll2 As String
        Dim TopRow As Boolean
        UnitAll1 = "" : UnitAll2 = ""
        Try
            ' If reading or showing the entry throws, the user is told it cannot be undone, and
            ' the whole history is reset instead.
            GetDo(Index, FormNo, Row1, Col1, Row2, Col2, UnitAll1, UnitAll2, TopRow)
        Catch ex As Exception
            MsgOkI("元に戻せません。")
            ResetDo()
            Exit Sub
        End Try
        ' The slot is marked undone by negating its code, after the code has been read. DoIndex
        ' then steps back one slot, wrapping from 0 to 10. ReDo negates the code back before
        ' reading the slot.
        DoMenu(DoIndex) = -DoMenu(DoIndex)
        DoIndex -= 1
        If DoIndex < 0 Then DoIndex = 10
        With FormDataA(FormNo)
            ' Cases are SetDo codes. Codes 2, 3, 4, 5 and 11 (clear, bulk paste, horizontal paste,
            ' bulk convert, single replace) write the saved text back. Codes 6 and 10 (row clear,
            ' row delete) reinsert and refill the rows. Codes 7, 8 and 9 (row copy, multiple row
            ' copy, blank insert) delete the inserted rows. Codes 13 and 15 blank the generated
            ' rows. Codes 14 and 16 restore the saved snapshot.
            Select Case Index
                Case 1 '消去
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 2 '複写
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 3 '貼付
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 4 '一括貼付
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 5 '横貼付
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 6 '一括変換
                    InsRow(.DataGridView1, Row1, Row2)
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 7 '行消去
                    DelRow(.DataGridView1, Row1, Row2)
                Case 8 '行複写
                    DelRow(.DataGridView1, Row1, Row2)
                Case 9 '行複数複写
                    DelRow(.DataGridView1, Row1, Row2)
                Case 10 '行空挿入
                    InsRow(.DataGridView1, Row1, Row2)
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 11 '行削除
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 12 '置換
                    ' Code 12 holds a whole replace-all run. A is "count," followed by one record
                    ' per block, "form,row,first column,last column,old text", each ended by CR; B
                    ' holds the new texts, one per CR. The records are read from local string
                    ' copies, so the stored slot stays intact for ReDo. Each record restores its
                    ' own form's cells and marks that form changed.
                    UnitN = DoReadVal(UnitAll1)
                    For I = 1 To UnitN
                        Call DoReadPara(UnitAll1, UnitAll2, FormNo, Row1, Col1, Col2, A, B)
                        With FormDataA(FormNo)
                            SetBlockData(.DataGridView1, Row1, Col1, Row1, Col2, A)
                            .ChangeF = True
                        End With
                    Next
                Case 13 '行自動挿入
                    FillData(.DataGridView1, Row1, Col1, Row2, Col2, "")
                Case 14 '行自動消去
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                Case 15 '行自動作成
                    FillData(.DataGridView1, Row1, Col1, Row2, Col2, "")
                Case 16 '並べ替え
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll1)
                    ' After a sort is undone, the current cell moves to the top-left cell.
                    .DataGridView1.CurrentCell = .DataGridView1.Rows(0).Cells(0)
            End Select
        End With
        FormMain.SetMenuDo()
    End Sub

    'やり直し
    Public Sub ReDo()
        Dim A, B As String
        A = "" : B = ""
        Dim Index, FormNo, Row1, Col1, Row2, Col2 As Integer
        Dim UnitAll1 As String
        Dim UnitN, I As Integer
        Dim UnitAll2 As String
        Dim TopRow As Boolean
        UnitAll1 = "" : UnitAll2 = ""
        ' Redo first moves forward one slot, wrapping from 10 to 0, and restores the code's sign
        ' before GetDo reads the slot, so Index comes back positive. Unlike UnDo, an exception
        ' from GetDo is not caught here.
        DoIndex += 1
        If DoIndex > 10 Then DoIndex = 0
        DoMenu(DoIndex) = -DoMenu(DoIndex)
        Call GetDo(Index, FormNo, Row1, Col1, Row2, Col2, UnitAll1, UnitAll2, TopRow)
        With FormDataA(FormNo)
            ' Each case repeats the change with the saved after text, or repeats its effect
            ' directly. Codes 2 and 5 empty the block again, 6 and 10 delete the rows, 7 and 8
            ' reinsert and refill them, and 9 reinserts empty rows.
            Select Case Index
                Case 1 '消去
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 2 '複写
                    FillData(.DataGridView1, Row1, Col1, Row2, Col2, "")
                Case 3 '貼付
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 4 '一括貼付
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 5 '横貼付
                    FillData(.DataGridView1, Row1, Col1, Row2, Col2, "")
                Case 6 '一括変換
                    DelRow(.DataGridView1, Row1, Row2)
                Case 7 '行消去
                    InsRow(.DataGridView1, Row1, Row2)
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 8 '行複写
                    InsRow(.DataGridView1, Row1, Row2)
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 9 '行複数複写
                    InsRow(.DataGridView1, Row1, Row2)
                Case 10 '行空挿入
                    DelRow(.DataGridView1, Row1, Row2)
                Case 11 '行削除
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 12 '置換
                    ' Replays a replace-all run record by record, writing each new text from B
                    ' over the form, row and column range read from A.
                    UnitN = DoReadVal(UnitAll1)
                    For I = 1 To UnitN
                        Call DoReadPara(UnitAll1, UnitAll2, FormNo, Row1, Col1, Col2, A, B)
                        With FormDataA(FormNo)
                            SetBlockData(.DataGridView1, Row1, Col1, Row1, Col2, B)
                            .ChangeF = True
                        End With
                    Next
                Case 13 '行自動挿入
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 14 '行自動消去
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 15 '行自動作成
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                Case 16 '並べ替え
                    SetBlockData(.DataGridView1, Row1, Col1, Row2, Col2, UnitAll2)
                    .DataGridView1.CurrentCell = .DataGridView1.Rows(0).Cells(0)
            End Select
        End With
        FormMain.SetMenuDo()
    End Sub

    '行自動挿入
    Private Sub AutoAppend(ByVal QW As Integer)
        ' Adds to table QW every name that table 7 rows VNA + 1 to DNA use in the matching column
        ' but that table QW lacks. For unit groups, table 2 rows VNC + 1 to DNC, column 3, are
        ' scanned instead. New names are appended to the array, counted in L and gathered in ST,
        ' one per line. The grid then gets the same text in column 1, just below the old last row
        ' FF.
        Dim FF As Integer
        Dim WAW As String
        Dim Row1, I, Col1, Row2, Col2, L As Integer
        Dim K As Integer
        Dim ST As String
        Dim OverF As Boolean = False
        Dim OverMsg As String = "個数が多いため、追加できないデータがありました。"
        ' Grid edits are copied into the arrays first, so the existing names searched below
        ' include any not yet read back.
        Call GetData(QW)
        ST = "" : L = 0
        Select Case QW
            Case 3 '単位
                FF = DNF
                For I = VNA + 1 To DNA
                    WAW = DataA(I, 6)
                    If WAW > "" Then
                        K = SearchF(WAW)
                        If K = 0 Then
                            ' Each table has its own size limit: 100 here, 300 for table 4, 200
                            ' for tables 5 and 6, 30 for table 9 and 50 for table 11. Reaching it
                            ' stops the scan at once and sets OverF; names already added stay
                            ' added and are still written to the grid.
                            If DNF >= 100 Then
                                OverF = True
                                Exit For
                            End If
                            DNF += 1
                            DataF(DNF, 1) = WAW
                            ST &= WAW & vbNewLine
                            L += 1
                        End If
                    End If
                Next
            Case 4 '科目
                FF = DNS
                For I = VNA + 1 To DNA
                    WAW = DataA(I, 2)
                    If WAW > "" Then
                        K = SearchS(WAW)
                        If K = 0 Then
                            If DNS >= 300 Then
                                OverF = True
                                Exit For
                            End If
                            DNS += 1
                            DataS(DNS, 1) = WAW
                            ST &= WAW & vbNewLine
                            L += 1
                        End If
                    End If
                Next
            Case 5 '校時
                FF = DNB
                For I = VNA + 1 To DNA
                    WAW = DataA(I, 5)
                    If WAW > "" Then
                        K = SearchB(WAW)
                        If K = 0 Then
                            If DNB >= 200 Then
                                OverF = True
                                Exit For
                            End If
                            DNB += 1
                            DataB(DNB) = WAW
                            ST &= WAW & vbNewLine
                            L += 1
                        End If
                    End If
                Next
            Case 6 'コマ
                FF = DNR
                For I = VNA + 1 To DNA
                    WAW = DataA(I, 3)
                    ' A column 3 value is new only when it is not "*", is not a name in DataC
                    ' (SearchC returns 0) and is not already in DataR.
                    If WAW > "" And WAW <> "*" Then
                        K = SearchC(WAW)
                        If K = 0 Then
                            K = SearchR(WAW)
                            If K = 0 Then
                                If DNR >= 200 Then
                                    OverF = True
                                    Exit For
                                End If
                                DNR += 1
                                DataR(DNR, 1) = WAW
                                ST &= WAW & vbNewLine
                                L += 1
                            End If
                        End If
                    End If
                Next
            Case 9 '単位組
                FF = UnitGN
                For I = VNC + 1 To DNC
                    WAW = DataC(I, 3)
                    If WAW > "" Then
                        ' Unit groups are searched inline. When no name matches, Col1 ends at
                        ' UnitGN + 1 and becomes the new count, so a name repeated later in the
                        ' scan is found and added only once.
                        For Col1 = 1 To UnitGN
                            If UnitName(Col1) = WAW Then Exit For
                        Next
                        If Col1 > UnitGN Then
                            If UnitGN >= 30 Then
                                OverF = True
                                Exit For
                            End If
                            UnitGN = Col1
                            UnitName(UnitGN) = WAW
                            ST &= WAW & vbNewLine
                            L += 1
                        End If
                    End If
                Next
            Case 11 '共通
                FF = DNH
                For I = VNA + 1 To DNA
                    WAW = DataA(I, 7)
                    If WAW > "" Then
                        K = SearchH(WAW)
                        If K = 0 Then
                            If DNH >= 50 Then
                                OverF = True
                                Exit For
                            End If
                            DNH += 1
                            DataH(DNH) = WAW
                            ST &= WAW & vbNewLine
                            L += 1
                        End If
                    End If
                Next
        End Select
        ' With nothing added, the message says whether the size limit was the reason.
        If L = 0 Then
            If OverF = False Then
                WAW = "追加するデータはありませんでした。"
            Else
                WAW = OverMsg
            End If
        Else
            ' The new names fill rows FF + 1 to FF + L of column 1; 40 existing units and 3 new
            ' ones give rows 41 to 43. Undo code 13 blanks this block, and redo writes ST back.
            Row1 = FF + 1 : Col1 = 1 : Row2 = FF + L : Col2 = 1
            SetTopRow(FormDataA(QW).DataGridView1, Row1)
            SetBlockData(FormDataA(QW).DataGridView1, Row1, Col1, Row2, Col2, ST)
            FormDataA(QW).DataGridView1.CurrentCell = FormDataA(QW).DataGridView1.Rows(Row1 - 1).Cells(Col1 - 1)
            SetSelectCells(FormDataA(QW).DataGridView1, Row1, Col1, Row2, Col2)
            SetDo(13, QW, Row1, Col1, Row2, Col2, "", ST)
            ' Str puts a leading space before a positive number, and Mid from 2 drops it, so L = 3
            ' gives "3".
            WAW = Mid(Str(L), 2) & "個のデータを追加しました。"
            If OverF Then WAW += vbNewLine & OverMsg
        End If
        MsgOkI(WAW)
    End Sub

    '行自動消去
    Private Sub AutoDelete(ByVal QW As Integer)
        ' Removes entries of table QW that no table 7 row VNA + 1 to DNA refers to; entries 1 to
        ' the table's VN count are kept whatever happens. KCL marks the referenced indexes. A
        ' search that finds nothing returns 0, which only marks KCL(0), and the compaction never
        ' reads KCL(0).
        Dim KCL() As Boolean
        Dim WA, WB As String
        Dim I, J As Integer
        Dim K, UK, NE, OLDNE, DelN, K1 As Integer
        Dim Row1, Col1, Row2, Col2 As Integer
        ' Indexes 0 to 300 cover the largest table limit used in AutoAppend.
        ReDim KCL(300)
        Call GetData(QW)
        Col2 = FormDataA(QW).JN
        Select Case QW
            Case 3 '単位
                UK = VNF : NE = DNF
                For I = VNA + 1 To DNA
                    WA = DataA(I, 6)
                    If WA > "" Then
                        J = SearchF(WA)
                        KCL(J) = True
                    End If
                Next
                ' Entries after UK are copied down over the gaps in their order, with K1 the next
                ' kept position. With UK = 2, NE = 6 and only entries 3 and 5 referenced, entry 3
                ' stays, entry 5 moves to 4, DNF becomes 4 and DelN is 2.
                K1 = UK : DelN = 0
                For K = UK + 1 To NE
                    If KCL(K) Then
                        K1 += 1
                        ' Col2 holds the grid's column count JN, so every column moves with its
                        ' entry.
                        For Col1 = 1 To Col2
                            DataF(K1, Col1) = DataF(K, Col1)
                        Next
                    Else
                        DelN += 1
                    End If
                Next
                DNF = K1
            Case 4 '科目
                UK = VNS : NE = DNS
                For I = VNA + 1 To DNA
                    WA = DataA(I, 2)
                    If WA > "" Then
                        J = SearchS(WA)
                        KCL(J) = True
                    End If
                Next
                K1 = UK : DelN = 0
                For K = UK + 1 To NE
                    If KCL(K) Then
                        K1 += 1
                        For Col1 = 1 To Col2
                            DataS(K1, Col1) = DataS(K, Col1)
                        Next
                    Else
                        DelN += 1
                    End If
                Next
                DNS = K1
            Case 5 '校時
                UK = VNB : NE = DNB
                For I = VNA + 1 To DNA
                    WA = DataA(I, 5)
                    If WA > "" Then
                        J = SearchB(WA)
                        KCL(J) = True
                    End If
                Next
                K1 = UK : DelN = 0
                For K = UK + 1 To NE
                    If KCL(K) Then
                        K1 += 1
                        DataB(K1) = DataB(K)
                    Else
                        DelN += 1
                    End If
                Next
                DNB = K1
            Case 6 'コマ
                UK = VNR : NE = DNR
                For I = VNA + 1 To DNA
                    WA = DataA(I, 3)
                    If WA > "" And WA <> "*" Then
                        J = SearchC(WA)
                        ' Names defined in DataC are not entries of this table, so only values
                        ' absent from DataC mark a DataR entry.
                        If J = 0 Then
                            OLDNE = SearchR(WA)
                            KCL(OLDNE) = True
                        End If
                    End If
                Next
                K1 = UK : DelN = 0
                For K = UK + 1 To NE
                    If KCL(K) Then
                        K1 += 1
                        For Col1 = 1 To Col2
                            DataR(K1, Col1) = DataR(K, Col1)
                        Next
                    Else
                        DelN += 1
                    End If
                Next
                DNR = K1
            Case 11 '共通
                UK = VNH : NE = DNH
                For I = VNA + 1 To DNA
                    WA = DataA(I, 7)
                    If WA > "" Then
                        J = SearchH(WA)
                        KCL(J) = True
                    End If
                Next
                K1 = UK : DelN = 0
                For K = UK + 1 To NE
                    If KCL(K) Then
                        K1 += 1
                        DataH(K1) = DataH(K)
                    Else
                        DelN += 1
                    End If
                Next
                DNH = K1
        End Select
        If DelN = 0 Then
            MsgOkI("削除するデータはありませんでした。")
        Else
            ' The undo block covers rows UK + 1 to the old count NE across all columns. It is read
            ' from the grid before and after SetData refills it from the compacted arrays, so undo
            ' and redo restore full snapshots. SetData blanks rows past the new count, which is
            ' why the block runs to NE.
            Row1 = UK + 1 : Col1 = 1 : Row2 = NE : Col2 = Col2
            SetTopRow(FormDataA(QW).DataGridView1, Row1)
            WA = GetBlockData(FormDataA(QW).DataGridView1, Row1, Col1, Row2, Col2)
            Call SetData(QW)
            WB = GetBlockData(FormDataA(QW).DataGridView1, Row1, Col1, Row2, Col2)
            FormDataA(QW).DataGridView1.CurrentCell = FormDataA(QW).DataGridView1.Rows(Row1 - 1).Cells(Col1 - 1)
            SetSelectCells(FormDataA(QW).DataGridView1, Row1, Col1, Row2, Col2)
            SetDo(14, QW, Row1, Col1, Row2, Col2, WA, WB)
            MsgOkI(Mid(Str(DelN), 2) & "個のデータを削除しました。")
        End If
    End Sub

    '行自動作成  コマデータに日直・単位を追加する
    Private Sub AutoMake()
        Dim WA, WB As String
        Dim Col, I As Integer
        Dim J, K As Integer
        Dim UnitD1, UN, UG, C1, C2 As Integer
        Dim Row1, Col1, Row2, Col2 As Integer
        ' For one unit-group column, lists the DataC rows whose column 3 names that group; indexes
        ' 1 to 100 are available.
        Dim KCL(100) As Integer
        '  [行]select
        GetSelectCells(FormDataA(10).DataGridView1, UN, C1, UG, C2)
        ' The selection is read from table 10's grid whichever form is active. GetData(10) then
        ' refreshes UnitS, UnitG and UnitD if that grid was edited.
        Call GetData(10)
        UnitD1 = 0 : WB = ""
        ' For each selected column the matching DataC rows are collected first. Each selected row
        ' with a positive count then adds one line per match, and UnitD1 counts the lines written.
        For Col = C1 To C2
            WA = UnitName(Col)
            J = 0
            For I = 1 To DNC
                If DataC(I, 3) = WA Then
                    J += 1
                    KCL(J) = I
                End If
            Next
            If J > 0 Then
                For Row1 = UN To UG
                    ' Each positive count produces one line per matching DataC row: subject name,
                    ' DataC name and the count, separated by tabs. A column with 2 matching rows
                    ' and a count of 3 gives two lines ending in 3. Only UnitS x UnitG is current:
                    ' UnitD keeps counts deleted since beyond it.
                    If Row1 <= UnitS And Col <= UnitG Then K = UnitD(Row1, Col) Else K = 0
                    If K > 0 Then
                        For I = 1 To J
                            WB &= DataS(Row1, 1) & vbTab & DataC(KCL(I), 1) & vbTab & Mid(Str(K), 2) & vbNewLine
                        Next
                        UnitD1 += J
                    End If
                Next
            End If
        Next
        ' Lines go after the last non-empty row of table 7, in columns 2 to 4, with the end row
        ' clamped to MMax; 120 used rows and 5 lines fill rows 121 to 125. Undo code 15 blanks
        ' this block.
        If WB > "" Then
            DNA = GetDataN(7)
            Row1 = DNA + 1 : Col1 = 2 : Row2 = DNA + UnitD1 : Col2 = 4 : If Row2 > FormDataA(7).MMax Then Row2 = FormDataA(7).MMax
            SetTopRow(FormDataA(7).DataGridView1, Row1)
            SetBlockData(FormDataA(7).DataGridView1, Row1, Col1, Row2, Col2, WB)
            FormDataA(7).DataGridView1.CurrentCell = FormDataA(7).DataGridView1.Rows(Row1 - 1).Cells(Col1 - 1)
            SetSelectCells(FormDataA(7).DataGridView1, Row1, Col1, Row2, Col2)
            SetDo(15, 7, Row1, Col1, Row2, Col2, "", WB)
            MsgOkI("コマデータに" & Mid(Str(UnitD1), 2) & "個のデータを追加しました。")
        End If
    End Sub

    '行の並べ替えによるデータ変更
    Public Sub DoOrder(ByVal FormNo As Integer, ByVal I1 As Integer, ByVal I2 As Integer)
        ' Writes the already reordered arrays of table FormNo to its grid. Rows I1 to I2, across
        ' all JN columns, are read before and after SetData and recorded as undo code 16. The form
        ' is hidden while its grid is rewritten and shown again at the end. ChangeF is set after
        ' SetData has cleared it, and WriteF is set too.
        Dim I3, I4 As Integer
        Dim WA, WB As String
        FormDataA(FormNo).Visible = False
        With FormDataA(FormNo).DataGridView1
            I3 = 1 : I4 = FormDataA(FormNo).JN
            WA = GetBlockData(FormDataA(FormNo).DataGridView1, I1, I3, I2, I4)
            SetData(FormNo)
            WB = GetBlockData(FormDataA(FormNo).DataGridView1, I1, I3, I2, I4)
            ' The current cell moves to the first row and keeps its column.
            .CurrentCell = .Rows(0).Cells(.CurrentCell.ColumnIndex)
        End With
        SetDo(16, FormNo, I1, I3, I2, I4, WA, WB)
        FormDataA(FormNo).ChangeF = True
        WriteF = True
        FormEditShow(FormNo)
    End Sub

    '挿入の行スペースのチェック
    ' 戻り値
    '   0 ... スペースがない
    '   1 ... スペースが足りる
    Private Function CheckSpace(ByVal L As Integer) As Integer
        ' InsRow pushes the bottom L rows off the grid, so insertion goes ahead only when rows
        ' MMax - L + 1 to MMax of the active form are empty in every column. With MMax = 100 and L
        ' = 3, rows 98 to 100 are checked. On failure the error message is shown here and 0 is
        ' returned.
        Dim I, J As Integer
        With FormDataA(ActiveFormDataNo)
            For I = .MMax - L + 1 To .MMax
                For J = 1 To .JN
                    If CStr(.DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                        MsgOkE("挿入のためのスペースが足りません。")
                        Return 0
                    End If
                Next
            Next
            Return 1
        End With
    End Function
    '行を消去
    Public Sub DelRow(ByVal dgv As DataGridView, _
                      ByVal RowA As Integer, ByVal RowB As Integer)
        ' Removes rows RowA to RowB (1-based) by copying each row L places up, top to bottom, then
        ' blanking the last L rows. It works over RowCount and ColumnCount, not MMax and JN:
        ' deleting rows 3 to 4 of 10 moves rows 5 to 10 up to 3 to 8 and empties rows 9 and 10.
        Dim L As Integer = RowB - RowA + 1
        With dgv
            For WR = RowA - 1 To .RowCount - L - 1
                For WC = 0 To .ColumnCount - 1
                    .Rows(WR).Cells(WC).Value = .Rows(WR + L).Cells(WC).Value
                Next
            Next
            For WR = .RowCount - L To .RowCount - 1
                For WC = 0 To .ColumnCount - 1
                    .Rows(WR).Cells(WC).Value = ""
                Next
            Next
        End With
    End Sub
    '行の挿入
    Public Sub InsRow(ByVal dgv As DataGridView, _
                      ByVal RowA As Integer, ByVal RowB As Integer)
        ' Opens L empty rows at RowA to RowB by copying rows L places down, starting from the
        ' bottom so no row is overwritten before it is read. The last L rows of the grid are lost,
        ' and EditDo checks them with CheckSpace first. Inserting at rows 3 to 4 of 10 moves rows
        ' 3 to 8 to 5 to 10 and empties rows 3 and 4.
        Dim L As Integer = RowB - RowA + 1
        With dgv
            For WR = .RowCount - L - 1 To RowA - 1 Step -1
                For WC = 0 To .ColumnCount - 1
                    .Rows(WR + L).Cells(WC).Value = .Rows(WR).Cells(WC).Value
                Next
            Next
            For WR = RowA To RowB
                For WC = 0 To .ColumnCount - 1
                    .Rows(WR - 1).Cells(WC).Value = ""
                Next
            Next
        End With
    End Sub
    '元に戻す作業の標準手順
    Public Sub SetDo(ByVal PW As Integer, ByVal QW As Integer, ByVal Row1 As Integer, ByVal Col1 As Integer, ByVal Row2 As Integer, ByVal Col2 As Integer, ByVal A As String, ByVal B As String, Optional ByVal RowF As Boolean = False)
        ' Writes one history entry into the next slot of the ring of 11 slots, 0 to 10. The code,
        ' form, block corners, undo text, redo text and row flag are stored together with the
        ' grid's first visible row and column, so GetDo can scroll back to the same view.
        DoIndex += 1
        If DoIndex > 10 Then DoIndex = 0
        DoMenu(DoIndex) = PW       '0:なし
        DoFormNo(DoIndex) = QW
        DoIS(DoIndex) = Row1 : DoJS(DoIndex) = Col1 : DoIE(DoIndex) = Row2 : DoJE(DoIndex) = Col2
        DoA(DoIndex) = A : DoB(DoIndex) = B
        DoRowF(DoIndex) = RowF
        Dim I As Integer  'クリア
        ' The following slot's code is zeroed to mark it empty, which cuts off entries undone
        ' before this edit. After 11 edits the oldest slot is reused.
        I = DoIndex + 1
        If I > 10 Then I = 0
        DoMenu(I) = 0
        DoTopRow(DoIndex) = FormDataA(QW).DataGridView1.FirstDisplayedScrollingRowIndex
        DoLeftCol(DoIndex) = FormDataA(QW).DataGridView1.FirstDisplayedScrollingColumnIndex
        FormMain.SetMenuDo()
        WriteF = True
        ' Code 12 can touch several forms in one run, so ChangeF is left alone here; UnDo and ReDo
        ' set it for each record instead.
        If PW <> 12 Then FormDataA(QW).ChangeF = True
    End Sub

    Private Sub GetDo(ByRef PW As Integer, ByRef QW As Integer, ByRef Row1 As Integer, ByRef Col1 As Integer, ByRef Row2 As Integer, ByRef Col2 As Integer, ByRef A As String, ByRef B As String, ByRef RowF As Boolean)
        ' Reads the slot at DoIndex without moving DoIndex, then shows the form and restores its
        ' scroll position; a stored scroll position that no longer fits the grid is ignored.
        PW = DoMenu(DoIndex)       '0:なし
        QW = DoFormNo(DoIndex)
        Row1 = DoIS(DoIndex) : Col1 = DoJS(DoIndex) : Row2 = DoIE(DoIndex) : Col2 = DoJE(DoIndex)
        A = DoA(DoIndex) : B = DoB(DoIndex)
        RowF = DoRowF(DoIndex)
        FormEditShow(QW)
        Try
            FormDataA(QW).DataGridView1.FirstDisplayedScrollingRowIndex = DoTopRow(DoIndex)
            FormDataA(QW).DataGridView1.FirstDisplayedScrollingColumnIndex = DoLeftCol(DoIndex)
        Catch ex As Exception
        End Try
        With FormDataA(QW)
            With .DataGridView1
                Try
                    ' If the stored cell lies outside the grid, UnitS and UnitG are raised to the
                    ' stored end row and column, SetTitleL rebuilds form QW's grid from them, and
                    ' the cell is set again. A second failure propagates to the caller.
                    .CurrentCell = .Rows(Row1 - 1).Cells(Col1 - 1)
                Catch ex As System.ArgumentOutOfRangeException
                    If .RowCount < Row2 Then UnitS = Row2
                    If .ColumnCount < Col2 Then UnitG = Col2
                    'データの表示を更新する
                    SetTitleL(QW)
                    .CurrentCell = .Rows(Row1 - 1).Cells(Col1 - 1)
                End Try
            End With
            SetSelectDGV(.DataGridView1, Row1, Col1, Row2, Col2, RowF)
        End With
        WriteF = True
        If PW <> 12 Then FormDataA(QW).ChangeF = True
    End Sub

    'やり直し等のための編集履歴テーブルを初期化する
    Public Sub ResetDo()
        ' Empties the history by returning DoIndex to 0 and clearing every code and both texts.
        DoIndex = 0
        Array.Clear(DoMenu, 0, DoMenu.Length)
        Array.Clear(DoA, 0, DoA.Length)
        Array.Clear(DoB, 0, DoB.Length)
        FormMain.SetMenuDo()
    End Sub

    Private Sub DoReadPara(ByRef A As String, ByRef B As String, ByRef QW As Integer, ByRef I As Integer, ByRef J1 As Integer, ByRef J2 As Integer, ByRef DA As String, ByRef DB As String)
        ' Consumes one replace record: from A, four comma-ended integers (form, row, first and
        ' last column) and the old text up to CR; from B, the new text up to CR. Both strings are
        ' ByRef and shortened, so repeated calls walk the records in order.
        QW = DoReadVal(A) : I = DoReadVal(A) : J1 = DoReadVal(A) : J2 = DoReadVal(A)
        DA = DoReadStr(A, vbCr)
        DB = DoReadStr(B, vbCr)
    End Sub

    '区切り記号","までの数字の値を読む
    Public Function DoReadVal(ByRef A As String) As Integer
        ' Returns the number before the first comma and removes it, with the comma, from A; with
        ' no comma the rest of A is used and A becomes empty. For "12,3,x" it returns 12 and
        ' leaves "3,x". Val reads only a leading number, so a field that does not begin with one
        ' gives 0.
        Dim J As Integer
        Dim WA As String
        J = InStr(A, ",")
        If J = 0 Then
            WA = A
            A = ""
        Else
            WA = Left(A, J - 1)
            A = Mid(A, J + 1)
        End If
        Return CInt(Val(WA))
    End Function
    Public Function DoReadStr(ByRef A As String, ByVal Sepa As String) As String
        ' Works like DoReadVal with any separator and returns the text itself. Only one character
        ' after the match is removed, which fits single-character separators such as vbCr.
        Dim J As Integer
        Dim WA As String
        J = InStr(A, Sepa)
        If J = 0 Then
            WA = A
            A = ""
        Else
            WA = Left(A, J - 1)
            A = Mid(A, J + 1)
        End If
        Return WA
    End Function

    'データをデータグリッドに転送する
    Public Sub SetData(ByVal QW As Integer)
        ' Copies table QW from its global array into the grid. NE is set from the array count,
        ' SetNo sets the row headers, rows 1 to NE are filled, and rows NE + 1 to MMax are blanked
        ' across JN columns. The grid then matches the array, so ChangeF is cleared and GetData
        ' will not copy the grid back until an edit sets it again.
        With FormDataA(QW)
            Dim I, J, Row1, Col1, MaxG1, UnitD1, PN As Integer
            Dim MaxS1, Row2, MaxG2 As Integer
            Select Case QW
                Case 1 'コンポーネント
                    .NE = DNT
                    Call SetNo(QW)
                    'データ
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataT(I, J)
                        Next
                    Next
                Case 2 '教員
                    .NE = DNC
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To 3
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataC(I, J)
                        Next
                        '講座名
                        .DataGridView1.Rows(I - 1).Cells(3).Value = DataC(I, 5)
                    Next
                Case 3 '単位
                    .NE = DNF
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataF(I, J)
                        Next
                    Next
                Case 4 '科目
                    .NE = DNS
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataS(I, J)
                        Next
                    Next
                Case 5 '校時
                    .NE = DNB
                    Call SetNo(QW)
                    For I = 1 To .NE
                        .DataGridView1.Rows(I - 1).Cells(0).Value = DataB(I)
                    Next
                Case 6 'コマ
                    .NE = DNR
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataR(I, J)
                        Next
                    Next
                Case 7 '日直
                    .NE = DNA
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataA(I, J)
                        Next
                    Next
                Case 8 '時数
                    .NE = DNL
                    Call SetNo(QW)
                    For I = 1 To .NE
                        For J = 1 To .JN
                            .DataGridView1.Rows(I - 1).Cells(J - 1).Value = DataL(I, J)
                        Next
                    Next
                Case 9 '単位組
                    .NE = UnitGN
                    Call SetNo(QW)
                    For I = 1 To .NE
                        .DataGridView1.Rows(I - 1).Cells(0).Value = UnitName(I)
                    Next
                Case 10 'コマデータ
                    ' Table 10 is a matrix of counts. SetTitleL sizes it, sets its headers and
                    ' sets NE, and only counts above zero are written, as text.
                    .NoF = False
                    Call SetTitleL(QW)
                    For Row1 = 1 To UnitS
                        For Col1 = 1 To UnitG
                            PN = UnitD(Row1, Col1)
                            If PN > 0 Then .DataGridView1.Rows(Row1 - 1).Cells(Col1 - 1).Value = PN.ToString
                        Next
                    Next
                Case 11 '共通
                    .NE = DNH
                    Call SetNo(QW)
                    For I = 1 To .NE
                        .DataGridView1.Rows(I - 1).Cells(0).Value = DataH(I)
                    Next
            End Select
            '残りはクリアする
            For I = .NE + 1 To .MMax
                For J = 1 To .JN
                    .DataGridView1.Rows(I - 1).Cells(J - 1).Value = ""
                Next
            Next
            'カレントセル表示
            ' 優先は IB, 次が 1行目
            If .IB <= .MMax Then
                Row1 = .IB - 1
            Else
                Row1 = .MMax - 1
            End If
            SetTopRow(.DataGridView1, Row1)
            .DataGridView1.CurrentCell = .DataGridView1.Rows(Row1).Cells(0)
            '変更フラグをクリア
            .ChangeF = False
        End With
    End Sub

    Private Sub SetNo(ByVal QW As Integer)
        Dim I As Integer
        Dim MaxS1 As Integer  '最大行数
        Dim DG As DataGridView
        MaxS1 = FormDataA(QW).MMax
        DG = FormDataA(QW).DataGridView1
        ' Row headers are either the numbers 1 to MMax or, when NoF is False, the DataS column 1
        ' names for every row up to MMax.
        If FormDataA(QW).NoF Then
            'No
            For I = 1 To MaxS1
                DG.Rows(I - 1).HeaderCell.Value = I.ToString
            Next
        Else
            '名称　行見出し
            For I = 1 To MaxS1
                DG.Rows(I - 1).HeaderCell.Value = DataS(I, 1)
            Next
        End If
    End Sub

    'タイトルをセットする
    '  QW:表番号
    Public Sub SetTitleL(ByVal QW As Integer)
        ' Sizes form QW's grid from the larger of DNS and UnitS for rows and of UnitGN and UnitG
        ' for columns, each at least 1; DNS = 40 and UnitS = 45 give 45 rows. Names beyond the
        ' real counts are blanked, so the extra rows and columns get empty headers.
        Dim ST As String
        ' Gives the settings section, such as "FormData10", passed to GetKeyInt; Mid drops the
        ' space Str puts before the number.
        ST = "FormData" & Mid(Str(QW), 2)
        With FormDataA(QW)
            Dim I, J, MaxG1, MaxS1 As Integer
            '該当データの行と列を拡張する
            '  見出し
            If DNS < UnitS Then MaxS1 = UnitS Else MaxS1 = DNS
            If MaxS1 = 0 Then MaxS1 = 1
            If UnitGN < UnitG Then MaxG1 = UnitG Else MaxG1 = UnitGN
            If MaxG1 = 0 Then MaxG1 = 1
            For J = UnitGN + 1 To MaxG1
                UnitName(J) = ""
            Next
            For I = DNS + 1 To MaxS1
                DataS(I, 1) = ""
            Next
            ' MMax, JN and NE all follow the new size, and IB is reset to 1, so SetData puts the
            ' current cell on the first row.
            .MMax = MaxS1   '行の最大数
            .JN = MaxG1     '列の数
            .NE = MaxS1
            .IB = 1
            With .DataGridView1
                .SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
                .RowCount = MaxS1
                .ColumnCount = MaxG1
                ' Widths come from GetKeyInt with section ST and a key per column. The defaults
                ' are computed from LenS and CharWidth for the header column and from each group
                ' name for the data columns.
                .RowHeadersWidth = GetKeyInt(ST, "ColWidth0", (LenS + 6) * CharWidth + 2)
                .TopLeftHeaderCell.Value = "科目"
                For I = 1 To MaxS1
                    .Rows(I - 1).HeaderCell.Value = DataS(I, 1)
                Next
                For J = 1 To MaxG1
                    .Columns(J - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(J - 1).HeaderCell.Value = UnitName(J)
                    .Columns(J - 1).Width = _
                        GetKeyInt(ST, "ColWidth" & Mid(Str(J), 2), GetCellWidth(UnitName(J), 8))
                Next
            End With
        End With
    End Sub

    'データをデータグリッドから配列に転送する
    Public Sub GetData(ByVal QW As Integer)
        Dim I, J As Integer
        With FormDataA(QW)
            ' Runs only after the grid was edited, and clears ChangeF at the end, so a second call
            ' with no edits in between does nothing.
            If .ChangeF = False Then Exit Sub  '変更されていなければ実行しない
            ' The new count is the last row holding any text, so blank rows inside the table are
            ' kept as empty entries.
            .NE = GetDataN(QW)   '行数を新たに定める
            Select Case QW
                Case 1 'コンポーネント
                    DNT = .NE
                    For I = 1 To DNT
                        For J = 1 To .JN
                            DataT(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 2 '教員
                    DNC = .NE
                    For I = 1 To DNC
                        For J = 1 To 3
                            DataC(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                        ' DataC column 4 has no grid column and is blanked on every read.
                        DataC(I, 4) = ""
                        DataC(I, 5) = .DataGridView1.Rows(I - 1).Cells(3).Value
                    Next
                Case 3 '単位
                    DNF = .NE
                    For I = 1 To DNF
                        For J = 1 To .JN
                            DataF(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 4 '科目
                    DNS = .NE
                    For I = 1 To DNS
                        For J = 1 To .JN
                            DataS(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 5 '校時
                    DNB = .NE
                    For I = 1 To DNB
                        DataB(I) = .DataGridView1.Rows(I - 1).Cells(0).Value
                    Next
                Case 6 'コマ
                    DNR = .NE
                    For I = 1 To DNR
                        For J = 1 To .JN
                            DataR(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 7 '日直
                    DNA = .NE
                    For I = 1 To DNA
                        For J = 1 To .JN
                            DataA(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 8 '時数
                    DNL = .NE
                    For I = 1 To DNL
                        For J = 1 To .JN
                            DataL(I, J) = .DataGridView1.Rows(I - 1).Cells(J - 1).Value
                        Next
                    Next
                Case 9 '単位組
                    UnitGN = .NE
                    For I = 1 To UnitGN
                        UnitName(I) = .DataGridView1.Rows(I - 1).Cells(0).Value
                    Next
                Case 10 'コマデータ
                    ' Table 10 reads rows up to the last non-empty row, and columns up to the last
                    ' non-empty column within those rows. IVal turns each cell into a count.
                    UnitS = .NE : UnitG = GetUnitN(QW)
                    For I = 1 To UnitS
                        For J = 1 To UnitG
                            UnitD(I, J) = IVal(.DataGridView1.Rows(I - 1).Cells(J - 1).Value)
                        Next
                    Next
                Case 11 '共通
                    DNH = .NE
                    For I = 1 To DNH
                        DataH(I) = .DataGridView1.Rows(I - 1).Cells(0).Value
                    Next
            End Select
            '変更フラグをクリア
            .ChangeF = False
        End With
    End Sub

    '行数を求める
    Public Function GetDataN(ByVal QW As Integer) As Integer
        ' Scans up from MMax and returns the first row with text in any of the JN columns, or 0
        ' for an empty grid; filled rows 1, 2 and 5 give 5.
        Dim I, J As Integer
        With FormDataA(QW)
            For I = .MMax To 1 Step -1
                For J = 1 To .JN
                    If CStr(.DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                        Return I
                    End If
                Next
            Next
        End With
        Return 0
    End Function

    '列数を求める
    Private Function GetUnitN(ByVal QW As Integer) As Integer
        ' Works like GetDataN by columns but looks only at rows 1 to NE, so NE must already be
        ' set, as GetData does just before calling it.
        Dim I, J As Integer
        With FormDataA(QW)
            For J = .JN To 1 Step -1
                For I = 1 To .NE
                    If CStr(.DataGridView1.Rows(I - 1).Cells(J - 1).Value) > "" Then
                        Return J
                    End If
                Next
            Next
        End With
        Return 0   '該当データなし
    End Function


    '置換を実行する
    Public Sub ReplaceTTD()
        ' Runs one step of a search, or one whole replace-all, over the tables linked to
        ' StartFormNo. Each start table is searched in numbered phases held in SearchNo: usually
        ' the table itself, then its referencing column in table 7. In search and one-by-one
        ' replace, FindNow stops at the first hit by throwing FoundException; SearchNo, PA, FoundF
        ' and the static JA and JB keep the place for the next call. In replace-all (ReplaceP = 3)
        ' every hit is replaced and counted in Z.
        Dim KA As Integer
        Dim I, Z, J As Integer
        ' Static, so the column of a hit in the multi-column scans of DataR and DataL is still
        ' known when the next call resumes.
        Static JA, JB As Integer
        Dim Hit As Boolean
        Dim WA, WB As String
        Dim ClipA, ClipB As String
        ClipA = "" : ClipB = ""
        Try
            WA = FindW(StartFormNo, 1, 1)
            WB = FindW(StartFormNo, 2, 1)
            'Z:項目数
            Z = 0
            ' On a fresh run every ReplaceW slot gets the replacement text, so table 7 columns
            ' reached from other tables receive WB. On a resumed run the slots are kept, so a
            ' one-by-one replace in table 7 writes the values built for the row shown last.
            If FoundF = False Then
                For I = 1 To 14
                    ReplaceW(I) = WB
                Next
            End If
            Select Case StartFormNo
                Case 1
                    ' The SearchNo test lets a resumed call skip phases already finished. Each
                    ' phase sets SearchNo to its own number before searching, so a throw leaves it
                    ' there. PA = 1 after a phase makes the next phase start from the top, subject
                    ' to FindNext's lower bound.
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 1 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNT)

                        ' A match is whole-cell equality with WA in column 1. The scan starts at
                        ' PA, where FindNext has placed the first row to check.
                        For I = PA To DNT
                            If DataT(I, 1) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)
                        For I = PA To DNA
                            If DataA(I, 1) = WA Then '開始学年
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 2
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 2 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNC)
                        For I = PA To DNC
                            If DataC(I, 1) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 6
                        ' DataR is scanned across columns 2 to 14 of each row. FindNext sets JA to
                        ' 2 or steps it past the last hit, and JA goes back to 2 after each row so
                        ' later rows are scanned in full.
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNR, 2, 14)
                        For I = PA To DNR
                            For J = JA To 14
                                If DataR(I, J) = WA Then
                                    JB = J : JA = J
                                    FindNow(KA, I, JA, JB, _
                                        WA, WB, ClipA, ClipB, Z)
                                End If
                            Next
                            JA = 2
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 3 Then
                        SearchNo = 3
                        KA = 7 : JA = 3 : JB = 3
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)
                        For I = PA To DNA
                            If DataA(I, 3) = WA Then '講座
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 3
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 3 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNF)

                        For I = PA To DNF
                            If DataF(I, 1) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 6 : JB = 6
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)

                        For I = PA To DNA
                            If DataA(I, 6) = WA Then '単位
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 4
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 4 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNS)
                        For I = PA To DNS
                            If DataS(I, 1) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 2 : JB = 2
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)
                        For I = PA To DNA
                            If DataA(I, 2) = WA Then '科目
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 5
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 5 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNB)
                        For I = PA To DNB
                            If DataB(I) = WA Then
                                FindNow(KA, I, JA, JB, _
                                     WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 5 : JB = 5
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)
                        For I = PA To DNA
                            If DataA(I, 5) = WA Then '校時
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 6
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 6 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNR)
                        For I = PA To DNR
                            If DataR(I, 1) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 3 : JB = 3
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)
                        For I = PA To DNA
                            If DataA(I, 3) = WA Then 'コマ
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 11
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 11 : JA = 1 : JB = 1
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNH)

                        For I = PA To DNH
                            If DataH(I) = WA Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                        PA = 1
                    End If
                    If SearchNo <= 2 Then
                        SearchNo = 2
                        KA = 7 : JA = 7 : JB = 7
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)

                        For I = PA To DNA
                            If DataA(I, 7) = WA Then '共通
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                ' Table 7 compares whole rows against its eight find fields, with "$" matching any
                ' value. The replace fields build ReplaceW for the row, and "$" there keeps the
                ' row's current value. This scan ends at PB rather than DNA.
                Case 7
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 7 : JA = 1 : JB = 8
                        FindNext(KA, JA, JB, _
                                 WA, WB, VNA)

                        For I = PA To PB
                            '全項目が一致する場合に、置換する
                            Hit = True
                            ' For a row starting a, b, c, with find fields "$", "b", "$" and
                            ' replace fields "$", "x", "$", the row matches and ReplaceW begins a,
                            ' x, c. A mismatch stops the column loop early, but then Hit is False
                            ' and the partly built ReplaceW is not written.
                            For J = 1 To 8
                                If FindW(KA, 1, J) <> "$" Then
                                    If FindW(KA, 1, J) <> DataA(I, J) Then
                                        Hit = False   '違う場合
                                        Exit For
                                    End If
                                End If
                                If FindW(KA, 2, J) = "$" Then
                                    ReplaceW(J) = DataA(I, J)
                                Else '文字列があるときは文字列を置換する
                                    ReplaceW(J) = FindW(KA, 2, J)
                                End If
                            Next
                            If Hit Then
                                FindNow(KA, I, JA, JB, _
                                    WA, WB, ClipA, ClipB, Z)
                            End If
                        Next
                    End If
                Case 8
                    If SearchNo <= 1 Then
                        SearchNo = 1
                        KA = 8
                        ' Table 8 is searched only in its own columns 1 and 2, with no fixed rows
                        ' (VN of 0).
                        FindNext(KA, JA, JB, _
                                 WA, WB, 0, 1, 2)

                        For I = PA To DNL
                            For J = JA To 2
                                If DataL(I, J) = WA Then
                                    JB = J : JA = J
                                    FindNow(KA, I, JA, JB, _
                                        WA, WB, ClipA, ClipB, Z)
                                End If
                            Next
                            JA = 1
                        Next
                    End If
            End Select

            ' Reaching this point means no FoundException was thrown, so every phase ran to its
            ' end. In replace-all the run becomes one undo entry, code 12, placed at the last
            ' replaced block, with the record count before the old-text records. Otherwise the
            ' search reports that it has ended.
            If ReplaceP = 3 Then
                If Z > 0 Then
                    '前のデータを選択解除する
                    FormDataA(CurrentFormNo).DataGridView1.ClearSelection()

                    FormEditShow(LastForm)
                    With FormDataA(LastForm)
                        SetTopRow(.DataGridView1, LastI)
                        .DataGridView1.CurrentCell = .DataGridView1.Rows(LastI - 1).Cells(LastJA - 1)
                        SetSelectCells(.DataGridView1, LastI, LastJA, LastI, LastJB)
                    End With
                    CurrentFormNo = LastForm
                    SetDo(12, LastForm, LastI, LastJA, LastI, LastJB, FnSet(Z) & ClipA, ClipB)
                    MsgOkI(Mid(Str(Z), 2) & "個のデータを置換しました。")
                Else
                    MsgOkE("検索データが見つかりませんでした。")
                End If
            Else
                MsgOkE("検索が終了しました。")
            End If
            ' Outside table 7 the view returns to the start form and row, and CurrentFormNo
            ' follows it.
            If StartFormNo <> 7 Then
                '前のデータを選択解除する
                FormDataA(CurrentFormNo).DataGridView1.ClearSelection()
                FormEditShow(StartFormNo)
                With FormDataA(StartFormNo)
                    SetTopRow(.DataGridView1, StartRow)
                    .DataGridView1.CurrentCell = .DataGridView1.Rows(StartRow - 1).Cells(0)
                    .DataGridView1.CurrentCell.Selected = True
                End With
                CurrentFormNo = StartFormNo
            End If
            ' Resetting SearchNo and FoundF makes the next call start a new run; when a hit is
            ' thrown, the empty Catch below skips this reset, so the stopped search can resume.
            SearchNo = 0
            FoundF = False
        Catch Ex As FoundException
        End Try
    End Sub

    '次の検索データを求める
    Private Sub FindNext(ByVal QW As Integer, ByRef JA As Integer, ByVal JB As Integer, _
                ByVal WA As String, ByVal WB As String, ByVal VN As Integer, Optional ByVal JS As Integer = 0, Optional ByVal JE As Integer = 0)
        ' Prepares a phase. On a fresh phase PA is raised to at least L, which is 1, or VN + 1 in
        ' ModeNo 3 when ReplaceP is above 1, so rows up to VN are passed over; JA starts at JS for
        ' multi-column scans. On a resumed phase, the hit shown last is replaced first when
        ' ReplaceP is 2 (undo code 11), and then the position moves on past it.
        Dim ClipA, ClipB As String
        ClipA = "" : ClipB = ""
        Dim L As Integer
        If FoundF = False Then
            L = 1
            If ModeNo = 3 And ReplaceP > 1 Then
                L = VN + 1
            End If
            If PA < L Then PA = L '現在行+1
            If JS > 0 Then JA = JS
            VNX = VN
        Else '1回目以降の場合、当該セルを置換する
            If ReplaceP = 2 Then
                Replace1(QW, PA, JA, JB, WA, WB, ClipA, ClipB)
                SetDo(11, QW, PA, JA, PA, JB, ClipA, ClipB)
            End If
            If JS = 0 Then
                PA += 1
            Else
                ' With JS = 2 and JE = 14, a hit at column 5 resumes at column 6 of the same row,
                ' and a hit at column 14 of row 10 resumes at row 11, column 2. When JS is 0 the
                ' scan always resumes on the next row.
                If JA < JE Then
                    JA += 1
                Else
                    PA += 1
                    JA = JS
                End If
            End If
            FoundF = False
        End If
    End Sub

    '次の検索データを求める
    Private Sub FindNow(ByVal QW As Integer, ByVal I As Integer, ByVal JA As Integer, ByVal JB As Integer, _
                        ByVal WA As String, ByVal WB As String, ByRef ClipA As String, ByRef ClipB As String, ByRef RepN As Integer)
        ' In replace-all each hit is replaced at once and appended as an undo record, for example
        ' "6,12,3,3,old" plus CR to ClipA and "new" plus CR to ClipB; the last position is kept
        ' for the final selection. Otherwise the hit is selected on its form, PA and FoundF are
        ' set so the next call resumes here, and FoundException unwinds straight out of
        ' ReplaceTTD's loops.
        Dim DA, DB As String
        DA = "" : DB = ""
        If ReplaceP = 3 Then '連続置換の場合
            Replace1(QW, I, JA, JB, WA, WB, DA, DB)
            ClipA &= FnSet(QW) & FnSet(I) & FnSet(JA) & FnSet(JB) & DA & vbCr
            ClipB &= DB & vbCr
            RepN += 1
            LastForm = QW : LastI = I : LastJA = JA : LastJB = JB
        Else   '検索の場合
            '前のデータを選択解除する
            FormDataA(CurrentFormNo).DataGridView1.ClearSelection()
            FormEditShow(QW)
            With FormDataA(QW)
                SetTopRow(.DataGridView1, I)
                .DataGridView1.CurrentCell = .DataGridView1.Rows(I - 1).Cells(JA - 1)
                SetSelectCells(.DataGridView1, I, JA, I, JB)
            End With
            CurrentFormNo = QW
            PA = I
            FoundF = True
            Throw New FoundException("")
        End If
    End Sub

    '置換を実行する
    Private Sub Replace1(ByVal QW As Integer, ByVal I As Integer, ByVal JA As Integer, ByVal JB As Integer, _
                        ByVal WA As String, ByVal WB As String, ByRef DA As String, ByRef DB As String)
        Dim Dgv As DataGridView
        Dim J As Integer
        With FormDataA(QW)
            ' A form whose LoadF is False is shown and then hidden before its grid is written.
            If .LoadF = False Then
                .Show()
                .Visible = False
            End If
            Dgv = FormDataA(QW).DataGridView1
            ' For table 7, ReplaceW goes into columns JA to JB of both array and grid, and old and
            ' new values come back joined by tabs; columns 2 to 4 give "a", tab, "b", tab, "c",
            ' after Mid drops the leading tab. Other tables write WB into the one cell, and since
            ' hits are whole-cell matches the old value is WA.
            If QW = 7 Then '一コマの場合
                DA = "" : DB = ""
                For J = JA To JB
                    DA &= vbTab & DataA(I, J)
                    DB &= vbTab & ReplaceW(J)
                    DataA(I, J) = ReplaceW(J)
                    Dgv.Rows(I - 1).Cells(J - 1).Value = ReplaceW(J)
                Next
                DA = Mid(DA, 2) : DB = Mid(DB, 2)
            Else   'その他の場合
                DA = WA : DB = WB
                Select Case QW
                    Case 1
                        DataT(I, JA) = WB
                    Case 2
                        DataC(I, JA) = WB
                    Case 3
                        DataF(I, JA) = WB
                    Case 4
                        DataS(I, JA) = WB
                    Case 5
                        DataB(I) = WB
                    Case 6
                        DataR(I, JA) = WB
                    Case 11
                        DataH(I) = WB
                    Case 8
                        DataL(I, JA) = WB
                End Select
                Dgv.Rows(I - 1).Cells(JA - 1).Value = WB
            End If
        End With
    End Sub
    Private Function FnSet(ByVal A As Integer) As String
        ' For values of zero or more, Str adds a leading space that Mid drops, so FnSet(12) gives
        ' "12,", the field format DoReadVal reads back.
        Return Mid(Str(A), 2) & ","
    End Function

    'データの並べ替えを行う
    '  選択ソートを行った後に、
    '  DoOrder() を呼び出し、下請けでデータの再編成を行う
    Public Sub SortTTD()
        ' Sorts rows VN + 1 to DN of the active table by column 1, ascending, using a selection
        ' sort on copies of the keys. FI carries each key's original row, so whole rows can be
        ' gathered into TempA in sorted order and copied back; rows up to VN keep their places.
        ' The work arrays hold rows up to 300 and TempA columns up to 14, which bound EndI and
        ' ColN.
        Dim FA(300) As String
        Dim FI(300) As Integer
        Dim TempA(300, 14) As String
        Dim QW As Integer
        Dim I, J, I1 As Integer
        QW = ActiveFormDataNo
        Dim StartI As Integer
        Dim EndI As Integer
        Dim MaxI As Integer
        Dim ColN As Integer
        ColN = FormDataA(QW).JN
        ' Grid edits are read into the arrays first, so the sort covers them as well.
        GetData(QW)
        Select Case QW
            Case 3 '単位
                StartI = VNF + 1 : EndI = DNF
                'Iを一意に定める
                For I = StartI To EndI
                    FA(I) = DataF(I, 1)
                    FI(I) = I
                Next
                ' With keys C, A, B in rows 1 to 3, the first pass picks A and swaps, giving keys
                ' A, C, B with FI 2, 1, 3, and TempA row 1 copies source row 2. The next passes
                ' pick B (source 3) and then C (source 1).
                For I = StartI To EndI
                    MaxI = I
                    For J = I + 1 To EndI
                        If FA(MaxI) > FA(J) Then MaxI = J
                    Next
                    Swap(FA(I), FA(MaxI))
                    Swap(FI(I), FI(MaxI))
                    I1 = FI(I)
                    For J = 1 To ColN
                        TempA(I, J) = DataF(I1, J)
                    Next
                Next
                For I = StartI To EndI
                    For J = 1 To ColN
                        DataF(I, J) = TempA(I, J)
                    Next
                Next
            Case 4 '科目
                StartI = VNS + 1 : EndI = DNS
                'Iを一意に定める
                For I = StartI To EndI
                    FA(I) = DataS(I, 1)
                    FI(I) = I
                Next
                For I = StartI To EndI
                    MaxI = I
                    For J = I + 1 To EndI
                        If FA(MaxI) > FA(J) Then MaxI = J
                    Next
                    Swap(FA(I), FA(MaxI))
                    Swap(FI(I), FI(MaxI))
                    I1 = FI(I)
                    For J = 1 To ColN
                        TempA(I, J) = DataS(I1, J)
                    Next
                Next
                For I = StartI To EndI
                    For J = 1 To ColN
                        DataS(I, J) = TempA(I, J)
                    Next
                Next
            Case 5 '校時
                StartI = VNB + 1 : EndI = DNB
                'Iを一意に定める
                For I = StartI To EndI
                    FA(I) = DataB(I)
                    FI(I) = I
                Next
                For I = StartI To EndI
                    MaxI = I
                    For J = I + 1 To EndI
                        If FA(MaxI) > FA(J) Then MaxI = J
                    Next
                    Swap(FA(I), FA(MaxI))
                    Swap(FI(I), FI(MaxI))
                    TempA(I, 1) = DataB(FI(I))
                Next
                For I = StartI To EndI
                    DataB(I) = TempA(I, 1)
                Next
            Case 6 'コマ
                StartI = VNR + 1 : EndI = DNR
                'Iを一意に定める
                For I = StartI To EndI
                    FA(I) = DataR(I, 1)
                    FI(I) = I
                Next
                For I = StartI To EndI
                    MaxI = I
                    For J = I + 1 To EndI
                        If FA(MaxI) > FA(J) Then MaxI = J
                    Next
                    Swap(FA(I), FA(MaxI))
                    Swap(FI(I), FI(MaxI))
                    I1 = FI(I)
                    For J = 1 To ColN
                        TempA(I, J) = DataR(I1, J)
                    Next
                Next
                For I = StartI To EndI
                    For J = 1 To ColN
                        DataR(I, J) = TempA(I, J)
                    Next
                Next
            Case 11 '共通
                StartI = VNH + 1 : EndI = DNH
                'Iを一意に定める
                For I = StartI To EndI
                    FA(I) = DataH(I)
                    FI(I) = I
                Next
                For I = StartI To EndI
                    MaxI = I
                    For J = I + 1 To EndI
                        If FA(MaxI) > FA(J) Then MaxI = J
                    Next
                    Swap(FA(I), FA(MaxI))
                    Swap(FI(I), FI(MaxI))
                    TempA(I, 1) = DataH(FI(I))
                Next
                For I = StartI To EndI
                    DataH(I) = TempA(I, 1)
                Next
        End Select

        ' DoOrder writes the sorted arrays to the grid and records the before and after blocks as
        ' undo code 16.
        DoOrder(QW, StartI, EndI)
    End Sub

End Module
