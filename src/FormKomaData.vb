Option Strict Off
Option Explicit On
''' <summary>
''' コマデータ: the lesson KomaNo, its rows of the コマデータ sheet, where it is placed (fixed and
''' half-fixed marked) and how many of it are unplaced.
''' </summary>
Friend Class FormKomaData

    Public LoadF As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormKomaData_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Title As String = "教師,科目,クラス,時数,選択,特別教室,分類,指定"
        Dim S As String
        Dim K As Integer

        Label1.Font = ScreenFont
        DataGridView1.Font = ScreenFont
        SetDGVStyle(DataGridView1)
        With DataGridView1
            .ColumnCount = 8
            .TopLeftHeaderCell.Value = "NO"
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", 10 * CharWidth + 2)
            For K = 1 To 8
                S = ReadStr(Title)
                .Columns(K - 1).HeaderCell.Value = S
                .Columns(K - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(K - 1).Width = GetKeyInt(Me.Name, "ColWidth" & K, GetCellWidth(S, LenA(K) + 4))
            Next
        End With
        SetData()
        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me, Nothing)
        LoadF = True
    End Sub

    Private Sub FormKomaData_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        SetFormOrder(cFormKomaData)
    End Sub

    Private Sub FormKomaData_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormKomaData_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim K As Integer
        ' Kept while closing, as FormData does: when the main window closes, Mono has disposed the
        ' grid before FormClosed. A window never shown (ClearTT3 closes them all) has nothing to keep.
        If Not LoadF Then Exit Sub
        SaveForm(Me, Nothing)
        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        For K = 1 To 8
            SetKeyInt(Me.Name, "ColWidth" & K, DataGridView1.Columns(K - 1).Width)
        Next
    End Sub

    Private Sub FormKomaData_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    Public Sub SetData()
        Dim I, T, D, H, V, R, K, NP, NU As Integer
        Dim W As String = ""

        I = KomaNo
        ' A placement is found at its top period in the table of the lesson's first teacher.
        T = DAT(I)
        For D = 1 To NDay
            For H = 1 To DayHour(D)
                V = TTable(T, D, H)
                If V > 0 AndAlso GetI(V) = I AndAlso FindTop(I, T, D, H) = H Then
                    NP = NP + 1
                    W = W & "　" & DayName(D) & HourName(H)
                    If V > 20000 Then
                        W = W & "（固定）"
                    ElseIf V > 10000 Then
                        W = W & "（半固定）"
                    End If
                End If
            Next
        Next
        For R = 1 To NUpKoma
            If UpKoma(R) = I Then NU = NU + 1
        Next
        Label1.Text = "コマ番号 " & I & "　コマ数 " & (NP + NU) & "　未代入 " & NU & vbCrLf & "配置" & W

        ' The lesson takes the rows I to I + DLQ(I) of the コマデータ sheet.
        With DataGridView1
            .RowCount = DLQ(I) + 1
            For R = 0 To DLQ(I)
                .Rows(R).HeaderCell.Value = CStr(I + R)
                For K = 1 To 8
                    .Rows(R).Cells(K - 1).Value = DataA(I + R, K)
                Next
            Next
        End With
    End Sub

End Class
