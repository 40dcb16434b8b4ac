Option Strict Off
Option Explicit On
''' <summary>
''' 未代入コマ: row R shows the unplaced lesson UpKoma(R). A right click opens FormMain's pop-up menu
''' with 自動代入, コマ修正, コマ複製 and コマ廃棄 for the selected rows (PA to PB) and the jumps for the
''' lesson under the mouse.
''' </summary>
Friend Class FormUpKoma

    Public LoadF As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormUpKoma_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Title As String = "コマ番号,教師,科目,クラス,選択"
        Dim LenD() As Integer = {0, 6, LenDT, LenDS, LenDC, LenDS}
        Dim S As String
        Dim K As Integer

        DataGridView1.Font = ScreenFont
        SetDGVStyle(DataGridView1)
        With DataGridView1
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            .ColumnCount = 5
            .TopLeftHeaderCell.Value = "NO"
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", 9 * CharWidth + 2)
            For K = 1 To 5
                S = ReadStr(Title)
                .Columns(K - 1).HeaderCell.Value = S
                .Columns(K - 1).SortMode = DataGridViewColumnSortMode.NotSortable
                .Columns(K - 1).Width = GetKeyInt(Me.Name, "ColWidth" & K, GetCellWidth(S, LenD(K) + 4))
            Next
        End With
        SetData()
        Me.Width = GetFormWidth(DataGridView1)
        LoadForm(Me, Nothing)
        LoadF = True
    End Sub

    Private Sub FormUpKoma_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        SetFormOrder(cFormUpKoma)
        ActiveFormModifyNo = cFormUpKoma
    End Sub

    Private Sub FormUpKoma_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormUpKoma_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormUpKoma_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim K As Integer
        ' Kept while closing, as FormData does: when the main window closes, Mono has disposed the
        ' grid before FormClosed. A window never shown (ClearTT3 closes them all) has nothing to keep.
        If Not LoadF Then Exit Sub
        SaveForm(Me, Nothing)
        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        For K = 1 To 5
            SetKeyInt(Me.Name, "ColWidth" & K, DataGridView1.Columns(K - 1).Width)
        Next
    End Sub

    Private Sub FormUpKoma_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        LoadF = False
    End Sub

    Public Sub SetData()
        Dim R As Integer
        DataGridView1.RowCount = NUpKoma
        For R = 1 To NUpKoma
            SetData1(R)
        Next
    End Sub

    Public Sub SetData1(ByVal R As Integer)
        Dim I As Integer = UpKoma(R)
        With DataGridView1.Rows(R - 1)
            .HeaderCell.Value = CStr(R)
            .Cells(0).Value = CStr(I)
            .Cells(1).Value = TName(DAT(I))
            .Cells(2).Value = SName(DAS(I))
            .Cells(3).Value = GetCName(I)
            ' The elective is shown only for a lesson of several groups (DBQ above 0).
            If DBQ(I) > 0 Then .Cells(4).Value = BName(DBS(I)) Else .Cells(4).Value = ""
        End With
    End Sub

    ''' <summary>
    ''' KomaNo becomes the lesson of the current row; with no rows it is left as it is.
    ''' </summary>
    Public Sub GetKomaNo()
        If DataGridView1.CurrentRow IsNot Nothing Then KomaNo = UpKoma(DataGridView1.CurrentRow.Index + 1)
    End Sub

    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        If e.Button <> System.Windows.Forms.MouseButtons.Right Then Exit Sub
        SetCellPos(DataGridView1, e.X, e.Y)
        If OkF = False Then Exit Sub
        GetSelectRows(DataGridView1, PA, PB)
        With FormMain
            .PopUpMenuMClear()
            .pumUpKomaPush.Visible = True
            .pumSepaM3.Visible = True
            .pumUpKomaRepair.Visible = True
            .pumUpKomaCopy.Visible = True
            .pumUpKomaScrap.Visible = True
            .pumSepaM4.Visible = True
            .pumTableT.Visible = True
            .pumTableC.Visible = True
            .pumSepaM5.Visible = True
            .pumKomaData.Visible = True
            .pumTableT.Enabled = True
            .pumTableC.Enabled = True
            .pumKomaData.Enabled = True
            .SetMenuTC(UpKoma(DataGridView1.HitTest(e.X, e.Y).RowIndex + 1))
            .ContextMenuStripM.Show(DataGridView1, e.Location)
        End With
    End Sub

End Class
