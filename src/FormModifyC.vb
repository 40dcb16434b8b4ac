' Shows one class's timetable in Picture1 and, below it in Picture2, the unassigned pieces (コマ)
' that belong to that class, and lets the user move, pull up, push down, fix, semi-fix or suppress
' pieces by mouse, keys and a shared popup menu. Both pictures are drawn into the off-screen
' bitmaps Bitmap1 and Bitmap2 through the shared GraphicsA, and each Paint handler copies its
' bitmap onto the control. Changing the class always runs VScroll1.Value, then
' Combo1.SelectedIndex, then DisplayTable and SetUpKoma. A two-step command starts from a menu
' choice: MoveSettingC or DownSettingC sets SettingNo and SettingF. The next Enter or left click
' on a cell carries it out, and SettingOff/SetPos or SettingCancel then restore the controls and
' the cursor.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
''' <summary>
''' A CTable cell value encodes the cell state, as the Select Case blocks below read it: above 20000
''' a fixed piece, above 10000 a semi-fixed piece, 1 to 9999 a movable piece, 0 empty, -1 suppressed
''' and -2 a deducted "＊" cell. Value Mod 10000 gives the piece number in every positive case.
''' </summary>
Friend Class FormModifyC
    Inherits System.Windows.Forms.Form
    '------------------------------------
    ' フォームモジュール:FormModifyC     
    ' クラス時間表の表示と操作
    '------------------------------------
    '       Picture1  Picture1を対象とする操作
    ' 1  マウスの左ボタンを押す  位置を指定する
    ' 2  マウスの右ボタンを押す＊位置を指定してポップアップメニューを表示する
    ' 3  マウスの左ボタンを押して移動  移動コマを指定してドラッグする
    ' 4  カーソルキー  位置を移動する
    ' 5  Shift＋カーソルキー（↑↓）  表示するクラスを変更する
    ' 6  Tabキー  未代入コマ（無い時はCombo1）へフォーカスを移す
    ' 7  Shift＋Tabキー  Combo1へフォーカスを移す
    '       Picture2  Picture2を対象とする操作
    ' 1  マウスの左ボタンを押す  下げるコマを指定する
    ' 2  マウスの右ボタンを押す＊下げるコマを選択してポップアップメニューを表示する
    ' 3  マウスの左ボタンを押して移動  Picture1の下げる位置を指定する
    ' 4  カーソルキー  下げるコマ選択位置を移動する
    ' 5  Tabキー  Combo1へフォーカスを移す
    ' 6  Shift＋Tabキー  Picture1へフォーカスを移す
    '@Esc　操作をキャンセルする
    '--------------------------------------------------------------------
    Public LoadF As Boolean
    '--------------------------------------------------------------------
    Private PD, PH As Integer   '位置
    ''' <summary>
    ''' Set by the GotFocus/LostFocus handlers only while DrawPosF is true, and by SetPos.
    ''' DisplayUpTable reads it to decide whether to pull focus out of Picture2 when the list
    ''' empties, or to redraw Picture2's cursor.
    ''' </summary>
    Private PicPos As Integer   '0:ピクチャーボックスが使用されていない
    '                           '1:Picture1が使用されている
    '                           '2:Picture2が使用されている
    Private SD, SH As Integer   '前の位置
    ''' <summary>
    ''' The class index whose table was drawn last. Only DisplayTable sets it, and DisplayKoma and
    ''' KomaColor read cells from it rather than from PosC.
    ''' </summary>
    Private CurrentC As Integer 'カレントクラス
    '選択日時
    Private MoveNo As Integer 'コマ移動サブルーチンの移動方法選択の配列の番号
    ''' <summary>
    ''' MenuModify maps menu indexes 11, 13 and 14 to 1, 2 and 3 here. The value is passed to
    ''' KomaDown and picks DownW(DownNo) for the prompt.
    ''' </summary>
    Private DownNo As Integer 'コマ下げサブルーチンの代入方法選択の配列の番号
    ''' <summary>
    ''' This and KomaB are 1-based positions in the UpI/UpJ/UpKomaP lists. KomaA follows
    ''' HScroll1.Value. KomaB = KomaA + UpKomaCols - 1, cut down to KomaN. Example: with 10 pieces,
    ''' 7 columns and scroll value 4, the visible window is 4..10.
    ''' </summary>
    Private KomaA As Integer '表示されている未代入コマの最左コマ番号
    Private KomaB As Integer '表示されている未代入コマの最右コマ番号
    Private KomaN As Integer '未代入コマの数
    ''' <summary>
    ''' The selected list position in Picture2. DisplayUpTable forces it into KomaA..KomaB after
    ''' every redraw.
    ''' </summary>
    Private KomaP As Integer '現在のコマ番地
    ''' <summary>
    ''' Holds KomaP when a push-down starts, so that SetPos can put the Picture2 cursor back on that
    ''' piece when ModifyNo is 2 and the operation did not succeed.
    ''' </summary>
    Private KomaQ As Integer '選択したコマ番地
    '選択状態
    Private DragF1 As Boolean 'Picture1を対象とするドラッグ操作の開始
    ''' <summary>
    ''' Set by a left press on a visible piece in Picture2. Picture2_MouseUp clears it and acts only
    ''' when the release is above Picture2.
    ''' </summary>
    Private DragF2 As Boolean 'Picture2を対象とするドラッグ操作の開始
    ''' <summary>
    ''' DisplayKoma sets this when it paints a cell in mode 3. CancelMarkedKoma uses it to redraw
    ''' the plain table only when marks are actually on screen.
    ''' </summary>
    Private MarkedKomaF As Boolean '有り=”印つきコマ”がある
    ''' <summary>
    ''' True while the source cell (SD,SH) is painted in the selected colours. SettingOff then
    ''' repaints just that cell normally.
    ''' </summary>
    Private PosKomaF As Boolean '有り=”移動コマ”が設定されている
    ''' <summary>
    ''' True while the piece at KomaP is painted in the selected colours in Picture2. SettingOff
    ''' repaints it normally.
    ''' </summary>
    Private PosUpKomaF As Boolean '有り=”下げるコマ”が設定されている
    ''' <summary>
    ''' True only when the last left press in Picture1 hit a valid cell. A right press or a press
    ''' outside the grid leaves it false, so the next double click does nothing.
    ''' </summary>
    Private PosOkF As Boolean
    ''' <summary>
    ''' Vertical offset from Picture1's top to Picture2's top, set in RefreshForm. It converts mouse
    ''' Y between the two pictures during cross drags. In Picture1, Y &gt;= YD means the pointer is
    ''' over Picture2. In Picture2, Y + YD gives the Picture1 coordinate.
    ''' </summary>
    Private YD As Integer
    ''' <summary>
    ''' The three arrays run 0..2000 and are filled from index 1, matching the limit of 2000 on
    ''' NUpKoma that UpC and GUp check. For list position n, UpKomaP(n) is the index into the shared
    ''' UpKoma list.
    ''' </summary>
    Private UpKomaP(2000) As Integer 'UpKoma(UpKomaP)=未代入コマ番号
    ''' <summary>
    ''' The piece number of list position n; DisplayUpKoma passes it to GetZokusei.
    ''' </summary>
    Private UpI(2000) As Integer '未代入コマコマ番号
    ''' <summary>
    ''' The table entry of the piece that matched the shown class, used for names and passed to
    ''' KomaDown and FormModifyT.ChangeTTable.
    ''' </summary>
    Private UpJ(2000) As Integer '未代入コマの表番号
    '-----------Graphicsオブジェクト---------------
    Private Bitmap1 As New System.Drawing.Bitmap(1, 1)
    Private Bitmap2 As New System.Drawing.Bitmap(1, 1)
    Private Graphics1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
    Private Graphics2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap2)
    '--------------------------------------------------------------------
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Makes the form an MDI child of FormMain and shows FormMain, so the child has a visible
        ' parent.
        MyBase.New()
        InitializeComponent()
        'このフォームはMDI子フォーム
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub
    Private Sub FormModifyC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        '---------------------------
        'フォームをロードする時の動作
        '----------------------------
        Me.Left = (10 + KomaL * NDay) * CharWidth 'Form全体
        Me.Top = 0
        Me.Width = (10 + KomaL * NDay) * CharWidth
        Me.Height = (11 + 2 * NHour) * CharHeight
        LoadForm(Me, Nothing)
        '
        PD = 1
        PH = 1
        '
        RefreshForm()
        ' Selecting Picture1 raises its GotFocus, which draws the cursor when DrawPosF is set.
        Picture1.Select()
        LoadF = True
    End Sub
    ''' <summary>
    ''' Lays the controls out from top to bottom in character units, rebuilds both bitmaps and
    ''' refills Combo1. The final SelectedIndex assignment is what triggers drawing the table and
    ''' the unassigned list. It is public so that it can be rerun after the font or table dimensions
    ''' change.
    ''' </summary>
    Public Sub RefreshForm()
        '------------------
        '表示位置の設定
        '------------------
        'Form全体の大きさを設定、必要な表示設定をする
        Combo1.Font = ScreenFont
        Label1.Font = ScreenFont
        '
        UpKomaCols = NDay
        '
        Combo1.Width = (LenC + 1) * CharWidth + 1.5 * VScroll1.Width '表番号
        Picture1.Top = Combo1.Top + Combo1.Height 'クラス時間表
        Picture1.Width = (3 + KomaL * NDay) * CharWidth + 5
        Picture1.Height = (1 + 2 * NHour) * CharHeight + 5
        VScroll1.Top = Picture1.Top
        VScroll1.Left = Picture1.Left + Picture1.Width '縦スクロールバー
        VScroll1.Height = Picture1.Height
        Label1.Top = Picture1.Top + Picture1.Height
        Label1.Left = Picture1.Left
        Picture2.Top = Label1.Top + Label1.Height
        Picture2.Left = Picture1.Left '未代入コマの表
        ' Picture2 has 7 label characters, then UpKomaCols piece columns of KomaL characters each.
        ' UpKomaCols equals NDay, so its columns line up with the day columns above.
        Picture2.Width = (7 + KomaL * UpKomaCols) * CharWidth + 5
        Picture2.Height = 3 * CharHeight + 5
        HScroll1.Left = Picture1.Left '横スクロールバー
        HScroll1.Top = Picture2.Top + Picture2.Height
        HScroll1.Width = Picture2.Width
        '
        '-------------------
        '描画オブジェクトの設定
        '-------------------
        'graphics オブジェクトの設定
        Bitmap1 = New Bitmap((3 + KomaL * 7) * CharWidth + 5, 21 * CharHeight + 5)
        Bitmap2 = New Bitmap((7 + KomaL * 7) * CharWidth + 5, 3 * CharHeight + 5) '3行
        Graphics1 = Graphics.FromImage(Bitmap1)
        Graphics2 = Graphics.FromImage(Bitmap2)
        ' GraphicsA is the shared target of FillBox, PrintD and DrawFrame. Each drawing routine
        ' here points it at Graphics1 or Graphics2 before drawing.
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        '
        '-----------------
        '表に表番号を設定
        '-----------------
        Combo1.Items.Clear()  ' 以前に設定された内容をクリア
        ' Item C-1 of Combo1 is class CNo(C), so SelectedIndex + 1 is always the position PosC.
        For C As Integer = 1 To NC
            Combo1.Items.Add(CName(CNo(C)))
        Next C
        '
        VScroll1.Maximum = NC
        HScroll1.LargeChange = UpKomaCols
        '
        Combo1.SelectedIndex = PosC - 1
        '
        YD = Picture2.Top - Picture1.Top
        ' Clears any pending two-step command, because the table it referred to has just been
        ' redrawn.
        SettingNo = 0
    End Sub
    Private Sub FormModifyC_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        '--------------------------------------------------
        'フォームのアクティブ動作
        '--------------------------------------------------
        SetFormOrder(2)
        ActiveFormModifyNo = 2
    End Sub
    Private Sub FormModifyC_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        '--------------------------------------------------
        'フォームの非アクティブ動作
        '--------------------------------------------------
        ActiveFormModifyNo = 0
    End Sub
    ''' <summary>
    ''' Only F1 is handled here: it opens the help topic named after the form caption followed by
    ''' "の表示.htm".
    ''' </summary>
    Private Sub FormModifyC_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        '-----------------------------------
        '@FormModifyCでキーが押された時の動作
        '@F1ヘルプ
        '-----------------------------------
        Select Case KeyCode
            Case System.Windows.Forms.Keys.F1
                'ヘルプファイルを開く
                Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & "の表示.htm")
        End Select
    End Sub
    ''' <summary>
    ''' A click on the form's background, outside both pictures, abandons any pending command.
    ''' </summary>
    Private Sub FormModifyC_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseClick
        'コマンドをキャンセル
        SettingCancel()
    End Sub
    Private Sub FormModifyC_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '------------------------------
        'FormModifyCのアンロード時の動作
        '------------------------------
        If SettingF Then
            eventArgs.Cancel = True
        End If
    End Sub
    Private Sub FormModifyC_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '-------------------------
        'フォームを閉じた時の動作
        '-------------------------
        SaveForm(Me, Nothing)
        ' LoadF is the public flag that the form is open. This form checks the same flag on
        ' FormModifyT before syncing it.
        LoadF = False
    End Sub
    ''' <summary>
    ''' Every change of class ends here. Setting VScroll1.Value raises its ValueChanged only when
    ''' the value differs. That handler then sets the same SelectedIndex, which does not raise this
    ''' event again, so the two handlers do not loop.
    ''' </summary>
    Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
        '-------------------------
        'Combo1で表番号を表示する時の動作
        '-------------------------
        '選択された表番号を取得する
        PosC = Combo1.SelectedIndex + 1
        '選択された位置をShift
        VScroll1.Value = PosC
        '
        DisplayTable(CNo(PosC))
        '
        SetUpKoma(CNo(PosC))
    End Sub
    ''' <summary>
    ''' Tab goes to Picture1. Shift+Tab goes to Picture2 when the class has unassigned pieces,
    ''' otherwise to Picture1. IsInputKey = True makes the key arrive as input, so the default Tab
    ''' navigation does not move focus a second time.
    ''' </summary>
    Private Sub Combo1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
        '-------------------------------
        'Combo1でキーダウンした時の動作
        '-------------------------------
        Dim KeyCode As Integer = e.KeyCode
        '
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Tab
                If e.Shift Then 'Shift+Tab
                    If KomaN > 0 Then
                        'フォーカスを未代入コマへ移す
                        Picture2.Select()
                    Else
                        'フォーカスを「表の表示」へ移す
                        Picture1.Select()
                    End If
                Else 'Tab
                    'フォーカスを「表の表示」へ移す
                    Picture1.Select()
                End If
                e.IsInputKey = True
        End Select
    End Sub
    Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
        ' Mono raises ValueChanged already when InitializeComponent sets Minimum, before the combo
        ' has items.
        If Combo1.Items.Count = 0 Then Exit Sub
        '---------------------------
        'VScroll1の値が変化した時の動作
        '---------------------------
        '選択された位置をShift
        PosC = VScroll1.Value
        Combo1.SelectedIndex = PosC - 1
    End Sub
    ''' <summary>
    ''' Any scroll of the unassigned list, by bar, wheel or K* routines, redraws the visible window
    ''' from the new HScroll1.Value.
    ''' </summary>
    Private Sub HScroll2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
        '---------------------------
        'HScroll1の値が変化した時の動作
        '---------------------------
        DisplayUpTable()
    End Sub
    ''' <summary>
    ''' The cursor is drawn in PosColor only while DrawPosF is true. SettingOn clears DrawPosF while
    ''' it disables controls, so focus changes there leave the cursor alone. ActivePictureNo is
    ''' updated in every case.
    ''' </summary>
    Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
        '-----------------------------------
        'Picture1がフォーカスを得た時の動作
        '-----------------------------------
        '位置表示の色が変わる
        If DrawPosF Then
            PicPos = 1
            DrawPos(PD, PH, PosColor)
        End If
        ActivePictureNo = 1
    End Sub
    Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
        '-----------------------------------
        'Picture2がフォーカスを得た時の動作
        '-----------------------------------
        If DrawPosF Then
            PicPos = 2
            '選択されたコマの表示
            DrawPosK(KomaP, PosColor)
        End If
        ActivePictureNo = 2
    End Sub
    ''' <summary>
    ''' The cursor is erased by redrawing its rectangle in the background colour.
    ''' </summary>
    Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
        '-----------------------------------
        'Picture1がフォーカスを失った時の動作
        '-----------------------------------
        If DrawPosF Then
            PicPos = 0
            '位置表示の色が変わる
            DrawPos(PD, PH, PicBackColor)
        End If
        ActivePictureNo = 0
    End Sub
    Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
        '-----------------------------------
        'Picture2がフォーカスを失った時の動作
        '-----------------------------------
        If DrawPosF Then
            PicPos = 0
            DrawPosK(KomaP, PicBackColor)
        End If
        ActivePictureNo = 0
    End Sub
    ''' <summary>
    ''' The wheel changes class only when no command is pending. A negative delta moves to the next
    ''' class and stops at VScroll1.Maximum. Example: with Value = NC the value stays NC, so no
    ''' event fires.
    ''' </summary>
    Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
        '---------------------------------------------
        'マウスホィールがスクロールされたときの動作
        '---------------------------------------------
        If Not SettingF Then
            Dim Delta As Double = e.Delta
            Dim Value As Integer = VScroll1.Value
            '
            If Delta < 0 Then
                If Value < VScroll1.Maximum Then
                    Value = Value + 1
                End If
            Else
                If Value > VScroll1.Minimum Then
                    Value = Value - 1
                End If
            End If
            VScroll1.Value = Value
        End If
    End Sub
    ''' <summary>
    ''' The upper limit Maximum - UpKomaCols + 1 keeps the last page full. Example: 12 pieces and 7
    ''' columns give Maximum 12 and a limit of 6, so the window stops at 6..12.
    ''' </summary>
    Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
        '---------------------------------------------
        'マウスホィールがスクロールされたときの動作
        '---------------------------------------------
        Dim Delta As Double = e.Delta
        Dim Value As Integer = HScroll1.Value
        '
        If Delta < 0 Then
            If Value < HScroll1.Maximum - UpKomaCols + 1 Then
                Value = Value + 1
            End If
        Else
            If Value > HScroll1.Minimum Then
                Value = Value - 1
            End If
        End If
        HScroll1.Value = Value
    End Sub
    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
        '---------------------------------
        'Picture1でキーダウンした時の動作
        '---------------------------------
        Dim KeyCode As Integer = e.KeyCode
        '
        If e.Shift Then 'Shift
            ' Shift combinations act only when no command is pending, so the class cannot change
            ' under a half-finished move.
            If SettingNo = 0 Then '他のコマンドが実行されていない
                Select Case KeyCode
                    Case System.Windows.Forms.Keys.Up 'shift+↑
                        If PosC > 1 Then '表番号の値が最小より大きい
                            PosC = PosC - 1 '表番号の値を一つ上げる
                            ' Assigning VScroll1.Value starts the chain VScroll1 → Combo1 →
                            ' DisplayTable/SetUpKoma.
                            VScroll1.Value = PosC '値を変えるとイベントが発生,表表示に移る
                        End If
                        e.IsInputKey = True
                    Case System.Windows.Forms.Keys.Down 'Shift+↓
                        If PosC < NC Then '表番号の値が最大より小さい
                            PosC = PosC + 1 '表番号の値を一つ下げる
                            VScroll1.Value = PosC '値を変えるとイベントが発生,表表示に移る
                        End If
                        e.IsInputKey = True
                    Case System.Windows.Forms.Keys.Tab 'Shift+Tab
                        'フォーカスをCombo1へ移す
                        Combo1.Select()
                        e.IsInputKey = True
                End Select
            End If
        Else '非Shift
            Select Case KeyCode
                ' The old rectangle is erased before PUp/PDown/PLeft/PRight receive PD and PH for
                ' the new position, then the rectangle is drawn at the result.
                Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, _
                    System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                    '-------------------------------
                    '位置の変更
                    '-------------------------------
                    '位置表示の色を消す
                    DrawPos(PD, PH, PicBackColor)
                    'キーに応じて位置を設定する
                    Select Case KeyCode
                        Case System.Windows.Forms.Keys.Up
                            PUp(PD, PH)
                        Case System.Windows.Forms.Keys.Down
                            PDown(PD, PH)
                        Case System.Windows.Forms.Keys.Left
                            PLeft(PD, PH)
                        Case System.Windows.Forms.Keys.Right
                            PRight(PD, PH)
                    End Select
                    '位置表示の色を入れる
                    DrawPos(PD, PH, PosColor)
                    'カーソルキーによる動作を防止
                    e.IsInputKey = True
                ' Enter completes the pending command at the cursor. Command 1 moves from (SD,SH)
                ' to (PD,PH). Command 2 pushes down the selected unassigned piece. Command 3
                ' searches candidates from the cursor. Command 4 calls SuggestSure. Only commands
                ' 1 and 2 call SettingOff here; commands 3 and 4 leave the command state as it is.
                Case System.Windows.Forms.Keys.Enter
                    TableNo = 2 'AddCによる「表」
                    Select Case SettingNo
                        Case 1
                            MoveC(MoveNo, CNo(PosC), SD, SH, PD, PH)
                            SettingOff()
                        Case 2
                            KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                            SettingOff()
                        Case 3
                            SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
                        Case 4
                            SuggestSure(PD, PH)
                    End Select
                    e.IsInputKey = True
                Case System.Windows.Forms.Keys.Escape
                    '操作をキャンセルする
                    SettingCancel()
                    e.IsInputKey = True
                ' Tab leaves Picture1 only with no command pending. IsInputKey is still set, so
                ' during a command the Tab key is swallowed and focus stays on the target table.
                Case System.Windows.Forms.Keys.Tab 'Tab
                    If SettingNo = 0 Then
                        If KomaN > 0 Then
                            'フォーカスを未代入コマへ移す
                            Picture2.Select()
                        Else
                            'フォーカスをCombo1へ移す
                            Combo1.Select()
                        End If
                    End If
                    e.IsInputKey = True
            End Select
        End If 'shift
    End Sub
    Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
        '---------------------------------
        'Picture2でキーダウンした時の動作
        '---------------------------------
        Dim KeyCode As Integer = e.KeyCode
        '
        Select Case KeyCode
            ' Left and Right move the selection by one piece. Up and Down page the window by
            ' UpKomaCols. The cursor is erased first because KomaA, and with it the drawing
            ' offset, may change.
            Case System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Down, _
                System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Right
                DrawPosK(KomaP, PicBackColor)
                '
                Select Case KeyCode
                    Case System.Windows.Forms.Keys.Up
                        KUp()
                    Case System.Windows.Forms.Keys.Down
                        KDown()
                    Case System.Windows.Forms.Keys.Left
                        KLeft()
                    Case System.Windows.Forms.Keys.Right
                        KRight()
                End Select
                DrawPosK(KomaP, PosColor)
                '
                'イベントプロシージャーのカーソルキーによる動作を防止
                e.IsInputKey = True
            ' Picture2 takes part in Tab order only from here: Tab goes to Combo1, Shift+Tab goes
            ' back to Picture1.
            Case System.Windows.Forms.Keys.Tab 'Tab
                If e.Shift Then 'Shift+Tab
                    'フォーカスをPicture1へ移す
                    Picture1.Select()
                Else
                    'フォーカスをCombo1へ移す
                    Combo1.Select()
                End If
                e.IsInputKey = True
        End Select
    End Sub
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        '-----------------------------------------------------------------
        'Picture1でマウスボタンが押された時の動作
        '
        '   1  マウスの左ボタンを押す  位置を指定する
        '   2  マウスの右ボタンを押す＊位置を指定してポップアップメニューを表示する
        '   3  マウスの左ボタンを押して移動  移動コマを指定してドラッグする
        '------------------------------------------------------------------
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H, M As Integer
        '
        'カーソルを位置設定にする
        PosOkF = False
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        'マウスの状態によって動作を切り分ける
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left    '左ボタンが押された時
                'マウスの位置を取得する
                GetPos(X, Y, D, H)
                ' GetPos returns day or hour below 1 when the point is not on a cell.
                If D < 1 Or H < 1 Then '未登録
                    Exit Sub
                End If
                'ピクチャーボックスをフォーカスする
                Me.Activate()
                Picture1.Select()
                PosOkF = True
                '位置表示の色を消す
                DrawPos(PD, PH, PicBackColor)
                '新しい位置の記録
                PD = D
                PH = H
                '位置表示の色を入れる
                DrawPos(PD, PH, PosColor)
                TableNo = 2
                ' With no command pending, the press only selects the cell and maybe starts a
                ' drag. With a command pending, a left click acts exactly like Enter on the
                ' clicked cell.
                Select Case SettingNo
                    Case 0 '動作開始
                        M = CTable(CNo(PosC), PD, PH)
                        ' Only movable pieces (1 to 9999) can be dragged; fixed and semi-fixed
                        ' values are above 10000.
                        If M > 0 And M < 10000 Then '移動コマを発見した
                            DragF1 = True '移動コマのドラッグを開始する
                        End If
                    Case 1
                        MoveC(MoveNo, CNo(PosC), SD, SH, PD, PH)
                        SettingOff()
                    Case 2
                        KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                        SettingOff()
                    Case 3
                        SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
                    Case 4
                        SuggestSure(PD, PH)
                End Select
            ' A right press opens the menu only when no command is pending; otherwise it cancels
            ' the command.
            Case System.Windows.Forms.MouseButtons.Right    '右ボタンが押された時
                If SettingNo = 0 Then
                    'マウスの位置を取得する
                    GetPos(X, Y, D, H)
                    If D < 1 Or H < 1 Then '未登録
                        Exit Sub
                    End If
                    'ピクチャーボックスをフォーカスする
                    Me.Activate()
                    Picture1.Select()
                    '位置表示の色を消す
                    DrawPos(PD, PH, PicBackColor)
                    '新しい位置の記録
                    PD = D
                    PH = H
                    '位置表示の色を入れる
                    DrawPos(PD, PH, PosColor)
                    '授業時間内でポップアップメニューを表示
                    If PH <= DayHour(PD) Then
                        PopUpMenuC()
                        ' FormMain owns the single ContextMenuStripM, so PopUpMenuC must set which
                        ' items are visible before it is shown.
                        FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))
                    End If
                Else
                    '他の設定中ならキャンセル
                    SettingCancel()
                End If
        End Select
    End Sub
    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        '---------------------------------------------------------------
        'Picture1でマウスボタンが離された時の動作
        '移動コマのドラッグの処理
        '   Picture2の上で放した時はコマを未代入コマに引き上げる
        '---------------------------------------------------------------
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H As Integer
        '-----------------------------------
        '@Picture1でのマウスボタンを放した時の操作
        '@移動コマのドラッグ
        '-----------------------------------
        If DragF1 Then '移動コマのドラッグを開始しているか
            DragF1 = False
            ' A release with Y below YD is still over Picture1, or above it.
            If Y < YD Then 'Picture1の上で放した時
                'マウスの位置を取得する
                GetPos(X, Y, D, H)
                If D > 0 Then
                    If H > 0 Then
                        ' Dropping on the start cell does nothing, so a plain click never becomes
                        ' a move.
                        If PD = D And PH = H Then '位置が同じ時
                            Exit Sub
                        End If
                        '位置表示の色を消す
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 2
                        '古い位置を記録する
                        SD = PD
                        SH = PH
                        '新しい位置の記録
                        PD = D
                        PH = H
                        '移動する
                        ModifyNo = 1
                        MoveC(1, CNo(PosC), SD, SH, PD, PH)
                        SetPos()
                    Else
                        '位置表示の色を消す
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 2
                        '古い位置を記録する
                        SD = PD
                        SH = PH
                        '新しい位置の記録
                        PD = D
                        PH = 1
                        ModifyNo = 1
                        SuggestC(CNo(PosC), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
                    End If
                End If
            Else 'Y>=YD
                'マウスの位置を取得する
                CheckPosK(X, Y - YD)
                If OkF Then
                    UpC(CNo(PosC), PD, PH)
                End If
            End If
        End If
    End Sub
    Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
        '-------------------------
        'Picture1でダブルクリックされた時の動作
        '-------------------------
        Dim M As Integer
        '-----------------------------------
        '@設定中でなく、位置設定時
        '----------------------------------
        If SettingNo = 0 Then
            If PosOkF Then
                M = CTable(CNo(PosC), PD, PH)
                Select Case M
                    Case Is > 0
                        '移動コマを固定する
                        FixC(CNo(PosC), PD, PH)
                    Case 0, -1 '空コマ　又は　移動禁止コマの時
                        'コマの移動を禁止する
                        SuppressC(CNo(PosC), PD, PH)
                End Select
            End If
            ' The first press of the double click has already started a drag, so it is dropped
            ' here.
            DragF1 = False
        End If
    End Sub
    ''' <summary>
    ''' Runs the popup or main menu command with the given index on the cursor cell (PD,PH) or on
    ''' the selected unassigned piece KomaP. The move commands remember the source in SD/SH, and the
    ''' push-down commands remember the piece in KomaQ, for SetPos.
    ''' </summary>
    Public Sub MenuModify(ByRef Index As Integer)
        '-----------------------------------------------------
        'ポップアップメニューの見出しがクリックされた時の動作
        '-----------------------------------------------------
        Select Case Index
            Case 1 '移動
                MoveNo = 1
                MoveSettingC(0, CNo(PosC), PD, PH)
                SD = PD
                SH = PH
            Case 2 '移動候補の検索
                ' The candidate search reuses the move setup, which sets SettingNo to 1, and then
                ' overrides it with 3 so that the next target runs SuggestC.
                MoveSettingC(1, CNo(PosC), PD, PH)
                SettingNo = 3
                SD = PD
                SH = PH
            Case 10
                MoveNo = 2
                MoveSettingC(0, CNo(PosC), PD, PH)
                SD = PD
                SH = PH
            Case 21
                MoveNo = 3
                MoveSettingC(0, CNo(PosC), PD, PH)
                SD = PD
                SH = PH
            Case 3 'コマ引き上げ
                UpC(CNo(PosC), PD, PH)
            Case 4, 5 '固定
                FixC(CNo(PosC), PD, PH)
            Case 6, 7 '半固定
                FlexC(CNo(PosC), PD, PH)
            Case 8, 9 '禁止
                SuppressC(CNo(PosC), PD, PH)
            Case 11 '選択された未代入コマを下げる
                DownNo = 1
                DownSettingC(0, KomaP)
                KomaQ = KomaP
            Case 12 '代入候補の検索
                ' The candidate search reuses the push-down setup, which sets SettingNo to 2, and
                ' then overrides it with 3.
                DownSettingC(1, KomaP)
                SettingNo = 3
                KomaQ = KomaP
            Case 13
                DownNo = 2
                DownSettingC(0, KomaP)
                KomaQ = KomaP
            Case 14
                DownNo = 3
                DownSettingC(0, KomaP)
                KomaQ = KomaP
            Case 15
                ' PA and PB form a range. Setting both to the same UpKoma index makes RepairKoma,
                ' CopyKoma and ScrapKoma act on just this one piece.
                PA = UpKomaP(KomaP)
                PB = PA
                RepairKoma()
            Case 16
                PA = UpKomaP(KomaP)
                PB = PA
                CopyKoma()
            Case 17
                PA = UpKomaP(KomaP)
                PB = PA
                ScrapKoma()
        End Select
    End Sub
    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        '-----------------------------------------------------------------
        'Picture2でマウスボタンが押された時の動作
        '
        '   1  マウスの左ボタンを押す  下げるコマを指定する
        '   2  マウスの右ボタンを押す＊下げるコマを選択してポップアップメニューを表示する
        '   3  マウスの左ボタンを押して移動  Picture1の下げる位置を指定する
        '------------------------------------------------------------------
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim R As Integer
        '
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left    '左ボタンが押された時
                ' GetPosK converts X into a list position relative to the window start KomaA.
                ' Positions outside the visible KomaA..KomaB are ignored.
                GetPosK(X, KomaA, R) 'マウスの位置を取得する
                If R < KomaA Or R > KomaB Then '未登録
                    Exit Sub
                End If
                'ピクチャーボックスをフォーカスする
                Me.Activate()
                Picture2.Select()
                '古い位置の表示を消す
                DrawPosK(KomaP, PicBackColor)
                '現在の位置の値を記録
                KomaP = R
                '新しい位置を表示する
                DrawPosK(KomaP, PosColor)
                '下げるコマを指定したと記録する
                DragF2 = True
            Case System.Windows.Forms.MouseButtons.Right    '右ボタンが押された時
                If SettingNo = 0 Then
                    'マウスの位置を取得する
                    GetPosK(X, KomaA, R)
                    If R < KomaA Or R > KomaB Then '未登録
                        Exit Sub
                    End If
                    'ピクチャーボックスをフォーカスする
                    Me.Activate()
                    Picture2.Select()
                    '古い位置の表示を消す
                    DrawPosK(KomaP, PicBackColor)
                    '現在の位置の値を記録
                    KomaP = R
                    '新しい位置を表示する
                    DrawPosK(KomaP, PosColor)
                    'ポップアップメニューを表示
                    PopUpMenuK()
                    FormMain.ContextMenuStripM.Show(Picture2, New Point(X, Y))
                End If
        End Select
    End Sub
    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        '---------------------------------------------------------------
        'Picture2でマウスボタンが離された時の動作
        '下げるコマのドラッグの処理
        '   Picture1の上で放した時だけ有効
        '---------------------------------------------------------------
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim D, H As Integer
        '-----------------------------------
        '@Picture2でのマウスボタンを放した時の操作
        '@下げるコマのドラッグ
        '-----------------------------------
        If DragF2 Then '下げるコマのドラッグを開始しているか
            DragF2 = False
            ' Only a release above Picture2 (negative Y) counts. Y + YD turns it into a Picture1
            ' coordinate for GetPos.
            If Y < 0 Then 'Picture2の上で放した時は無効とする
                'マウスの位置を取得する
                GetPos(X, Y + YD, D, H)
                '位置がある時
                If D > 0 Then
                    If H > 0 Then
                        'ドラッグ操作でコマを下げる
                        '位置表示の色を消す
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 2
                        '新しい位置の記録
                        PD = D
                        PH = H
                        ' KomaQ keeps the piece so that SetPos can return the cursor to it if
                        ' KomaDown does not succeed.
                        KomaQ = KomaP
                        KomaDown(1, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
                        SetPos()
                    Else
                        DisplayUpKoma(KomaP, 2)
                        Picture2.Refresh()
                        PosUpKomaF = True
                        '位置表示の色を消す
                        DrawPos(PD, PH, PicBackColor)
                        TableNo = 2
                        '新しい位置の記録
                        PD = D
                        PH = 1
                        Picture1.Select()
                        KomaQ = KomaP
                        ModifyNo = 2
                        SuggestC(CNo(PosC), PD, PH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the captions of the fix, semi-fix and suppress items, then enables only the items
    ''' that fit the cursor cell. It only turns items on, and a cell outside the day's hours enables
    ''' none. The order of the cases matters. Example: 20345 gets "固定解除", 10345 gets "半固定解除", and
    ''' 345 gets the move, fix and semi-fix items.
    ''' </summary>
    Public Sub SetMenuMove()
        '-------------------------------------------------
        '使用可能なメニューのみenableに設定する
        '-------------------------------------------------
        Dim M As Integer
        '
        M = CTable(CNo(PosC), PD, PH)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            If PH > DayHour(PD) Then
            Else
                Select Case M
                    Case Is > 20000 '固定コマ
                        .mnuFix.Text = "固定解除(&F)"
                        .mnuFix.Enabled = True
                    Case Is > 10000 '半固定コマ
                        .mnuFlex.Text = "半固定解除(&Q)"
                        .mnuFlex.Enabled = True
                    Case Is > 0 '移動コマ
                        .mnuMove.Enabled = True
                        .mnuMoveSearch.Enabled = True
                        .mnuMoveStrong.Enabled = True
                        .mnuMoveManual.Enabled = True
                        .mnuPopUp.Enabled = True
                        .mnuFix.Enabled = True
                        .mnuFlex.Enabled = True
                    Case 0
                        .mnuSuppress.Enabled = True
                    Case -1
                        .mnuSuppress.Text = "禁止解除(&P)"
                        .mnuSuppress.Enabled = True
                End Select
            End If
        End With
    End Sub
    ''' <summary>
    ''' With an unassigned piece selected, every push-down and piece-maintenance item is enabled.
    ''' </summary>
    Public Sub SetMenuDown()
        With FormMain
            '未代入コマを選択した状態
            .mnuPushDown.Enabled = True
            .mnuPushSearch.Enabled = True
            .mnuPushStrong.Enabled = True
            .mnuPushManual.Enabled = True
            .mnuKomaRepair.Enabled = True
            .mnuKomaCopy.Enabled = True
            .mnuKomaScrap.Enabled = True
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the visible popup items from the cursor cell's value, in the same case order as
    ''' SetMenuMove. A "＊" cell (-2) exits right after the clear, so its menu stays empty. Any
    ''' positive value, fixed ones included, also gets the table and piece-data items, which
    ''' SetMenuTC targets at GetI(M).
    ''' </summary>
    Private Sub PopUpMenuC()
        'クラス時間表用のポップアップメニューを作成する
        Dim M As Integer
        'コマの有無を調べる
        M = CTable(CNo(PosC), PD, PH)
        With FormMain
            '項目をクリアする
            .PopUpMenuMClear()
            Select Case M
                Case Is > 20000 '固定コマ
                    .pumNonFix.Visible = True
                Case Is > 10000 '半固定コマ
                    .pumNonFlex.Visible = True
                Case Is > 0 '移動コマ
                    '移動コマメニュー
                    .pumMove.Visible = True
                    .pumMoveSearch.Visible = True
                    .pumMoveStrong.Visible = True
                    .pumMoveManual.Visible = True
                    .pumSepaM0.Visible = True
                    .pumPopUp.Visible = True
                    .pumFix.Visible = True
                    .pumFlex.Visible = True
                Case 0
                    '空コマメニュー
                    .pumSuppress.Visible = True
                Case -1
                    .pumNonSuppress.Visible = True
                Case -2 '“＊”
                    Exit Sub
            End Select

            If M > 0 Then
                .pumSepaM4.Visible = True
                .pumTableT.Visible = True
                .pumTableC.Visible = True
                .pumSepaM5.Visible = True
                .pumSameKoma.Visible = True
                .pumKomaData.Visible = True
                '
                .pumTableT.Enabled = True
                .pumTableC.Enabled = True
                .pumSameKoma.Enabled = True
                .pumKomaData.Enabled = True
                .SetMenuTC(GetI(M))
            End If

        End With
    End Sub
    ''' <summary>
    ''' The menu for an unassigned piece always has the same items. "Same piece" is hidden because
    ''' it colours cells in the class table, and SetMenuTC receives the piece number from the shared
    ''' UpKoma list.
    ''' </summary>
    Private Sub PopUpMenuK()
        '未代入コマ用のポップアップメニュー項目を作成する
        With FormMain
            '項目をクリアする
            .PopUpMenuMClear()
            '
            '未代入コマメニュー
            .pumPushDown.Visible = True
            .pumPushSearch.Visible = True
            .pumPushStrong.Visible = True
            .pumPushManual.Visible = True
            .pumSepaM2.Visible = True
            .pumKomaRepair.Visible = True
            .pumKomaCopy.Visible = True
            .pumKomaScrap.Visible = True
            .pumSepaM4.Visible = True
            .pumTableT.Visible = True
            .pumTableC.Visible = True
            .pumSepaM5.Visible = True
            .pumSameKoma.Visible = False
            .pumKomaData.Visible = True
            '
            .pumTableT.Enabled = True
            .pumTableC.Enabled = True
            .pumKomaData.Enabled = True
            .SetMenuTC(UpKoma(UpKomaP(KomaP)))
        End With
    End Sub
    ''' <summary>
    ''' Starts a move or a candidate search for the piece at (D,H) in class index PosC; this
    ''' parameter hides the shared PosC. Empty, fixed and semi-fixed cells are refused with a
    ''' message and no state change. Otherwise the cell is shown as selected, controls are locked
    ''' and SettingNo becomes 1. ModifyNo becomes 1, so a failed or cancelled move returns the
    ''' cursor to the source.
    ''' </summary>
    Private Sub MoveSettingC(ByVal P As Integer, ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
        '-------------------------------------------------------
        '移動コマを指定対象として受け入れることを指示する
        '-------------------------------------------------------
        Dim TM As Integer
        '
        '印つきコマを解除する
        CancelMarkedKoma()
        Dim M As Integer = CTable(PosC, D, H)
        Select Case M
            Case Is < 1
                MsgOkE("コマがありません。")
                Exit Sub
            Case Is > 20000
                MsgOkE("固定コマです。")
                Exit Sub
            Case Is > 10000
                MsgOkE("半固定コマです。")
                Exit Sub
        End Select
        '
        If FormModifyT.LoadF Then
            ' For a movable piece, M Mod 10000 is M itself (345 stays 345); the other open form
            ' shows that piece's table.
            TM = M Mod 10000
            FormModifyT.ChangeTTable(TM)
        End If
        '選択されたコマの表示
        DisplayKoma(D, H, 2) '再表示
        Picture1.Refresh()
        PosKomaF = True
        SettingOn()
        SettingNo = 1
        ModifyNo = 1
        If P = 0 Then
            SetMess(MoveW(MoveNo) & "先を指定してください。")
        Else
            SetMess("移動候補の検索開始位置を指定してください。")
        End If
    End Sub

    ''' <summary>
    ''' Starts a push-down or candidate search for list position R. Focus moves to Picture1, because
    ''' the destination is chosen there while SettingOn keeps Picture2 disabled. ModifyNo 2 tells
    ''' SetPos to return to Picture2 afterwards.
    ''' </summary>
    Private Sub DownSettingC(ByVal P As Integer, ByVal R As Integer)
        '-------------------------------------------------------
        '未代入コマを指定対象として受け入れることを指示する
        '-------------------------------------------------------
        '印つきコマを解除する
        CancelMarkedKoma()
        If FormModifyT.LoadF Then
            FormModifyT.ChangeTTable(UpJ(R))
        End If
        '選択されたコマの表示
        DisplayUpKoma(R, 2) '再表示
        Picture2.Refresh()
        PosUpKomaF = True
        SettingOn()
        Picture1.Focus()
        SettingNo = 2
        ModifyNo = 2
        If P = 0 Then
            SetMess(DownW(DownNo) & "先を指定してください。")
        Else
            SetMess("代入候補の検索開始位置を指定してください。")
        End If
    End Sub
    ''' <summary>
    ''' Moves one movable piece from (D,H) of class index PosC to the end of the shared unassigned
    ''' list. It refuses when the list already holds 2000 pieces or the cell is not movable. DAT and
    ''' TTable resolve the table entry, and GetI gives the piece number. FindTop moves H to the
    ''' first row of that piece before PullUp. SetDoM receives operation code 4, a count of 1 and
    ''' the piece/day/hour triple, and then every table is redrawn.
    ''' </summary>
    Public Sub UpC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
        '------------------------------------
        '@指定されたコマを未代入コマに引き上げる
        '未代入コマの数に制限がある
        '------------------------------------
        Dim M, TM, HRC, DN As Integer
        '
        If NUpKoma >= 2000 Then '未代入コマの最大値は2000
            MsgOkE("未代入コマの数が多過ぎます。")
            Exit Sub
        End If
        M = CTable(PosC, D, H)
        Select Case M
            Case Is < 1
                MsgOkE("コマがありません。")
                Exit Sub
            Case Is > 20000
                MsgOkE("固定コマです。")
                Exit Sub
            Case Is > 10000
                MsgOkE("半固定コマです。")
                Exit Sub
        End Select
        DN = DAT(M Mod 10000)
        TM = TTable(DN, D, H)
        HRC = GetI(TM)
        '先頭行に位置を移す
        H = FindTop(HRC, DN, D, H)
        PullUp(HRC, D, H) 'コマを引き上げる
        NUpKoma = NUpKoma + 1 '未代入コマの数を増やす
        UpKoma(NUpKoma) = HRC
        SetDoM(4, SetInt(1) & SetInt3(HRC, D, H))
        '全表を再表示
        DisplayAllTable()
    End Sub

    '授業コマの固定・固定解除を切り替える
    Public Sub FixC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I, M, TM, DN, Chg As Integer
        '
        M = CTable(PosC, D, H) '選択されたコマのコマＮＯを取得する
        If M < 1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        ElseIf M > 10000 And M < 20000 Then
            MsgOkE("半固定コマです。")
            Exit Sub
        End If
        If M < 10000 Then
            Chg = 5 '固定
        Else
            Chg = 6 '固定解除
        End If
        DN = DAT(M Mod 10000)
        TM = TTable(DN, D, H)
        I = GetI(TM)
        '先頭行に位置を移す
        H = FindTop(I, DN, D, H)
        ChangeFix(I, D, H)
        SetDoM(Chg, SetInt(1) & SetInt3(I, D, H))
        DisplayAllTable()
    End Sub

    '授業コマの半固定・半固定解除を切り替える
    '「固定に設定されたコマ」を対象としない
    Public Sub FlexC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim I, M, TM, DN, Chg As Integer
        '
        M = CTable(PosC, D, H) '選択されたコマのコマＮＯを取得する
        If M < 1 Then
            MsgOkE("コマがありません。")
            Exit Sub
        ElseIf M > 20000 Then
            MsgOkE("固定コマです。")
            Exit Sub
        End If
        If M < 10000 Then
            Chg = 7 '半固定
        Else
            Chg = 8 '半固定解除
        End If
        DN = DAT(M Mod 10000)
        TM = TTable(DN, D, H)
        I = GetI(TM)
        '先頭行に位置を移す
        H = FindTop(I, DN, D, H)
        ChangeFlex(I, D, H)
        SetDoM(Chg, SetInt(1) & SetInt3(I, D, H))
        DisplayAllTable()
    End Sub

    '指定された位置の移動禁止・禁止解除
    Public Sub SuppressC(ByVal PosC As Integer, ByVal D As Integer, ByVal H As Integer)
        Dim M As Integer
        Dim Chg As Integer
        '
        M = CTable(PosC, D, H) 'コマを確認
        If M > 0 Or M = -2 Then
            MsgOkE("コマがあります。")
            Exit Sub
        ElseIf M = 0 Then
            CTable(PosC, D, H) = -1
            Chg = 9 '禁止
        Else
            CTable(PosC, D, H) = 0
            Chg = 10 '禁止解除
        End If
        SetDoM(Chg, SetInt(2) & SetInt3(PosC, D, H))
        DisplayAllTable()
    End Sub
    ''' <summary>
    ''' Whole-range commands over the class positions PA..PB. Each GChangeState call pairs the
    ''' SetDoM code and verb with the state it selects (value \ 10000) and the amount handed to
    ''' ChangeState. Example for "固定": 345 \ 10000 = 0 is selected, with 20000 passed on.
    ''' </summary>
    Public Sub GMenu(ByVal Index As Integer)
        '------------------------------------------
        '全表の操作を行う
        '------------------------------------------
        Select Case Index
            Case 1
                GUp()
            Case 2
                GChangeState(5, "固定", 0, 20000)
            Case 3
                GChangeState(6, "固定解除", 2, -20000)
            Case 4
                GChangeState(7, "半固定", 0, 10000)
            Case 5
                GChangeState(8, "半固定解除", 1, -10000)
        End Select
    End Sub
    ''' <summary>
    ''' Pulls up every movable piece that passes GetGF in classes PA..PB and records all of them in
    ''' one SetDoM call: the count N1 followed by each triple. When the list reaches 2000, Exit For
    ''' leaves only the hour loop, so the day and class loops go on and each later attempt adds to
    ''' N. Only N &gt; 0 matters, adding the limit message after the success count.
    ''' </summary>
    Private Sub GUp()
        '--------------------------------------
        '選択されたクラス時間表の移動可能な授業コマをすべて未代入コマに引き上げる
        '--------------------------------------
        Dim I, D, H, D1, H1, TM, HRC, M, DN, N, N1 As Integer
        Dim SPos As String
        '
        SPos = "" 'SetDoMの為の文字列を作る
        N1 = 0 '成功カウント
        N = 0 'エラーカウント
        For D = PA To PB
            I = CNo(D)
            For D1 = 1 To NDay '日
                For H1 = 1 To NHour '時限
                    M = CTable(I, D1, H1)
                    If M > 0 And M < 10000 Then
                        If GetGF(M) Then
                            If NUpKoma >= 2000 Then '最大値
                                N = N + 1
                                Exit For
                            End If
                            N1 = N1 + 1
                            DN = DAT(M Mod 10000)
                            TM = TTable(DN, D1, H1)
                            HRC = GetI(TM)
                            ' A piece longer than one hour is pulled up from its first row, found
                            ' by FindTop.
                            H = FindTop(HRC, DN, D1, H1)
                            PullUp(HRC, D1, H)
                            NUpKoma = NUpKoma + 1
                            UpKoma(NUpKoma) = HRC
                            SPos = SPos & SetInt3(HRC, D1, H)
                        End If
                    End If
                Next
            Next
        Next
        If N1 > 0 Then
            SetDoM(4, SetInt(N1) & SPos)
            '全表を再表示
            DisplayAllTable()
            MsgOkI(N1.ToString & "コマを引き抜きました。")
        End If
        If N > 0 Then
            MsgOkE("未代入コマの数が多過ぎます。" & vbCrLf & N1.ToString & "コマを引き抜きました。")
        ElseIf N1 = 0 Then
            MsgOkE("引き抜くコマがありません。")
        End If
    End Sub
    ''' <summary>
    ''' Changes the state of every piece in classes PA..PB whose value \ 10000 equals M1 and which
    ''' passes GetGF. Example with M1 = 2: 20345 \ 10000 = 2 is selected, while 10345 and 345 are
    ''' skipped. Each match is logged as a triple and sent to SetDoM in one call with code DoNo.
    ''' </summary>
    Private Sub GChangeState(ByVal DoNo As Integer, ByVal DoW As String, _
        ByVal M1 As Integer, ByVal M2 As Integer)
        '----------------------------------------------------------------
        '選択されたクラス時間表のコマ状態を変更する時の動作
        '
        'M1:対象とするコマの状態（コマ番号 \ 10000）
        'M2:状態を変更する時に加える値
        '--------------------------------------------------------------
        Dim R, D, H, D1, H1, M, HRC, N1, DN As Integer
        Dim SPos As String
        '
        SPos = "" 'SetDoMの為の文字列を作る
        N1 = 0
        For D = PA To PB
            R = CNo(D) 'インデックスを得る
            For D1 = 1 To NDay
                For H1 = 1 To NHour
                    M = CTable(R, D1, H1)
                    If M > 0 Then 'コマがある
                        If M \ 10000 = M1 Then
                            If GetGF(M) Then
                                N1 = N1 + 1
                                DN = DAT(M Mod 10000)
                                ' M is reused here for the TTable entry, since the cell value is
                                ' no longer needed once its state has been tested.
                                M = TTable(DN, D1, H1)
                                HRC = GetI(M)
                                H = FindTop(HRC, DN, D1, H1)
                                ChangeState(HRC, D1, H, M2)
                                SPos = SPos & SetInt3(HRC, D1, H)
                            End If
                        End If
                    End If
                Next
            Next
        Next
        '
        If N1 > 0 Then
            SetDoM(DoNo, SetInt(N1) & SPos)
            DisplayAllTable()
            MsgOkI(N1.ToString & "コマを" & DoW & "しました。")
        Else
            MsgOkE(DoW & "するコマがありません。")
        End If
    End Sub
    ''' <summary>
    ''' Filters the group commands by subject name through GroupW. Mode 0 takes every piece, 1 only
    ''' pieces named SBName1, and 2 every piece except those named SBName2. Any other GroupW leaves
    ''' the Boolean default False, so nothing is affected.
    ''' </summary>
    Private Function GetGF(ByVal M As Integer) As Boolean
        '指定された授業コマを対象とできるか返す
        Select Case GroupW
            Case 0
                GetGF = True
            Case 1
                If SBName1 = GetSBName(M Mod 10000) Then
                    GetGF = True
                Else
                    GetGF = False
                End If
            Case 2
                If SBName2 = GetSBName(M Mod 10000) Then
                    GetGF = False
                Else
                    GetGF = True
                End If
        End Select
        Exit Function
    End Function
    Public Sub CancelMarkedKoma()
        ' Redrawing the whole table removes the mode-3 colouring; nothing is drawn when no marks
        ' are showing.
        If MarkedKomaF Then DisplayTable(CurrentC)
    End Sub
    '
    Public Sub DisplayTable(ByVal C As Integer)
        Dim D, H As Integer
        '----------------------------
        'クラス毎の表の時間を表示する
        '----------------------------
        CurrentC = C
        MarkedKomaF = False
        GraphicsA = Graphics1
        '空の表を表示する
        DrawFrame(NDay, NHour, KomaL, 2)
        'コマを表示する
        For D = 1 To NDay
            For H = 1 To NHour
                DisplayKoma(D, H, MovedF(D, H))
            Next H
        Next D
        Picture1.Refresh() 'ピクチャーボックスの初期化後、コマを書き込む
        PosKomaF = False
    End Sub
    '同じコマを色分けして表示する
    Public Sub DisplaySameKoma(ByVal P As Integer)
        Dim D, H, C As Integer
        '
        MarkedKomaF = False
        For D = 1 To NDay
            For H = 1 To NHour
                C = KomaColor(P, D, H)
                DisplayKoma(D, H, C)
            Next H
        Next D
        Picture1.Refresh() 'ピクチャーボックスの初期化後、コマを書き込む
        PosKomaF = False
    End Sub
    ''' <summary>
    ''' Compares cell (D,H) of CurrentC with the piece at the cursor (PD,PH); Mod 10000 strips the
    ''' state, so 20345 and 345 compare equal. Mode 1 matches the same piece number. Modes 2 and 3
    ''' walk both pieces' sub-entries, from the piece number up to piece number + DBQ. A match needs
    ''' an equal, nonzero DDS (mode 2) or DDK (mode 3), and both entries must have a class index in
    ''' DSC1..DSC2 whose GC is the current class.
    ''' </summary>
    Private Function KomaColor(ByVal P As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
        'クラス時間表専用
        Dim N, OA, OM, M1, M2, I1, I2, SC1, SC2 As Integer
        '
        KomaColor = 0
        N = CTable(CurrentC, D, H) '行からコマＮＯを得る
        If N > 0 Then
            OA = CTable(CurrentC, PD, PH) Mod 10000
            OM = N Mod 10000
            Select Case P
                Case 1
                    If OA = OM Then
                        KomaColor = 3
                    End If
                Case 2
                    For M1 = 0 To DBQ(OA)
                        I1 = OA + M1
                        If DDS(I1) > 0 Then
                            For M2 = 0 To DBQ(OM)
                                I2 = OM + M2
                                If DDS(I1) = DDS(I2) Then
                                    For SC1 = DSC1(I1) To DSC2(I1)
                                        If GC(SC1) = CurrentC Then
                                            For SC2 = DSC1(I2) To DSC2(I2)
                                                If GC(SC2) = CurrentC Then
                                                    KomaColor = 3
                                                    Exit Function
                                                End If
                                            Next SC2
                                        End If
                                    Next SC1
                                End If
                            Next M2
                        End If
                    Next M1
                Case 3
                    For M1 = 0 To DBQ(OA)
                        I1 = OA + M1
                        If DDK(I1) > 0 Then
                            For M2 = 0 To DBQ(OM)
                                I2 = OM + M2
                                If DDK(I1) = DDK(I2) Then
                                    For SC1 = DSC1(I1) To DSC2(I1)
                                        If GC(SC1) = CurrentC Then
                                            For SC2 = DSC1(I2) To DSC2(I2)
                                                If GC(SC2) = CurrentC Then
                                                    KomaColor = 3
                                                    Exit Function
                                                End If
                                            Next SC2
                                        End If
                                    Next SC1
                                End If
                            Next M2
                        End If
                    Next M1
            End Select
        End If
    End Function
    ''' <summary>
    ''' Paints one cell in mode P: 0 colours by state, 1 moved-to, 2 selected, 3 marked, which also
    ''' sets MarkedKomaF. Text positions are in characters: day D starts at column 4 + (D-1)×KomaL
    ''' and hour H uses rows 2H-1 and 2H. Example: KomaL 4, D 2, H 3 give column 8 and rows 5 and 6.
    ''' Hours beyond DayHour(D) only print "※".
    ''' </summary>
    Public Sub DisplayKoma(ByVal D As Integer, ByVal H As Integer, ByVal P As Integer)
        'クラス時間表のコマを指定された形で表示する
        '存在しない時間には"※"を表示する
        Dim ForeColor1, ForeColor2, BackColor1, M, Column, Row As Integer
        Dim height, width, top, left As Integer
        '
        GraphicsA = Graphics1
        '
        Column = 4 + (D - 1) * KomaL
        Row = 1 + (H - 1) * 2
        '
        If DayHour(D) < H Then '授業時間外
            PrintD(Column, Row, PicForeColor, "※")
        Else
            M = CTable(CurrentC, D, H)
            Select Case P
                Case 0 '一般表示
                    Select Case M
                        Case Is > 20000 '固定コマ
                            ForeColor1 = FixForeColor
                            ForeColor2 = FixForeColor2
                            BackColor1 = FixBackColor
                        Case Is > 10000 '半固定コマ
                            ForeColor1 = FlexForeColor
                            ForeColor2 = FlexForeColor2
                            BackColor1 = FlexBackColor
                        Case Is > 0 '移動コマ
                            ForeColor1 = FreeForeColor
                            ForeColor2 = FreeForeColor2
                            BackColor1 = FreeBackColor
                        Case Else
                            ForeColor1 = PicForeColor
                            ForeColor2 = PicForeColor
                            BackColor1 = PicBackColor
                    End Select
                Case 1 '授業コマの移動先
                    ForeColor1 = MovedForeColor
                    ForeColor2 = MovedForeColor2
                    BackColor1 = MovedBackColor
                Case 3 '印つきコマ
                    ForeColor1 = MovedForeColor
                    ForeColor2 = MovedForeColor2
                    BackColor1 = MovedBackColor
                    MarkedKomaF = True
                Case 2 '選択されたコマ
                    ForeColor1 = MarkForeColor
                    ForeColor2 = MarkForeColor2
                    BackColor1 = MarkBackColor
            End Select
            ' The four values are absolute edges: width and height hold the right and bottom
            ' pixel, not sizes. The fill is inset 2 pixels from the grid, leaving the 1-pixel ring
            ' that DrawPos uses for the cursor.
            left = LineLeft + (3 + (D - 1) * KomaL) * CharWidth + 2
            top = LineTop + (H * 2 - 1) * CharHeight + 2
            width = LineLeft + (3 + D * KomaL) * CharWidth - 2
            height = LineTop + (H * 2 + 1) * CharHeight - 2
            FillBox(left, top, width, height, BackColor1)
            Select Case M
                Case Is > 0 '通常コマの時　科目名・教師名表示
                    M = M Mod 10000
                    ' The subject name goes in the first row of the cell and the teacher name in
                    ' the second, each fitted to LenK characters by UStr.
                    PrintD(Column, Row, ForeColor1, UStr(GetSBName(M), LenK))
                    PrintD(Column, Row + 1, ForeColor2, UStr(GetTBName(M), LenK))
                Case -1 '禁止コマ
                    PrintD(Column, Row, ForeColor1, StrDup(LenK, "*"))
                Case -2 '時数控除コマ
                    PrintD(Column, Row, ForeColor1, UStr(" ＊ ", LenK))
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the list of unassigned pieces for class index PosC (a parameter, not the shared
    ''' PosC). For each piece it walks its DLN + 1 table entries, stepping by DBQ + 1. A piece is
    ''' added once, at the first entry whose class index range DBC1..DBC2 includes this class;
    ''' setting SC to DLN(R) then ends the entry walk.
    ''' </summary>
    Public Sub SetUpKoma(ByVal PosC As Integer)
        '---------------------------------------
        '選択されたクラスの未代入コマを並べる
        '---------------------------------------
        Dim H1, SC, R As Integer
        Dim D, IT, M As Integer
        '
        KomaN = 0
        For D = 1 To NUpKoma
            R = UpKoma(D) 'コマＮＯを得る
            M = R
            '表インデックスの位置を取得する
            For SC = 0 To DLN(R)
                For IT = DBC1(M) To DBC2(M)
                    '同じクラスのコマがあれば、そのコマを表にセットする
                    If PosC = GC(IT) Then
                        KomaN = KomaN + 1
                        UpI(KomaN) = R 'コマＮＯ(=科目)
                        UpJ(KomaN) = M 'コマ位置（表インデックス）
                        UpKomaP(KomaN) = D
                        SC = DLN(R)
                        Exit For
                    End If
                Next IT
                M = M + DBQ(M) + 1
            Next SC
        Next D
        ' Str puts a leading space before a positive number and Right keeps two characters.
        ' Example: 5 shows as " 5".
        Label1.Text = "▼未代入コマ(" & Microsoft.VisualBasic.Right(Str(KomaN), 2) & "コマ)"
        H1 = HScroll1.Value
        ' When the pieces fit on one page, the window starts at 1. Otherwise the start is limited
        ' to KomaN - UpKomaCols + 1. Example: 12 pieces, 7 columns and value 8 give start 6.
        If KomaN <= UpKomaCols Then
            HScroll1.Maximum = UpKomaCols
            HScroll1.Value = 1
        Else
            HScroll1.Maximum = KomaN
            D = KomaN - UpKomaCols + 1
            If HScroll1.Value > D Then
                HScroll1.Value = D
            End If
        End If
        ' A changed HScroll1.Value already redrew the list through ValueChanged, so the list is
        ' drawn here only when the value stayed the same.
        If HScroll1.Value = H1 Then
            DisplayUpTable()
        End If
    End Sub
    ''' <summary>
    ''' Redraws the visible window KomaA..KomaB of the unassigned list into Bitmap2 and keeps KomaP
    ''' inside it. SureF, set during SettingCancel, skips the focus and enable handling, so
    ''' SettingOff decides it instead. With an empty list, Picture2 is disabled, and focus first
    ''' moves to Picture1 if Picture2 had it.
    ''' </summary>
    Private Sub DisplayUpTable()
        '未代入コマの科目名・教師名・属性を表示する
        Dim N As Integer
        '
        GraphicsA = Graphics2
        KomaA = HScroll1.Value 'The starting column for the visible UpKoma.
        KomaB = KomaA + UpKomaCols - 1 'The ending column for the visible UpKoma.
        If KomaB > KomaN Then
            KomaB = KomaN
        End If
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        DrawFrameK() ' Draw an empty table and the labels for the Rows.
        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "教  師")
        PrintD(1, 2, TitleColor, "属  性")
        For N = KomaA To KomaB
            DisplayUpKoma(N, 0)
        Next N
        ' Example: window 6..12 with KomaP 3 gives KomaP 6; with an empty list KomaB is 0.
        If KomaP < KomaA Then KomaP = KomaA Else If KomaP > KomaB Then KomaP = KomaB
        If Not SureF Then
            If KomaN = 0 Then
                If PicPos = 2 Then
                    Picture1.Select()
                End If
                Picture2.Enabled = False
            Else
                Picture2.Enabled = True
                If PicPos = 2 Then
                    DrawPosK(KomaP, PosColor) '選択されたコマの表示
                End If
            End If
        End If
        PosUpKomaF = False
        Picture2.Refresh()
    End Sub
    ''' <summary>
    ''' Paints list position R in its column relative to the window start: column 8 + (R -
    ''' KomaA)×KomaL, so R = KomaA starts at column 8. P = 0 uses the movable colours and any other
    ''' value the selected ones. The three rows hold subject, teacher and the attribute from
    ''' GetZokusei.
    ''' </summary>
    Public Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim ForeColor, BackColor, I, M As Integer
        Dim Column, left, width, top, Height As Integer
        '
        '未代入コマを書き込む
        GraphicsA = Graphics2
        Column = 8 + (R - KomaA) * KomaL
        If P = 0 Then
            ForeColor = FreeForeColor
            BackColor = FreeBackColor
        Else
            ForeColor = MarkForeColor
            BackColor = MarkBackColor
        End If
        left = LineLeft + (7 + (R - KomaA) * KomaL) * CharWidth + 2
        top = LineTop + 2
        width = LineLeft + (7 + ((R - KomaA) + 1) * KomaL) * CharWidth - 2
        Height = LineTop + 3 * CharHeight - 2
        FillBox(left, top, width, Height, BackColor)
        '未代入コマを表示する
        '前もって未代入コマのデータは設定されている
        I = UpI(R)
        M = UpJ(R)
        PrintD(Column, 0, ForeColor, UStr(GetSBName(M), LenK))
        PrintD(Column, 1, ForeColor, UStr(GetTBName(M), LenK))
        PrintD(Column, 2, ForeColor, GetZokusei(I, M))
    End Sub
    ''' <summary>
    ''' Sets the shared KomaNo from whichever picture has focus: the piece under the cursor in
    ''' Picture1, or the selected unassigned piece in Picture2. In Picture1, an empty or suppressed
    ''' cell leaves KomaNo as it was.
    ''' </summary>
    Public Sub GetKomaNo()
        'クラス時間表専用　コマＮＯ取得
        Dim M As Integer
        Dim Wk As String
        Wk = ActiveControl.Name
        Select Case Wk
            Case "Picture1"
                M = CTable(CNo(PosC), PD, PH)
                If M > 0 Then KomaNo = GetI(M)
            Case "Picture2"
                KomaNo = UpKoma(UpKomaP(KomaP)) '指定されたコマＮＯ
        End Select
    End Sub
    ''' <summary>
    ''' The rectangle goes into Bitmap1, so it survives repaints, and directly onto Picture1, so it
    ''' shows at once. Erasing means drawing the same rectangle in PicBackColor. It sits 1 pixel
    ''' inside the cell, between the grid line and the 2-pixel-inset fill, so erasing it never
    ''' touches the cell's content. It also leaves GraphicsA on Graphics1.
    ''' </summary>
    Public Sub DrawPos(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
        Dim penObj As Pen
        Dim left, top, width, Height As Integer
        'Draws the cursor show the cell.
        'The argument Left specifies the starting location along the X axis.
        'The argument Top specifies the beginning location along the Y Axis.
        'The argument Width gives the width of the rectangle to be drawn.
        'The argument Height gives the height of the rectangle.
        'Color is the RGB color of the rectangle to be drawn.
        penObj = New Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        left = LineLeft + (3 + (D - 1) * KomaL) * CharWidth + 1
        top = LineTop + (H * 2 - 1) * CharHeight + 1
        width = KomaL * CharWidth - 2
        Height = 2 * CharHeight - 2
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(penObj, left, top, width, Height)
        Using PicGraphics As Graphics = Picture1.CreateGraphics()
            PicGraphics.DrawRectangle(penObj, left, top, width, Height)
        End Using
        penObj.Dispose()
    End Sub
    ''' <summary>
    ''' Same two-target drawing as DrawPos, for list position R in Picture2. The x offset uses R -
    ''' KomaA, so it must be called with the KomaA of the window currently on screen.
    ''' </summary>
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
        Dim penObj As Pen
        Dim left, top, width, Height As Integer
        'Draws the cursor show the cell.
        'The argument Left specifies the starting location along the X axis.
        'The argument Top specifies the beginning location along the Y Axis.
        'The argument Width gives the width of the rectangle to be drawn.
        'The argument Height gives the height of the rectangle.
        'Color is the RGB color of the rectangle to be drawn.
        Dim R1 As Integer
        R1 = R - KomaA
        penObj = New Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        left = LineLeft + (7 + R1 * KomaL) * CharWidth + 1
        top = LineTop + 1
        width = KomaL * CharWidth - 2 * 1
        Height = 3 * CharHeight - 2 * 1
        GraphicsA = Graphics2
        GraphicsA.DrawRectangle(penObj, left, top, width, Height)
        Using PicGraphics As Graphics = Picture2.CreateGraphics()
            PicGraphics.DrawRectangle(penObj, left, top, width, Height)
        End Using
        penObj.Dispose()
    End Sub
    ''' <summary>
    ''' When the selection passes the right edge, the window scrolls by one. Assigning
    ''' HScroll1.Value redraws the list and recomputes KomaA and KomaB.
    ''' </summary>
    Private Sub KRight()
        '一覧表の未代入コマの選択を一つ右へ移す
        If KomaP < KomaN Then '右は存在するか
            KomaP = KomaP + 1
            If KomaP > KomaB Then
                KomaA = KomaA + 1
                HScroll1.Value = KomaA
            End If
        End If
    End Sub
    Private Sub KLeft()
        '一覧表の未代入コマの選択を一つ左へ移す
        If KomaP > 1 Then '左は存在するか
            KomaP = KomaP - 1
            If KomaP < KomaA Then
                KomaA = KomaA - 1
                HScroll1.Value = KomaA
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pages right by UpKomaCols, but not past the last full page. Example: 12 pieces, 7 columns,
    ''' KomaA 1 gives 8, then 6. DisplayUpTable pulls KomaP into the new window.
    ''' </summary>
    Private Sub KDown()
        '一覧表の未代入コマの表示を一画面分右へ移す
        If KomaB < KomaN Then
            KomaA = KomaA + UpKomaCols
            If KomaA > HScroll1.Maximum - UpKomaCols + 1 Then
                KomaA = HScroll1.Maximum - UpKomaCols + 1
            End If
            HScroll1.Value = KomaA
        End If
    End Sub
    ''' <summary>
    ''' Pages left by UpKomaCols, down to 1. A KomaP left outside the window is clamped by
    ''' DisplayUpTable.
    ''' </summary>
    Private Sub KUp()
        '一覧表の未代入コマの表示を一画面分左へ移す
        If KomaA > 1 Then
            KomaA = KomaA - UpKomaCols
            If KomaA < 1 Then KomaA = 1
            HScroll1.Value = KomaA
        End If
    End Sub

    ''' <summary>
    ''' Steps to the next or previous class through VScroll1, which redraws everything; nothing
    ''' happens at either end.
    ''' </summary>
    Public Sub DispNextCTable()
        If PosC < NC Then
            PosC = PosC + 1
            VScroll1.Value = PosC
        End If
    End Sub
    Public Sub DispBackCTable()
        If PosC > 1 Then
            PosC = PosC - 1
            VScroll1.Value = PosC
        End If
    End Sub
    '見つかったクラス時間表を表示する
    Public Sub ChangeCTable(ByVal J As Integer)
        Dim C As Integer

        C = DBC1(J)
        C = GC(C)
        'コマがある時，そのコマのクラス時間表を表示する
        If C > 0 Then
            VScroll1.Value = CP(C)
        End If
    End Sub
    '設定表示
    Public Sub SettingOn()
        ' DrawPosF is false while AllEnabledOff disables controls, so the focus changes this
        ' causes do not redraw or erase cursors through the GotFocus/LostFocus handlers.
        DrawPosF = False
        AllEnabledOff(Me.Name)
        DrawPosF = True
        Combo1.Enabled = False
        VScroll1.Enabled = False
        ' Class selection and Picture2 are locked, so during a command the only target is a
        ' Picture1 cell; SettingF also blocks closing and wheel changes.
        Picture2.Enabled = False
        HScroll1.Enabled = False
        SettingF = True
    End Sub
    Private Sub SettingCancel()
        ' Redraws both the table and the list for the current class. SureF stops DisplayUpTable
        ' from changing focus or enablement. OkF = False makes SetPos restore the cursor by
        ' ModifyNo.
        DisplayTable(CNo(PosC))
        SureF = True
        SetUpKoma(CNo(PosC))
        SureF = False
        OkF = False
        SettingOff()
    End Sub
    ''' <summary>
    ''' Re-enables controls, repaints the source cell (SD,SH) or the source piece KomaP in normal
    ''' colours if either was highlighted, and then lets SetPos place the cursor and clear the
    ''' command state.
    ''' </summary>
    Public Sub SettingOff()
        AllEnabledOn()
        If PosKomaF Then
            '位置にある移動コマのみ消す
            DisplayKoma(SD, SH, 0)
            Picture1.Refresh()
            PosKomaF = False
        End If
        If PosUpKomaF Then
            '位置にある下げるコマのみ消す
            DisplayUpKoma(KomaP, 0)
            Picture2.Refresh()
            PosUpKomaF = False
        End If
        Combo1.Enabled = True
        VScroll1.Enabled = True
        HScroll1.Enabled = True
        VScroll1.Refresh()
        HScroll1.Refresh()
        SetPos()
    End Sub
    ''' <summary>
    ''' Places the cursor after a command ends. If OkF is set, the cursor stays on the target in
    ''' Picture1. Otherwise ModifyNo decides: 0 keeps (PD,PH), 1 returns to the source (SD,SH), and
    ''' 2 returns to piece KomaQ in Picture2. Afterwards ModifyNo, SettingNo, SuggestedF and
    ''' SettingF are all cleared, ready for a new command.
    ''' </summary>
    Private Sub SetPos()
        '移動後の位置表示を行う
        '設定解除・終了時
        If KomaN = 0 Then
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
        End If
        If OkF Then
            PicPos = 1
            DrawPos(PD, PH, PosColor)
            Picture1.Select()
        Else
            Select Case ModifyNo
                Case 0
                    DrawPos(PD, PH, PosColor)
                    Picture1.Select()
                Case 1 'Picture1への対象移動
                    '
                    DrawPos(PD, PH, PicBackColor)
                    PD = SD
                    PH = SH
                    DrawPos(PD, PH, PosColor)
                    Picture1.Select()
                Case 2 'Picture2への対象移動
                    '
                    DrawPos(PD, PH, PicBackColor)
                    KomaP = KomaQ
                    DrawPosK(KomaP, PosColor)
                    Picture2.Select()
            End Select
        End If
        ' Picture2 has been enabled just above when pieces exist, so selecting it here can
        ' succeed.
        ClearMess()
        ModifyNo = 0
        SettingNo = 0
        SuggestedF = False
        SettingF = False
        DrawPosF = True
    End Sub
    ''' <summary>
    ''' All table drawing happens in Bitmap1; painting only copies the bitmap, so invalidation never
    ''' has to recompute the table.
    ''' </summary>
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        '-------------------------
        'Picture1の再描画
        'クラス時間表を表示する
        '-------------------------
        If Not IsNothing(Bitmap1) Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Copies Bitmap2, which DisplayUpTable and DisplayUpKoma keep up to date.
    ''' </summary>
    Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        '-------------------------
        'Picture2の再描画
        '-------------------------
        '未代入コマの一覧表を表示する
        If Not IsNothing(Bitmap2) Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If
    End Sub
    '
End Class
