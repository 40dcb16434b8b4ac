''' <summary>
''' Shows a grid-based timetable (one axis is teachers, the other is day-hour slots, swapped by
''' DHYokoF) in Picture1, plus a scrollable strip of entries from UpKoma in Picture2, and lets the
''' user move cursors, drag entries and open context menus on them. Load builds the slot-to-day/hour
''' tables and calls RefreshForm, which lays out the controls, recomputes how many cells fit,
''' recreates both back-buffer bitmaps and scroll ranges, then redraws through DisplayTable and
''' SetUpKoma. Every drawing helper writes through the shared GraphicsA, so each caller must point
''' it at Graphics1 or Graphics2 first. Paint handlers only copy the bitmaps to the screen.
''' Scrollbar ValueChanged events are the single redraw path for scrolling, so cursor-moving code
''' scrolls by setting scrollbar values. Drops and menu picks funnel into MenuModify, which hands
''' the cell's teacher, day and hour to HMove, HDown or FormModifyT.
''' </summary>
Friend Class FormModifyMT
    Inherits System.Windows.Forms.Form
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks>教師一覧表（手作業用）</remarks>
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Set True only after Load's first RefreshForm has finished and cleared again on close. Resize
    ''' checks it so layout never runs before the day-hour tables exist.
    ''' </summary>
    Public LoadF As Boolean

    'テキストボックス名                配列番号
    'Picture1                          RowP,ColP
    'Picture2                          KomaP
    Dim RowP, ColP As Integer  '位置指示（どこを指しているか。1から）
    'Picture1
    Dim ColB As Integer        '右端列水平
    ''' <summary>
    ''' ColND and RowND are derived in RefreshForm from the picture size. ColA..ColB is the fully
    ''' visible window, and ColC is ColB+1 when a further column exists, so a partly visible column
    ''' is still drawn.
    ''' </summary>
    Dim ColND As Integer       '一画面の最大列数
    Dim ColN As Integer        '列の数
    Dim ColA As Integer        '左端列
    Dim ColC As Integer        '作業用列、表示列数
    Dim RowB As Integer        '下端行
    Dim RowND As Integer       '一画面の最大行数
    Dim RowN As Integer        '行の数
    Dim RowA As Integer        '上端行
    Dim RowC As Integer        '作業用行、表示行数

    ''' <summary>
    ''' Sizes in character units, used by PrintD positions and layout maths. CellL equals KomaL and
    ''' CellH is 2 after RefreshForm.
    ''' </summary>
    Dim DataL As Integer       'データの長さ（桁数）
    Dim DataH As Integer       'データの高さ（行数）
    Dim FixL As Integer        '固定部の長さ（行番号）
    Dim CellL As Integer       '項目ごとの印刷上の長さ
    Dim CellH As Integer       '項目ごとの印刷上の高さ
    Dim FixH As Integer        '固定部の高さ（列名）

    ''' <summary>
    ''' Pixel sizes recomputed at the start of DrawFrame from the character sizes. DisplayKoma,
    ''' DrawPos, GetPos and GetPosK read them, so DrawFrame must run before those are used.
    ''' </summary>
    Dim FixWidth As Integer    '固定部の幅（ピクセル）
    Dim CellWidth As Integer   'セルの幅（ピクセル）
    Dim CellHeight As Integer  'セルの高さ（ピクセル）
    Dim FixHeight As Integer   '固定部の高さ（ピクセル）

    '上セルについて追加
    Dim UpKomaCols As Integer  '上セルの一画面数
    ''' <summary>
    ''' 0 when neither picture has focus, 1 for Picture1, 2 for Picture2. The focus handlers set it,
    ''' and redraw code checks it to decide whether to repaint a cursor.
    ''' </summary>
    Dim PicPos As Integer      'ピクチャーボックスのどちらのカーソルがあるかを示す
    ''' <summary>
    ''' Visible window over the Picture2 entries, handled like ColA/ColB/ColC. KomaN is the total
    ''' count, copied from NUpKoma in SetUpKoma.
    ''' </summary>
    Dim KomaA As Integer       '上セル左端のコマ
    Dim KomaB As Integer       '上セル右端のコマ
    Dim KomaC As Integer       '上セル作業用コマ
    Dim KomaN As Integer       '上セル右端のコマ

    ''' <summary>
    ''' 1-based index into UpKoma. DisplayUpTable clamps it into KomaA..KomaB after every scroll.
    ''' </summary>
    Dim KomaP As Integer       '上セルの指示するコマ
    ''' <summary>
    ''' Set on a left press that may start a drag and cleared on the matching mouse-up, so a release
    ''' without a press does nothing.
    ''' </summary>
    Dim DragF1 As Boolean      'ドラッグ表示（ピクチャー１）
    Dim DragF2 As Boolean      'ドラッグ表示（ピクチャー２）
    ''' <summary>
    ''' Total number of day-hour slots, built in Load. It is the length of the slot axis.
    ''' </summary>
    Dim NDH As Integer         '日内時限数
    ''' <summary>
    ''' Slot index 1..NDH maps to its day (DayP) and hour within that day (HourP). The arrays hold
    ''' indices 0..70, so at most 70 slots fit.
    ''' </summary>
    Dim DayP(70) As Integer        '時限を日付に変換
    Dim HourP(70) As Integer       '時限を時限に変換
    ''' <summary>
    ''' The 1x1 bitmaps only exist so the first RefreshForm has objects to dispose. RefreshForm
    ''' replaces them with correctly sized ones.
    ''' </summary>
    Dim Bitmap1 As New Bitmap(1, 1)
    Dim Bitmap2 As New Bitmap(1, 1)
    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Dim Graphics2 As Graphics = Graphics.FromImage(Bitmap2)

    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' The form is opened as an MDI child of FormMain, and FormMain is shown so the child has a
        ' visible container.
        MdiParent = FormMain
        FormMain.Show()
    End Sub
    Private Sub FormModifyMT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim ityy, ithh As Integer

        ' LoadF stays False during loading so Resize events raised here or by restored layout do
        ' not call RefreshForm early.
        LoadForm(Me, Nothing)
        LoadF = False
        ' Flattens the week into consecutive slots. For example, with NDay=2 and DayHour = 6 and
        ' 5, NDH ends at 11 and slot 7 gets DayP=2, HourP=1.
        NDH = 0
        For ityy = 1 To NDay
            For ithh = 1 To DayHour(ityy)
                NDH = NDH + 1
                DayP(NDH) = ityy
                HourP(NDH) = ithh
            Next
        Next
        ColP = 1 : RowP = 1    '初期値
        ColA = 1 : RowA = 1    'スクロール用
        ' RefreshForm needs NDH, so it runs only after the tables are filled. LoadF becomes True
        ' afterwards.
        RefreshForm()
        Picture1.Select()
        LoadF = True
    End Sub


    Private Sub FormModifyMT_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Records this form as number 4 for FormMain's ordering and for code that reads
        ' ActiveFormModifyNo. Deactivate resets that number to 0.
        SetFormOrder(4)
        ActiveFormModifyNo = 4
    End Sub

    Private Sub FormModifyMT_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormModifyMT_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        If LoadF = True Then RefreshForm()
    End Sub
    ''' <summary>
    ''' Recomputes everything that depends on orientation, window size or character size, then
    ''' redraws both pictures. Both Resize and outside callers use it.
    ''' </summary>
    Public Sub RefreshForm()
        ' When slots run across, rows are teachers and the left header is LenT+1 characters wide
        ' for names. Otherwise rows are slots with a 5-character day/hour header.
        If DHYokoF Then
            ColN = NDH : RowN = NT
            FixL = LenT + 1 : FixH = 1
        Else
            ColN = NT : RowN = NDH
            FixL = 5 : FixH = 1
        End If
        ' Resets the cursor and scroll origin to the top-left when DHChangeF is set. Otherwise
        ' ColP/RowP would index the other axis after a swap.
        If DHChangeF Then
            'スクロール用
            ColP = 1 : RowP = 1
            ColA = 1 : RowA = 1
            HScroll1.Value = 1 : VScroll1.Value = 1
        End If

        ' Each cell is KomaL characters wide and two text lines high. DisplayKoma prints the
        ' subject on the first line and the class on the second.
        DataL = KomaL : DataH = 2    'データの項目数
        CellL = DataL : CellH = DataH
        'Picture1関連
        Picture1.Width = Me.ClientRectangle.Width - VScroll1.Width
        Picture1.Height = Me.ClientRectangle.Height - HScroll1.Height - 3 * CharHeight - 5
        VScroll1.Top = Picture1.Top
        VScroll1.Left = Picture1.Left + Picture1.Width
        VScroll1.Height = Picture1.Height
        HScroll1.Left = Picture1.Left
        HScroll1.Top = Picture1.Top + Picture1.Height
        HScroll1.Width = Picture1.Width

        Picture2.Top = HScroll1.Top + HScroll1.Height
        Picture2.Width = Picture1.Width
        Picture2.Height = 3 * CharHeight + 5
        VScroll2.Top = Picture2.Top
        VScroll2.Left = VScroll1.Left
        VScroll2.Height = Picture2.Height

        ' Whole cells that fit. For example, an 800 px width with CharWidth 8 gives 100
        ' characters; with FixL 5 and KomaL 6, (100-5)\6 = 15 columns. A minimum of 1 keeps the
        ' scroll maths valid.
        ColND = ((Picture1.ClientRectangle.Width \ CharWidth) - FixL) \ CellL
        If ColND < 1 Then ColND = 1        'スクロールバー上段の作成
        RowND = ((Picture1.ClientRectangle.Height \ CharHeight) - FixH) \ CellH
        If RowND < 1 Then RowND = 1

        ' Picture2 reserves 7 characters on the left for its row labels. With 100 characters and
        ' KomaL 6, (100-7)\6 = 15 entries per screen.
        UpKomaCols = (Picture1.ClientRectangle.Width \ CharWidth - 7) \ CellL
        If UpKomaCols < 1 Then UpKomaCols = 1
        'Cells関連
        Graphics1.Dispose() : Graphics2.Dispose()
        Bitmap1.Dispose() : Bitmap2.Dispose()
        Bitmap1 = New Bitmap((3 + KomaL * (ColND + 1)) * CharWidth + 5, (1 + 2 * (RowND + 1)) * CharHeight + 5)
        Bitmap2 = New Bitmap((7 + KomaL * (ColND + 1)) * CharWidth + 5, 3 * CharHeight + 5)
        Graphics1 = Graphics.FromImage(Bitmap1)
        Graphics2 = Graphics.FromImage(Bitmap2)
        ' Because LargeChange is set to a screenful, the scrollbar's top reachable value is
        ' Maximum-LargeChange+1. For example, RowN 40 with RowND 12 lets the top row run 1..29.
        ' When everything fits, Maximum 1 pins the value at 1.
        If ColN < ColND Then
            HScroll1.Maximum = 1
        Else
            HScroll1.Maximum = ColN
        End If
        If RowN < RowND Then
            VScroll1.Maximum = 1
        Else
            VScroll1.Maximum = RowN
        End If

        HScroll1.LargeChange = ColND
        VScroll1.LargeChange = RowND
        VScroll2.LargeChange = UpKomaCols
        ' The grid is drawn first, then SetUpKoma refreshes the entry count and scroll range
        ' before drawing Picture2.
        DisplayTable()
        SetUpKoma()
    End Sub

    Private Sub FormModifyMT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "教師一覧表の表示.htm")

    End Sub
    Private Sub FormModifyMT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Persists the form state through SaveForm. Clearing LoadF stops later Resize calls from
        ' redrawing.
        SaveForm(Me, Nothing)
        LoadF = False
    End Sub


#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Vscroll1関連
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Runs both for user scrolling and when PUp/PDown set VScroll1.Value, so those helpers
        ' never redraw themselves.
        DisplayTable()
    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' HScroll1関連
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' The horizontal counterpart, also triggered by PLeft/PRight through HScroll1.Value.
        DisplayTable()
    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' VScrol2関連
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub VScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Redraws the entry strip for a new KomaA, whether it comes from the user or from the K*
        ' movement helpers.
        DisplayUpTable()
    End Sub


    Private Sub Picture1_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        ' Draws the cursor rectangle in PosColor on focus. LostFocus paints the same rectangle in
        ' the background colour to erase it.
        PicPos = 1
        DrawPos(ColP, RowP, PosColor)
        ActivePictureNo = 1
    End Sub
    Private Sub Picture2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
        PicPos = 2
        DrawPosK(KomaP, PosColor)
        ActivePictureNo = 2
    End Sub

    Private Sub Picture1_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        PicPos = 0
        DrawPos(ColP, RowP, PicBackColor)
        ActivePictureNo = 0
    End Sub

    Private Sub Picture2_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
        PicPos = 0
        DrawPosK(KomaP, PicBackColor)
        ActivePictureNo = 0
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture1関連
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' The wheel moves one row per event. Downward stops at Maximum-RowND+1, the last value
        ' that still fills the screen, and upward stops at Minimum. Assigning Value redraws only
        ' if it changed.
        Dim Val1 As Integer
        Val1 = VScroll1.Value
        If e.Delta < 0 Then
            If Val1 < VScroll1.Maximum - RowND + 1 Then 'パネル変わり目に止める
                Val1 = Val1 + 1
            End If
        Else
            If Val1 > VScroll1.Minimum Then
                Val1 = Val1 - 1
            End If
        End If
        VScroll1.Value = Val1
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture2関連
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Same one-step wheel scrolling for the entry strip, capped so the last screen ends at the
        ' last entry.
        Dim Val1 As Integer
        Val1 = VScroll2.Value

        If e.Delta < 0 Then
            If Val1 < VScroll2.Maximum - UpKomaCols + 1 Then 'パネル変わり目に止める
                Val1 = Val1 + 1
            End If
        Else
            If Val1 > VScroll2.Minimum Then
                Val1 = Val1 - 1
            End If
        End If
        VScroll2.Value = Val1
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' PictureBox1のキーダウン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Arrow keys are handled here instead of in KeyDown. Setting IsInputKey keeps WinForms
        ' from treating them, or Tab, as focus navigation.
        Dim KeyCode As Integer = e.KeyCode
        Dim flag As Boolean
        Select Case KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                flag = True
            Case Else
                flag = False
        End Select
        ' The cursor is erased at its old cell before moving and redrawn after. A move that
        ' scrolls also triggers a full redraw through the scrollbar event.
        If flag Then
            DrawPos(ColP, RowP, PicBackColor)
            Select Case KeyCode
                Case Keys.Up : PUp(ColP, RowP)
                Case Keys.Down : PDown(ColP, RowP)
                Case Keys.Left : PLeft(ColP, RowP)
                Case Keys.Right : PRight(ColP, RowP)
            End Select
            DrawPos(ColP, RowP, PosColor)
            e.IsInputKey = True
        ElseIf KeyCode = Keys.Tab Then
            ' Tab switches to Picture2 only when it has entries, since DisplayUpTable disables
            ' Picture2 when KomaN is 0.
            If KomaN > 0 Then Picture2.Select()
            e.IsInputKey = True
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' PictureBox2のキーダウン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        Dim KeyCode As Integer = e.KeyCode
        Dim flag As Boolean
        Select Case KeyCode
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                flag = True
            Case Else
                flag = False
        End Select
        ' Left and Right step one entry, while Up and Down page by a screenful (see KUp/KDown).
        If flag Then
            DrawPosK(KomaP, PicBackColor)
            Select Case KeyCode
                Case Keys.Up : KUp()
                Case Keys.Down : KDown()
                Case Keys.Left : KLeft()
                Case Keys.Right : KRight()
            End Select
            DrawPosK(KomaP, PosColor)
            e.IsInputKey = True
        ElseIf KeyCode = Keys.Tab Then
            Picture1.Select()
            e.IsInputKey = True
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' ピクチャーボックス確認
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Both buttons first map the click to a cell and ignore header or out-of-range clicks.
        ' They then focus Picture1, whose GotFocus draws the cursor, and move the cursor to the
        ' clicked cell.
        Dim I, J, T As Integer
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Select Case eventArgs.Button
            Case MouseButtons.Left
                GetPos(X, Y, I, J)
                If I < 1 Or J < 1 Then Exit Sub
                Activate()
                Picture1.Select()
                DrawPos(ColP, RowP, PicBackColor)
                ColP = I : RowP = J
                DrawPos(ColP, RowP, PosColor)
                T = GetTTable(ColP, RowP)
                ' A drag is armed only for values 1..9999. Values above 10000 fall in the
                ' categories SetMenuMove offers release items for, and 0 or -1 are empty or
                ' suppressed cells.
                If T > 0 And T < 10000 Then DragF1 = True
            Case MouseButtons.Right
                GetPos(X, Y, I, J)
                If I < 1 Or J < 1 Then Exit Sub
                Activate()
                Picture1.Select()
                DrawPos(ColP, RowP, PicBackColor)
                ColP = I : RowP = J
                DrawPos(ColP, RowP, PosColor)


                ' PopUpMenuT sets item visibility for the cell first. The shared ContextMenuStripM
                ' on FormMain is then shown at the click point inside Picture1.
                PopUpMenuT()

                FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))


        End Select
    End Sub
    ''' <summary>
    ''' ColP/RowP still hold the cell where the drag began. A release on that same cell does
    ''' nothing, a release on another cell inside Picture1 runs MenuModify(1), and a release outside
    ''' Picture1 runs MenuModify(3).
    ''' </summary>
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim I, J As Integer
        If DragF1 Then
            DragF1 = False
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y >= 0 And Y <= Picture1.ClientRectangle.Height Then
                GetPos(X, Y, I, J)    'ドラッグセルとd_xy_dragを求める
                If ColP = I And RowP = J Then Exit Sub
                MenuModify(1)
            Else
                MenuModify(3)
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' ピクチャーボックス確認
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' A left press on any existing entry arms DragF2. The right-button menu is offered only
        ' while SettingNo is 0.
        Dim J As Integer
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Select Case eventArgs.Button
            Case MouseButtons.Left
                GetPosK(X, KomaA, J)
                If J < 1 Then Exit Sub
                Activate()
                Picture2.Select()
                DrawPosK(KomaP, PicBackColor)
                KomaP = J
                DrawPosK(KomaP, PosColor)
                DragF2 = True
            Case MouseButtons.Right
                If SettingNo = 0 Then
                    GetPosK(X, KomaA, J)
                    If J < 1 Then Exit Sub
                    Activate()
                    Picture2.Select()
                    DrawPosK(KomaP, PicBackColor)
                    KomaP = J
                    DrawPosK(KomaP, PosColor)


                    PopUpMenuK()
                    FormMain.ContextMenuStripM.Show(Picture2, New Point(X, Y))

                End If
        End Select
    End Sub
    ''' <summary>
    ''' The release point is shifted by the difference between the pictures' tops into Picture1's
    ''' vertical coordinates. MenuModify(11) fires only when the drop lands within Picture1's client
    ''' area.
    ''' </summary>
    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim Y1 As Single
        If DragF2 Then
            DragF2 = False
            Y1 = Y + Picture2.Top - Picture1.Top
            If X >= 0 And X <= Picture1.ClientRectangle.Width And Y1 >= 0 And Y1 <= Picture1.ClientRectangle.Height Then
                MenuModify(11)
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' ポップアップメニュー関連
    ''' </summary>
    ''' <remarks></remarks>
    Sub SetMenuMove()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Captions are reset first, then items are only enabled according to the cell value. The
        ' >20000 case must come before >10000, because such values also exceed 10000. Values below
        ' -1 match no case.
        Dim T As Integer = GetTTable(ColP, RowP)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            Select Case T
                Case Is > 20000
                    .mnuFix.Text = "固定解除(&F)" : .mnuFix.Enabled = True
                Case Is > 10000
                    .mnuFlex.Text = "半固定解除(&Q)" : .mnuFlex.Enabled = True
                Case Is > 0
                    .mnuMove.Enabled = True : .mnuPopUp.Enabled = True
                    .mnuFix.Enabled = True : .mnuFlex.Enabled = True
                Case 0
                    .mnuSuppress.Enabled = True
                Case -1
                    .mnuSuppress.Text = "禁止解除(&P)" : .mnuSuppress.Enabled = True

            End Select
        End With
    End Sub
    Sub SetMenuDown()
        With FormMain
            .mnuPushDown.Enabled = True
        End With
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' ポップアップメニュー関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopUpMenuT()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Same categories as SetMenuMove, but it toggles visibility after PopUpMenuMClear. For
        ' filled cells it also stores the entry number in the global KomaNo for the entry-data
        ' item.
        Dim T As Integer = GetTTable(ColP, RowP)
        With FormMain
            .PopUpMenuMClear()
            Select Case T
                Case Is > 20000 : .pumNonFix.Visible = True
                Case Is > 10000 : .pumNonFlex.Visible = True
                Case Is > 0
                    .pumMove.Visible = True : .pumPopUp.Visible = True
                    .pumFix.Visible = True : .pumFlex.Visible = True
                Case 0 : .pumSuppress.Visible = True
                Case -1 : .pumNonSuppress.Visible = True
            End Select
            If T > 0 Then
                .pumSepaM5.Visible = True : .pumKomaData.Visible = True
                .pumKomaData.Enabled = True
                KomaNo = GetI(T)
            End If
        End With
    End Sub
    Private Sub PopUpMenuK()
        With FormMain
            .PopUpMenuMClear()
            .pumPushDown.Visible = True
            .pumSepaM5.Visible = True
            .pumKomaData.Visible = True
            .pumKomaData.Enabled = True
            ' The strip menu always offers push-down and entry data, with KomaNo taken from the
            ' selected strip entry.
            KomaNo = UpKoma(KomaP)
        End With
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 修正関連
    ''' </summary>
    ''' <param name="Index"></param>
    ''' <remarks></remarks>
    Sub MenuModify(ByRef Index As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' The optional ByRef outputs of GetTTable return the teacher number in T, the day in J and
        ' the hour in H for the cursor cell. The table value it returns is discarded here.
        Dim J, H, T As Integer
        GetTTable(ColP, RowP, T, J, H)

        Select Case Index
            ' The source cell is repainted in the mark colours and shown before HMove runs. If
            ' HMove leaves OkF False, the cell is redrawn in its normal colours.
            Case 1
                GraphicsA = Graphics1
                DisplayKoma(ColP, RowP, 2)
                Picture1.Refresh()


                HMove(T, J, H)


                If Not OkF Then
                    GraphicsA = Graphics1
                    DisplayKoma(ColP, RowP, 0)
                    Picture1.Refresh()
                End If
            ' Cases 3 to 9 pass the cell's teacher, day and hour to the matching FormModifyT
            ' routine. Index values without a case do nothing.
            Case 3
                FormModifyT.UpT(T, J, H)

            Case 4, 5
                FormModifyT.FixT(T, J, H)

            Case 6, 7
                FormModifyT.FlexT(T, J, H)

            Case 8, 9
                FormModifyT.SuppressT(T, J, H)


            ' Same mark-then-restore pattern for the selected strip entry, using HDown and
            ' Picture2's bitmap.
            Case 11
                GraphicsA = Graphics2
                DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()
                HDown(KomaP)
                If Not OkF Then
                    GraphicsA = Graphics2
                    DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
        End Select

    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' スクロール関連
    ''' </summary>
    ''' <remarks></remarks>
    Sub DisplayTable()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' With ColA 1, ColND 15 and ColN 20, ColB is 15 and ColC is 16. With ColA 10, ColB is
        ' capped at 20 and ColC also stays 20. The whole bitmap is cleared, DrawFrame recomputes
        ' the pixel sizes, then every cell in ColA..ColC by RowA..RowC is drawn.
        Dim I, J As Integer
        'スクロール関連
        ColA = HScroll1.Value
        ColB = ColA + ColND - 1
        If ColB > ColN Then ColB = ColN
        ColC = ColB 'セルの非表示部分
        If ColB < ColN Then ColC = ColB + 1
        RowA = VScroll1.Value
        RowB = RowA + RowND - 1
        If RowB > RowN Then RowB = RowN
        RowC = RowB 'セルの非表示部分
        If RowB < RowN Then RowC = RowB + 1
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        DrawFrame()
        For I = ColA To ColC
            For J = RowA To RowC
                DisplayKoma(I, J, 0)
            Next
        Next

        ' The cursor is drawn only while Picture1 has focus. Refresh makes Paint copy the finished
        ' bitmap.
        If PicPos = 1 Then DrawPos(ColP, RowP, PosColor)
        Picture1.Refresh()

    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' コマを描く
    ''' </summary>
    ''' <param name="I"></param>
    ''' <param name="J"></param>
    ''' <param name="P"></param>
    ''' <remarks></remarks>
    Private Sub DisplayKoma(ByVal I As Integer, ByVal J As Integer, ByVal P As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' P selects the colour set: 0 colours by cell value, 1 uses the moved colours and 2 the
        ' mark colours. Text goes to character positions, while the background box is inset 2 px
        ' from the cell edges so grid lines and the cursor rectangle at 1 px stay visible.
        Dim C1, C2, C3 As Integer
        Dim X, Y, X1, Y1, X2, Y2, X3, Y3 As Integer
        Dim T As Integer
        Dim S As String
        GraphicsA = Graphics1
        T = GetTTable(I, J)
        S = ""
        Select Case P
            Case 0
                Select Case T
                    Case Is > 20000
                        C2 = FixForeColor : C3 = FixForeColor2 : C1 = FixBackColor
                    Case Is > 10000
                        C2 = FlexForeColor : C3 = FlexForeColor2 : C1 = FlexBackColor
                    Case Is > 0
                        C2 = FreeForeColor : C3 = FreeForeColor2 : C1 = FreeBackColor
                    Case 0, -1
                        C2 = PicForeColor : C3 = PicForeColor : C1 = PicBackColor
                End Select
            Case 1
                C2 = MovedForeColor : C3 = MovedForeColor2 : C1 = MovedBackColor
            Case 2
                C2 = MarkForeColor : C3 = MarkForeColor2 : C1 = MarkBackColor
        End Select
        ' Character column of the cell's text. For example, FixL 5, CellL 6 and I-ColA 2 give
        ' 1+5+12 = 18.
        X1 = 1 + FixL + (I - ColA) * CellL
        Y1 = FixH + (J - RowA) * CellH
        X = LineLeft + FixWidth + ((I - ColA) * CellWidth)
        Y = LineTop + FixHeight + (J - RowA) * CellHeight
        X3 = X + 2
        Y3 = Y + 2
        X2 = X + CellWidth - 2
        Y2 = Y + CellHeight - 2
        FillBox(X3, Y3, X2, Y2, C1)
        Select Case T
            Case Is > 0
                ' The remainder below 10000 indexes the entry regardless of its category, so 20037
                ' and 37 resolve to the same entry.
                T = T Mod 10000
                PrintD(X1, Y1, C2, UStr(SName(DAS(T)), LenK))
                S = GetCName(T)
            ' Suppressed cells (-1) show LenK asterisks and empty cells show blanks. The second
            ' line then prints the empty S, blanking it.
            Case -1 : PrintD(X1, Y1, C2, New String("*"c, LenK))
            Case 0 : PrintD(X1, Y1, C2, New String(" "c, LenK))
        End Select

        PrintD(X1, Y1 + 1, C3, UStr(S, LenK))
    End Sub
    ''' <summary>
    ''' Maps a grid cell to table indices according to orientation. The slot axis goes through
    ''' DayP/HourP and the teacher axis through TNo. With slots across and the tables from Load,
    ''' column 7 gives D=2 and H=1.
    ''' </summary>
    Private Function GetTTable(ByVal Col1 As Integer, ByVal Row1 As Integer, Optional ByRef T As Integer = 0, Optional ByRef D As Integer = 0, Optional ByRef H As Integer = 0) As Integer

        If DHYokoF Then
            T = TNo(Row1)
            D = DayP(Col1)
            H = HourP(Col1)
        Else
            T = TNo(Col1)
            D = DayP(Row1)
            H = HourP(Row1)
        End If
        GetTTable = TTable(T, D, H)

    End Function

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上部コマ関連
    ''' </summary>
    ''' <remarks></remarks>
    Sub SetUpKoma()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' When every entry fits, the range is fixed at one screen. Otherwise the start is clamped
        ' to KomaN-UpKomaCols+1; for example, 20 entries with 15 per screen allow starts 1..6.
        KomaN = NUpKoma
        Dim Val1 As Integer = VScroll2.Value
        If KomaN <= UpKomaCols Then
            VScroll2.Maximum = UpKomaCols : VScroll2.Value = 1
        Else
            VScroll2.Maximum = KomaN
            Dim I As Integer = KomaN - UpKomaCols + 1
            If VScroll2.Value > I Then VScroll2.Value = I
        End If
        ' A changed Value already redraws through VScroll2_ValueChanged, so DisplayUpTable is
        ' called directly only when the value stayed the same.
        If VScroll2.Value = Val1 Then DisplayUpTable()
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' スクロール関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DisplayUpTable()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Uses the same window logic as DisplayTable, with KomaC adding one partly visible entry.
        ' Row labels occupy character column 1 inside the 7-character label area.
        Dim I As Integer
        'スクロール関連
        KomaA = VScroll2.Value
        KomaB = KomaA + UpKomaCols - 1
        If KomaB > KomaN Then KomaB = KomaN
        KomaC = KomaB 'セルの非表示部分
        If KomaB < KomaN Then KomaC = KomaB + 1
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        DrawFrameK()

        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "教  師")
        PrintD(1, 2, TitleColor, "クラス")

        For I = KomaA To KomaC
            DisplayUpKoma(I, 0)
        Next
        ' With no entries, focus moves to Picture1 before Picture2 is disabled. Otherwise KomaP is
        ' pulled into KomaA..KomaB, so paging or scrolling drags the cursor along.
        If KomaN = 0 Then
            If PicPos = 2 Then Picture1.Select()
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
            If KomaP < KomaA Then
                KomaP = KomaA
            ElseIf KomaP > KomaB Then
                KomaP = KomaB
            End If
            If PicPos = 2 Then DrawPosK(KomaP, PosColor)
        End If
        Picture2.Refresh()


    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上段コマを描く
    ''' </summary>
    ''' <param name="R"></param>
    ''' <param name="P"></param>
    ''' <remarks></remarks>
    Private Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません


        ' DI is the entry's offset from the window start. Text starts at character 8, just past
        ' the 7-character label area, and the box is inset 2 px inside the frame lines.
        Dim X1, Y1, X2, Y2, C1, C2, I As Integer




        Dim DI As Integer = R - KomaA
        Dim X As Integer = 8 + DI * KomaL
        If P = 0 Then
            C2 = FreeForeColor
            C1 = FreeBackColor
        Else
            C2 = MarkForeColor
            C1 = MarkBackColor
        End If
        X1 = LineLeft + (7 + (DI) * KomaL) * CharWidth + 2
        Y1 = LineTop + 2
        X2 = LineLeft + (7 + (DI + 1) * KomaL) * CharWidth - 2
        Y2 = LineTop + 3 * CharHeight - 2
        FillBox(X1, Y1, X2, Y2, C1)

        I = UpKoma(R) 'Nの操作にはIは使用不可
        PrintD(X, 0, C2, UStr(GetSBName(I), LenK))  '科目名
        PrintD(X, 1, C2, UStr(GetTBName(I), LenK))   '教師名
        PrintD(X, 2, C2, UStr(GetCName(I), LenK))    'クラス名
    End Sub
    ''' <summary>
    ''' Chooses the source by the focused control's name. For a Picture1 cell with a value of 0 or
    ''' less, KomaNo keeps its previous value.
    ''' </summary>
    Sub GetKomaNo()
        Dim ST As String = ActiveControl.Name
        Dim T As Integer
        If ST = "Picture1" Then
            T = GetTTable(ColP, RowP)
            If T > 0 Then KomaNo = GetI(T)
        ElseIf ST = "Picture2" Then
            KomaNo = UpKoma(KomaP)
        End If

    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 枠組み関連(Picture1.Paint)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawFrame()

#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Uses the shared pen to draw the outer box, a line before each visible column and row,
        ' and the header texts. Along the slot axis the line style marks structure: solid before
        ' an hour-1 slot, dashed before the slot after LunchP, dotted elsewhere.
        Dim X, Y, X1, Y1, X2, Y2, X3, Y3, X4, Y4, I, J As Integer
        Dim S As String

        Dim P1 As New Pen(ColorTranslator.FromOle(LineColor))
        GraphicsA = Graphics1
        ' These pixel sizes feed DisplayKoma, DrawPos and the hit tests, so they are refreshed on
        ' every table redraw.
        CellWidth = (CellL * CharWidth)
        CellHeight = (CellH * CharHeight)
        FixWidth = (FixL * CharWidth)
        FixHeight = (FixH * CharHeight)
        X1 = LineLeft
        Y1 = LineTop
        X2 = FixWidth + (ColC - ColA + 1) * CellWidth
        Y2 = FixHeight + (RowC - RowA + 1) * CellHeight
        X = X1 + X2
        Y = Y1 + Y2

        GraphicsA.DrawRectangle(P1, X1, Y1, X2, Y2)
        If DHYokoF Then
            X3 = X1 + FixWidth

            For I = ColA To ColC
                Select Case HourP(I)
                    Case 1 : P1.DashStyle = Drawing2D.DashStyle.Solid
                    Case LunchP + 1 : P1.DashStyle = Drawing2D.DashStyle.Dash
                    Case Else : P1.DashStyle = Drawing2D.DashStyle.Dot
                End Select
                GraphicsA.DrawLine(P1, X3, Y1, X3, Y)
                X3 = X3 + CellWidth
            Next
            P1.DashStyle = Drawing2D.DashStyle.Solid
            Y3 = Y1 + FixHeight
            For J = RowA To RowC
                GraphicsA.DrawLine(P1, X1, Y3, X, Y3)
                Y3 = Y3 + CellHeight
            Next
            X4 = FixL + 1
            For I = ColA To ColC
                If HourP(I) = 1 Then
                    ' The day name is printed only on a day's first slot. Other slots get a
                    ' full-width space so the hour names stay aligned.
                    S = DayName(DayP(I))
                Else
                    S = "　"
                End If
                PrintD(X4, 0, TitleColor, S + HourName(HourP(I)))
                X4 = X4 + CellL

            Next I


            Y4 = FixH
            For J = RowA To RowC
                PrintD(1, Y4, TitleColor, UStr(TName(TNo(J)), LenK))
                Y4 = Y4 + CellH
            Next
        Else
            X3 = X1 + FixWidth

            For I = ColA To ColC
                GraphicsA.DrawLine(P1, X3, Y1, X3, Y)
                X3 = X3 + CellWidth
            Next
            Y3 = Y1 + FixHeight
            For J = RowA To RowC
                Select Case HourP(J)
                    Case 1 : P1.DashStyle = Drawing2D.DashStyle.Solid
                    Case LunchP + 1 : P1.DashStyle = Drawing2D.DashStyle.Dash
                    Case Else : P1.DashStyle = Drawing2D.DashStyle.Dot
                End Select
                GraphicsA.DrawLine(P1, X1, Y3, X, Y3)
                Y3 = Y3 + CellHeight
            Next
            X4 = FixL + 1
            For I = ColA To ColC
                PrintD(X4, 0, TitleColor, UStr(TName(TNo(I)), LenK))
                X4 = X4 + CellL
            Next


            Y4 = FixH
            For J = RowA To RowC
                If HourP(J) = 1 Then
                    S = DayName(DayP(J))
                Else
                    S = "　"
                End If
                PrintD(1, Y4, TitleColor, S + HourName(HourP(J)))
                Y4 = Y4 + CellH
            Next
        End If
        P1.Dispose()
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture2.Paint
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DrawFrameK()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Draws UpKomaCols+1 boxes so the partly visible extra entry is framed. Lines start 7
        ' characters in, after the label area. It draws on whatever GraphicsA currently is, which
        ' DisplayUpTable sets to Graphics2.
        Dim X1, Y1, X2, Y2, X, Y, I, J As Integer
        Dim P1 As New Pen(ColorTranslator.FromOle(LineColor))

        J = UpKomaCols + 1
        X = LineLeft
        Y = LineTop
        X2 = (7 + KomaL * J) * CharWidth
        Y2 = 3 * CharHeight
        Y1 = Y + Y2
        GraphicsA.DrawRectangle(P1, X, Y, X2, Y2)
        X1 = X + 7 * CharWidth

        For I = 1 To J
            GraphicsA.DrawLine(P1, X1, Y, X1, Y1)
            X1 = X1 + KomaL * CharWidth
        Next

        P1.Dispose()
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 図示関連
    ''' </summary>
    ''' <param name="I"></param>
    ''' <param name="J"></param>
    ''' <param name="Color1"></param>
    ''' <remarks></remarks>
    Private Sub DrawPos(ByVal I As Integer, ByVal J As Integer, ByVal Color1 As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' The rectangle goes both into Bitmap1, so it survives later Paint events, and straight
        ' onto the screen through CreateGraphics, so it appears without a Refresh. GraphicsA ends
        ' pointing at Graphics1. Nothing is drawn while the cursor lies outside the drawn window.
        Dim IA, JA, X1, Y1, X2, Y2 As Integer
        Dim P1 As New Pen(ColorTranslator.FromOle(Color1))

        If ColP < ColA Or ColP > ColC Or RowP < RowA Or RowP > RowC Then Exit Sub
        IA = I - ColA
        JA = J - RowA

        X1 = LineLeft + FixWidth + (IA) * CellWidth + 1
        Y1 = LineTop + FixHeight + JA * CellHeight + 1
        X2 = CellWidth - 2
        Y2 = CellHeight - 2

        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(P1, X1, Y1, X2, Y2)
        GraphicsA = Picture1.CreateGraphics()
        GraphicsA.DrawRectangle(P1, X1, Y1, X2, Y2)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        P1.Dispose()
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture1のI座標、J座標を求める
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="Y"></param>
    ''' <param name="I"></param>
    ''' <param name="J"></param>
    ''' <remarks></remarks>
    Private Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef I As Integer, ByRef J As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        Dim XB, YB As Integer
        XB = X - LineLeft - CharWidth * FixL
        YB = Y - LineTop - CharHeight * FixH
        If XB < 0 Then
            I = 0
        Else
            I = XB \ CellWidth + ColA
            If I > ColN Then I = 0
        End If
        If YB < 0 Then
            If YB < -CharHeight Then
                I = 0 : J = 0
            Else
                J = 0
            End If
        Else
            J = YB \ CellHeight + RowA
            If J > RowN Then I = 0 : J = 0
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' コマの移動関連
    ''' </summary>
    ''' <param name="ColP"></param>
    ''' <param name="RowP"></param>
    ''' <remarks></remarks>
    Private Sub PRight(ByRef ColP As Integer, ByRef RowP As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' The ByRef parameters shadow the fields of the same names, and callers pass those fields.
        ' Stepping past ColB scrolls by one, and setting HScroll1.Value triggers the redraw.
        If ColP < ColN Then
            ColP = ColP + 1
            If ColP > ColB Then
                ColA = ColA + 1 : HScroll1.Value = ColA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' コマの移動関連
    ''' </summary>
    ''' <param name="ColP"></param>
    ''' <param name="RowP"></param>
    ''' <remarks></remarks>
    Private Sub PLeft(ByRef ColP As Integer, ByRef RowP As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Stops at column 1, and scrolls left one column when the cursor leaves the window.
        If ColP > 1 Then
            ColP = ColP - 1
            If ColP < ColA Then
                ColA = ColA - 1 : HScroll1.Value = ColA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' コマの移動関連
    ''' </summary>
    ''' <param name="ColP"></param>
    ''' <param name="RowP"></param>
    ''' <remarks></remarks>
    Private Sub PDown(ByRef ColP As Integer, ByRef RowP As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Stops at RowN, and scrolls down one row through VScroll1 when passing RowB.
        If RowP < RowN Then
            RowP = RowP + 1
            If RowP > RowB Then
                RowA = RowA + 1 : VScroll1.Value = RowA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' コマの移動関連
    ''' </summary>
    ''' <param name="ColP"></param>
    ''' <param name="RowP"></param>
    ''' <remarks></remarks>
    Private Sub PUp(ByRef ColP As Integer, ByRef RowP As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Stops at row 1, and scrolls up one row when the cursor goes above RowA.
        If RowP > 1 Then
            RowP = RowP - 1
            If RowP < RowA Then
                RowA = RowA - 1 : VScroll1.Value = RowA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 図示関連
    ''' </summary>
    ''' <param name="R"></param>
    ''' <param name="Color1"></param>
    ''' <remarks></remarks>
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Uses the same dual drawing as DrawPos, into Bitmap2 and directly onto Picture2, framing
        ' entry R at 7+I*KomaL characters. There is no range check, so it relies on KomaP being
        ' kept inside the window.
        Dim X, Y, X1, Y1, I As Integer
        Dim P1 As New Pen(ColorTranslator.FromOle(Color1))
        I = R - KomaA

        X = LineLeft + (7 + I * KomaL) * CharWidth + 1
        Y = LineTop + 1
        X1 = KomaL * CharWidth - 2
        Y1 = 3 * CharHeight - 2
        GraphicsA = Graphics2
        GraphicsA.DrawRectangle(P1, X, Y, X1, Y1)
        GraphicsA = Picture2.CreateGraphics
        GraphicsA.DrawRectangle(P1, X, Y, X1, Y1)
        GraphicsA.Dispose()
        GraphicsA = Graphics2
        P1.Dispose()
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' KIを求める
    ''' </summary>
    ''' <param name="X"></param>
    ''' <param name="KomaA"></param>
    ''' <param name="K1"></param>
    ''' <remarks></remarks>
    Private Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Subtracts the 7-character label area and divides by CellWidth, which equals KomaL
        ' characters since CellL is KomaL. For example, CharWidth 8, KomaL 6 and LineLeft 2 with
        ' X=150 give 92\48 = 1, so the result is KomaA+1. Results beyond KomaN return 0.
        Dim X1 As Integer
        X1 = X - LineLeft - CharWidth * 7

        If X1 < 0 Then
            K1 = 0
        Else
            K1 = X1 \ CellWidth + KomaA
            If K1 > KomaN Then K1 = 0
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上段移動関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KRight()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Steps one entry right and scrolls by one once past KomaB. The scroll event's redraw then
        ' re-clamps KomaP.
        If KomaP < KomaN Then
            KomaP = KomaP + 1
            If KomaP > KomaB Then
                KomaA = KomaA + 1
                VScroll2.Value = KomaA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上段移動関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KLeft()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Steps one entry left, scrolling back by one when KomaP drops below KomaA.
        If KomaP > 1 Then
            KomaP = KomaP - 1
            If KomaP < KomaA Then
                KomaA = KomaA - 1
                VScroll2.Value = KomaA
            End If
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上段移動関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KDown()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Pages forward a screenful, capped at the last full screen. With 20 entries and 15 per
        ' screen it goes from 1 to 6. KomaP is not moved here; DisplayUpTable pulls it into the
        ' new window.
        If KomaB < KomaN Then
            KomaA = KomaA + UpKomaCols
            If KomaA > VScroll2.Maximum - UpKomaCols + 1 Then
                KomaA = VScroll2.Maximum - UpKomaCols + 1
            End If
            VScroll2.Value = KomaA
        End If
    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' 上段移動関連
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub KUp()
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' Pages back a screenful, not below 1. DisplayUpTable again keeps KomaP inside the window.
        If KomaA > 1 Then
            KomaA = KomaA - UpKomaCols
            If KomaA < 1 Then KomaA = 1
            VScroll2.Value = KomaA
        End If
    End Sub

#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture1画面More(Picture1.Paint)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
        ' All drawing happens in Bitmap1, so repainting after the window is uncovered only copies
        ' the bitmap at the origin.
        If Bitmap1 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If

    End Sub
#Disable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません
#Disable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
    ''' <summary>
    ''' Picture2画面More(Picture2.Paint)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
#Enable Warning BC42106 ' XML コメント内の値は関数の戻り値として有効ではありません
#Enable Warning BC42105 ' XML コメント内の値は関数の戻り値として有効ではありません

        ' Same bitmap copy for Picture2 from Bitmap2.
        If Bitmap2 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If

    End Sub
End Class
