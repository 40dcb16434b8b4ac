' An hours window that opens as an MDI child of the main form and shows a one-column, one-row grid
' headed by teacher/class and hours. Load reads the saved grid widths, fits the form to the grid
' and restores the form, then sets LoadF. Closing writes the widths back only if LoadF is set, and
' FormClosed saves the form and clears LoadF. Activation toggles the shared ActiveFormHoursNo
' between 1 and 0, and grid focus toggles the cell highlight.
Option Strict Off
Option Explicit On

Friend Class FormHours

    Public Const FormNo As Integer = 21
    Public Const JN As Integer = 1
    Public Const NoF As Boolean = False

    Public NE As Integer

    Public LoadF As Boolean

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
        ' The main form becomes the parent and is shown, so this window opens inside it.
        Me.MdiParent = My.Forms.FormMain
        My.Forms.FormMain.Show()
    End Sub

#Region "初期処理"
    Private Sub FormHours_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        DataGridView1.Font = ScreenFont '画面フォントの設定

        SetDGVStyle(DataGridView1) 'DataGridView のスタイルを設定

        With DataGridView1
            '列見出しの設定
            .ColumnCount = 1
            .RowCount = 1

            ' These keys match the SetKeyInt calls made on closing, so resized widths come back
            ' next time; with CharWidth 8, the hours column defaults to 6 * 8 = 48.
            .RowHeadersWidth = GetKeyInt(Me.Name, "ColWidth0", (LenDT + 5) * CharWidth + 2)
            .Columns(0).Width = GetKeyInt(Me.Name, "ColWidth1", 6 * CharWidth)

            .Columns(0).SortMode = DataGridViewColumnSortMode.NotSortable

            .TopLeftHeaderCell.Value = "教師･ｸﾗｽ"
            .Columns(0).HeaderCell.Value = "時数"
        End With

        Me.Width = GetFormWidth(DataGridView1)

        ' The form is restored only after Me.Width has been set from the grid.
        LoadForm(Me, Nothing)

        ' Set last, so a Load that did not finish never has its widths saved on closing.
        LoadF = True
    End Sub
#End Region

#Region "フォーム OnActivated"
    Private Sub FormHours_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ActiveFormHoursNo = 1

    End Sub
#End Region

#Region "フォーム OnDeactivate"
    Private Sub FormHours_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        ActiveFormHoursNo = 0
    End Sub
#End Region

#Region "フォーム キー操作"
    Private Sub FormHours_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help topic is the form's caption plus ".htm".
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If

    End Sub
#End Region

#Region "フォーム 終了"
    ' The widths are saved while closing: an MDI child's grid has no columns left by FormClosed
    ' under Mono.
    Private Sub FormHours_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '列幅を保存
        If Not LoadF Then Exit Sub
        SetKeyInt(Me.Name, "ColWidth0", DataGridView1.RowHeadersWidth)
        SetKeyInt(Me.Name, "ColWidth1", DataGridView1.Columns(0).Width)
    End Sub
    Private Sub FormHours_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
        SaveForm(Me, Me.Name)

        LoadF = False
    End Sub
#End Region

#Region "DataGridView1 フォーカス取得"
    Private Sub DataGridView1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView1.Enter
        'フォーカス取得時、反転
        DataGridView1.CurrentCell.Selected = True
    End Sub
#End Region

#Region "DataGridView1 フォーカス喪失"
    Private Sub DataGridView1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.Leave
        DataGridView1.ClearSelection()

    End Sub
#End Region

End Class
