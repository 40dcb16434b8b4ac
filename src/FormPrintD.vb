' A dialog collects print options for a data grid, taken either from the active data form or from
' FormHours, and prints or previews its rows. On load it fills its controls from shared settings.
' The preview, print and printer buttons each call GetOption first, which writes the controls back
' to those settings, sets the row range PA to PB and calls SetPage before PageSetting is used.
' Printing then runs through BeginPrint, which resets the page counter, and PrintPage, which
' passes each page's event args to shared print code and asks for more pages while PageNo is below
' PageN.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Friend Class FormPrintD
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True when the all-rows option is chosen; GetOption uses it to choose between the range 1 to
    ''' NE and the selected rows.
    ''' </summary>
    Dim AllPrintDF As Boolean

    Dim dgv1 As DataGridView
    Dim JN As Integer
	
	Dim FormNo As Integer
	''' <summary>
	''' Upper bound of printable rows; GetOption uses it as PB for all rows and to clamp PB for a
	''' selection.
	''' </summary>
	Dim NE As Integer
	Dim NoF As Boolean
	
	Dim Title As String
	
	
	Private Sub FormPrintD_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		LoadForm(Me, Nothing)
		
		Me.Text = FormMain.ActiveMdiChild.Text & "印刷"
		
		
		' A printer name kept from an earlier use is left in place; the default printer is taken
		' only when none is stored, so SetPrinterName has a name to select.
		If PrinterName Is Nothing Then PrinterName = PrintDocument1.PrinterSettings.PrinterName
		SetPrinterName(cmbPrinterName)
		' With no printers listed there is nothing to print to, so the dialog closes at once.
		If (cmbPrinterName.Items.Count = 0) Then Me.Close()
		
		' A positive ActiveFormDataNo picks an entry of FormDataA; otherwise the FormHours grid is
		' used, with FormNo 21 and NoF false.
		If ActiveFormDataNo > 0 Then
			
			FormNo = ActiveFormDataNo
			With FormDataA(FormNo)
				JN = .JN
				NE = .NE
				NoF = .NoF
				Title = .Text
				dgv1 = .DataGridView1
			End With
			
		Else
			
			With FormHours
				FormNo = 21
				JN = 1
				NE = .NE
				NoF = False
				Title = .Text
				dgv1 = .DataGridView1
			End With
			
		End If
		
		' The selected-rows option can only be chosen when CheckSelectRow reports a selection in
		' the grid.
		If CheckSelectRow(dgv1) = True Then
			optSelect.Checked = True
			optSelect.Enabled = True
		Else
			optAll.Checked = True
			optSelect.Enabled = False
		End If
		
		chkTitle.Checked = HTitleF
		chkName.Checked = HNameF
		chkDate.Checked = HDateF
		chkTime.Checked = HTimeF
		chkPage.Checked = HPageF
		
		txtTitle.Text = HTitle1
		
		If Landscape = True Then
			optLand.Checked = True
		Else
			optPort.Checked = True
		End If
		
		txtMarginTop.Text = MarginTopM
		txtMarginBottom.Text = MarginBottomM
		txtMarginLeft.Text = MarginLeftM
		txtMarginRight.Text = MarginRightM
		
		cmbPrinterName.Select()
		
    End Sub
	
    Private Sub FormPrintD_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case eventArgs.KeyCode

            Case Keys.F1
                System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "データの印刷.htm")

        End Select
    End Sub

    Private Sub FormPrintD_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    ''' <summary>
    ''' The paper list is rebuilt for the chosen printer. The entry whose Kind name equals the
    ''' stored PaperKind is selected, and the first entry is used when none matches. For example, if
    ''' the stored value is "A4" and the printer lists Letter then A4, index 1 is selected.
    ''' </summary>
    Private Sub cmbPrinterName_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPrinterName.SelectedIndexChanged
        PrintDocument1.PrinterSettings.PrinterName = cmbPrinterName.Text
        cmbPaperSize.Items.Clear()
        cmbPaperSize.DisplayMember = "PaperName"
        Dim PS As PaperSize
        For Each PS In PrintDocument1.PrinterSettings.PaperSizes
            cmbPaperSize.Items.Add(PS)
            ' The kind is compared by its enum name, the same text GetOption stores in PaperKind.
            If PS.Kind.ToString = PaperKind Then
                cmbPaperSize.SelectedIndex = cmbPaperSize.Items.Count - 1
            End If
        Next
        If cmbPaperSize.SelectedIndex < 0 Then cmbPaperSize.SelectedIndex = 0
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        GetOption()
        ' PA greater than PB means an empty range; for example NE = 0 with all rows gives PA 1 and
        ' PB 0.
        If PA > PB Then
            MsgOkE("印刷できるものはありません。")
            Exit Sub
        End If
        Try
            PrintDocument1.DefaultPageSettings = PageSetting
            FormPreview.PrintPreviewControl1.Document = PrintDocument1
            FormPreview.ShowDialog()
            ' The document prints only when OkF is true after the preview window closes.
            If OkF = False Then Exit Sub
            PrintDocument1.DefaultPageSettings = PageSetting
            '上でも設定してあるけど、念のためもう一度
            PrintDialog1.Document = PrintDocument1
            PrintDocument1.Print()
            Me.Close()
        Catch
            MsgOkE(ErrorToString)
        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        GetOption()
        If PA > PB Then
            MsgOkE("印刷できるものはありません。")
            Exit Sub
        End If
        PrintDocument1.DefaultPageSettings = PageSetting
        PrintDialog1.Document = PrintDocument1
        Try
            PrintDocument1.Print()
            Me.Close()
        Catch
            MsgOkE(ErrorToString)
        End Try
    End Sub

    Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
        GetOption()
        ' Settings are applied before the dialog opens so that it shows them. The empty-range
        ' check runs only after the user confirms.
        PrintDocument1.DefaultPageSettings = PageSetting
        PrintDialog1.AllowPrintToFile = False
        PrintDialog1.Document = PrintDocument1
        If PrintDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            If PA > PB Then
                MsgOkE("印刷できるものはありません。")
            Else
                PrintDocument1.Print()
                Me.Close()
            End If
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFont.Click
        With FormMain.FontDialog1
            ' The font dialog opens with the current printer font, and the new name and size are
            ' kept only on OK.
            .Font = New Font(PrinterFontName, PrinterFontSize)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                PrinterFontName = .Font.Name
                PrinterFontSize = .Font.Size
            End If
        End With
    End Sub

    Private Sub btnTitleFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTitleFont.Click
        With FormMain.FontDialog1
            .Font = New Font(TitleFontName, TitleFontSize)
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TitleFontName = .Font.Name
                TitleFontSize = .Font.Size
            End If
        End With
    End Sub

    Private Sub txtMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMarginTop.Leave, txtMarginRight.Leave, txtMarginLeft.Leave, txtMarginBottom.Leave
        With CType(eventSender, TextBox)
            ' Each margin box is checked with bounds 0 and 100 when focus leaves it, before IVal
            ' reads it in GetOption.
            CheckTextLeave(.Text, 0, 100, 0)
        End With
    End Sub

    Private Sub GetOption()
        If optAll.Checked = True Then AllPrintDF = True Else AllPrintDF = False
        '設定の保存
        HTitleF = chkTitle.Checked
        HNameF = chkName.Checked
        HDateF = chkDate.Checked
        HTimeF = chkTime.Checked
        HPageF = chkPage.Checked
        HTitle1 = txtTitle.Text
        HTitle = HTitle1
        GetHeader()

        If AllPrintDF = True Then
            PA = 1
            PB = NE
        Else
            ' For a selection, PB is clamped to NE so that grid rows past the data count are not
            ' printed. For example, with NE 10 and rows 8 to 11 selected, PB becomes 10.
            GetSelectRows(dgv1, PA, PB)
            If PB > NE Then PB = NE
        End If

        PrinterName = cmbPrinterName.Text
        PaperSize = CType(cmbPaperSize.SelectedItem, PaperSize)
        PaperKind = PaperSize.Kind.ToString
        If optLand.Checked = True Then '横
            Landscape = True
        Else '縦と同じ
            Landscape = False
        End If
        MarginTopM = IVal(txtMarginTop.Text)
        MarginBottomM = IVal(txtMarginBottom.Text)
        MarginLeftM = IVal(txtMarginLeft.Text)
        MarginRightM = IVal(txtMarginRight.Text)
        ' SetPage runs last, after the printer, paper, orientation and margins have all been
        ' stored.
        SetPage()
    End Sub

    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        ' BeginPrint runs at the start of every job, previews included, so page numbering restarts
        ' at 1 each time.
        KeisenF = False
        PageNo = 1
    End Sub

    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        ' Preview and real printing share this handler, and IsPreview lets SetPrint and the
        ' end-of-job step tell them apart.
        Dim IsPreview As Boolean = CType(sender, PrintDocument).PrintController.IsPreview
        '印刷設定
        PrinterObject = e
        SetPrint(PrintDocument1, IsPreview)
        '印刷
        PrintData(Title, dgv1, NoF)
        ' With PageN 3, pages 1 and 2 set HasMorePages true and page 3 ends the job.
        If PageNo < PageN Then
            PageNo = PageNo + 1
            e.HasMorePages = True
        Else
            e.HasMorePages = False
            If IsPreview = True Then
                ' After the last preview page, FormPreview is told to update its page count.
                FormPreview.SetPageN()
            End If
        End If
    End Sub
End Class
