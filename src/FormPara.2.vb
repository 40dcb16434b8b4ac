' Sets up the form for editing allocation conditions when it loads. It first fills the HourH and
' DH bound arrays. It then groups controls into index arrays (chkPara, dgvHour, cmbHour,
' cmbHourG), copies all 31 Para entries into ParaCopy and resets the clipboard slots. Next it
' picks the starting page from ParaP and fills every combo box with its allowed range before
' sizing the grids, with SetDGVTitleD building the one-row, one-column-per-day grids. LoadForm
' runs before any font-based sizing, SettingP is set to -1 before cmbPara.SelectedIndex is
' assigned, and LoadF is set only at the very end.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System
'''<summary>割付条件設定関連のコントロールのイベント手続き定義部</summary>
Partial Friend Class FormPara
    Inherits System.Windows.Forms.Form

    Public WithEvents pumParaCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaPasteName As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaPasteCond As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaPasteBoth As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents pumParaInsert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumParaFill As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents chkKyoyou As System.Windows.Forms.CheckBox
    Public WithEvents chkKibou As System.Windows.Forms.CheckBox
    Public WithEvents cmbTDContPLus As System.Windows.Forms.ComboBox
    Public WithEvents chkTDContPlus As System.Windows.Forms.CheckBox
    Public WithEvents btnParaT As System.Windows.Forms.Button
    Public WithEvents chkTPara As System.Windows.Forms.CheckBox
    Public WithEvents cmbCPUnderG As System.Windows.Forms.ComboBox
    Public WithEvents dgvCPUnder As System.Windows.Forms.DataGridView
    Public WithEvents cmbCPUnder As System.Windows.Forms.ComboBox
    Public WithEvents btnParaS As System.Windows.Forms.Button
    Public WithEvents btnParaL As System.Windows.Forms.Button
    Public WithEvents btnParaF As System.Windows.Forms.Button

    '''<summary>フォームのLoadイベント</summary>
    Private Sub FormPara_Load(ByVal eventSender As System.Object, _
    ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer
        Dim val5 As String

        ' HourHx becomes HourH, the upper bound for each cmbHourG row at the loop over HourL(i) To
        ' HourH(i); e.g. NHour=6, NDay=5 gives {6,6,5,5,5,10}.
        Dim HourHx(5) As Integer
        Dim DayHx(4) As Integer

        HourHx(0) = NHour
        HourHx(1) = NHour
        HourHx(2) = NDay
        HourHx(3) = NDay
        HourHx(4) = NDay
        HourHx(5) = 10

        ' DayHx becomes DH, the upper bounds for the cmbCDCont, separation, cmbNSpan and cmbTDMin
        ' lists; with NDay=5, NHour=6 it is {50,4,15,10,6}, since 5*6\2 uses integer division.
        DayHx(0) = 50
        DayHx(1) = NDay - 1
        DayHx(2) = NDay * NHour \ 2
        DayHx(3) = 10
        DayHx(4) = NHour

        HourH = HourHx
        DH = DayHx

        'フォームのロード
        LoadForm(Me, Nothing)

        '割付条件入力グリッドの行の高さ(ピクセル換算)
        FormCharHeight = Font.Height + 5
        ' CInt rounds halves to even, so a font height of 13 gives 6.5, which becomes 6
        ' characters' worth of pixels per FormCharWidth.
        FormCharWidth = CInt(Font.Height / 2)

        'チェックボックスとコンボボックス、ボタンとの間隔調整
        AdjustControl(chkTDTot, cmbTDTot, 1)
        AdjustControl(chkTDCont, cmbTDCont, 1)
        AdjustControl(chkTDContPlus, cmbTDContPLus, 1)
        AdjustControl(chkTPara, btnParaT, 1)
        AdjustControl(chkTPTot, cmbTPTot, 1)
        AdjustControl(chkTPCont, cmbTPCont, 1)
        AdjustControl(chkTDMin, cmbTDMin, 1)
        AdjustControl(chkSepaS, cmbSepaSN, 1)
        AdjustControl(chkCDCont, cmbCDCont, 1)
        AdjustControl(chkSepaK, cmbSepaKN, 1)
        AdjustControl(chkCPCont, btnParaL, 1)
        AdjustControl(lblNSpan, cmbNSpan, 1)
        AdjustControl(chkCPUnder, cmbCPUnder, 1)
        AdjustControl(chkBunrui, btnParaF, 1)

        '前後ラウンド重複可の配列
        chkPara(0) = chkTDTot
        chkPara(1) = chkTDCont
        chkPara(2) = chkTPTot
        chkPara(3) = chkTPCont
        chkPara(4) = chkCDCont
        chkPara(5) = chkCPUnder
        chkPara(6) = chkCDivide
        chkPara(7) = chkCPCont
        chkPara(8) = chkCont
        chkPara(9) = chkKibou
        chkPara(10) = chkFlexFree
        chkPara(11) = chkAfter
        chkPara(12) = chkCMon
        chkPara(13) = chkTDMin
        chkPara(14) = chkSameK
        chkPara(15) = chkSepaK
        chkPara(16) = chkSameS
        chkPara(17) = chkSepaS
        chkPara(18) = chkKyoyou
        chkPara(19) = chkBunrui

        '回数時間グリッドとグループ選択コンボボックスの配列
        dgvHour(0) = dgvTDTot
        dgvHour(1) = dgvTDCont
        dgvHour(2) = dgvTPTot
        dgvHour(3) = dgvTPCont
        dgvHour(4) = dgvCPUnder
        dgvHour(5) = dgvAfter

        cmbHour(0) = cmbTDTot
        cmbHour(1) = cmbTDCont
        cmbHour(2) = cmbTPTot
        cmbHour(3) = cmbTPCont
        cmbHour(4) = cmbCPUnder

        cmbHourG(0) = cmbTDTotG
        cmbHourG(1) = cmbTDContG
        cmbHourG(2) = cmbTPTotG
        cmbHourG(3) = cmbTPContG
        cmbHourG(4) = cmbCPUnderG
        cmbHourG(5) = cmbAfterG

        'この時間割への割付条件の転送
        For i = 0 To 30
            ' Each of the 31 entries is reinitialized and then filled from the matching Para entry
            ' through CopyParaType.
            ParaCopy(i).Initialize()
            CopyParaType(Para(i), ParaCopy(i))
        Next i

        'クリップボードに転送済みの条件群数の初期化
        ClipN = 0

        'クリップボードの初期化
        For i = 0 To 7
            ' Eight clipboard slots (0–7) are cleared with ClipN at zero, then slot 0 is seeded
            ' from Para(0).
            ClipPara(i).Initialize()
        Next i

        CopyParaType(Para(0), ClipPara(0))

        'メニュー実行番号の設定
        Select Case ParaP
            Case Is < 8
                ExeNo = 1
            Case Is < 9
                ExeNo = 2
            Case Is < 16
                ExeNo = 3
            Case Is < 17
                ExeNo = 4
            Case Is < 24
                ExeNo = 5
            Case Else
                ExeNo = 6
        End Select
        ' AP and APC start on the same page. ParaGroupPos(AP) then becomes ParaP's 1-based offset
        ' within that group, e.g. ParaP=12 with ParaGroupTop(3)=9 gives 4.
        AP = ExeNo
        APC = AP
        '初期設定をした条件群の割付条件ページの選択
        ParaGroupPos(AP) = ParaP - ParaGroupTop(AP) + 1
        '条件群選択コンボボックスへの条件群名の入力
        cmbPara.Items.Clear()
        ' Names are added from index 1, so combo item k-1 is group k, which matches SelectedIndex
        ' = AP - 1 below.
        For i = 1 To ParaGroupName.GetUpperBound(0)
            cmbPara.Items.Add(ParaGroupName(i))
        Next i
        '条件群名編集部録グリッドの設定
        SetDGVStyle(dgvParaName)
        With dgvParaName
            '行数・列数の設定
            .RowCount = 7
            .ColumnCount = 1
            '行ヘッダーのサイズ非表示
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            '各列のヘッダーのサイズ調整
            .AllowUserToResizeColumns = False
            '条件群名編集部録グリッドの高さと幅
            .Height = .ColumnHeadersHeight + 7 * .Rows(0).Height + 2
            ' The height fits the header, seven rows and a 2-pixel border, and the single column
            ' takes whatever width the 8-character row header leaves.
            .RowHeadersWidth = 8 * FormCharWidth
            .Columns(0).Width = .Width - .RowHeadersWidth - 2
            '条件群名編集部録グリッドの行と列の見出し
            .TopLeftHeaderCell.Value = " NO"
            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns(0).HeaderCell.Value = "割付条件名"
            'フォーカスの設定
            .CurrentCell = .Rows(0).Cells(0)
            .ClearSelection()
        End With
        'グリッドの位置設定
        LabelHelp.Top = dgvParaName.Top + dgvParaName.Height + 4
        '条件群名のコンボボックスと隠し行のコンボボックス
        cmbParaName1.Items.Clear()
        ' cmbParaName1 offers "有効" or blank, and cmbParaName2 offers W(1) to W(3) plus blank.
        cmbParaName1.Items.Add("有効")
        cmbParaName1.Items.Add("")
        cmbParaName2.Items.Clear()
        For i = 1 To 3
            cmbParaName2.Items.Add(W(i))
        Next i
        cmbParaName2.Items.Add("")
        ' The loop below runs seven times, one for each comma-separated value in val5, passing
        ' val5 to ReadStr each time.
        val5 = "1,3,5,7,10,15,20"

        '試行回数コンボボックスの表示数
        cmbKX.Items.Clear()
        For i = 1 To 7
            cmbKX.Items.Add(ReadStr(val5))
        Next i

        'オプションに関わるコンボボックスコントロールにデフォルトの項目を入力
        cmbTDTot.Items.Clear()
        cmbTDCont.Items.Clear()
        cmbTPTot.Items.Clear()
        cmbTPCont.Items.Clear()
        cmbCPUnder.Items.Clear()
        ' "下記" sits at index 0 in these combos, so the numeric choice n lands at index n (1 to
        ' NHour for the TD combos, 1 to NDay for the TP and CPUnder combos).
        cmbTDTot.Items.Add("下記")
        cmbTDCont.Items.Add("下記")
        cmbTPTot.Items.Add("下記")
        cmbTPCont.Items.Add("下記")
        cmbCPUnder.Items.Add("下記")
        '入力桁数をアップする
        For i = 1 To NHour
            cmbTDTot.Items.Add(CStr(i))
            cmbTDCont.Items.Add(CStr(i))
        Next i
        For i = 1 To NDay
            cmbTPTot.Items.Add(CStr(i))
            cmbTPCont.Items.Add(CStr(i))
            cmbCPUnder.Items.Add(CStr(i))
        Next i

        cmbTDContPLus.Items.Clear()
        ' Values 0–3 are added in order, so the item index equals the value.
        For i = 0 To 3
            cmbTDContPLus.Items.Add(CStr(i))
        Next i

        For i = 0 To 5
            '各行のグループ選択コンボボックスのアイテムの設定
            cmbHourG(i).Items.Clear()       ' 初期化
            ' If HourL(i) is greater than HourH(i), the row's combo is left empty.
            For j = HourL(i) To HourH(i)
                cmbHourG(i).Items.Add(CStr(j))
            Next j
        Next i

        ' DH(1) is NDay-1, which is below 2 whenever NDay ≤ 2 (e.g. NDay=1 gives 0), so it is
        ' raised to 2.
        If DH(1) < 2 Then   '少なくとも2日まで入力可にする
            DH(1) = 2
        End If
        '連続出展回数の最小値1最大値DH(1)の設定
        cmbCDCont.Items.Clear()
        '入力桁数をアップする
        For i = DL(1) To DH(1)
            cmbCDCont.Items.Add(CStr(i))
        Next i

        ' DH(2) is NDay*NHour\2, which is 0 when the product is 1, so it is raised to 1.
        If DH(2) < 1 Then    '少なくとも1日まで入力可にする
            DH(2) = 1
        End If
        '分離する出展の出展数の最小値1最大値DH(2)の設定
        cmbSepaSN.Items.Clear()
        cmbSepaKN.Items.Clear()
        '入力桁数をアップする
        For i = DL(2) To DH(2)
            cmbSepaSN.Items.Add(CStr(i))
            cmbSepaKN.Items.Add(CStr(i))
        Next i
        '分離する構成メンバの出展期間数の最小値1最大値DH(3)の設定
        '初期設定
        cmbNSpan.Items.Clear()
        '入力桁数をアップする
        For i = DL(3) To DH(3)
            cmbNSpan.Items.Add(CStr(i))
        Next i

        cmbTDMin.Items.Clear()
        '入力桁数をアップする
        For i = DL(4) To DH(4)
            cmbTDMin.Items.Add(CStr(i))
        Next i

        '割付条件名、大行事連続コマ数、小行事連続コマ数、日数、の設定
        For i = 0 To 5
            'グリッドの表示の設定
            SetDGVStyle(dgvHour(i))
        Next i
        ' The two day-based grids get weekday column titles, the other three row grids use
        ' SetDGVTitleH, and dgvAfter uses its own layout.
        SetDGVTitleD(dgvTDTot)
        SetDGVTitleD(dgvTDCont)
        SetDGVTitleH(dgvTPTot)
        SetDGVTitleH(dgvTPCont)
        SetDGVTitleH(dgvCPUnder)
        SetDGVAfter(dgvAfter)

        'コンボボックスのデフォルト値設定
        SettingP = -1
        cmbPara.SelectedIndex = AP - 1

        ToolTip1.SetToolTip(Me.btnBack, ParaGroupName(AP) & "で使用する割付条件に戻ります。")

        'タイトルの設定
        Me.Text = TitleA

        '表の選択の解除
        For i = 0 To 5
            dgvHour(i).ClearSelection()
        Next i

        '貼り付けボタンの設定
        btnPaste.Enabled = ParaCopyF

        GridP = 0
        TextF1 = False
        TextF2 = False

        ' Focus goes to OK, and LoadF turns true only after all of the setup above has finished.
        btnOK.Select()
        'フォームのロードフラグ
        LoadF = True
    End Sub

    'グリッド定義関連
    '日付情報グリッドのタイトルの設定
    Private Sub SetDGVTitleD(ByRef dgv1 As DataGridView)

        Dim i As Integer

        ' The grid needs NDay ≥ 1, because Rows(0).Cells(0) is used as the current cell below.
        With dgv1
            '行数・列数の設定
            .RowCount = 1
            .ColumnCount = NDay
            '行ヘッダーのサイズ非表示
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            '各列のヘッダーのサイズ調整
            .AllowUserToResizeColumns = False
            ' The width allows a 6-character row header, 4 characters per day and 2 pixels, e.g.
            ' NDay=5 with FormCharWidth=6 gives 26*6+2=158. Beyond 10 days it is capped at 48
            ' characters, which is narrower than the columns' total width.
            If NDay <= 10 Then
                .Width = (6 + 4 * NDay) * FormCharWidth + 2
            Else
                .Width = 48 * FormCharWidth + 2
            End If
            '割付条件入力グリッドの高さと幅
            .Height = .ColumnHeadersHeight + .Rows(0).Height + 2
            .RowHeadersWidth = 6 * FormCharWidth               '割付条件入力グリッドの列ヘッダーの幅
            '日付情報グリッドの行・列の見出し
            .TopLeftHeaderCell.Value = "曜日"
            For i = 1 To NDay
                '日付情報グリッドの列サイズ(4文字)
                .Columns(i - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(i - 1).Width = 4 * FormCharWidth
                ' DayName is 1-based while the columns are 0-based, so day i labels column i-1.
                .Columns(i - 1).HeaderCell.Value = DayName(i)
            Next i
            'フォーカスの設定
            .CurrentCell = .Rows(0).Cells(0)
            .ClearSelection()
        End With
    End Sub

End Class
