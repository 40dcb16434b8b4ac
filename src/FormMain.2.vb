' Main window of a Windows Forms program, holding tables shared across the form: form names, three
' groups of menu items, two integer position tables and two lists of Japanese operation labels.
' The constructor builds the controls through InitializeComponent, and Dispose releases the
' designer's components container before the base form cleans up. The menu items are declared
' WithEvents, so Handles clauses can bind their Click and other events to methods of this class.
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declared with upper bound 10, so it holds 11 names at indexes 0 to 10.
    ''' </summary>
    Public FormName(10) As String                       'フォーム名
    ''' <summary>
    ''' Upper bound 7 gives eight slots, indexes 0 to 7; the two arrays below follow the same rule,
    ''' giving eight and nine slots.
    ''' </summary>
    Public MenuFileA(7) As System.Windows.Forms.ToolStripMenuItem
    Public MenuDoM(7) As System.Windows.Forms.ToolStripMenuItem
    Public MenuParaModify(8) As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Upper bound 200, so 201 integers at indexes 0 to 200, all starting at 0.
    ''' </summary>
    Public TPos(200) As Integer
    ''' <summary>
    ''' Upper bound 100, so 101 integers at indexes 0 to 100.
    ''' </summary>
    Public CPos(100) As Integer
    ''' <summary>
    ''' Index 0 is an empty string, so the edit operation labels run from index 1 to 16.
    ''' </summary>
    Public WA() As String = {"", "入力", "切り取り", "貼り付け", "下へ複写", "削除", "行切取削除", "行挿入貼付", "行順次挿入", "行挿入", "行削除", "置換", "すべて置換", "自動追加", "自動削除", "自動作成", "並べ替え"}
    ''' <summary>
    ''' As in WA, index 0 is empty, so these labels run from index 1 to 20.
    ''' </summary>
    Public WB() As String = {"", "移動", "代入", "手代入", "引き抜き", "固定", "固定解除", "半固定", "半固定解除", "禁止", "禁止解除", "コマ複製", "コマ廃棄", "コマ修正", "コマ追加", "名前の変更", "順序の変更", "マークの設定", "強制移動", "強制代入", "手移動"}

    ''' <summary>
    ''' InitializeComponent creates the controls, so any code added here that touches them must come
    ''' after this call.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Disposing is True only on an explicit Dispose, not on finalization, so managed components
    ''' are released only then.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' components stays Nothing when the designer created no components, so the check
            ' avoids a null reference.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed in every case, after this class's own resources.
        MyBase.Dispose(Disposing)
    End Sub

    'ツールストリップメニュー関連
    '大項目メニュー
    Public WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFileSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSaveName As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintData As System.Windows.Forms.ToolStripMenuItem
    'オープンサブメニュー
    Public WithEvents mnuPrintTableT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTableC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTableF As System.Windows.Forms.ToolStripMenuItem
    'オープンサブデリミタ
    Public WithEvents mnuPrintSepa1 As System.Windows.Forms.ToolStripSeparator
    'オープンサブメニュー
    Public WithEvents mnuPrintTableT1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTableC1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTableF1 As System.Windows.Forms.ToolStripMenuItem
    'オープンサブデリミタ
    Public WithEvents mnuPrintSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuPrintB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPrintTable As System.Windows.Forms.ToolStripMenuItem
    'オープンデリミタ
    Public WithEvents mnuFileSepa3 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' Seven numbered file items sit between two separators.
    ''' </summary>
    Public WithEvents mnuFileName1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName6 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuFileName7 As System.Windows.Forms.ToolStripMenuItem
    'オープンデリミタ
    Public WithEvents mnuFileSepa4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEnd As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' This is the top-level File menu item.
    ''' </summary>
    Public WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRedo As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAppend As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuLineCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLinePaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLineOrder As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLineInsert As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLineDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEditSepa3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
End Class
