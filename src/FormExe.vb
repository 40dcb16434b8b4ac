Friend Class FormExe

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormExe_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim Cp, CM, I As Integer
        Dim LenD() As Integer
        Dim DspD() As String

        AllEnabledOff((Me.Name))

        'フォームの初期設定
        LoadForm(Me)

        ' Cp is used as the width of one character, half the font height. With a font height of
        ' 12, Cp is 6.
        CM = Font.Height + 5
        Cp = Font.Height / 2

        '画面にタイトルを表示する
        Text = TitleA

        '画面の初期設定(DataGridView1)
        Call SetDGVStyle(DataGridView1)

        With DataGridView1
            .RowCount = 1
            ' Sizing the grid to the header plus one row height makes it show exactly the single
            ' row that the Display methods fill.
            .Height = .ColumnHeadersHeight + .Rows(0).Height
            .ClearSelection()
        End With

        '次のコマへ(コマ繰り上げ)
        Select Case ExeNo
            Case 1
                With DataGridView1
                    '画面の初期設定(DataGridView1)
                    DspD = New String() {"コマ番号 ", "教師", "科目", "クラス", "残りのコマ数"}
                    LenD = New Integer() {9, LenDT, LenDS, LenDC, 12}
                    .ColumnCount = 5
                    ' The grid width is the sum of the column character lengths plus 10 spare
                    ' characters. Each column gets its own length plus 2. With LenDT=10, LenDS=8,
                    ' LenDC=6 and Cp=6, the grid is (9+10+8+6+12+10)*6=330 wide and the first
                    ' column is (9+2)*6=66.
                    .Width = (9 + LenDT + LenDS + LenDC + 12 + 10) * Cp

                    For I = 1 To 5
                        .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                        .Columns(I - 1).Width = (LenD(I - 1) + 2) * Cp
                        .Columns(I - 1).HeaderCell.Value = DspD(I - 1)
                    Next I
                End With
                ' Only this case assigns btnPassKoma a caption, and the button's visibility below
                ' is decided by whether that caption is empty.
                btnPassKoma.Text = "次のコマへ"

            Case 5, 6
                With DataGridView1
                    '画面の初期設定(DataGridView1)
                    DspD = New String() {"コマ番号", "教師", "科目", "クラス", "選択"}
                    LenD = New Integer() {9, LenDT, LenDS, LenDC, LenDS}
                    .ColumnCount = 5
                    .Width = (9 + LenDT + LenDS + LenDC + LenDS + 10) * Cp

                    For I = 1 To 5
                        .Columns(I - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                        .Columns(I - 1).Width = (LenD(I - 1) + 2) * Cp
                        .Columns(I - 1).HeaderCell.Value = DspD(I - 1)
                    Next I
                End With

            ' Any other ExeNo gets one 20-character column with no header text.
            Case Else
                With DataGridView1
                    .ColumnCount = 1
                    .Width = 20 * Cp
                    .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable
                    .Columns(0).Width = 20 * Cp
                End With
        End Select

        '操作部の表示制御
        '   btnPassPara
        Select Case ExeNo
            ' The parameter-skip button is offered only for ExeNo 1, 3 and 6.
            Case 1, 3, 6
                btnPassPara.Visible = True
            Case Else
                btnPassPara.Visible = False
        End Select
        '   btnPassKoma
        If Len(btnPassKoma.Text) > 0 Then
            btnPassKoma.Visible = True
        Else
            btnPassKoma.Visible = False
        End If

        SetSBL()

        ExecutingF = True '割付実行中

        '開始時刻を保存
        SDateTime = Now

    End Sub

    Private Sub FormExe_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F1
                Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "割付の実行.htm")
        End Select
    End Sub

    Private Sub FormExe_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        '終了時刻を保存
        EDateTime = Now

        AllEnabledOn()
        Call SaveForm(Me)   ''フォームの情報を保存
        ExecutingF = False
    End Sub

    Private Sub btnPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPara.Click

        InputPara()

    End Sub

    Private Sub btnPassPara_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPassPara.Click

        ' The CancelP codes are -1 to skip the parameter, -2 to move to the next koma and -3 to
        ' cancel.
        CancelP = -1
    End Sub

    Private Sub btnPassKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPassKoma.Click

        CancelP = -2
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        CancelP = -3

        Close()
    End Sub

    Public Sub DisplayKomaTry(ByRef I As Integer, ByRef U As Integer)
        With DataGridView1.Rows(0)
            ' Str puts a leading space before a non-negative number, and Mid(…, 2) removes it. The
            ' result is then padded and cut to 4 characters, so a PauseKomaNo of 25 becomes "25
            ' ".
            .Cells(0).Value = UInt(I, 4) & "/" & Strings.Left(Mid(Str(PauseKomaNo), 2) & Space(3), 4)
            .Cells(1).Value = UStr(TName(DAT(I)), LenDT)
            .Cells(2).Value = UStr(SName(DAS(I)), LenDS)
            .Cells(3).Value = UStr(GetCName(I), LenDC)
            .Cells(4).Value = "        " & UInt(U, 1)
        End With
    End Sub

    Public Sub DisplayKomaModify(ByRef I As Integer)
        Dim CC As String = ""

        ' The selection column stays empty unless DBQ(I) is positive, and only then is BName
        ' looked up through DBS(I).
        If DBQ(I) > 0 Then
            CC = BName(DBS(I))
        End If
        With DataGridView1.Rows(0)
            .Cells(0).Value = UInt(I, 6)
            .Cells(1).Value = UStr(TName(DAT(I)), LenDT)
            .Cells(2).Value = UStr(SName(DAS(I)), LenDS)
            .Cells(3).Value = UStr(GetCName(I), LenDC)
            .Cells(4).Value = CC
        End With
    End Sub

End Class
