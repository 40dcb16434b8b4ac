<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrintM
#Region "Windows フォーム デザイナによって生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents chkFNameC As System.Windows.Forms.CheckBox
	Public WithEvents chkItemAll As System.Windows.Forms.CheckBox
	Public WithEvents btnSepa As System.Windows.Forms.Button
	Public WithEvents chkSpp As System.Windows.Forms.CheckBox
	Public WithEvents chkClip As System.Windows.Forms.CheckBox
	Public WithEvents btnTitleFont As System.Windows.Forms.Button
	Public WithEvents txtMark As System.Windows.Forms.TextBox
	Public WithEvents txtTitle As System.Windows.Forms.TextBox
	Public WithEvents chkMark As System.Windows.Forms.CheckBox
	Public WithEvents chkPage As System.Windows.Forms.CheckBox
	Public WithEvents chkTime As System.Windows.Forms.CheckBox
	Public WithEvents chkDate As System.Windows.Forms.CheckBox
	Public WithEvents chkName As System.Windows.Forms.CheckBox
	Public WithEvents chkTitle As System.Windows.Forms.CheckBox
	Public WithEvents grpHeader As System.Windows.Forms.GroupBox
	Public WithEvents btnPreview As System.Windows.Forms.Button
	Public WithEvents chkAxisTitle As System.Windows.Forms.CheckBox
	Public WithEvents chkAxis As System.Windows.Forms.CheckBox
	Public WithEvents chkTNameC As System.Windows.Forms.CheckBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnPrint As System.Windows.Forms.Button
	Public WithEvents btnFont As System.Windows.Forms.Button
	Public WithEvents btnSelect As System.Windows.Forms.Button
	Public WithEvents optSelect As System.Windows.Forms.RadioButton
	Public WithEvents optAll As System.Windows.Forms.RadioButton
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents LabelSelEnd As System.Windows.Forms.Label
	Public WithEvents LabelSelStart As System.Windows.Forms.Label
	Public WithEvents grpRange As System.Windows.Forms.GroupBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkFNameC = New System.Windows.Forms.CheckBox
        Me.chkItemAll = New System.Windows.Forms.CheckBox
        Me.btnSepa = New System.Windows.Forms.Button
        Me.chkSpp = New System.Windows.Forms.CheckBox
        Me.chkClip = New System.Windows.Forms.CheckBox
        Me.grpHeader = New System.Windows.Forms.GroupBox
        Me.btnTitleFont = New System.Windows.Forms.Button
        Me.txtMark = New System.Windows.Forms.TextBox
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.chkMark = New System.Windows.Forms.CheckBox
        Me.chkPage = New System.Windows.Forms.CheckBox
        Me.chkTime = New System.Windows.Forms.CheckBox
        Me.chkDate = New System.Windows.Forms.CheckBox
        Me.chkName = New System.Windows.Forms.CheckBox
        Me.chkTitle = New System.Windows.Forms.CheckBox
        Me.btnPreview = New System.Windows.Forms.Button
        Me.chkAxisTitle = New System.Windows.Forms.CheckBox
        Me.chkAxis = New System.Windows.Forms.CheckBox
        Me.chkTNameC = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnFont = New System.Windows.Forms.Button
        Me.grpRange = New System.Windows.Forms.GroupBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.optSelect = New System.Windows.Forms.RadioButton
        Me.optAll = New System.Windows.Forms.RadioButton
        Me.Label3 = New System.Windows.Forms.Label
        Me.LabelSelEnd = New System.Windows.Forms.Label
        Me.LabelSelStart = New System.Windows.Forms.Label
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.btnPrinter = New System.Windows.Forms.Button
        Me.grpPaper = New System.Windows.Forms.GroupBox
        Me.cmbPaperSize = New System.Windows.Forms.ComboBox
        Me.lblPaperSize = New System.Windows.Forms.Label
        Me.grpOri = New System.Windows.Forms.GroupBox
        Me.optLand = New System.Windows.Forms.RadioButton
        Me.optPort = New System.Windows.Forms.RadioButton
        Me.grpMargin = New System.Windows.Forms.GroupBox
        Me.txtMarginRight = New System.Windows.Forms.TextBox
        Me.txtMarginLeft = New System.Windows.Forms.TextBox
        Me.txtMarginBottom = New System.Windows.Forms.TextBox
        Me.txtMarginTop = New System.Windows.Forms.TextBox
        Me.lblMarginRight = New System.Windows.Forms.Label
        Me.lblMarginLeft = New System.Windows.Forms.Label
        Me.lblMarginBottom = New System.Windows.Forms.Label
        Me.lblMarginTop = New System.Windows.Forms.Label
        Me.lblPrinterName = New System.Windows.Forms.Label
        Me.cmbPrinterName = New System.Windows.Forms.ComboBox
        Me.lstTKoma = New System.Windows.Forms.ListBox
        Me.lblTKoma = New System.Windows.Forms.Label
        Me.grpKomaT = New System.Windows.Forms.GroupBox
        Me.chkSNameF = New System.Windows.Forms.CheckBox
        Me.btnClip = New System.Windows.Forms.Button
        Me.grpKomaC = New System.Windows.Forms.GroupBox
        Me.grpKomaF = New System.Windows.Forms.GroupBox
        Me.chkTNameF = New System.Windows.Forms.CheckBox
        Me.grpHeader.SuspendLayout()
        Me.grpRange.SuspendLayout()
        Me.grpPaper.SuspendLayout()
        Me.grpOri.SuspendLayout()
        Me.grpMargin.SuspendLayout()
        Me.grpKomaT.SuspendLayout()
        Me.grpKomaC.SuspendLayout()
        Me.grpKomaF.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkFNameC
        '
        Me.chkFNameC.AutoSize = True
        Me.chkFNameC.Location = New System.Drawing.Point(21, 55)
        Me.chkFNameC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFNameC.Name = "chkFNameC"
        Me.chkFNameC.Size = New System.Drawing.Size(169, 19)
        Me.chkFNameC.TabIndex = 1
        Me.chkFNameC.Text = "特別教室名を印刷する"
        Me.chkFNameC.UseVisualStyleBackColor = False
        '
        'chkItemAll
        '
        Me.chkItemAll.AutoSize = True
        Me.chkItemAll.Location = New System.Drawing.Point(21, 85)
        Me.chkItemAll.Margin = New System.Windows.Forms.Padding(4)
        Me.chkItemAll.Name = "chkItemAll"
        Me.chkItemAll.Size = New System.Drawing.Size(191, 19)
        Me.chkItemAll.TabIndex = 2
        Me.chkItemAll.Text = "選択内容をすべて印刷する"
        Me.chkItemAll.UseVisualStyleBackColor = False
        '
        'btnSepa
        '
        Me.btnSepa.Location = New System.Drawing.Point(169, 424)
        Me.btnSepa.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSepa.Name = "btnSepa"
        Me.btnSepa.Size = New System.Drawing.Size(129, 31)
        Me.btnSepa.TabIndex = 6
        Me.btnSepa.Text = "区切り線の設定"
        Me.btnSepa.UseVisualStyleBackColor = False
        '
        'chkSpp
        '
        Me.chkSpp.AutoSize = True
        Me.chkSpp.Location = New System.Drawing.Point(22, 391)
        Me.chkSpp.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSpp.Name = "chkSpp"
        Me.chkSpp.Size = New System.Drawing.Size(187, 19)
        Me.chkSpp.TabIndex = 7
        Me.chkSpp.Text = "授業禁止マークを印刷する"
        Me.chkSpp.UseVisualStyleBackColor = False
        '
        'chkClip
        '
        Me.chkClip.AutoSize = True
        Me.chkClip.Location = New System.Drawing.Point(21, 488)
        Me.chkClip.Margin = New System.Windows.Forms.Padding(4)
        Me.chkClip.Name = "chkClip"
        Me.chkClip.Size = New System.Drawing.Size(195, 19)
        Me.chkClip.TabIndex = 10
        Me.chkClip.Text = "出力先をクリップボードにする"
        Me.chkClip.UseVisualStyleBackColor = False
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.btnTitleFont)
        Me.grpHeader.Controls.Add(Me.txtMark)
        Me.grpHeader.Controls.Add(Me.txtTitle)
        Me.grpHeader.Controls.Add(Me.chkMark)
        Me.grpHeader.Controls.Add(Me.chkPage)
        Me.grpHeader.Controls.Add(Me.chkTime)
        Me.grpHeader.Controls.Add(Me.chkDate)
        Me.grpHeader.Controls.Add(Me.chkName)
        Me.grpHeader.Controls.Add(Me.chkTitle)
        Me.grpHeader.Location = New System.Drawing.Point(320, 55)
        Me.grpHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Padding = New System.Windows.Forms.Padding(4)
        Me.grpHeader.Size = New System.Drawing.Size(428, 272)
        Me.grpHeader.TabIndex = 7
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "ヘッダー"
        '
        'btnTitleFont
        '
        Me.btnTitleFont.Location = New System.Drawing.Point(235, 25)
        Me.btnTitleFont.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTitleFont.Name = "btnTitleFont"
        Me.btnTitleFont.Size = New System.Drawing.Size(172, 31)
        Me.btnTitleFont.TabIndex = 1
        Me.btnTitleFont.Text = "タイトルフォントの設定"
        Me.btnTitleFont.UseVisualStyleBackColor = False
        '
        'txtMark
        '
        Me.txtMark.AcceptsReturn = True
        Me.txtMark.Location = New System.Drawing.Point(176, 222)
        Me.txtMark.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMark.Name = "txtMark"
        Me.txtMark.Size = New System.Drawing.Size(32, 22)
        Me.txtMark.TabIndex = 8
        Me.txtMark.Text = "Text2"
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.Location = New System.Drawing.Point(43, 65)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(363, 22)
        Me.txtTitle.TabIndex = 2
        Me.txtTitle.Text = "Text1"
        '
        'chkMark
        '
        Me.chkMark.AutoSize = True
        Me.chkMark.Location = New System.Drawing.Point(21, 222)
        Me.chkMark.Margin = New System.Windows.Forms.Padding(4)
        Me.chkMark.Name = "chkMark"
        Me.chkMark.Size = New System.Drawing.Size(134, 19)
        Me.chkMark.TabIndex = 7
        Me.chkMark.Text = "時間割識別記号"
        Me.chkMark.UseVisualStyleBackColor = False
        '
        'chkPage
        '
        Me.chkPage.AutoSize = True
        Me.chkPage.Location = New System.Drawing.Point(21, 185)
        Me.chkPage.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPage.Name = "chkPage"
        Me.chkPage.Size = New System.Drawing.Size(65, 19)
        Me.chkPage.TabIndex = 6
        Me.chkPage.Text = "ページ"
        Me.chkPage.UseVisualStyleBackColor = False
        '
        'chkTime
        '
        Me.chkTime.AutoSize = True
        Me.chkTime.Location = New System.Drawing.Point(21, 155)
        Me.chkTime.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(59, 19)
        Me.chkTime.TabIndex = 5
        Me.chkTime.Text = "時刻"
        Me.chkTime.UseVisualStyleBackColor = False
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.Location = New System.Drawing.Point(21, 125)
        Me.chkDate.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(59, 19)
        Me.chkDate.TabIndex = 4
        Me.chkDate.Text = "日付"
        Me.chkDate.UseVisualStyleBackColor = False
        '
        'chkName
        '
        Me.chkName.AutoSize = True
        Me.chkName.Location = New System.Drawing.Point(21, 95)
        Me.chkName.Margin = New System.Windows.Forms.Padding(4)
        Me.chkName.Name = "chkName"
        Me.chkName.Size = New System.Drawing.Size(86, 19)
        Me.chkName.TabIndex = 3
        Me.chkName.Text = "ファイル名"
        Me.chkName.UseVisualStyleBackColor = False
        '
        'chkTitle
        '
        Me.chkTitle.AutoSize = True
        Me.chkTitle.Location = New System.Drawing.Point(21, 25)
        Me.chkTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(73, 19)
        Me.chkTitle.TabIndex = 0
        Me.chkTitle.Text = "タイトル"
        Me.chkTitle.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(331, 524)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(129, 41)
        Me.btnPreview.TabIndex = 12
        Me.btnPreview.Text = "印刷プレビュー"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'chkAxisTitle
        '
        Me.chkAxisTitle.AutoSize = True
        Me.chkAxisTitle.Location = New System.Drawing.Point(43, 220)
        Me.chkAxisTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAxisTitle.Name = "chkAxisTitle"
        Me.chkAxisTitle.Size = New System.Drawing.Size(166, 19)
        Me.chkAxisTitle.TabIndex = 4
        Me.chkAxisTitle.Text = "教師名を縦に印字する"
        Me.chkAxisTitle.UseVisualStyleBackColor = False
        '
        'chkAxis
        '
        Me.chkAxis.AutoSize = True
        Me.chkAxis.Location = New System.Drawing.Point(21, 190)
        Me.chkAxis.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAxis.Name = "chkAxis"
        Me.chkAxis.Size = New System.Drawing.Size(166, 19)
        Me.chkAxis.TabIndex = 3
        Me.chkAxis.Text = "縦軸に曜日を設定する"
        Me.chkAxis.UseVisualStyleBackColor = False
        '
        'chkTNameC
        '
        Me.chkTNameC.AutoSize = True
        Me.chkTNameC.Location = New System.Drawing.Point(21, 25)
        Me.chkTNameC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTNameC.Name = "chkTNameC"
        Me.chkTNameC.Size = New System.Drawing.Size(169, 19)
        Me.chkTNameC.TabIndex = 0
        Me.chkTNameC.Text = "担当教師名を印刷する"
        Me.chkTNameC.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(624, 524)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(129, 41)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(477, 524)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(129, 41)
        Me.btnPrint.TabIndex = 13
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(597, 12)
        Me.btnFont.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(129, 31)
        Me.btnFont.TabIndex = 1
        Me.btnFont.Text = "フォントの設定"
        Me.btnFont.UseVisualStyleBackColor = False
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.btnSelect)
        Me.grpRange.Controls.Add(Me.optSelect)
        Me.grpRange.Controls.Add(Me.optAll)
        Me.grpRange.Controls.Add(Me.Label3)
        Me.grpRange.Controls.Add(Me.LabelSelEnd)
        Me.grpRange.Controls.Add(Me.LabelSelStart)
        Me.grpRange.Location = New System.Drawing.Point(21, 55)
        Me.grpRange.Margin = New System.Windows.Forms.Padding(4)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Padding = New System.Windows.Forms.Padding(4)
        Me.grpRange.Size = New System.Drawing.Size(277, 115)
        Me.grpRange.TabIndex = 2
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "印刷範囲"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(139, 48)
        Me.btnSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(87, 31)
        Me.btnSelect.TabIndex = 2
        Me.btnSelect.Text = "設定"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'optSelect
        '
        Me.optSelect.AutoSize = True
        Me.optSelect.Location = New System.Drawing.Point(21, 55)
        Me.optSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.optSelect.Name = "optSelect"
        Me.optSelect.Size = New System.Drawing.Size(88, 19)
        Me.optSelect.TabIndex = 1
        Me.optSelect.TabStop = True
        Me.optSelect.Text = "選択部分"
        Me.optSelect.UseVisualStyleBackColor = False
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(21, 25)
        Me.optAll.Margin = New System.Windows.Forms.Padding(4)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(65, 19)
        Me.optAll.TabIndex = 0
        Me.optAll.TabStop = True
        Me.optAll.Text = "すべて"
        Me.optAll.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(117, 85)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 11)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "…"
        '
        'LabelSelEnd
        '
        Me.LabelSelEnd.Location = New System.Drawing.Point(160, 85)
        Me.LabelSelEnd.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSelEnd.Name = "LabelSelEnd"
        Me.LabelSelEnd.Size = New System.Drawing.Size(76, 21)
        Me.LabelSelEnd.TabIndex = 27
        Me.LabelSelEnd.Text = "Label2"
        '
        'LabelSelStart
        '
        Me.LabelSelStart.Location = New System.Drawing.Point(32, 85)
        Me.LabelSelStart.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelSelStart.Name = "LabelSelStart"
        Me.LabelSelStart.Size = New System.Drawing.Size(76, 21)
        Me.LabelSelStart.TabIndex = 26
        Me.LabelSelStart.Text = "Label1"
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'btnPrinter
        '
        Me.btnPrinter.Location = New System.Drawing.Point(21, 534)
        Me.btnPrinter.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(129, 31)
        Me.btnPrinter.TabIndex = 11
        Me.btnPrinter.Text = "詳細設定印刷"
        Me.btnPrinter.UseVisualStyleBackColor = False
        '
        'grpPaper
        '
        Me.grpPaper.Controls.Add(Me.cmbPaperSize)
        Me.grpPaper.Controls.Add(Me.lblPaperSize)
        Me.grpPaper.Controls.Add(Me.grpOri)
        Me.grpPaper.Location = New System.Drawing.Point(321, 349)
        Me.grpPaper.Margin = New System.Windows.Forms.Padding(4)
        Me.grpPaper.Name = "grpPaper"
        Me.grpPaper.Padding = New System.Windows.Forms.Padding(4)
        Me.grpPaper.Size = New System.Drawing.Size(236, 158)
        Me.grpPaper.TabIndex = 8
        Me.grpPaper.TabStop = False
        Me.grpPaper.Text = "用紙"
        '
        'cmbPaperSize
        '
        Me.cmbPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperSize.FormattingEnabled = True
        Me.cmbPaperSize.Location = New System.Drawing.Point(72, 22)
        Me.cmbPaperSize.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPaperSize.Name = "cmbPaperSize"
        Me.cmbPaperSize.Size = New System.Drawing.Size(155, 23)
        Me.cmbPaperSize.TabIndex = 0
        '
        'lblPaperSize
        '
        Me.lblPaperSize.AutoSize = True
        Me.lblPaperSize.Location = New System.Drawing.Point(19, 30)
        Me.lblPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(42, 15)
        Me.lblPaperSize.TabIndex = 1
        Me.lblPaperSize.Text = "サイズ"
        '
        'grpOri
        '
        Me.grpOri.Controls.Add(Me.optLand)
        Me.grpOri.Controls.Add(Me.optPort)
        Me.grpOri.Location = New System.Drawing.Point(21, 72)
        Me.grpOri.Margin = New System.Windows.Forms.Padding(4)
        Me.grpOri.Name = "grpOri"
        Me.grpOri.Padding = New System.Windows.Forms.Padding(4)
        Me.grpOri.Size = New System.Drawing.Size(196, 62)
        Me.grpOri.TabIndex = 1
        Me.grpOri.TabStop = False
        Me.grpOri.Text = "向き"
        '
        'optLand
        '
        Me.optLand.AutoSize = True
        Me.optLand.Location = New System.Drawing.Point(109, 22)
        Me.optLand.Margin = New System.Windows.Forms.Padding(4)
        Me.optLand.Name = "optLand"
        Me.optLand.Size = New System.Drawing.Size(43, 19)
        Me.optLand.TabIndex = 1
        Me.optLand.TabStop = True
        Me.optLand.Text = "横"
        Me.optLand.UseVisualStyleBackColor = False
        '
        'optPort
        '
        Me.optPort.AutoSize = True
        Me.optPort.Location = New System.Drawing.Point(21, 22)
        Me.optPort.Margin = New System.Windows.Forms.Padding(4)
        Me.optPort.Name = "optPort"
        Me.optPort.Size = New System.Drawing.Size(43, 19)
        Me.optPort.TabIndex = 0
        Me.optPort.TabStop = True
        Me.optPort.Text = "縦"
        Me.optPort.UseVisualStyleBackColor = False
        '
        'grpMargin
        '
        Me.grpMargin.Controls.Add(Me.txtMarginRight)
        Me.grpMargin.Controls.Add(Me.txtMarginLeft)
        Me.grpMargin.Controls.Add(Me.txtMarginBottom)
        Me.grpMargin.Controls.Add(Me.txtMarginTop)
        Me.grpMargin.Controls.Add(Me.lblMarginRight)
        Me.grpMargin.Controls.Add(Me.lblMarginLeft)
        Me.grpMargin.Controls.Add(Me.lblMarginBottom)
        Me.grpMargin.Controls.Add(Me.lblMarginTop)
        Me.grpMargin.Location = New System.Drawing.Point(584, 349)
        Me.grpMargin.Margin = New System.Windows.Forms.Padding(4)
        Me.grpMargin.Name = "grpMargin"
        Me.grpMargin.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMargin.Size = New System.Drawing.Size(169, 158)
        Me.grpMargin.TabIndex = 9
        Me.grpMargin.TabStop = False
        Me.grpMargin.Text = "余白(㎜)"
        '
        'txtMarginRight
        '
        Me.txtMarginRight.Location = New System.Drawing.Point(81, 120)
        Me.txtMarginRight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginRight.MaxLength = 3
        Me.txtMarginRight.Name = "txtMarginRight"
        Me.txtMarginRight.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginRight.TabIndex = 3
        '
        'txtMarginLeft
        '
        Me.txtMarginLeft.Location = New System.Drawing.Point(81, 88)
        Me.txtMarginLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginLeft.MaxLength = 3
        Me.txtMarginLeft.Name = "txtMarginLeft"
        Me.txtMarginLeft.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginLeft.TabIndex = 2
        '
        'txtMarginBottom
        '
        Me.txtMarginBottom.Location = New System.Drawing.Point(81, 55)
        Me.txtMarginBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginBottom.MaxLength = 3
        Me.txtMarginBottom.Name = "txtMarginBottom"
        Me.txtMarginBottom.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginBottom.TabIndex = 1
        '
        'txtMarginTop
        '
        Me.txtMarginTop.Location = New System.Drawing.Point(81, 22)
        Me.txtMarginTop.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginTop.MaxLength = 3
        Me.txtMarginTop.Name = "txtMarginTop"
        Me.txtMarginTop.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginTop.TabIndex = 0
        '
        'lblMarginRight
        '
        Me.lblMarginRight.AutoSize = True
        Me.lblMarginRight.Location = New System.Drawing.Point(19, 125)
        Me.lblMarginRight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginRight.Name = "lblMarginRight"
        Me.lblMarginRight.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginRight.TabIndex = 3
        Me.lblMarginRight.Text = "右端"
        '
        'lblMarginLeft
        '
        Me.lblMarginLeft.AutoSize = True
        Me.lblMarginLeft.Location = New System.Drawing.Point(19, 92)
        Me.lblMarginLeft.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginLeft.Name = "lblMarginLeft"
        Me.lblMarginLeft.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginLeft.TabIndex = 2
        Me.lblMarginLeft.Text = "左端"
        '
        'lblMarginBottom
        '
        Me.lblMarginBottom.AutoSize = True
        Me.lblMarginBottom.Location = New System.Drawing.Point(19, 60)
        Me.lblMarginBottom.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginBottom.Name = "lblMarginBottom"
        Me.lblMarginBottom.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginBottom.TabIndex = 1
        Me.lblMarginBottom.Text = "下端"
        '
        'lblMarginTop
        '
        Me.lblMarginTop.AutoSize = True
        Me.lblMarginTop.Location = New System.Drawing.Point(19, 28)
        Me.lblMarginTop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginTop.Name = "lblMarginTop"
        Me.lblMarginTop.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginTop.TabIndex = 0
        Me.lblMarginTop.Text = "上端"
        '
        'lblPrinterName
        '
        Me.lblPrinterName.AutoSize = True
        Me.lblPrinterName.Location = New System.Drawing.Point(19, 20)
        Me.lblPrinterName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterName.Name = "lblPrinterName"
        Me.lblPrinterName.Size = New System.Drawing.Size(75, 15)
        Me.lblPrinterName.TabIndex = 62
        Me.lblPrinterName.Text = "プリンター名"
        '
        'cmbPrinterName
        '
        Me.cmbPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterName.FormattingEnabled = True
        Me.cmbPrinterName.Location = New System.Drawing.Point(121, 15)
        Me.cmbPrinterName.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPrinterName.Name = "cmbPrinterName"
        Me.cmbPrinterName.Size = New System.Drawing.Size(375, 23)
        Me.cmbPrinterName.Sorted = True
        Me.cmbPrinterName.TabIndex = 0
        '
        'lstTKoma
        '
        Me.lstTKoma.FormattingEnabled = True
        Me.lstTKoma.ItemHeight = 15
        Me.lstTKoma.Location = New System.Drawing.Point(21, 25)
        Me.lstTKoma.Margin = New System.Windows.Forms.Padding(4)
        Me.lstTKoma.Name = "lstTKoma"
        Me.lstTKoma.Size = New System.Drawing.Size(113, 49)
        Me.lstTKoma.TabIndex = 0
        '
        'lblTKoma
        '
        Me.lblTKoma.AutoSize = True
        Me.lblTKoma.Location = New System.Drawing.Point(141, 42)
        Me.lblTKoma.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTKoma.Name = "lblTKoma"
        Me.lblTKoma.Size = New System.Drawing.Size(72, 15)
        Me.lblTKoma.TabIndex = 63
        Me.lblTKoma.Text = "を印刷する"
        '
        'grpKomaT
        '
        Me.grpKomaT.Controls.Add(Me.lstTKoma)
        Me.grpKomaT.Controls.Add(Me.lblTKoma)
        Me.grpKomaT.Location = New System.Drawing.Point(21, 250)
        Me.grpKomaT.Margin = New System.Windows.Forms.Padding(4)
        Me.grpKomaT.Name = "grpKomaT"
        Me.grpKomaT.Padding = New System.Windows.Forms.Padding(4)
        Me.grpKomaT.Size = New System.Drawing.Size(277, 92)
        Me.grpKomaT.TabIndex = 5
        Me.grpKomaT.TabStop = False
        Me.grpKomaT.Text = "コマの設定（教師）"
        '
        'chkSNameF
        '
        Me.chkSNameF.AutoSize = True
        Me.chkSNameF.Location = New System.Drawing.Point(21, 55)
        Me.chkSNameF.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSNameF.Name = "chkSNameF"
        Me.chkSNameF.Size = New System.Drawing.Size(139, 19)
        Me.chkSNameF.TabIndex = 1
        Me.chkSNameF.Text = "科目名を印刷する"
        Me.chkSNameF.UseVisualStyleBackColor = False
        '
        'btnClip
        '
        Me.btnClip.Location = New System.Drawing.Point(184, 524)
        Me.btnClip.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClip.Name = "btnClip"
        Me.btnClip.Size = New System.Drawing.Size(129, 41)
        Me.btnClip.TabIndex = 63
        Me.btnClip.Text = "クリップボードへ"
        Me.btnClip.UseVisualStyleBackColor = False
        '
        'grpKomaC
        '
        Me.grpKomaC.Controls.Add(Me.chkTNameC)
        Me.grpKomaC.Controls.Add(Me.chkFNameC)
        Me.grpKomaC.Controls.Add(Me.chkItemAll)
        Me.grpKomaC.Location = New System.Drawing.Point(57, 250)
        Me.grpKomaC.Name = "grpKomaC"
        Me.grpKomaC.Size = New System.Drawing.Size(277, 122)
        Me.grpKomaC.TabIndex = 5
        Me.grpKomaC.TabStop = False
        Me.grpKomaC.Text = "コマの設定（クラス）"
        '
        'grpKomaF
        '
        Me.grpKomaF.Controls.Add(Me.chkTNameF)
        Me.grpKomaF.Controls.Add(Me.chkSNameF)
        Me.grpKomaF.Location = New System.Drawing.Point(95, 250)
        Me.grpKomaF.Name = "grpKomaF"
        Me.grpKomaF.Size = New System.Drawing.Size(277, 91)
        Me.grpKomaF.TabIndex = 5
        Me.grpKomaF.TabStop = False
        Me.grpKomaF.Text = "コマの設定（特別教室）"
        '
        'chkTNameF
        '
        Me.chkTNameF.AutoSize = True
        Me.chkTNameF.Location = New System.Drawing.Point(21, 25)
        Me.chkTNameF.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTNameF.Name = "chkTNameF"
        Me.chkTNameF.Size = New System.Drawing.Size(169, 19)
        Me.chkTNameF.TabIndex = 0
        Me.chkTNameF.Text = "担当教師名を印刷する"
        Me.chkTNameF.UseVisualStyleBackColor = False
        '
        'FormPrintM
        '
        Me.AcceptButton = Me.btnPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(769, 588)
        Me.Controls.Add(Me.grpKomaC)
        Me.Controls.Add(Me.grpKomaF)
        Me.Controls.Add(Me.chkSpp)
        Me.Controls.Add(Me.btnClip)
        Me.Controls.Add(Me.grpKomaT)
        Me.Controls.Add(Me.lblPrinterName)
        Me.Controls.Add(Me.cmbPrinterName)
        Me.Controls.Add(Me.grpMargin)
        Me.Controls.Add(Me.grpPaper)
        Me.Controls.Add(Me.btnPrinter)
        Me.Controls.Add(Me.btnSepa)
        Me.Controls.Add(Me.chkClip)
        Me.Controls.Add(Me.grpHeader)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.chkAxisTitle)
        Me.Controls.Add(Me.chkAxis)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.grpRange)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrintM"
        Me.Text = "詳細設定印刷"
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        Me.grpPaper.ResumeLayout(False)
        Me.grpPaper.PerformLayout()
        Me.grpOri.ResumeLayout(False)
        Me.grpOri.PerformLayout()
        Me.grpMargin.ResumeLayout(False)
        Me.grpMargin.PerformLayout()
        Me.grpKomaT.ResumeLayout(False)
        Me.grpKomaT.PerformLayout()
        Me.grpKomaC.ResumeLayout(False)
        Me.grpKomaC.PerformLayout()
        Me.grpKomaF.ResumeLayout(False)
        Me.grpKomaF.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Public WithEvents btnPrinter As System.Windows.Forms.Button
    Friend WithEvents grpPaper As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPaperSize As System.Windows.Forms.ComboBox
    Friend WithEvents lblPaperSize As System.Windows.Forms.Label
    Friend WithEvents grpOri As System.Windows.Forms.GroupBox
    Friend WithEvents optLand As System.Windows.Forms.RadioButton
    Friend WithEvents optPort As System.Windows.Forms.RadioButton
    Friend WithEvents grpMargin As System.Windows.Forms.GroupBox
    Friend WithEvents txtMarginRight As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginLeft As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginBottom As System.Windows.Forms.TextBox
    Friend WithEvents txtMarginTop As System.Windows.Forms.TextBox
    Friend WithEvents lblMarginRight As System.Windows.Forms.Label
    Friend WithEvents lblMarginLeft As System.Windows.Forms.Label
    Friend WithEvents lblMarginBottom As System.Windows.Forms.Label
    Friend WithEvents lblMarginTop As System.Windows.Forms.Label
    Friend WithEvents lblPrinterName As System.Windows.Forms.Label
    Friend WithEvents cmbPrinterName As System.Windows.Forms.ComboBox
    Friend WithEvents lstTKoma As System.Windows.Forms.ListBox
    Friend WithEvents lblTKoma As System.Windows.Forms.Label
    Friend WithEvents grpKomaT As System.Windows.Forms.GroupBox
    Public WithEvents btnClip As System.Windows.Forms.Button
    Public WithEvents chkSNameF As System.Windows.Forms.CheckBox
    Friend WithEvents grpKomaC As System.Windows.Forms.GroupBox
    Friend WithEvents grpKomaF As System.Windows.Forms.GroupBox
    Public WithEvents chkTNameF As System.Windows.Forms.CheckBox
#End Region 
End Class
