Option Strict Off
Option Explicit On

''' <summary>
''' Error list window inside FormMain; each line of List1 can lead to a cell of a data window.
''' </summary>
Friend Class FormDataError
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True from Load until FormClosed, so other code can tell whether this window is open.
    ''' </summary>
    Public LoadF As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        '親ウィンドウの設定
        Me.MdiParent = FormMain
        ' The window is made a child of FormMain, and FormMain is shown along with it.
        FormMain.Show()
    End Sub

    ' TTD.SetError fills List1 before Show, so Load must not clear it.
    Private Sub FormDataError_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        ' The list uses the same screen font as the other grids.
        List1.Font = ScreenFont
        LoadF = True
    End Sub

    Private Sub FormDataError_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
        LoadF = False
    End Sub

    Private Sub FormDataError_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
    End Sub

    'エラー行を選ぶと、そのセルを表示する
    Private Sub List1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.Click
        ShowCell()
    End Sub

    Private Sub List1_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles List1.KeyDown
        ' Enter does the same as a click.
        If eventArgs.KeyCode = Keys.Enter Then ShowCell()
    End Sub

    ''' <summary>
    ''' Line k of the list is error k; only the first MError errors have a stored cell.
    ''' </summary>
    Private Sub ShowCell()
        Dim K As Integer = List1.SelectedIndex + 1
        ' With no selection K is 0, and lines past MError have no stored cell, so in both cases
        ' nothing moves.
        If K < 1 Or K > MError Then Exit Sub
        ' Column 0 picks the data window; columns 1 and 2 hold a 1-based row and column, so a
        ' stored row 12 and column 4 makes grid cell (11, 3) current.
        Dim QW As Integer = DataError(K, 0)
        ' Runs before FormDataA(QW) is used.
        FormEditShow(QW)
        With FormDataA(QW).DataGridView1
            ' The grid is scrolled to the row before that row's cell is made current.
            SetTopRow(FormDataA(QW).DataGridView1, DataError(K, 1))
            .CurrentCell = .Rows(DataError(K, 1) - 1).Cells(DataError(K, 2) - 1)
        End With
    End Sub
End Class
