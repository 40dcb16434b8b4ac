' Shows a scrollable grid in Picture1 that crosses the CNo entries with the day-hour slots, plus a
' one-row strip in Picture2 listing the UpKoma entries, and turns mouse and keyboard actions on
' them into edit calls. All drawing goes through the shared GraphicsA into the off-screen Bitmap1
' and Bitmap2, and the Paint handlers only copy those bitmaps to the screen. RefreshForm must run
' first: it sizes the bitmaps and scroll bars, and then DisplayTable and SetUpKoma fill them.
' DisplayTable derives the visible window ColA..ColC / RowA..RowC from the scroll values, and
' DrawFrame sets the pixel cell sizes that DrawPos, GetPos and GetPosK later rely on. A drag
' inside the grid, a drag out of it, and a drag from the strip onto the grid lead to MenuModify
' cases 1, 3 and 11.
Imports System.Drawing.Drawing2D     'for DashStyle

Friend Class FormModifyMC
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' False while the form loads and after it closes, so that Resize events fired during loading
    ''' do not call RefreshForm before the slot tables and bitmaps exist.
    ''' </summary>
    Public LoadF As Boolean

    ''' <summary>
    ''' Grid positions are 1-based data indexes, not screen positions. ColA is the first visible
    ''' column, ColB the last column that fits whole, and ColC the last column drawn, which is ColB
    ''' + 1 when a partly visible column follows.
    ''' </summary>
    Private RowP, ColP As Integer    'Current cell position
    Private ColB, ColND, ColN As Integer   'First Visible column, Number of display data columns, Number of data Cols
    Private ColA, ColC As Integer
    Private RowB, RowND, RowN As Integer
    Private RowA, RowC As Integer
    ''' <summary>
    ''' Copied into CellL and CellH, which are the size of one grid cell in character units.
    ''' </summary>
    Private DataL, DataH As Integer      'Number of Cols & Rows assigned in each data item
    Private FixL, CellL As Integer   '固定コマ等左列の数
    Private CellH As Integer
    Private FixH As Integer
    ''' <summary>
    ''' Pixel sizes that DrawFrame recomputes on every redraw. DisplayKoma, DrawPos, GetPos and
    ''' GetPosK read them, so the frame must have been drawn at least once before any of those run.
    ''' </summary>
    Private FixWidth, CellWidth, CellHeight, FixHeight As Integer
    ''' <summary>
    ''' Number of strip cells that fit beside the 7-character title column of Picture2.
    ''' </summary>
    Private UpKomaCols As Integer
    Private PicPos As Integer    'Cursor position (1:Picture1, 2:Picture2)

    ''' <summary>
    ''' Strip counterparts of the grid window. KomaA is the first visible entry, KomaB the last one
    ''' that fits whole, KomaC the last one drawn, KomaN the entry count and KomaP the cursor.
    ''' </summary>
    Private KomaA, KomaB, KomaC, KomaN, KomaP As Integer

    ''' <summary>
    ''' DragF1 is set by a left press on a movable grid cell and DragF2 by a left press on the
    ''' strip. The MouseUp handlers consume them.
    ''' </summary>
    Private DragF1, DragF2 As Boolean

    ''' <summary>
    ''' NDH counts all day-hour slots. DayP and HourP map a slot index (from 1) back to its day and
    ''' hour, so NDH must not exceed 70.
    ''' </summary>
    Private NDH As Integer
    Private DayP(70) As Integer
    Private HourP(70) As Integer

    ''' <summary>
    ''' Filled by SetUpKoma for indexes 1..KomaN. UpKomaP holds the position in UpKoma, and UpI
    ''' holds the UpKoma value shown in the strip.
    ''' </summary>
    Private UpKomaP(2000) As Integer
    Private UpI(2000) As Integer

    ''' <summary>
    ''' These 1-pixel placeholders exist only so that RefreshForm can dispose them before making
    ''' bitmaps of the real size.
    ''' </summary>
    Dim Bitmap1 As New Bitmap(1, 1)
    Dim Bitmap2 As New Bitmap(1, 1)
    Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
    Dim Graphics2 As Graphics = Graphics.FromImage(Bitmap2)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The form becomes an MDI child of FormMain, and the parent is shown so that the child has
        ' a visible container.
        MdiParent = FormMain
        FormMain.Show()

    End Sub

    Private Sub FormModifyMC_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim D, H As Integer

        LoadForm(Me)
        LoadF = False

        ' Flattens the days into consecutive slots. Example: NDay = 2 with DayHour = 3 and 2 gives
        ' NDH = 5, DayP = 1,1,1,2,2 and HourP = 1,2,3,1,2.
        NDH = 0
        For D = 1 To NDay
            For H = 1 To DayHour(D)
                NDH += 1
                DayP(NDH) = D
                HourP(NDH) = H
            Next
        Next

        ' The cursor and the view must start at the top-left before the first RefreshForm computes
        ' the window.
        ColP = 1 : RowP = 1 : ColA = 1 : RowA = 1
        RefreshForm()

        ' Selecting Picture1 raises its GotFocus, which draws the cursor box.
        Picture1.Select()

        LoadF = True

    End Sub

    Private Sub FormModifyMC_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        ' Registers this form as number 5 while it is active; Deactivate resets the number to 0.
        SetFormOrder(5)
        ActiveFormModifyNo = 5

    End Sub

    Private Sub FormModifyMC_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ActiveFormModifyNo = 0
    End Sub

    Private Sub FormModifyMC_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize

        If LoadF Then RefreshForm()

    End Sub
    ''' <summary>
    ''' Recomputes the grid orientation, the control layout, the bitmap sizes and the scroll ranges,
    ''' and then redraws both pictures. It runs on load, on every resize once LoadF is set, and
    ''' whenever it is called from outside.
    ''' </summary>
    Public Sub RefreshForm()

        ' With DHYokoF the slots run across and the NC entries run down, and the fixed left column
        ' is LenC + 1 characters wide. Otherwise the NC entries run across and the slots run down
        ' under a 5-character left column.
        If DHYokoF Then
            ColN = NDH
            RowN = NC
            FixL = LenC + 1
            FixH = 1
        Else
            ColN = NC
            RowN = NDH
            FixL = 5
            FixH = 1
        End If
        ' When DHChangeF is set, the cursor and both scroll bars return to the first cell, because
        ' the old positions belong to the other orientation.
        If DHChangeF Then
            ColP = 1 : RowP = 1 : ColA = 1 : RowA = 1
            HScroll1.Value = 1 : VScroll1.Value = 1
        End If

        ' Each cell is KomaL characters wide and two lines high, which holds the two name lines
        ' that DisplayKoma prints.
        DataL = KomaL
        DataH = 2

        CellL = DataL
        CellH = DataH

        ' Picture1 takes the client area except for VScroll1 on the right and, below it, HScroll1
        ' and the 3-line strip with its 5-pixel margin.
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

        ' Whole cells that fit after the fixed column. Example: a client width of 800 px with
        ' CharWidth 8 gives 100 characters; minus FixL 5 leaves 95, and \ CellL 10 gives 9
        ' columns. The value never drops below 1.
        ColND = (Picture1.ClientRectangle.Width \ CharWidth - FixL) \ CellL
        If ColND < 1 Then ColND = 1
        RowND = (Picture1.ClientRectangle.Height \ CharHeight - FixH) \ CellH
        If RowND < 1 Then RowND = 1
        ' The strip reserves 7 characters for its title column instead of FixL.
        UpKomaCols = (Picture1.ClientRectangle.Width \ CharWidth - 7) \ CellL
        If UpKomaCols < 1 Then UpKomaCols = 1

        ' The Graphics objects are disposed before their bitmaps. The new bitmaps hold ColND + 1
        ' cells, so that the partly visible column or row C and a 5-pixel margin also fit.
        Graphics1.Dispose()
        Graphics2.Dispose()
        Bitmap1.Dispose()
        Bitmap2.Dispose()
        Bitmap1 = New Bitmap((3 + (KomaL * (ColND + 1))) * CharWidth + 5, (1 + ((RowND + 1) * 2)) * CharHeight + 5)
        Bitmap2 = New Bitmap((7 + (KomaL * (ColND + 1))) * CharWidth + 5, 3 * CharHeight + 5)
        Graphics1 = Graphics.FromImage(Bitmap1)
        Graphics2 = Graphics.FromImage(Bitmap2)


        ' With LargeChange equal to the visible count, the scroll bar can reach at most Maximum -
        ' LargeChange + 1 by user input. Example: ColN 20 and ColND 9 give values 1..12, and at 12
        ' the view shows columns 12..20. When everything fits, Maximum stays 1.
        If ColN < ColND Then HScroll1.Maximum = 1 Else HScroll1.Maximum = ColN
        If RowN < RowND Then VScroll1.Maximum = 1 Else VScroll1.Maximum = RowN
        HScroll1.LargeChange = ColND
        VScroll1.LargeChange = RowND
        VScroll2.LargeChange = UpKomaCols

        ' DisplayTable also runs DrawFrame, which sets CellWidth; the strip's hit testing in
        ' GetPosK depends on that value.
        DisplayTable()
        SetUpKoma()

    End Sub
    Private Sub FormModifyMC_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "クラス一覧表の表示.htm")
        End If
    End Sub

    Private Sub FormModifyMC_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        SaveForm(Me)
        LoadF = False

    End Sub

    ''' <summary>
    ''' Any change of the value, whether by the user or by assignment in PUp, PDown, PLeft or
    ''' PRight, redraws the whole grid.
    ''' </summary>
    Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged

        DisplayTable()

    End Sub

    Private Sub HScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged

        DisplayTable()

    End Sub

    Private Sub VScroll2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll2.ValueChanged

        DisplayUpTable()

    End Sub

    ''' <summary>
    ''' PicPos records which picture holds focus, so that DisplayTable and DisplayUpTable draw a
    ''' cursor box only in that picture.
    ''' </summary>
    Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus

        PicPos = 1
        DrawPos(ColP, RowP, PosColor)
        ActivePictureNo = 1

    End Sub


    Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus

        PicPos = 2
        DrawPosK(KomaP, PosColor)
        ActivePictureNo = 2

    End Sub


    ''' <summary>
    ''' The cursor is erased by drawing its box again in the background colour.
    ''' </summary>
    Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus

        PicPos = 0
        DrawPos(ColP, RowP, PicBackColor)
        ActivePictureNo = 0


    End Sub

    Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus

        PicPos = 0
        DrawPosK(KomaP, PicBackColor)
        ActivePictureNo = 0

    End Sub

    Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel

        ' This local shadows the RowP field. It holds the scroll position, not the cursor.
        ' Scrolling down stops at Maximum - RowND + 1, the start of the last page.
        Dim RowP As Integer = VScroll1.Value

        If e.Delta < 0 Then
            If RowP < VScroll1.Maximum - RowND + 1 Then
                RowP += 1
            End If
        Else
            If RowP > VScroll1.Minimum Then
                RowP -= 1
            End If
        End If

        VScroll1.Value = RowP

    End Sub

    Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel

        ' The wheel moves the strip one entry at a time and stops at the start of the last page,
        ' Maximum - UpKomaCols + 1.
        Dim KA As Integer = VScroll2.Value

        If e.Delta < 0 Then
            If KA < VScroll2.Maximum - UpKomaCols + 1 Then
                KA += 1
            End If
        Else
            If KA > VScroll2.Minimum Then
                KA -= 1
            End If
        End If

        VScroll2.Value = KA

    End Sub
    Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown

        Dim KeyCode As Integer = e.KeyCode

        ' The arrow keys erase the cursor, move it, and draw it again. IsInputKey makes the
        ' picture receive the key instead of the form using it for focus navigation.
        If (KeyCode = System.Windows.Forms.Keys.Left) Or (KeyCode = System.Windows.Forms.Keys.Right) Or (KeyCode = System.Windows.Forms.Keys.Up) Or (KeyCode = System.Windows.Forms.Keys.Down) Then
            DrawPos(ColP, RowP, PicBackColor)

            Select Case KeyCode
                Case System.Windows.Forms.Keys.Up
                    PUp(ColP, RowP)
                Case System.Windows.Forms.Keys.Down
                    PDown(ColP, RowP)
                Case System.Windows.Forms.Keys.Left
                    PLeft(ColP, RowP)
                Case System.Windows.Forms.Keys.Right
                    PRight(ColP, RowP)
            End Select

            DrawPos(ColP, RowP, PosColor)
            e.IsInputKey = True

        ElseIf (KeyCode = System.Windows.Forms.Keys.Tab) Then
            'Strip of tab key

            If (KomaN > 0) Then Picture2.Select()
            ' Focus moves to the strip only when it has entries, because DisplayUpTable disables
            ' Picture2 when KomaN is 0.
            e.IsInputKey = True


        End If

    End Sub
    ''' <summary>
    ''' Up and Down page through the strip, while Left and Right move the cursor one entry. The
    ''' handling otherwise mirrors Picture1.
    ''' </summary>
    Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown

        Dim KeyCode As Integer = e.KeyCode

        If (KeyCode = System.Windows.Forms.Keys.Left) Or (KeyCode = System.Windows.Forms.Keys.Right) Or (KeyCode = System.Windows.Forms.Keys.Up) Or (KeyCode = System.Windows.Forms.Keys.Down) Then
            DrawPosK(KomaP, PicBackColor)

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
            e.IsInputKey = True

        ElseIf (KeyCode = System.Windows.Forms.Keys.Tab) Then
            'Strip of tab key

            Picture1.Select()
            e.IsInputKey = True

        End If

    End Sub

    ''' <summary>
    ''' Both buttons first move the cursor to the clicked cell. Clicks on a header or outside the
    ''' data give a 0 from GetPos and are ignored.
    ''' </summary>
    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim I1, C1, Col1, Row1, I, C, H As Integer

        If Button = System.Windows.Forms.MouseButtons.Left Then
            GetPos(X, Y, Col1, Row1)

            If (Col1 < 1) Or (Row1 < 1) Then Exit Sub
            Activate()
            Picture1.Select()

            DrawPos(ColP, RowP, PicBackColor)

            ColP = Col1 : RowP = Row1
            DrawPos(ColP, RowP, PosColor)

            I1 = GetCTable(ColP, RowP)
            ' A drag starts only for values 1..9999. Values above 10000 and 20000 form the bands
            ' for which the menus offer only release of mnuFlex or mnuFix, and 0, -1 and -2 hold
            ' no entry.
            If (I1 > 0) And (I1 < 10000) Then
                DragF1 = True
            End If
        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then
            GetPos(X, Y, Col1, Row1)

            If (Col1 < 1) Or (Row1 < 1) Then Exit Sub
            Activate()
            Picture1.Select()

            DrawPos(ColP, RowP, PicBackColor)

            ColP = Col1 : RowP = Row1
            DrawPos(ColP, RowP, PosColor)

            ' The popup items are set up for the new cursor cell before the shared context menu is
            ' shown at the click point.
            PopUpMenuT()
            FormMain.ContextMenuStripM.Show(Picture1, New Point(X, Y))

        End If
    End Sub

    Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim Col1, Col2, Row1, Row2 As Integer


        ' On release inside Picture1, the release cell is only compared with the cursor cell.
        ' MenuModify(1) itself works from ColP and RowP. A release anywhere outside Picture1 leads
        ' to case 3.
        If DragF1 Then
            DragF1 = False

            If (X >= 0) And (X <= Picture1.ClientRectangle.Width) And (Y >= 0) And (Y <= Picture1.ClientRectangle.Height) Then
                'Mouse up on picture colA,rowA

                GetPos(X, Y, Col1, Row1)
                If (ColP = Col1) And (RowP = Row1) Then
                    Exit Sub               '動かない・・何もしない
                Else
                    MenuModify(1)               '講座の移動
                End If
            Else    'Move to Picture2.
                MenuModify(3)                  '一旦移動
            End If
        End If

    End Sub

    Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y
        Dim K1 As Integer

        If Button = System.Windows.Forms.MouseButtons.Left Then
            ' GetPosK converts X with the grid's CellWidth, which equals KomaL * CharWidth because
            ' CellL is set to KomaL.
            GetPosK(X, KomaA, K1)

            If K1 < 1 Then Exit Sub
            Activate()
            Picture2.Select()
            DrawPosK(KomaP, PicBackColor)

            KomaP = K1
            DrawPosK(KomaP, PosColor)

            DragF2 = True

        ElseIf Button = System.Windows.Forms.MouseButtons.Right Then

            ' The strip's context menu is offered only while SettingNo is 0.
            If SettingNo = 0 Then

                GetPosK(X, KomaA, K1)

                If K1 < 1 Then Exit Sub
                Activate()
                Picture2.Select()
                DrawPosK(KomaP, PicBackColor)

                KomaP = K1
                DrawPosK(KomaP, PosColor)

                PopUpMenuK()
                FormMain.ContextMenuStripM.Show(Picture2, New Point(X, Y))
            End If

        End If

    End Sub

    Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Dim Y1 As Single

        If DragF2 Then

            DragF2 = False
            ' Picture2 sits below Picture1, so adding the difference of their Top values converts
            ' Y into Picture1 coordinates. X is used unchanged. A release over the grid leads to
            ' case 11; anywhere else the drag is dropped.
            Y1 = Y + Picture2.Top - Picture1.Top
            If (X >= 0) And (X <= Picture1.ClientRectangle.Width) And (Y1 >= 0) And (Y1 <= Picture1.ClientRectangle.Height) Then
                'Mouse up on picture Ka


                MenuModify(11)
            End If

        End If



    End Sub

    ''' <summary>
    ''' Resets the three captions and then enables items by the band of the cursor cell's value:
    ''' above 20000, above 10000, 1..10000, 0, or -1. The method only ever sets Enabled to True, and
    ''' a value of -2 enables nothing.
    ''' </summary>
    Public Sub SetMenuMove()
        Dim I As Integer
        I = GetCTable(ColP, RowP)

        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"

            Select Case I
                Case Is > 20000
                    .mnuFix.Text = "固定解除(&F)"
                    .mnuFix.Enabled = True

                Case Is > 10000
                    .mnuFlex.Text = "半固定解除(&Q)"
                    .mnuFlex.Enabled = True

                Case Is > 0
                    .mnuMove.Enabled = True
                    .mnuPopUp.Enabled = True

                    .mnuFix.Enabled = True
                    .mnuFlex.Enabled = True


                Case 0
                    .mnuSuppress.Enabled = True

                Case -1
                    .mnuSuppress.Text = "禁止解除(&P)"
                    .mnuSuppress.Enabled = True


            End Select


        End With

    End Sub
    Public Sub SetMenuDown()

        With FormMain
            .mnuPushDown.Enabled = True
        End With

    End Sub
    ''' <summary>
    ''' The popup is cleared first and then shows only the items for the cell's band. Any positive
    ''' value also shows the item for KomaData and sets KomaNo through GetI.
    ''' </summary>
    Private Sub PopUpMenuT()
        Dim I As Integer

        I = GetCTable(ColP, RowP)


        With FormMain

            .PopUpMenuMClear()

            Select Case I
                Case Is > 20000
                    .pumNonFix.Visible = True

                Case Is > 10000
                    .pumNonFlex.Visible = True

                Case Is > 0
                    .pumMove.Visible = True
                    .pumPopUp.Visible = True

                    .pumFix.Visible = True
                    .pumFlex.Visible = True

                Case 0
                    .pumSuppress.Visible = True

                Case -1
                    .pumNonSuppress.Visible = True
            End Select

            If I > 0 Then
                .pumSepaM5.Visible = True
                .pumKomaData.Visible = True
                .pumKomaData.Enabled = True
                KomaNo = GetI(I)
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

            ' The strip's entry number is taken through UpKomaP, which maps the strip cursor back
            ' to its position in UpKoma.
            KomaNo = UpKoma(UpKomaP(KomaP))

        End With

    End Sub
    ''' <summary>
    ''' GetCTable returns the cursor cell's value and fills Col2 with the CNo value, Row2 with the
    ''' day and By1 with the hour. Every case below uses those three values.
    ''' </summary>
    Public Sub MenuModify(ByRef Index As Integer)
        Dim Col2, Row2, By1, I2 As Integer

        I2 = GetCTable(ColP, RowP, Col2, Row2, By1)

        Select Case Index
            Case 1     '移動
                ' The source cell is drawn in the mark colours and painted at once, so that it
                ' stays highlighted while HMove runs. If OkF comes back False, the cell is redrawn
                ' in its normal colours.
                GraphicsA = Graphics1
                DisplayKoma(ColP, RowP, 2)
                Picture1.Refresh()
                Dim k As Integer = CTable(Col2, Row2, By1)
                ' Mod 10000 removes the band offset. Example: 20037 gives 37, the index used with
                ' DAT.
                Dim K1 As Integer = k Mod 10000
                Dim KomaNo1 As Integer = DAT(K1)

                HMove(KomaNo1, Row2, By1)

                If OkF = False Then
                    'Cancel the display modified
                    GraphicsA = Graphics1
                    DisplayKoma(ColP, RowP, 0)
                    Picture1.Refresh()
                End If
            Case 3     '上に移動
                FormModifyC.UpC(Col2, Row2, By1)
            ' The paired menu indexes lead to the same FormModifyC call.
            Case 4, 5     '固定
                FormModifyC.FixC(Col2, Row2, By1)
            Case 6, 7     '半固定
                FormModifyC.FlexC(Col2, Row2, By1)
            Case 8, 9     '禁止
                FormModifyC.SuppressC(Col2, Row2, By1)

            Case 11
                ' This is the strip version of case 1. The dragged strip cell is marked during
                ' HDown and restored if OkF is False.
                GraphicsA = Graphics2
                DisplayUpKoma(KomaP, 2)
                Picture2.Refresh()

                HDown(UpKomaP(KomaP))

                If OkF = False Then
                    'Cancel the change

                    GraphicsA = Graphics2
                    DisplayUpKoma(KomaP, 0)
                    Picture2.Refresh()
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Example: with ColN 20 and ColND 9, HScroll value 1 gives ColB 9 and ColC 10, where column 10
    ''' is the partly visible one, and value 12 gives ColB = ColC = 20.
    ''' </summary>
    Public Sub DisplayTable()

        ColA = HScroll1.Value
        ColB = ColA + ColND - 1
        If ColB > ColN Then ColB = ColN
        ColC = ColB
        If ColB < ColN Then ColC = ColB + 1
        RowA = VScroll1.Value
        RowB = RowA + RowND - 1
        If RowB > RowN Then RowB = RowN
        RowC = RowB
        If RowB < RowN Then RowC = RowB + 1
        GraphicsA = Graphics1
        ' The whole bitmap is cleared because the frame and the cells are always redrawn in full.
        ' Refresh at the end then makes Paint copy the bitmap.
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)

        DrawFrame()

        Dim Col, Row As Integer
        For Col = ColA To ColC
            For Row = RowA To RowC
                DisplayKoma(Col, Row, 0)
            Next
        Next

        If PicPos = 1 Then DrawPos(ColP, RowP, PosColor)
        Picture1.Refresh()


    End Sub
    ''' <summary>
    ''' P selects the colour set: 0 takes the colours from the cell's value band, 1 uses the moved
    ''' colours and 2 the mark colours. X1 and Y1 are character coordinates for PrintD; X2, Y2, X3
    ''' and Y3 are pixels for the fill.
    ''' </summary>
    Private Sub DisplayKoma(ByVal I As Integer, ByVal J As Integer, ByVal P As Integer)
        Dim By1, I2, FC, FC2, BC, X1, Y1, I1, X2, Y2, X3, Y3 As Integer

        GraphicsA = Graphics1
        I2 = GetCTable(I, J)
        Dim S As String = ""
        Select Case P
            Case 0
                Select Case I2
                    Case Is > 20000
                        FC = FixForeColor : FC2 = FixForeColor2 : BC = FixBackColor
                    Case Is > 10000
                        FC = FlexForeColor : FC2 = FlexForeColor2 : BC = FlexBackColor
                    Case Is > 0
                        FC = FreeForeColor : FC2 = FreeForeColor2 : BC = FreeBackColor
                    Case 0, -1, -2
                        FC = PicForeColor : FC2 = PicForeColor : BC = PicBackColor
                End Select
            Case 1
                FC = MovedForeColor : FC2 = MovedForeColor2 : BC = MovedBackColor
            Case 2
                FC = MarkForeColor : FC2 = MarkForeColor2 : BC = MarkBackColor
        End Select

        ' The extra 1 places the text one character inside the cell, which matches the FixL + 1
        ' start of the headers in DrawFrame.
        X1 = 1 + FixL + (I - ColA) * CellL
        Y1 = FixH + (J - RowA) * CellH

        X2 = LineLeft + FixWidth + (I - ColA) * CellWidth
        Y2 = LineTop + FixHeight + (J - RowA) * CellHeight
        ' The fill is inset by 2 pixels on each side, so that the grid lines and the 1-pixel
        ' cursor box stay visible.
        X3 = X2 + 2
        Y3 = Y2 + 2
        X2 = X2 + CellWidth - 2
        Y2 = Y2 + CellHeight - 2
        FillBox(X3, Y3, X2, Y2, BC)

        ' A value of 0 prints nothing, -1 prints a row of asterisks as wide as LenK, and -2 prints
        ' a single marker.
        Select Case I2
            Case Is > 0
                I2 = I2 Mod 10000
                PrintD(X1, Y1, FC, UStr(GetSBName(I2), LenK))
                PrintD(X1, Y1 + 1, FC2, UStr(GetTBName(I2), LenK))

            Case -1
                PrintD(X1, Y1, FC, New String("*"c, LenK))

            Case -2
                PrintD(X1, Y1, FC, UStr(" ＊ ", LenK))

        End Select

    End Sub

    ''' <summary>
    ''' Maps a grid cell to its CTable indexes according to the orientation: the slot axis goes
    ''' through DayP and HourP, and the other axis through CNo. The indexes are also returned
    ''' through the optional ByRef arguments.
    ''' </summary>
    Private Function GetCTable(ByVal Col1 As Integer, ByVal Row1 As Integer, Optional ByRef C As Integer = 0, Optional ByRef D As Integer = 0, Optional ByRef H As Integer = 0) As Integer

        If (DHYokoF) Then
            C = CNo(Row1) : D = DayP(Col1) : H = HourP(Col1)
        Else
            C = CNo(Col1) : D = DayP(Row1) : H = HourP(Row1)
        End If

        GetCTable = CTable(C, D, H)

    End Function

    ''' <summary>
    ''' Lists every UpKoma entry that has a GC value above 0 in any of its DLN(DC) + 1 groups. Group
    ''' J covers GC indexes DBC1..DBC2, and the next group starts DBQ + 1 further on. Each entry is
    ''' counted once.
    ''' </summary>
    Public Sub SetUpKoma()
        Dim TopP, UpKomaP1, DC, GC1, I, J As Integer


        KomaN = 0

        For UpKomaP1 = 1 To NUpKoma
            DC = UpKoma(UpKomaP1)
            GC1 = DC
            For J = 0 To DLN(DC)
                For I = DBC1(GC1) To DBC2(GC1)
                    If GC(I) > 0 Then
                        'Support class
                        KomaN += 1
                        UpI(KomaN) = DC
                        UpKomaP(KomaN) = UpKomaP1
                        ' Setting J to its limit and leaving the inner loop stops the group scan
                        ' for this entry after the first hit.
                        J = DLN(DC)
                        Exit For
                    End If
                Next
                GC1 += DBQ(GC1) + 1
            Next
        Next

        ' When Value changes, the ValueChanged handler already calls DisplayUpTable. TopP lets the
        ' method redraw directly only when Value did not change, so the strip is drawn exactly
        ' once.
        TopP = VScroll2.Value
        If KomaN <= UpKomaCols Then
            VScroll2.Maximum = UpKomaCols
            VScroll2.Value = 1
        Else
            VScroll2.Maximum = KomaN
            ' Keeps the view from starting past the last page. Example: KomaN 25 and UpKomaCols 8
            ' give a start no later than 18.
            GC1 = KomaN - UpKomaCols + 1 'Last page
            If VScroll2.Value > GC1 Then VScroll2.Value = GC1
        End If

        If VScroll2.Value = TopP Then DisplayUpTable()

    End Sub
    Private Sub DisplayUpTable()

        KomaA = VScroll2.Value
        KomaB = KomaA + UpKomaCols - 1
        If KomaB > KomaN Then KomaB = KomaN
        KomaC = KomaB
        If KomaB < KomaN Then KomaC = KomaB + 1
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)

        DrawFrameK()

        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "教  師")
        PrintD(1, 2, TitleColor, "クラス")

        Dim I As Integer
        For I = KomaA To KomaC
            DisplayUpKoma(I, 0)
        Next

        ' Focus is moved back to Picture1 before Picture2 is disabled, so that it does not stay on
        ' a disabled control.
        If KomaN = 0 Then
            If PicPos = 2 Then Picture1.Select()
            Picture2.Enabled = False
        Else
            Picture2.Enabled = True
            ' The strip cursor is pulled into the visible range KomaA..KomaB. KUp and KDown rely
            ' on this, because they change only the scroll value.
            If KomaP < KomaA Then
                KomaP = KomaA
            ElseIf KomaP > KomaB Then
                KomaP = KomaB
            End If
            If PicPos = 2 Then DrawPosK(KomaP, PosColor)
        End If

        Picture2.Refresh()

    End Sub

    ''' <summary>
    ''' R is an absolute strip index, and its drawing offset is taken from KomaA. The text starts at
    ''' character 8, one character inside the 7-character title column.
    ''' </summary>
    Private Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim I1, X1, Y1, FC, BC, X2, Y2, X3, Y3 As Integer

        I1 = R - KomaA
        X1 = 8 + (I1 * KomaL)
        If P = 0 Then
            FC = FreeForeColor : BC = FreeBackColor
        Else
            FC = MarkForeColor : BC = MarkBackColor
        End If

        X2 = LineLeft + ((7 + (I1 * KomaL)) * CharWidth) + 2
        Y2 = LineTop + 2
        X3 = LineLeft + ((7 + ((I1 + 1) * KomaL)) * CharWidth) - 2
        Y3 = LineTop + (3 * CharHeight) - 2
        FillBox(X2, Y2, X3, Y3, BC)

        I1 = UpI(R)

        PrintD(X1, 0, FC, UStr(GetSBName(I1), LenK))
        PrintD(X1, 1, FC, UStr(GetTBName(I1), LenK))
        PrintD(X1, 2, FC, UStr(GetCName(I1), LenK))

    End Sub


    ''' <summary>
    ''' The choice depends on which picture has focus. Any other focused control, or a grid cell
    ''' with a value of 0 or less, leaves KomaNo unchanged.
    ''' </summary>
    Public Sub GetKomaNo()
        Dim C1 As Integer

        C1 = 0

        Select Case ActiveControl.Name

            Case "Picture1"
                C1 = GetCTable(ColP, RowP)
                If C1 > 0 Then KomaNo = GetI(C1)
            Case "Picture2"
                KomaNo = UpKoma(UpKomaP(KomaP))

        End Select

    End Sub

    Private Sub DrawFrame()
        Dim I, X1, Y1, I1, Col1, Row1, W1, H1, X2, Y2 As Integer
        Dim P As New Pen(ColorTranslator.FromOle(LineColor))
        Dim S As String
        GraphicsA = Graphics1

        CellWidth = CellL * CharWidth
        CellHeight = CellH * CharHeight
        FixWidth = FixL * CharWidth
        FixHeight = FixH * CharHeight
        X1 = LineLeft
        Y1 = LineTop
        ' The outer box covers the fixed area plus every drawn column or row, the partly visible
        ' one C included.
        W1 = FixWidth + ((ColC - ColA + 1) * (CellWidth))
        H1 = FixHeight + ((RowC - RowA + 1) * (CellHeight))
        X2 = X1 + W1
        Y2 = Y1 + H1
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)


        If DHYokoF Then
            X1 += FixWidth
            For Col1 = ColA To ColC
                I1 = HourP(Col1)
                ' Each slot line is drawn at the leading edge of its cell: solid at the first hour
                ' of a day, dashed after lunch hour LunchP and dotted otherwise.
                If I1 = 1 Then  'day start line
                    P.DashStyle = DashStyle.Solid
                ElseIf I1 = (LunchP + 1) Then
                    P.DashStyle = DashStyle.Dash
                Else
                    P.DashStyle = DashStyle.Dot
                End If

                GraphicsA.DrawLine(P, X1, LineTop, X1, Y2)
                X1 += CellWidth
            Next
            ' The dash style is set back to solid, so that the row lines that follow are not drawn
            ' in the last slot's style.
            P.DashStyle = DashStyle.Solid

            Y1 = LineTop + FixHeight
            For Row1 = RowA To RowC
                GraphicsA.DrawLine(P, LineLeft, Y1, X2, Y1)
                Y1 += CellHeight
            Next

            X1 = FixL + 1
            For Col1 = ColA To ColC
                ' The day name appears only on a day's first hour. Other hours get a full-width
                ' space, so that the hour names line up.
                If HourP(Col1) = 1 Then S = DayName(DayP(Col1)) Else S = "　"
                PrintD(X1, 0, TitleColor, S & HourName(HourP(Col1)))
                X1 += CellL
            Next

            Y1 = FixH
            For Row1 = RowA To RowC
                PrintD(1, Y1, TitleColor, UStr(CName(CNo(Row1)), LenK))
                Y1 += CellH
            Next


        Else
            X1 += FixWidth
            For Col1 = ColA To ColC
                GraphicsA.DrawLine(P, X1, LineTop, X1, Y2)
                X1 += CellWidth
            Next

            Y1 = LineTop + FixHeight
            For Row1 = RowA To RowC
                I1 = HourP(Row1)
                If I1 = 1 Then  'day start line
                    P.DashStyle = DashStyle.Solid
                ElseIf I1 = (LunchP + 1) Then
                    P.DashStyle = DashStyle.Dash
                Else
                    P.DashStyle = DashStyle.Dot
                End If
                GraphicsA.DrawLine(P, LineLeft, Y1, X2, Y1)
                Y1 += CellHeight
            Next

            X1 = FixL + 1
            For Col1 = ColA To ColC
                PrintD(X1, 0, TitleColor, UStr(CName(CNo(Col1)), LenK))
                X1 += CellL
            Next

            Y1 = FixH
            For Row1 = RowA To RowC
                If HourP(Row1) = 1 Then S = DayName(DayP(Row1)) Else S = "　"
                PrintD(1, Y1, TitleColor, S & HourName(HourP(Row1)))
                Y1 += CellH
            Next
        End If

        P.Dispose()
    End Sub

    ''' <summary>
    ''' Uses whatever GraphicsA points to, so callers must set it to Graphics2 first, as
    ''' DisplayUpTable does. The frame spans UpKomaCols + 1 cells after the 7-character title
    ''' column, and one vertical line is drawn on the left edge of each cell.
    ''' </summary>
    Private Sub DrawFrameK()
        Dim I, J, X1, Y1, W1, H1, X2, Y2 As Integer
        Dim P As New Pen(ColorTranslator.FromOle(LineColor))

        I = UpKomaCols + 1
        X1 = LineLeft : Y1 = LineTop
        W1 = (7 + (KomaL * I)) * CharWidth
        H1 = 3 * CharHeight
        Y2 = Y1 + H1
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)

        '１行目を分ける縦線
        X2 = X1 + (7 * CharWidth)
        For J = 1 To I
            GraphicsA.DrawLine(P, X2, Y1, X2, Y2)
            X2 = X2 + (KomaL * CharWidth)
        Next

        P.Dispose()
    End Sub
    Private Sub DrawPos(ByVal I As Integer, ByVal J As Integer, ByVal Color1 As Integer)
        Dim Col, Row, I2 As Integer
        Dim X1, Y1, W1, H1 As Integer
        Dim P As New Pen(ColorTranslator.FromOle(Color1))

        If ColP < ColA Or ColP > ColC Then Exit Sub
        If RowP < RowA Or RowP > RowC Then Exit Sub

        Col = I - ColA : I2 = J - RowA
        X1 = LineLeft + FixWidth + (Col * CellWidth) + 1
        Y1 = LineTop + FixHeight + (I2 * CellHeight) + 1
        W1 = CellWidth - 2 : H1 = CellHeight - 2

        ' The box is drawn into the bitmap so that later Paint events keep it, and straight onto
        ' the control so that it shows without a full refresh. GraphicsA is then set back to
        ' Graphics1.
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        P.Dispose()

    End Sub

    ''' <summary>
    ''' Converts a mouse point into a cell, with 0 meaning no cell. Example: FixL 5, CharWidth 8 and
    ''' CellWidth 80 with X = LineLeft + 65 give X1 = 25 and I = ColA. A Y within one line above the
    ''' data sets only J to 0. Points higher up, or past RowN, set both to 0.
    ''' </summary>
    Private Sub GetPos(ByVal X As Integer, ByVal Y As Integer, ByRef I As Integer, ByRef J As Integer)
        Dim X1, Y1 As Integer

        X1 = X - LineLeft - (CharWidth * FixL)
        Y1 = Y - LineTop - (CharHeight * FixH)

        If X1 < 0 Then
            I = 0
        Else
            I = (X1 \ CellWidth) + ColA
            If I > ColN Then I = 0
        End If

        If Y1 < 0 Then
            If Y1 < (0 - CharHeight) Then
                I = 0 : J = 0
            Else
                J = 0
            End If
        Else
            J = (Y1 \ CellHeight) + RowA
            If J > RowN Then
                I = 0 : J = 0
            End If
        End If

    End Sub


    ''' <summary>
    ''' The ByRef parameters shadow the fields, and callers pass the fields themselves. Scrolling
    ''' starts once the cursor passes ColB, the last whole column, so the keys never leave the
    ''' cursor on the partly visible column.
    ''' </summary>
    Private Sub PRight(ByRef ColP As Integer, ByRef RowP As Integer)
        If ColP < ColN Then
            ColP += 1
            If ColP > ColB Then
                ColA += 1
                ' Assigning the value raises ValueChanged, and DisplayTable then recomputes the
                ' window from it.
                HScroll1.Value = ColA
            End If
        End If

    End Sub

    Private Sub PLeft(ByRef ColP As Integer, ByRef RowP As Integer)
        If ColP > 1 Then
            ColP -= 1
            If ColP < ColA Then
                ColA -= 1
                HScroll1.Value = ColA
            End If
        End If

    End Sub
    Private Sub PDown(ByRef ColP As Integer, ByRef RowP As Integer)
        If RowP < RowN Then
            RowP += 1
            If RowP > RowB Then
                RowA += 1
                VScroll1.Value = RowA
            End If
        End If

    End Sub

    Private Sub PUp(ByRef ColP As Integer, ByRef RowP As Integer)
        If RowP > 1 Then
            RowP -= 1
            If RowP < RowA Then
                RowA -= 1
                VScroll1.Value = RowA
            End If
        End If

    End Sub


    ''' <summary>
    ''' Unlike DrawPos, this draws without a visibility test. DisplayUpTable keeps KomaP within
    ''' KomaA..KomaB, which keeps the box on screen.
    ''' </summary>
    Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
        Dim Col, X1, Y1, W1, H1 As Integer
        Dim P As New Pen(ColorTranslator.FromOle(Color1))

        Col = R - KomaA
        X1 = LineLeft + ((7 + (Col * KomaL)) * CharWidth) + 1
        Y1 = LineTop + 1
        W1 = (KomaL * CharWidth) - 2
        H1 = (3 * CharHeight) - 2

        GraphicsA = Graphics2
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)
        GraphicsA = Picture2.CreateGraphics
        GraphicsA.DrawRectangle(P, X1, Y1, W1, H1)
        GraphicsA.Dispose()
        GraphicsA = Graphics2
        P.Dispose()

    End Sub

    ''' <summary>
    ''' The KomaA parameter shadows the field. Example: CharWidth 8, KomaL 10 (so CellWidth 80) and
    ''' X = LineLeft + 56 + 170 give K1 = 2 + KomaA. Points left of the title edge, or past KomaN,
    ''' give 0.
    ''' </summary>
    Private Sub GetPosK(ByVal X As Integer, ByVal KomaA As Integer, ByRef K1 As Integer)
        Dim X1 As Integer

        X1 = X - LineLeft - (CharWidth * 7)
        If X1 < 0 Then
            K1 = 0

        Else
            K1 = (X1 \ CellWidth) + KomaA
            If K1 > KomaN Then K1 = 0
        End If

    End Sub

    Private Sub KRight()

        If KomaP < KomaN Then
            KomaP += 1
            If KomaP > KomaB Then
                KomaA += 1
                VScroll2.Value = KomaA
            End If
        End If

    End Sub

    Private Sub KLeft()
        If KomaP > 1 Then
            KomaP -= 1
            If KomaP < KomaA Then
                KomaA -= 1
                VScroll2.Value = KomaA
            End If
        End If
    End Sub
    ''' <summary>
    ''' Pages forward by UpKomaCols and stops at the last page. Example: Maximum 25 and UpKomaCols 8
    ''' turn a new start of 19 into 18.
    ''' </summary>
    Private Sub KDown()

        If KomaB < KomaN Then
            KomaA += UpKomaCols
            If KomaA > VScroll2.Maximum - UpKomaCols + 1 Then KomaA = VScroll2.Maximum - UpKomaCols + 1
            VScroll2.Value = KomaA
        End If

    End Sub

    ''' <summary>
    ''' Pages back by UpKomaCols and stops at the first entry.
    ''' </summary>
    Private Sub KUp()
        If KomaA > 1 Then
            KomaA -= UpKomaCols
            If KomaA < 1 Then KomaA = 1
            VScroll2.Value = KomaA
        End If

    End Sub


    ''' <summary>
    ''' Painting only copies the off-screen bitmap. All content is prepared in Bitmap1 by the
    ''' drawing methods.
    ''' </summary>
    Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint

        If Bitmap1 Is Nothing = False Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If

    End Sub
    Private Sub Picture2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint

        If Bitmap2 Is Nothing = False Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If

    End Sub
End Class
