' Collects the options for printing or exporting a timetable, fills the controls from shared
' settings on Load, and writes them back in GetOption before any output starts. Every output path
' calls GetOption first, which sets the range PA..PB and list PP, stores header, paper,
' orientation and margins, and calls SetPage. Preview and both print buttons set OutPutNo 1 and
' let PrintDocument1's PrintPage handler call PrintTTM once per page. Clipboard (OutPutNo 2) and
' Ctrl+F file output (OutPutNo 3) call PrintTTM directly without the print document. MenuNo
' decides which option group is shown and which shared arrays are read and written.
Option Strict Off
Option Explicit On
Friend Class FormPrintM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copies of TKomaN, TKomaL and TKomaF for the current MenuNo, so list edits reach the
    ''' shared arrays only through GetOption. TKomaN1 counts the selected entries, from 1 to 3.
    ''' </summary>
    Dim TKomaN1 As Integer
	''' <summary>
	''' Index 0 is unused; entries 1 to 3 hold indexes into TKomaItem in display order.
	''' </summary>
	Dim TKomaL1(3) As Integer
	''' <summary>
	''' Selection flag for each position in TKomaL1; selected positions are kept at the front.
	''' </summary>
	Dim TKomaF1(3) As Boolean
	''' <summary>
	''' Index 0 is an empty placeholder so TKomaL1 values 1 to 3 can index the names directly.
	''' </summary>
	Dim TKomaItem() As String = {"", "科目名", "クラス名", "特別教室名"}

    Private Sub FormPrintM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        'フォームロード
        LoadForm(Me, Nothing)
        Me.Text = TitleA

        'プリンターの設定
        If PrinterName Is Nothing Then PrinterName = PrintDocument1.PrinterSettings.PrinterName
        ' If the combo ends up with no printers, the form closes, because the paper-size list and
        ' every print path depend on a selected printer.
        SetPrinterName(cmbPrinterName)
        If cmbPrinterName.Items.Count = 0 Then Me.Close()
        'ラベル番号
        If MenuNo < 7 Then LabelNo = (MenuNo - 1) Mod 3 + 1 Else LabelNo = 2

        '印刷範囲
		If AllPrintMF(LabelNo) Then
			optAll.Checked = True
			btnSelect.Enabled = False
			LabelSelStart.Enabled = False
			LabelSelEnd.Enabled = False
			Label3.Enabled = False
		Else
			optSelect.Checked = True
			btnSelect.Enabled = True
			LabelSelStart.Enabled = True
			LabelSelEnd.Enabled = True
			Label3.Enabled = True
		End If
		' DisplayLabel reads SelectedNo(LabelNo, 1) and the entry at SelectedN, so at least one
		' selected item is forced here.
		If SelectedN(LabelNo) = 0 Then
			SelectedN(LabelNo) = 1
			SelectedNo(LabelNo, 1) = 1
		End If
		DisplayLabel()

		'出力先（印刷：クリップボード）
		If PrintOutF Then
			chkClip.Checked = False
			btnClip.Enabled = False
			btnPrinter.Enabled = UsableA
			btnPreview.Enabled = UsableA
			btnPrint.Enabled = UsableA
		Else
			chkClip.Checked = True
			btnClip.Enabled = UsableA
			btnPrinter.Enabled = False
			btnPreview.Enabled = False
			btnPrint.Enabled = False
		End If

		'その他の項目
		grpKomaT.Visible = False
		grpKomaC.Visible = False
		grpKomaF.Visible = False
		' The three option groups share one position; only the group for the current MenuNo is
		' made visible.
		grpKomaC.Location = grpKomaT.Location
		grpKomaF.Location = grpKomaT.Location
		If MenuNo < 7 Then
			'曜日、時限軸
			chkAxis.Visible = True
			chkAxisTitle.Visible = False
			chkAxis.Checked = WeekVF(MenuNo)
			' The axis-title box is enabled only for MenuNo 1 when the axis is shown and output
			' goes to the printer, the same rule chkAxis_CheckedChanged applies later.
			If MenuNo = 1 And WeekVF(MenuNo) And PrintOutF Then chkAxisTitle.Enabled = True
			chkAxisTitle.Checked = TNameVF(MenuNo)

			Select Case MenuNo
				Case 1, 4
					grpKomaT.Visible = True
					' Copies the shared order and count into the working fields and marks the
					' first TKomaN1 positions as selected.
					TKomaN1 = TKomaN(MenuNo)
					Dim i As Integer
					For i = 1 To 3
						TKomaL1(i) = TKomaL(MenuNo, i)
						If i <= TKomaN1 Then TKomaF1(i) = True
					Next i
					SetTKoma()
					If MenuNo = 1 Then chkAxisTitle.Visible = True
				Case 2, 5
					grpKomaC.Visible = True
					If MenuNo = 5 Then chkItemAll.Visible = True Else chkItemAll.Visible = False
					chkTNameC.Checked = TNameF(MenuNo)
					chkFNameC.Checked = FNameF(MenuNo)
					chkItemAll.Checked = ItemAllF(MenuNo)
				Case 3, 6
					grpKomaF.Visible = True
					chkTNameF.Checked = TNameF(MenuNo)
					chkSNameF.Checked = SNameF(MenuNo)
			End Select
			chkSpp.Visible = True
			chkSpp.Checked = SppPrintF(MenuNo)
			If MenuNo < 4 Then btnSepa.Visible = True Else btnSepa.Visible = False
			chkMark.Enabled = True
			txtMark.Enabled = True
		Else
			chkAxis.Visible = False
			chkAxisTitle.Visible = False
			chkSpp.Visible = False
			btnSepa.Visible = False
			chkMark.Enabled = False
			txtMark.Enabled = False
		End If

		'ヘッダー
		chkTitle.Checked = HTitleF
		chkName.Checked = HNameF
		chkDate.Checked = HDateF
		chkTime.Checked = HTimeF
		chkPage.Checked = HPageF
		chkMark.Checked = HMarkF
		txtTitle.Text = HTitle2
		txtMark.Text = HMark

		'ページ設定
		If Landscape Then optLand.Checked = True Else optPort.Checked = True
        txtMarginTop.Text = MarginTopM
        txtMarginBottom.Text = MarginBottomM
        txtMarginLeft.Text = MarginLeftM
        txtMarginRight.Text = MarginRightM

        cmbPrinterName.Select()
    End Sub

    Private Sub FormPrintM_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' Opens the help topic for timetable printing.
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "時間割の印刷.htm")
        End If
    End Sub

    Private Sub ToFile_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only Ctrl+F is handled; the file output is otherwise unreachable from the form.
        If Not eventArgs.Control Then Exit Sub
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F
                If UsableA Then ToFile()
        End Select
    End Sub

    Private Sub FormPrintM_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the form's own state; option values are saved only through GetOption when output
        ' runs.
        SaveForm(Me, Nothing)
    End Sub

    Private Sub cmbPrinterName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrinterName.SelectedIndexChanged
        'プリンター設定
        Dim PS As System.Drawing.Printing.PaperSize
        ' The paper list is rebuilt for each printer because paper sizes differ between printers.
        PrintDocument1.PrinterSettings.PrinterName = cmbPrinterName.Text
        cmbPaperSize.Items.Clear()
        cmbPaperSize.DisplayMember = "PaperName"
        For Each PS In PrintDocument1.PrinterSettings.PaperSizes
            cmbPaperSize.Items.Add(PS)
            ' Selects the entry whose kind matches the saved PaperKind; if several match, the last
            ' one stays selected.
            If PS.Kind.ToString = PaperKind Then cmbPaperSize.SelectedIndex = cmbPaperSize.Items.Count - 1
        Next PS
        ' Falls back to the printer's first paper size when the saved kind is not offered.
        If cmbPaperSize.SelectedIndex < 0 Then cmbPaperSize.SelectedIndex = 0
    End Sub

    Private Sub optAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optAll.CheckedChanged
        If Not optAll.Checked Then Exit Sub
        btnSelect.Enabled = False
        LabelSelStart.Enabled = False
        LabelSelEnd.Enabled = False
        Label3.Enabled = False
    End Sub

    Private Sub optSelect_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSelect.CheckedChanged
        If Not optSelect.Checked Then Exit Sub
        btnSelect.Enabled = True
        LabelSelStart.Enabled = True
        LabelSelEnd.Enabled = True
        Label3.Enabled = True
    End Sub

    Private Sub chkAxis_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAxis.CheckedChanged
        ' The axis title applies only to MenuNo 1, and only when printing rather than copying to
        ' the clipboard.
        If MenuNo <> 1 Then Exit Sub
        If chkAxis.Checked And (Not chkClip.Checked) Then
            chkAxisTitle.Enabled = True
        Else
            chkAxisTitle.Enabled = False
        End If
    End Sub

	Private Sub lstTKoma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstTKoma.Click
		Dim C2, C3 As Integer

		Dim C1 As Integer = lstTKoma.SelectedIndex + 1
		' SelectedIndex is -1 when the click hits no row, so C1 is 0 and nothing changes.
		If C1 < 1 Then Exit Sub
		If TKomaF1(C1) Then
			TKomaF1(C1) = False
			TKomaN1 = TKomaN1 - 1
			' At least one entry must stay selected: clearing the last one selects position 2
			' instead. For example, with order a,b,c and only a selected, clicking a gives order
			' b,c,a with b selected.
			If TKomaN1 = 0 Then
				TKomaF1(2) = True
				TKomaN1 = 1
			End If
		Else
			TKomaF1(C1) = True
			TKomaN1 = TKomaN1 + 1
		End If
		' The loop moves selected entries to the front so that positions 1..TKomaN1 are exactly
		' the selected ones, which SetTKoma relies on. C3 is the first position not yet confirmed
		' as selected. Example: a,b,c with only a selected, click c; C3 advances to 2, position 2
		' is unselected, so 2 and 3 swap, giving a,c,b with a and c selected.
		C3 = 1

		For C2 = 1 To 2
			If TKomaF1(C3) Then
				C3 = C3 + 1
			Else
				If C3 = 1 Then
					Swap(TKomaL1(1), TKomaL1(2))
					Swap(TKomaF1(1), TKomaF1(2))
				End If
				Swap(TKomaL1(2), TKomaL1(3))
				Swap(TKomaF1(2), TKomaF1(3))
			End If
		Next C2
		SetTKoma()
	End Sub

	Private Sub chkFile_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkClip.CheckedChanged
		' Clipboard mode disables the printer, header, paper, margin and font settings, which
		' affect only printed pages, and switches the output buttons.
		If Not chkClip.Checked Then
			cmbPrinterName.Enabled = True
            grpRange.Text = "印刷範囲"
			grpHeader.Enabled = True
			grpPaper.Enabled = True
			grpMargin.Enabled = True
			If MenuNo = 1 And chkAxis.Checked Then chkAxisTitle.Enabled = True Else chkAxisTitle.Enabled = False
			btnSepa.Enabled = True
			btnFont.Enabled = True
			btnTitleFont.Enabled = True
			btnPrinter.Enabled = UsableA
			btnPreview.Enabled = UsableA
			btnPrint.Enabled = UsableA
			btnClip.Enabled = False
		Else
			cmbPrinterName.Enabled = False
            grpRange.Text = "出力範囲"
			grpHeader.Enabled = False
			grpPaper.Enabled = False
			grpMargin.Enabled = False
			chkAxisTitle.Enabled = False
			btnSepa.Enabled = False
			btnFont.Enabled = False
			btnTitleFont.Enabled = False
			btnPrinter.Enabled = False
			btnPreview.Enabled = False
			btnPrint.Enabled = False
			btnClip.Enabled = UsableA
		End If
	End Sub

	Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
		'印刷プレビュー
		GetOption()
		' PA is always 1, so PA > PB means the range is empty, for example when nothing exists to
		' print.
		If PA > PB Then
			MsgOkE("印刷できるものはありません。")
			Exit Sub
		End If
		Try
			OutPutNo = 1
			' PageSetting is built by GetOption through SetPage and is assigned again before the
			' real print that follows the preview.
			PrintDocument1.DefaultPageSettings = PageSetting
			FormPreview.PrintPreviewControl1.Document = PrintDocument1
			FormPreview.ShowDialog()
			' The real print runs only when OkF is set once the preview dialog closes; otherwise
			' the form stays open.
			If Not OkF Then Exit Sub
			PrintDocument1.DefaultPageSettings = PageSetting
			PrintDialog1.Document = PrintDocument1
			PrintDocument1.Print()
			Me.Close()
		Catch
			MsgOkE(ErrorToString())
		End Try
	End Sub

	Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
		'印刷(そのまま印刷)
		GetOption()
		If PA > PB Then
			MsgOkE("印刷できるものはありません。")
			Exit Sub
		End If
		PrintDocument1.DefaultPageSettings = PageSetting
		PrintDialog1.Document = PrintDocument1
		Try
			OutPutNo = 1
			PrintDocument1.Print()
			Me.Close()
		Catch
			MsgOkE(ErrorToString())
		End Try
	End Sub

	Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
		'印刷設定(印刷)
		GetOption()
		PrintDocument1.DefaultPageSettings = PageSetting
		PrintDialog1.AllowPrintToFile = False
		PrintDialog1.Document = PrintDocument1
		' The range check comes after the dialog, so the user can choose a printer even when
		' nothing will be printed.
		If PrintDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
		If PA > PB Then
			MsgOkE("印刷できるものはありません。")
			Exit Sub
		End If
		OutPutNo = 1
		PrintDocument1.Print()
		Me.Close()
	End Sub

    Private Sub btnClip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClip.Click
        '印刷設定（クリップボード）
        GetOption()
        If PA > PB Then
            MsgOkE("出力できるものはありません。")
            Exit Sub
        End If
        Try
            ' OutPutNo 2 makes PrintTTM write to the clipboard; no print document or page events
            ' are involved.
            OutPutNo = 2
            PrintTTM()
            Me.Close()
        Catch
            MsgOkE(ErrorToString())
        End Try
    End Sub

	''' <summary>
	''' Runs the same option collection as the other outputs but sets OutPutNo 3 for file output.
	''' </summary>
	Private Sub ToFile()
		GetOption()
		If PA > PB Then
			MsgOkE("出力できるものはありません。")
			Exit Sub
		End If
		Try
			OutPutNo = 3
			PrintTTM()
			Me.Close()
		Catch
			MsgOkE(ErrorToString())
		End Try
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub

	Private Sub btnFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFont.Click
		'印刷フォント
		With FormMain.FontDialog1
			' The dialog starts from the stored font; only name and size are kept, so a chosen
			' style is discarded.
			.Font = New System.Drawing.Font(PrinterFontName, PrinterFontSize)
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				PrinterFontName = .Font.Name
				PrinterFontSize = .Font.Size
			End If
		End With
	End Sub

	Private Sub btnTitleFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTitleFont.Click
		'タイトルフォント
		With FormMain.FontDialog1
			.Font = New System.Drawing.Font(TitleFontName, TitleFontSize)
			If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				TitleFontName = .Font.Name
				TitleFontSize = .Font.Size
			End If
		End With
	End Sub

    Private Sub txtMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarginRight.Leave, txtMarginLeft.Leave, txtMarginBottom.Leave, txtMarginTop.Leave
        'テキストボックスの値チェック
        Dim txt As System.Windows.Forms.TextBox = DirectCast(eventSender, System.Windows.Forms.TextBox)
        ' Checks the margin text against the bounds 0 and 100 when focus leaves the box.
        CheckTextLeave(txt.Text, 0, 100, 0)
    End Sub

    Private Sub btnSelect_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSelect.Click
        'ラベルの選択
        FormSelectLabelM.ShowDialog()
        ' Refreshes the first and last names after the selection dialog may have changed
        ' SelectedNo.
        DisplayLabel()
    End Sub

    Private Sub btnSepa_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSepa.Click
        '区切り線の設定(週間授業数表のみ)
        FormSepaLabel.ShowDialog()
    End Sub

    Private Sub SetTKoma()
        Dim S As String
        Dim C1 As Integer
        lstTKoma.Items.Clear()
        For C1 = 1 To 3
            ' Example: TKomaL1 = 2,1,3 with TKomaN1 = 2 lists ①クラス名, ②科目名, □特別教室名.
            S = TKomaItem(TKomaL1(C1))
            If C1 <= TKomaN1 Then
                S = Mid("①②③", C1, 1) & S
            Else
                S = "□" & S
            End If
            lstTKoma.Items.Add(S)
        Next C1
    End Sub

    Private Sub DisplayLabel()
        Dim StartNo, EndNo As Integer
        ' Shows only the first and last selected entries; SelectedNo values are positions that
        ' TNo, CNo or FNo map to indexes into the name arrays.
        StartNo = SelectedNo(LabelNo, 1)
        EndNo = SelectedNo(LabelNo, SelectedN(LabelNo))
        Select Case LabelNo
            Case 1
                LabelSelStart.Text = TName(TNo(StartNo))
                LabelSelEnd.Text = TName(TNo(EndNo))
            Case 2
                LabelSelStart.Text = CName(CNo(StartNo))
                LabelSelEnd.Text = CName(CNo(EndNo))
            Case 3
                LabelSelStart.Text = FName(FNo(StartNo))
                LabelSelEnd.Text = FName(FNo(EndNo))
        End Select
    End Sub

    Private Sub GetOption()
        '印刷範囲の選択
        Dim I As Integer
        PA = 1
        If optAll.Checked Then
            AllPrintMF(LabelNo) = True
            Select Case LabelNo
                Case 1
                    PB = NT
                Case 2
                    PB = NC
                Case 3
                    PB = NF
            End Select
            For I = 1 To PB
                PP(I) = I
            Next
        Else
            AllPrintMF(LabelNo) = False
            PB = SelectedN(LabelNo)
            For I = 1 To PB
                PP(I) = SelectedNo(LabelNo, I)
            Next
        End If
        'その他の項目
        If MenuNo < 7 Then
            WeekVF(MenuNo) = chkAxis.Checked
            Select Case MenuNo
                Case 1, 4
                    TNameVF(MenuNo) = chkAxisTitle.Checked
                    TKomaN(MenuNo) = TKomaN1

                    For I = 1 To 3
                        TKomaL(MenuNo, I) = TKomaL1(I)
                    Next I
                Case 2, 5
                    TNameF(MenuNo) = chkTNameC.Checked
                    FNameF(MenuNo) = chkFNameC.Checked
                    ItemAllF(MenuNo) = chkItemAll.Checked
                Case 3, 6
                    TNameF(MenuNo) = chkTNameF.Checked
                    SNameF(MenuNo) = chkSNameF.Checked
            End Select
            SppPrintF(MenuNo) = chkSpp.Checked
        End If

        '出力先の設定
        PrintOutF = Not chkClip.Checked

        'ヘッダーの設定
        HTitleF = chkTitle.Checked
        HNameF = chkName.Checked
        HDateF = chkDate.Checked
        HTimeF = chkTime.Checked
        HPageF = chkPage.Checked
        HMarkF = chkMark.Checked
        HTitle2 = txtTitle.Text
        ' HTitle is set from the edited title before GetHeader runs.
        HTitle = HTitle2
        HMark = txtMark.Text
        GetHeader()

        'プリンター名
		PrinterName = cmbPrinterName.Text

		'用紙サイズ
		PaperSize = CType(cmbPaperSize.SelectedItem, System.Drawing.Printing.PaperSize)
		' PaperKind is stored as text so cmbPrinterName_SelectedIndexChanged can find the same
		' size again on any printer.
		PaperKind = PaperSize.Kind.ToString

		'用紙向き
		If optLand.Checked Then Landscape = True Else Landscape = False

		'余白
        MarginTopM = IVal(txtMarginTop.Text)
        MarginBottomM = IVal(txtMarginBottom.Text)
        MarginLeftM = IVal(txtMarginLeft.Text)
        MarginRightM = IVal(txtMarginRight.Text)
        ' SetPage runs last, after paper, orientation and margins are stored, because the callers
        ' assign PageSetting right after GetOption.
        SetPage()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint
        '印字開始のセット
        If MenuNo < 4 Then KeisenF = True Else KeisenF = False
        ' Each print job, preview or real, starts its page count at 1.
        PageNo = 1
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        '印字をセット
        Dim PrintMode As Boolean = DirectCast(sender, System.Drawing.Printing.PrintDocument).PrintController.IsPreview

        ' PrintTTM draws on the page through PrinterObject and sets HasMorePages when more pages
        ' remain.
        PrinterObject = e
        SetPrint(PrintDocument1, PrintMode)

        'コマを印字
        PrintTTM()

        If PrinterObject.HasMorePages Then Exit Sub
        ' After the last page of a preview, the preview form is told to update its page count.
        If PrintMode Then FormPreview.SetPageN()
    End Sub
End Class
