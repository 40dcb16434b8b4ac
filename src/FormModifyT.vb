''' <summary>
''' Shows one table (the entry at position PosT of TNo) as a grid of NDay columns by NHour row pairs
''' in Picture1, and lists in Picture2 the UpKoma items that belong to that table. Both pictures are
''' drawn into off-screen bitmaps through the shared GraphicsA and copied to the screen in the Paint
''' handlers, while cursor frames are also drawn straight onto the controls. Input either acts at
''' once (double-click, drag and drop, the fix, flex, suppress and pull-up menu items) or starts a
''' two-step setting: MoveSettingT or DownSettingT calls SettingOn and sets SettingNo, and the next
''' Return or left click on a grid cell dispatches on SettingNo. SettingOff and SetPos then
''' re-enable the controls, restore marked cells and put the cursor back. UpT, FixT, FlexT,
''' SuppressT, GUp and GChangeState record each change with SetDoM, passing a DoNo code and a packed
''' argument string, and then call DisplayAllTable.
''' </summary>
Friend Class FormModifyT
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Set True only at the end of Load and False after the form closes, so other code can test it
	''' before calling into this form, as MoveSettingT does with FormModifyC.LoadF.
	''' </summary>
	Public LoadF As Boolean
	
	''' <summary>
	''' PD and PH are the 1-based day column and hour row of the grid cursor; SD and SH hold the
	''' source cell of a move or suggestion, so SettingOff can redraw it unmarked and SetPos can
	''' return the cursor there when ModifyNo is 1.
	''' </summary>
	Private PD As Integer
	Private PH As Integer
	Private SD As Integer
	Private SH As Integer
	
	''' <summary>
	''' PicPos is 0 when neither picture has focus, 1 for the grid and 2 for the strip; CurrentT is
	''' the table number last passed to DisplayTable and is read by DisplayKoma and KomaColor.
	''' </summary>
	Private PicPos As Integer
	Private CurrentT As Integer
	
	''' <summary>
	''' MoveNo (1 to 3) and DownNo (1 to 3) are picked by MenuModify; they select the prompt text
	''' from MoveW or DownW and are passed on to MoveT or KomaDown.
	''' </summary>
	Private MoveNo As Integer
	Private DownNo As Integer
	
	''' <summary>
	''' Strip entries are numbered 1 to KomaN; KomaA to KomaB is the visible window, KomaP is the
	''' cursor entry and KomaQ is the entry SetPos returns to when ModifyNo is 2.
	''' </summary>
	Private KomaA As Integer
	Private KomaB As Integer
	Private KomaN As Integer
	Private KomaP As Integer
	Private KomaQ As Integer
	
	''' <summary>
	''' DragF1 and DragF2 mark a left press that may become a drop; MarkedKomaF means DisplayKoma
	''' drew at least one cell in style 3; PosKomaF and PosUpKomaF mean a cell or entry is shown in
	''' the mark style and must be redrawn plainly by SettingOff.
	''' </summary>
	Private DragF1 As Boolean
	Private DragF2 As Boolean
	Private MarkedKomaF As Boolean
	Private PosKomaF As Boolean
	Private PosUpKomaF As Boolean
	''' <summary>
	''' True only when the last left press landed on a valid grid cell, so a double-click outside
	''' the cells does nothing.
	''' </summary>
	Private PosOkF As Boolean
	
	''' <summary>
	''' Pixel distance from the top of Picture1 to the top of Picture2, used to convert a release
	''' point between the two pictures' coordinates.
	''' </summary>
	Private YD As Integer
	
	''' <summary>
	''' UpKomaP, UpI, UpJ and UpK are parallel arrays filled by SetUpKoma for entries 1 to KomaN,
	''' with index 0 unused; SetUpKoma adds at most one entry per UpKoma item, and UpT and GUp stop
	''' NUpKoma from growing past 2000.
	''' </summary>
	Private UpKomaP(2000) As Integer
	
	Private UpI(2000) As Integer
	Private UpJ(2000) As Integer
	Private UpK(2000) As Integer
	
	''' <summary>
	''' 1x1 placeholders give the Graphics fields a valid target until RefreshForm replaces them
	''' with full-size bitmaps.
	''' </summary>
	Private Bitmap1 As New System.Drawing.Bitmap(1, 1)
	Private Bitmap2 As New System.Drawing.Bitmap(1, 1)
	Private Graphics1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
	Private Graphics2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap2)
	
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		InitializeComponent()
		' The form is made an MDI child of FormMain, and FormMain is shown so that the child has a
		' visible parent.
		Me.MdiParent = FormMain
		FormMain.Show()
	End Sub
	
	Private Sub FormModifyT_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Me.Left = 0
		Me.Top = 0
		' The form size is given in character cells: ten extra columns plus KomaL per day, and
		' eleven extra rows plus two per hour.
		Me.Width = (10 + KomaL * NDay) * CharWidth
		Me.Height = (11 + 2 * NHour) * CharHeight

		LoadForm(Me, Nothing)
		
		' The cursor starts on day 1, hour 1 before RefreshForm draws the first table.
		PD = 1
		PH = 1

		RefreshForm()
		
		Picture1.Select()
		
		' Set last, so LoadF is True only once layout, drawing and focus are done.
		LoadF = True
	End Sub

	''' <summary>
	''' Lays out all controls from the current font metrics, recreates both bitmaps, refills the
	''' table list and redraws everything through the combo selection, so it can be called again
	''' after a font or size setting changes.
	''' </summary>
	Public Sub RefreshForm()
		
		Combo1.Font = ScreenFont
		Label1.Font = ScreenFont
		Label2.Font = ScreenFont
		
		UpKomaCols = NDay
		' The width is LenT + 1 characters plus one and a half scrollbar widths, to leave room for
		' the drop-down button.
		Combo1.Width = (LenT + 1) * CharWidth + 1.5 * VScroll1.Width
		
		Picture1.Top = Combo1.Top + Combo1.Height
		Picture1.Width = (3 + KomaL * NDay) * CharWidth + 5
		Picture1.Height = (1 + 2 * NHour) * CharHeight + 5
		
		VScroll1.Top = Picture1.Top
		VScroll1.Left = Picture1.Left + Picture1.Width
		VScroll1.Height = Picture1.Height
		
		Label1.Top = Picture1.Top + Picture1.Height
		Label1.Left = Picture1.Left
		Label2.Top = Label1.Top
		Dim L1 As Integer
		Dim L2 As Integer
		L1 = Label1.Left + Label1.Width
		L2 = VScroll1.Left + VScroll1.Width - Label2.Width
		' Label2 is aligned with the right edge of the vertical scrollbar unless that would
		' overlap Label1, in which case it sits right after Label1; for example, with L1 = 300 and
		' L2 = 250 it is placed at 300.
		If L1 < L2 Then
			Label2.Left = L2
		Else
			Label2.Left = L1
		End If
		
		Picture2.Top = Label1.Top + Label1.Height
		Picture2.Left = Picture1.Left
		' Seven extra character columns hold the row titles written by DisplayUpTable, followed by
		' one KomaL-wide column per visible entry.
		Picture2.Width = (7 + KomaL * UpKomaCols) * CharWidth + 5
		Picture2.Height = 3 * CharHeight + 5
		
		HScroll1.Left = Picture1.Left
		HScroll1.Top = Picture2.Top + Picture2.Height
		HScroll1.Width = Picture2.Width
		
		' Both bitmaps get fixed sizes of seven day columns, and the grid bitmap also gets 21
		' character rows; the Graphics objects are recreated, because the old ones still point at
		' the replaced bitmaps.
		Bitmap1 = New System.Drawing.Bitmap((3 + KomaL * 7) * CharWidth + 5, 21 * CharHeight + 5)
		Bitmap2 = New System.Drawing.Bitmap((7 + KomaL * 7) * CharWidth + 5, 3 * CharHeight + 5)
		Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
		Graphics2 = System.Drawing.Graphics.FromImage(Bitmap2)
		
		GraphicsA = Graphics1
		
		' The whole grid bitmap is cleared to the background colour through GraphicsA, which was
		' just pointed at Graphics1.
		FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
		
		Dim timesL As Integer
		Dim i As Integer
		' Items are added in TNo order, so combo index i - 1 always corresponds to PosT = i.
		Combo1.Items.Clear()
		timesL = NT
		For i = 1 To timesL
			Combo1.Items.Add(TName(TNo(i)))
		Next i
		
		VScroll1.Maximum = NT
		
		' A page on the horizontal scrollbar is one full window of strip entries; its Maximum is
		' set later by SetUpKoma.
		HScroll1.LargeChange = UpKomaCols
		
		' Items.Clear above leaves no selection, so this assignment raises SelectedIndexChanged,
		' which draws the table and the strip; it must come after the bitmaps have been recreated.
		Combo1.SelectedIndex = PosT - 1
		
		YD = Picture2.Top - Picture1.Top
		
		' Any pending two-step setting is dropped when the layout is rebuilt.
		SettingNo = 0
		
	End Sub
	
	Private Sub FormModifyT_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		' Records this form as active modify form number 1 while it is active; Deactivate resets
		' the number to 0.
		SetFormOrder(1)
		ActiveFormModifyNo = 1
	End Sub
	
	Private Sub FormModifyT_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
		ActiveFormModifyNo = 0
	End Sub
	
	Private Sub FormModifyT_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			' The help topic is chosen by the form's caption followed by a fixed suffix.
			System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & "の表示.htm")
		End If
	End Sub
	
	Private Sub FormModifyT_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
		' A click on the bare form surface cancels any pending setting and redraws the table and
		' the strip.
		SettingCancel()
	End Sub
	
	Private Sub FormModifyT_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		' Closing is refused while a two-step setting is pending, so it has to be finished or
		' cancelled first.
		If SettingF Then
			eventArgs.Cancel = True
		End If
	End Sub
	
	Private Sub FormModifyT_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		SaveForm(Me, Nothing)
		LoadF = False
	End Sub
	
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
		' PosT is 1-based, so it equals the combo index plus one. Setting VScroll1.Value raises
		' its ValueChanged, which sets the same SelectedIndex again; because the index does not
		' change, the loop stops there.
		PosT = Combo1.SelectedIndex + 1
		VScroll1.Value = PosT
		DisplayTable(TNo(PosT))
		SetUpKoma(TNo(PosT))
	End Sub
	
	''' <summary>
	''' Tab moves focus forward from the combo to the grid; Shift+Tab moves it back to the strip
	''' when it has entries and to the grid otherwise. IsInputKey keeps the key from being taken as
	''' normal dialog navigation.
	''' </summary>
	Private Sub Combo1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
		If e.KeyCode = System.Windows.Forms.Keys.Tab Then
			If e.Shift Then
				If KomaN > 0 Then
					Picture2.Select()
				Else
					Picture1.Select()
				End If
			Else
				Picture1.Select()
			End If
			e.IsInputKey = True
			Exit Sub
		End If
	End Sub
	
	Private Sub VScroll1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
		' Mono raises ValueChanged already when InitializeComponent sets Minimum, before the combo
		' has items.
		If Combo1.Items.Count = 0 Then Exit Sub
		' The scrollbar value is the 1-based table position; the combo handler then redraws.
		PosT = VScroll1.Value
		Combo1.SelectedIndex = PosT - 1
	End Sub
	
	Private Sub HScroll2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HScroll1.ValueChanged
		' Any change of the strip window start, from the scrollbar, the keys or the wheel, redraws
		' the strip.
		DisplayUpTable()
	End Sub

	Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
		' SettingOn clears DrawPosF while it disables controls, so focus events raised during that
		' call skip drawing the cursor.
		If DrawPosF Then
			PicPos = 1
			DrawPos(PD, PH, PosColor)
		End If
		ActivePictureNo = 1
	End Sub
	
	Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
		If DrawPosF Then
			PicPos = 2
			DrawPosK(KomaP, PosColor)
		End If
		ActivePictureNo = 2
	End Sub
	
	''' <summary>
	''' Losing focus erases the cursor frame by redrawing it in the background colour.
	''' </summary>
	Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
		If DrawPosF Then
			PicPos = 0
			DrawPos(PD, PH, PicBackColor)
		End If
		ActivePictureNo = 0
	End Sub
	
	Private Sub Picture2_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.LostFocus
		If DrawPosF Then
			PicPos = 0
			DrawPosK(KomaP, PicBackColor)
		End If
		ActivePictureNo = 0
	End Sub
	
	Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
		
		Dim V As Integer
		
		' Wheel scrolling is ignored while a setting is pending; a negative delta moves to the
		' next table and a positive one to the previous, clamped to the scrollbar range.
		If Not SettingF Then
			V = VScroll1.Value
			If e.Delta < 0 Then
				If V < VScroll1.Maximum Then
					V = V + 1
				End If
			Else
				If V > VScroll1.Minimum Then
					V = V - 1
				End If
			End If
			VScroll1.Value = V
		End If
		
	End Sub
	
	Private Sub Picture2_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseWheel
		Dim V As Integer
		V = HScroll1.Value
		If e.Delta < 0 Then
			' The upper bound is the last window start that still fills the window; for example,
			' with 12 entries and 5 columns the start stops at 8, showing entries 8 to 12.
			If V < HScroll1.Maximum - UpKomaCols + 1 Then
				V = V + 1
			End If
		Else
			If V > HScroll1.Minimum Then
				V = V - 1
			End If
		End If
		HScroll1.Value = V
	End Sub
	
	Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
		Dim KeyCode As Integer
		
		KeyCode = e.KeyCode
		' Shift+Up and Shift+Down change the table only when no setting is pending, because
		' switching tables would lose the cell chosen for the setting.
		If e.Shift Then
			If SettingNo = 0 Then
				Select Case KeyCode
					Case System.Windows.Forms.Keys.Up
						If PosT > 1 Then
							PosT = PosT - 1
							VScroll1.Value = PosT
						End If
						e.IsInputKey = True
						Exit Sub
					Case System.Windows.Forms.Keys.Down
						If PosT < NT Then
							PosT = PosT + 1
							VScroll1.Value = PosT
						End If
						e.IsInputKey = True
						Exit Sub
					Case System.Windows.Forms.Keys.Tab
						Combo1.Select()
						e.IsInputKey = True
						Exit Sub
				End Select
			End If
		Else
			Select Case KeyCode
				Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Down
					' The old frame is erased before PUp, PDown, PLeft or PRight change PD and PH,
					' and the frame is drawn at the new cell afterwards.
					DrawPos(PD, PH, PicBackColor)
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
					DrawPos(PD, PH, PosColor)
					e.IsInputKey = True
					Exit Sub
				' Return completes a pending setting at the cursor cell: cases 1 and 2 finish with
				' SettingOff, while cases 3 and 4 leave SettingOff to the code they call. With
				' SettingNo 0 it does nothing.
				Case System.Windows.Forms.Keys.Return
					TableNo = 1
					Select Case SettingNo
						Case 1
							MoveT(MoveNo, TNo(PosT), SD, SH, PD, PH)
							SettingOff()
						Case 2
							KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
							SettingOff()
						Case 3
							SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
						Case 4
							SuggestSure(PD, PH)
						Case Else
					End Select
					e.IsInputKey = True
					Exit Sub
				Case System.Windows.Forms.Keys.Escape
					SettingCancel()
					e.IsInputKey = True
					Exit Sub
				Case System.Windows.Forms.Keys.Tab
					' While a setting is pending, Tab is swallowed so that focus stays on the
					' grid.
					If SettingNo = 0 Then
						If KomaN > 0 Then
							Picture2.Select()
						Else
							Combo1.Select()
						End If
					End If
					e.IsInputKey = True
					Exit Sub
			End Select
		End If
	End Sub
	
	Private Sub Picture2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture2.PreviewKeyDown
		Dim KeyCode As Integer
		KeyCode = e.KeyCode
		Select Case KeyCode
			' Left and Right step one entry, and Up and Down scroll a whole window; DisplayUpTable
			' then clamps KomaP into the new window.
			Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Down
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
				Exit Sub
			Case System.Windows.Forms.Keys.Tab
				If e.Shift Then
					Picture1.Select()
				Else
					Combo1.Select()
				End If
				e.IsInputKey = True
				Exit Sub
		End Select
	End Sub
	
	''' <summary>
	''' A press outside the cells (D or H below 1) returns before anything changes, leaving PosOkF
	''' False.
	''' </summary>
	Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim D As Integer
		Dim H As Integer
		Dim KomaNo As Integer
		PosOkF = False
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Then
			GetPos(X, Y, D, H)
			If D < 1 Or H < 1 Then
				Exit Sub
			End If
			Activate()
			Picture1.Select()
			PosOkF = True
			DrawPos(PD, PH, PicBackColor)
			PD = D
			PH = H
			DrawPos(PD, PH, PosColor)
			TableNo = 1
			' With no setting pending, only cell values from 1 to 9999 start a drag; the bands
			' above 10000 and above 20000, and the 0 and -1 values, cannot be dragged. Otherwise
			' the click completes the pending setting at this cell, as Return does.
			Select Case SettingNo
				Case 0
					KomaNo = TTable(TNo(PosT), PD, PH)
					If KomaNo > 0 And KomaNo < 10000 Then
						DragF1 = True
					End If
				Case 1
					MoveT(MoveNo, TNo(PosT), SD, SH, PD, PH)
					SettingOff()
				Case 2
					KomaDown(DownNo, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
					SettingOff()
				Case 3
					SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
				Case 4
					SuggestSure(PD, PH)
			End Select
		ElseIf eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			' In setting mode a right click cancels; otherwise the context menu opens only for
			' hours that exist on that day, that is PH <= DayHour(PD).
			If SettingNo = 0 Then
				GetPos(X, Y, D, H)
				If D < 1 Or H < 1 Then
					Exit Sub
				End If
				Activate()
				Picture1.Select()
				DrawPos(PD, PH, PicBackColor)
				PD = D
				PH = H
				DrawPos(PD, PH, PosColor)
				If PH <= DayHour(PD) Then
					PopUpMenuT()
					FormMain.ContextMenuStripM.Show(Picture1, New System.Drawing.Point(X, Y))
				End If
			Else
				SettingCancel()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Picture1 receives the release even outside its bounds, so Y is in Picture1 coordinates and a
	''' value at or beyond YD means the pointer was released over the strip.
	''' </summary>
	Private Sub Picture1_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseUp
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim D As Integer
		Dim H As Integer
		If DragF1 Then
			DragF1 = False
			If Y < YD Then
				GetPos(X, Y, D, H)
				If D > 0 Then
					If H > 0 Then
						' Releasing on the pressed cell is not a move; DragF1 has already been
						' cleared.
						If PD = D And PH = H Then
							Exit Sub
						End If
						DrawPos(PD, PH, PicBackColor)
						' A drop on a cell moves the value from the pressed cell (saved in SD and
						' SH) there with MoveT mode 1; SetPos then returns the cursor to the
						' source cell because ModifyNo is 1.
						TableNo = 1
						SD = PD
						SH = PH
						PD = D
						PH = H
						ModifyNo = 1
						MoveT(1, TNo(PosT), SD, SH, PD, PH)
						SetPos()
					Else
						' A drop with H <= 0 inside a valid day column starts a suggestion search
						' from the source cell, beginning at hour 1 of that day.
						DrawPos(PD, PH, PicBackColor)
						TableNo = 1
						SD = PD
						SH = PH
						PD = D
						PH = 1
						ModifyNo = 1
						SuggestT(TNo(PosT), SD, SH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
					End If
				End If
			Else
				' Y - YD converts the point to Picture2 coordinates; if CheckPosK accepts it, the
				' pressed cell is pulled up into the strip.
				CheckPosK(X, Y - YD)
				If OkF Then
					UpT(TNo(PosT), PD, PH)
				End If
			End If
		End If
	End Sub
	
	Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
		Dim T As Integer
		If SettingNo = 0 Then
			If PosOkF Then
				T = TTable(TNo(PosT), PD, PH)
				' A double-click toggles the state: an empty or suppressed cell goes through
				' SuppressT, and an occupied cell goes through FixT.
				If T = 0 Or T = -1 Then
					SuppressT(TNo(PosT), PD, PH)
				Else
					FixT(TNo(PosT), PD, PH)
				End If
			End If
			' The MouseDown before the double-click may have set DragF1, so it is cleared here to
			' stop the following MouseUp from acting as a drop.
			DragF1 = False
		End If
	End Sub
	
	''' <summary>
	''' Runs a menu command against the grid cursor or the strip cursor. Indexes 1, 10 and 21 start
	''' a move with MoveNo 1, 2 and 3; 2 starts a suggestion search; 11, 13 and 14 start a push-down
	''' with DownNo 1, 2 and 3; 12 starts a push-down search; 15 to 17 act on the strip cursor's
	''' UpKoma item.
	''' </summary>
	Public Sub MenuModify(ByRef Index As Integer)
		Select Case Index
			Case 1
                MoveNo = 1
                MoveSettingT(0, TNo(PosT), PD, PH)
                ' SD and SH are saved after MoveSettingT returns and before the next click or
                ' Return reads them.
                SD = PD
                SH = PH
			Case 2
                MoveSettingT(1, TNo(PosT), PD, PH)
                ' SettingNo must be overwritten after MoveSettingT, because MoveSettingT sets it
                ' to 1.
                SettingNo = 3
                SD = PD
                SH = PH
            Case 10
				MoveNo = 2
                MoveSettingT(0, TNo(PosT), PD, PH)
                SD = PD
                SH = PH
			Case 21
				MoveNo = 3
                MoveSettingT(0, TNo(PosT), PD, PH)
                SD = PD
                SH = PH
			Case 3
                UpT(TNo(PosT), PD, PH)
			Case 4, 5
				FixT(TNo(PosT), PD, PH)
			Case 6, 7
				FlexT(TNo(PosT), PD, PH)
			Case 8, 9
				SuppressT(TNo(PosT), PD, PH)
			Case 11
				DownNo = 1
				DownSettingT(0, KomaP)
				KomaQ = KomaP
			Case 12
				DownSettingT(1, KomaP)
				SettingNo = 3
				KomaQ = KomaP
			Case 13
				DownNo = 2
				DownSettingT(0, KomaP)
				KomaQ = KomaP
			Case 14
				DownNo = 3
				DownSettingT(0, KomaP)
				KomaQ = KomaP
			Case 15
				' PA and PB both become the cursor entry's UpKoma index, so the command covers
				' exactly one item.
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
			Case Else
		End Select
	End Sub
	
	Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim R As Integer
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Then
			' GetPosK converts the X position into an entry number R relative to the window start
			' KomaA; presses outside KomaA to KomaB are ignored.
			GetPosK(X, KomaA, R)
			If R < KomaA Or R > KomaB Then
				Exit Sub
			End If
			Activate()
			Picture2.Select()
			DrawPosK(KomaP, PicBackColor)
			KomaP = R
			DrawPosK(KomaP, PosColor)
			' Only a left press arms a drag from the strip; a right press opens the entry menu
			' when no setting is pending.
			DragF2 = True
		ElseIf eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			If SettingNo = 0 Then
				GetPosK(X, KomaA, R)
				If R < KomaA Or R > KomaB Then
					Exit Sub
				End If
				Activate()
				Picture2.Select()
				DrawPosK(KomaP, PicBackColor)
				KomaP = R
				DrawPosK(KomaP, PosColor)
				PopUpMenuK()
				FormMain.ContextMenuStripM.Show(Picture2, New System.Drawing.Point(X, Y))
			End If
		End If
	End Sub
	
	Private Sub Picture2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseUp
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim D As Integer
		Dim H As Integer
		If DragF2 Then
			DragF2 = False
			' A negative Y means the release was above the strip, and Y + YD converts it to grid
			' coordinates for GetPos.
			If Y < 0 Then
				GetPos(X, Y + YD, D, H)
				If D > 0 Then
					If H > 0 Then
						DrawPos(PD, PH, PicBackColor)
						' A drop on a cell pushes the entry down into it with KomaDown mode 1;
						' KomaQ is saved so the strip cursor can be restored afterwards.
						TableNo = 1
						PD = D
						PH = H
						KomaQ = KomaP
						KomaDown(1, KomaP, UpKomaP(KomaP), UpJ(KomaP), PD, PH)
						SetPos()
					Else
						' A drop with H <= 0 inside a day column marks the entry and starts a
						' suggestion search from hour 1 of that day; ModifyNo 2 makes SetPos
						' return to the strip entry KomaQ.
						DisplayUpKoma(KomaP, 2)
						Picture2.Refresh()
						PosUpKomaF = True
						DrawPos(PD, PH, PicBackColor)
						TableNo = 1
						PD = D
						PH = 1
						Picture1.Select()

						KomaQ = KomaP
                        ModifyNo = 2
                        SuggestT(TNo(PosT), PD, PH, PD, PH, KomaP, UpKomaP(KomaP), UpJ(KomaP))
					End If
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Labels are reset first, and then items are enabled by the band of the cursor cell's value:
	''' above 20000 offers the fix release, above 10000 the flex release, 1 to 10000 the move and
	''' state items, 0 suppression, and -1 the suppression release.
	''' </summary>
	Public Sub SetMenuMove()
		Dim T As Integer
        T = TTable(TNo(PosT), PD, PH)
        With FormMain
            .mnuFix.Text = "固定(&F)"
            .mnuFlex.Text = "半固定(&Q)"
            .mnuSuppress.Text = "禁止(&P)"
            ' Hours beyond DayHour(PD) do not exist on that day, so no item is enabled for them.
            If PH > DayHour(PD) Then
            Else
                Select Case T
                    Case Is > 20000
                        .mnuFix.Text = "固定解除(&F)"
                        .mnuFix.Enabled = True
                    Case Is > 10000
                        .mnuFlex.Text = "半固定解除(&Q)"
                        .mnuFlex.Enabled = True
                    Case Is > 0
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
                    Case Else
                End Select
            End If
        End With
    End Sub
	
    ''' <summary>
    ''' Enables every strip-entry item; nothing here depends on the cursor entry.
    ''' </summary>
    Public Sub SetMenuDown()
        With FormMain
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
	''' After PopUpMenuMClear, the items shown follow the same value bands as SetMenuMove; any
	''' positive value also shows the table, class and data items, with SetMenuTC given the item
	''' index from GetI.
	''' </summary>
	Private Sub PopUpMenuT()
		Dim T As Integer
		T = TTable(TNo(PosT), PD, PH)
        With FormMain
            .PopUpMenuMClear()
            Select Case T
                Case Is > 20000
                    .pumNonFix.Visible = True
                Case Is > 10000
                    .pumNonFlex.Visible = True
                Case Is > 0
                    .pumMove.Visible = True
                    .pumMoveSearch.Visible = True
					.pumMoveStrong.Visible = True
                    .pumMoveManual.Visible = True
                    .pumSepaM0.Visible = True
                    .pumPopUp.Visible = True
                    .pumFix.Visible = True
                    .pumFlex.Visible = True
                Case 0
                    .pumSuppress.Visible = True
                Case -1
                    .pumNonSuppress.Visible = True
                Case Else
            End Select
			If T > 0 Then
                .pumSepaM4.Visible = True
                .pumTableT.Visible = True
                .pumTableC.Visible = True
                .pumSepaM5.Visible = True
                .pumSameKoma.Visible = True
                .pumKomaData.Visible = True
                .pumTableT.Enabled = True
                .pumTableC.Enabled = True
                .pumSameKoma.Enabled = True
                .pumKomaData.Enabled = True
                .SetMenuTC(GetI(T))
            End If
        End With
    End Sub
	
	''' <summary>
	''' The strip menu is fixed except for the item passed to SetMenuTC; pumSameKoma stays hidden
	''' because it compares grid cells.
	''' </summary>
	Private Sub PopUpMenuK()
        With FormMain
            .PopUpMenuMClear()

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
            .pumTableT.Enabled = True
            .pumTableC.Enabled = True
            .pumKomaData.Enabled = True
            .SetMenuTC(UpKoma(UpKomaP(KomaP)))
        End With
    End Sub
	
	''' <summary>
	''' The PosT parameter hides the form-wide PosT and receives a table number (callers pass
	''' TNo(PosT)). Empty, suppressed, fixed and flex cells only produce a message; any other value
	''' marks the cell with style 2 and enters setting 1. P = 0 shows the move prompt and P = 1 the
	''' search prompt.
	''' </summary>
	Private Sub MoveSettingT(ByVal P As Integer, ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim J As Integer
		Dim T As Integer
		CancelMarkedKoma()
		T = TTable(PosT, D, H)
		Select Case T
			Case 0, -1
				MsgOkE("コマがありません。")
			Case Is > 20000
				MsgOkE("固定コマです。")
			Case Is > 10000
				MsgOkE("半固定コマです。")
			Case Else
				' A loaded FormModifyC is switched to the item's J so that both views show related
				' data.
				If FormModifyC.LoadF Then
					J = GetJ(T)
					FormModifyC.ChangeCTable(J)
				End If
				DisplayKoma(D, H, 2)
                Picture1.Refresh()
                ' PosKomaF makes SettingOff redraw SD, SH plainly; the caller sets SD and SH after
                ' this returns.
                PosKomaF = True
				SettingOn()
                SettingNo = 1
				ModifyNo = 1
				If P = 0 Then
					SetMess(MoveW(MoveNo) & "先を指定してください。")
				Else
					SetMess("移動候補の検索開始位置を指定してください。")
				End If
		End Select
	End Sub
	
	''' <summary>
	''' Marks strip entry R and enters setting 2 without checking the entry. Focus goes to the grid
	''' because SettingOn has just disabled Picture2, and the target cell is chosen there.
	''' </summary>
	Private Sub DownSettingT(ByVal P As Integer, ByVal R As Integer)
		CancelMarkedKoma()
		If FormModifyC.LoadF Then
			FormModifyC.ChangeCTable(UpJ(R))
		End If
        DisplayUpKoma(R, 2)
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
	''' Pulls the item at the cell into the UpKoma list. The capacity check comes first, so a full
	''' list changes nothing, and only values from 1 to 10000 are pulled.
	''' </summary>
	Public Sub UpT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim I As Integer
		Dim T As Integer
		If NUpKoma >= 2000 Then
			MsgOkE("未代入コマの数が多過ぎます。")
			Exit Sub
		End If
		T = TTable(PosT, D, H)
		Select Case T
			Case 0, -1
				MsgOkE("コマがありません。")
			Case Is > 20000
				MsgOkE("固定コマです。")
			Case Is > 10000
				MsgOkE("半固定コマです。")
			Case Else
				I = GetI(T)
				' FindTop gives the hour where the item starts on day D; PullUp and the SetDoM
				' record both use that hour rather than the clicked one.
				H = FindTop(I, PosT, D, H)
				PullUp(I, D, H)
				NUpKoma = NUpKoma + 1
				UpKoma(NUpKoma) = I
				' DoNo 4 with a count of 1 and one index, day and hour triple; GUp writes the same
				' code with a larger count.
				SetDoM(4, SetInt(1) + SetInt3(I, D, H))
				DisplayAllTable()
		End Select
	End Sub
	
	''' <summary>
	''' Toggles the fixed state. Values up to 9999 are recorded with DoNo 5 and values from 20000 up
	''' with DoNo 6; the flex band and empty cells only produce a message.
	''' </summary>
	Public Sub FixT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim I As Integer
		Dim T As Integer
		Dim DoNo As Integer
		T = TTable(PosT, D, H)
		If T = 0 Or T = -1 Then
			MsgOkE("コマがありません。")
		ElseIf T > 10000 And T < 20000 Then 
			MsgOkE("半固定コマです。")
		Else
			If T < 10000 Then
				DoNo = 5
			Else
				DoNo = 6
			End If
			I = GetI(T)
			H = FindTop(I, PosT, D, H)
			ChangeFix(I, D, H)
			SetDoM(DoNo, SetInt(1) + SetInt3(I, D, H))
			DisplayAllTable()
		End If
	End Sub
	
	''' <summary>
	''' Toggles the flex state. Values up to 9999 use DoNo 7 and the flex band uses DoNo 8; fixed
	''' and empty cells only produce a message.
	''' </summary>
	Public Sub FlexT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim I As Integer
		Dim T As Integer
		Dim DoNo As Integer
		
		T = TTable(PosT, D, H)
		If T = 0 Or T = -1 Then
			MsgOkE("コマがありません。")
		ElseIf T > 20000 Then 
			MsgOkE("固定コマです。")
		Else
			If T < 10000 Then
				DoNo = 7
			Else
				DoNo = 8
			End If
			I = GetI(T)
			H = FindTop(I, PosT, D, H)
			ChangeFlex(I, D, H)
			SetDoM(DoNo, SetInt(1) + SetInt3(I, D, H))
			DisplayAllTable()
		End If
	End Sub
	
	''' <summary>
	''' Toggles an empty cell between 0 and -1 directly in TTable; occupied cells are refused. The
	''' record stores the table number instead of an item index, because no item is involved.
	''' </summary>
	Public Sub SuppressT(ByVal PosT As Integer, ByVal D As Integer, ByVal H As Integer)
		Dim T As Integer
		Dim DoNo As Integer
		
		T = TTable(PosT, D, H)
		If T > 0 Then
			MsgOkE("コマがあります。")
		Else
			If T = 0 Then
				TTable(PosT, D, H) = -1
				DoNo = 9
			Else
				TTable(PosT, D, H) = 0
				DoNo = 10
			End If
			SetDoM(DoNo, SetInt(1) + SetInt3(PosT, D, H))
			DisplayAllTable()
		End If
		
	End Sub
	
	''' <summary>
	''' Index 1 pulls up every matching item in tables PA to PB. Indexes 2 to 5 change state in
	''' bulk, passing the single-cell DoNo codes 5 to 8, the band to match and the amount handed to
	''' ChangeState.
	''' </summary>
	Public Sub GMenu(ByVal Index As Integer)
		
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
			Case Else
		End Select
	End Sub
	
	''' <summary>
	''' Walks every cell of tables PA to PB (positions mapped through TNo) and pulls up each value
	''' from 1 to 9999 that passes GetGF. All pulls go into one SetDoM record: SetInt(S) followed by
	''' S triples.
	''' </summary>
	Private Sub GUp()
		Dim I, J, K, S, T, M, TopH As Integer
		Dim Z As String
		Z = ""
		S = 0
		T = 0
		For K = PA To PB
			J = TNo(K)
			For D = 1 To NDay
				For H = 1 To NHour
					M = TTable(J, D, H)
					If M > 0 And M < 10000 Then
						If GetGF(M) Then
							' At capacity, Exit For leaves only the hour loop, so T counts each
							' later day that still has a candidate, and the remaining candidates
							' stay in place.
							If NUpKoma >= 2000 Then
								T = T + 1
								Exit For
							End If
							S = S + 1
							I = GetI(M)
							TopH = FindTop(I, J, D, H)
							PullUp(I, D, TopH)
							NUpKoma = NUpKoma + 1
							UpKoma(NUpKoma) = I
							Z = Z & SetInt3(I, D, TopH)
						End If
					End If
				Next H
			Next D
		Next K
		If S > 0 Then
			SetDoM(4, SetInt(S) & Z)
			DisplayAllTable()
			MsgOkI(S.ToString & "コマを引き抜きました。")
		End If
		' The limit message reports how many items were pulled before the cap was reached.
		If T > 0 Then
			MsgOkE("未代入コマの数が多過ぎます。" & vbCrLf & S.ToString & "コマを引き抜きました。")
		ElseIf S = 0 Then 
			MsgOkE("引き抜くコマがありません。")
		End If
	End Sub
	
	''' <summary>
	''' Applies ChangeState with delta M2 to every item in tables PA to PB whose band M \ 10000
	''' equals M1 and that passes GetGF. For example, a value of 345 gives band 0 and 10345 gives
	''' band 1; all changes share one SetDoM record with code DoNo.
	''' </summary>
	Private Sub GChangeState(ByVal DoNo As Integer, ByVal DoW As String, ByVal M1 As Integer, ByVal M2 As Integer)
		Dim I, J, K, M, S, T As Integer
		Dim Z As String
		Z = ""
		S = 0
		For K = PA To PB
			J = TNo(K)
			For D = 1 To NDay
				For H = 1 To NHour
					M = TTable(J, D, H)
					If M > 0 Then
						If M \ 10000 = M1 Then
							If GetGF(M) Then
								S = S + 1
								I = GetI(M)
								T = FindTop(I, J, D, H)
								ChangeState(I, D, T, M2)
								Z = Z & SetInt3(I, D, T)
							End If
						End If
					End If
				Next H
			Next D
		Next K
		If S > 0 Then
			SetDoM(DoNo, SetInt(S) & Z)
			DisplayAllTable()
			MsgOkI(S.ToString & "コマを" & DoW & "しました。")
		Else
			MsgOkE(DoW & "するコマがありません。")
		End If
	End Sub
	
	''' <summary>
	''' Filters by GroupW: 0 accepts every value, 1 accepts only values whose SName matches SBName1,
	''' and 2 accepts every value except those matching SBName2. Mod 10000 strips the band before
	''' DAS is looked up; any other GroupW returns False.
	''' </summary>
	Private Function GetGF(ByVal M As Integer) As Boolean
		Select Case GroupW
			Case 0
				GetGF = True
			Case 1
				If SBName1 = SName(DAS(M Mod 10000)) Then
					GetGF = True
				Else
					GetGF = False
				End If
			Case 2
				If SBName2 = SName(DAS(M Mod 10000)) Then
					GetGF = False
				Else
					GetGF = True
				End If
		End Select
		Exit Function

	End Function
	
	''' <summary>
	''' Redraws the current table only when a style-3 mark is on screen, which clears the marks.
	''' </summary>
	Public Sub CancelMarkedKoma()
		If MarkedKomaF Then
			DisplayTable(CurrentT)
		End If
	End Sub
	
	''' <summary>
	''' Redraws the grid of table number T in the styles from MovedF, and puts the sum of GetV1 over
	''' all occupied cells in Label2.
	''' </summary>
	Public Sub DisplayTable(ByVal T As Integer)
		Dim KomaNo As Integer
		Dim D As Integer
		Dim H As Integer
		Dim TSum As Integer

		' CurrentT must be set before the loop, because DisplayKoma reads the table from it.
		CurrentT = T
		
		' Cleared first, because DisplayKoma sets it again for any cell drawn in style 3.
		MarkedKomaF = False
		
        GraphicsA = Graphics1

        DrawFrame(NDay, NHour, KomaL, 2)

		TSum = 0
		For D = 1 To NDay
			For H = 1 To NHour
				
				DisplayKoma(D, H, MovedF(D, H))
				KomaNo = TTable(T, D, H)
				If KomaNo > 0 Then
					TSum = TSum + GetV1(KomaNo)
				End If
			Next H
		Next D
		
        Picture1.Refresh()

        Label2.Text = "▲時間数" & UInt(TSum, 3)
		
		PosKomaF = False
		
	End Sub
	
	''' <summary>
	''' Highlights every cell that KomaColor matches against the cursor cell in style 3 and draws
	''' the rest in style 0.
	''' </summary>
	Public Sub DisplaySameKoma(ByVal P As Integer)
		Dim C As Integer
		Dim D, H As Integer
		
		MarkedKomaF = False
		
		For D = 1 To NDay
			For H = 1 To NHour
				
				C = KomaColor(P, D, H)
				DisplayKoma(D, H, C)
				
			Next H
		Next D
		
        Picture1.Refresh()
		
		PosKomaF = False
		
	End Sub
	
	''' <summary>
	''' Returns 3 when cell D, H of CurrentT matches the cursor cell under rule P, and 0 otherwise.
	''' Both values are reduced with Mod 10000 so the bands do not matter. Rule 1 needs equal
	''' indexes; rules 2 and 3 need the same nonzero DDS or DDK value and at least one shared GC
	''' value between their DAC1 to DAC2 ranges.
	''' </summary>
	Private Function KomaColor(ByVal P As Integer, ByVal D As Integer, ByVal H As Integer) As Integer
		Dim Koma1 As Integer
		Dim Koma2 As Integer
		Dim Koma3 As Integer
		
		KomaColor = 0
        Koma1 = TTable(CurrentT, D, H)
        If Koma1 > 0 Then
            Koma2 = TTable(CurrentT, PD, PH) Mod 10000
            Koma3 = Koma1 Mod 10000
            Select Case P
                Case 1
                    If Koma2 = Koma3 Then
                        KomaColor = 3
                    End If
                Case 2
                    If DDS(Koma2) > 0 Then
                        If DDS(Koma2) = DDS(Koma3) Then
                            For S1 = DAC1(Koma2) To DAC2(Koma2)
                                For S2 = DAC1(Koma3) To DAC2(Koma3)
                                    If GC(S1) = GC(S2) Then
                                        KomaColor = 3
                                        ' Exit Select leaves both nested loops as soon as one
                                        ' shared GC value is found.
                                        Exit Select
                                    End If
                                Next S2
                            Next S1
                        End If
                    End If
                Case 3
                    If DDK(Koma2) > 0 Then
                        If DDK(Koma2) = DDK(Koma3) Then
                            For S1 = DAC1(Koma2) To DAC2(Koma2)
                                For S2 = DAC1(Koma3) To DAC2(Koma3)
                                    If GC(S1) = GC(S2) Then
                                        KomaColor = 3
                                        Exit Select
                                    End If
                                Next S2
                            Next S1
                        End If
                    End If
            End Select
        End If
    End Function
	
	''' <summary>
	''' Draws one cell into the grid bitmap. P chooses the colours: 0 by value band, 1 and 3 the
	''' moved colours (3 also sets MarkedKomaF), and 2 the mark colours. The caller refreshes
	''' Picture1.
	''' </summary>
	Public Sub DisplayKoma(ByVal D As Integer, ByVal H As Integer, ByVal P As Integer)
		Dim I As Integer
		Dim KC As String
		Dim ForeColor1, ForeColor2, BackColor1 As Integer
		Dim X1, Y1, X2, Y2 As Integer
		Dim X, Y As Integer
		Dim BCC As System.Drawing.SolidBrush
		Dim RectangleC As System.Drawing.Rectangle
		Dim PenD As System.Drawing.Pen
		
		GraphicsA = Graphics1
		
		' Text positions are in character cells, and each hour uses two text rows; for example, D
		' = 2, H = 3 and KomaL = 6 give X = 10 and Y = 5.
		X = 4 + (D - 1) * KomaL
		Y = 1 + (H - 1) * 2
		
		' Hours beyond the day's DayHour are drawn only as a marker, with no fill.
		If DayHour(D) < H Then
			PrintD(X, Y, PicForeColor, "※")
			Exit Sub
		End If
		
		I = TTable(CurrentT, D, H)
		
		KC = ""
		Select Case P
			Case 0
				Select Case I
					Case Is > 20000
						ForeColor1 = FixForeColor
						ForeColor2 = FixForeColor2
						BackColor1 = FixBackColor
					Case Is > 10000
						ForeColor1 = FlexForeColor
						ForeColor2 = FlexForeColor2
						BackColor1 = FlexBackColor
					Case Is > 0
						ForeColor1 = FreeForeColor
						ForeColor2 = FreeForeColor2
						BackColor1 = FreeBackColor
					Case -1, 0
						ForeColor1 = PicForeColor
						ForeColor2 = PicForeColor
						BackColor1 = PicBackColor
				End Select
			Case 1
				ForeColor1 = MovedForeColor
				ForeColor2 = MovedForeColor2
				BackColor1 = MovedBackColor
			Case 3
				ForeColor1 = MovedForeColor
				ForeColor2 = MovedForeColor2
				BackColor1 = MovedBackColor
				MarkedKomaF = True
			Case 2
				ForeColor1 = MarkForeColor
				ForeColor2 = MarkForeColor2
				BackColor1 = MarkBackColor
		End Select
		
		' The fill box is the cell rectangle inset by 2 pixels, so the grid lines and the 1-pixel
		' cursor frame drawn by DrawPos stay visible around it.
		X1 = LineLeft + (3 + (D - 1) * KomaL) * CharWidth + 2
		Y1 = LineTop + (H * 2 - 1) * CharHeight + 2
		X2 = LineLeft + (3 + D * KomaL) * CharWidth - 2
		Y2 = LineTop + (H * 2 + 1) * CharHeight - 2
		FillBox(X1, Y1, X2, Y2, BackColor1)
		
		Select Case I
			Case Is > 0
				' Mod 10000 removes the fixed and flex bands, leaving the index used for names.
				I = I Mod 10000
				PrintD(X, Y, ForeColor1, UStr(SName(DAS(I)), LenK))
				KC = GetCName(I)
			Case -1
				PrintD(X, Y, ForeColor1, New String("*"c, LenK))
			Case 0
				PrintD(X, Y, ForeColor1, New String(" "c, LenK))
			Case Else
		End Select
		PrintD(X, Y + 1, ForeColor2, UStr(KC, LenK))
		
		' When TableB has a value for this cell, its two names are drawn in ScreenFontH in the
		' cleared lower-right quarter of the cell.
		I = TableB(D, H)
		If I > 0 Then
			I = I Mod 10000
			X1 = CInt(X1 + KomaL * CharWidth / 2)
			Y1 = Y1 + CharHeight
			FillBox(X1, Y1, X2, Y2, PicBackColor)
			BCC = New System.Drawing.SolidBrush(System.Drawing.ColorTranslator.FromOle(PicForeColor))
			RectangleC = New System.Drawing.Rectangle(X1, Y1, CInt(KomaL * CharWidth / 2), ScreenFontH.Height)
			GraphicsA.DrawString(SName(DAS(I)), ScreenFontH, BCC, RectangleC)
			RectangleC.Y = Y1 + ScreenFontH.Height + 1
			GraphicsA.DrawString(GetCName(I), ScreenFontH, BCC, RectangleC)
			BCC.Dispose()
			
			X2 = X2 + 1
			PenD = New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(PicBackColor))
			GraphicsA.DrawLine(PenD, X2, Y1, X2, Y2)
			PenD.Dispose()
		End If
	End Sub
	
	Public Sub SetUpKoma(ByVal PosT As Integer)
		Dim I, J, K, L, T1, Kr, Ki As Integer
		KomaN = 0
		For K = 1 To NUpKoma
			I = UpKoma(K)
			Ki = I
            For J = 0 To DLN(I)
                For L = 0 To DBQ(Ki)
                    Kr = Ki + L
                    If PosT = DAT(Kr) Then
                        KomaN = KomaN + 1
                        UpI(KomaN) = I
                        UpJ(KomaN) = Ki
                        UpK(KomaN) = Kr
                        UpKomaP(KomaN) = K
                        ' Setting J to DLN(I) ends the group loop after Ki is advanced, so each
                        ' item adds at most one entry.
                        J = DLN(I)
                        Exit For
                    End If
                Next L
                Ki = Ki + DBQ(Ki) + 1
            Next J
        Next K
        Label1.Text = "▼未代入コマ(" & Strings.Right(Str(KomaN), 2) & "コマ)"
        T1 = HScroll1.Value
		' With no more entries than columns the strip does not scroll; otherwise the start is
		' clamped to the last full window, KomaN - UpKomaCols + 1.
		If KomaN <= UpKomaCols Then
			HScroll1.Maximum = UpKomaCols
			HScroll1.Value = 1
		Else
			HScroll1.Maximum = KomaN
			I = KomaN - UpKomaCols + 1
			If HScroll1.Value > I Then
				HScroll1.Value = I
			End If
		End If
		
		' A changed Value has already redrawn the strip through ValueChanged, so the strip is
		' redrawn here only when Value stayed the same.
		If HScroll1.Value = T1 Then
			DisplayUpTable()
		End If
		
	End Sub
	
    ''' <summary>
    ''' Recomputes the visible window from the scrollbar, redraws titles and entries into the strip
    ''' bitmap, and clamps KomaP into the window. With KomaN = 0, KomaB is 0 and no entries are
    ''' drawn.
    ''' </summary>
    Private Sub DisplayUpTable()
        Dim K As Integer

        GraphicsA = Graphics2

        KomaA = HScroll1.Value
        KomaB = KomaA + UpKomaCols - 1
        If KomaB > KomaN Then
            KomaB = KomaN
        End If

        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)

        DrawFrameK()

        PrintD(1, 0, TitleColor, "科  目")
        PrintD(1, 1, TitleColor, "クラス")
        PrintD(1, 2, TitleColor, "属  性")

        For K = KomaA To KomaB
            DisplayUpKoma(K, 0)
        Next K
        If KomaP < KomaA Then
            KomaP = KomaA
        ElseIf KomaP > KomaB Then
            KomaP = KomaB
        End If
        ' SettingCancel sets SureF so that this block leaves Picture2's enabled state and focus
        ' alone. Otherwise an empty strip is disabled, after focus has first moved to the grid if
        ' the strip held it.
        If SureF = False Then
            If KomaN = 0 Then
                If PicPos = 2 Then
                    Picture1.Select()
                End If
                Picture2.Enabled = False
            Else
                Picture2.Enabled = True
                If PicPos = 2 Then
                    DrawPosK(KomaP, PosColor)
                End If
            End If
        End If
        PosUpKomaF = False

        Picture2.Refresh()
    End Sub

    ''' <summary>
    ''' Draws entry R into the strip bitmap at its column within the current window. P = 0 uses the
    ''' free colours and any other value the mark colours; the rows show SName and GetCName of UpK
    ''' and GetZokusei of UpI and UpJ.
    ''' </summary>
    Public Sub DisplayUpKoma(ByVal R As Integer, ByVal P As Integer)
        Dim UpKomaI As Integer
        Dim UpKomaJ As Integer
        Dim UpKomaK As Integer
        Dim D2 As Integer
        Dim FC, BC As Integer
        Dim X1, Y1, X2, Y2 As Integer
        Dim X As Integer

        GraphicsA = Graphics2

        D2 = R - KomaA
        X = 8 + D2 * KomaL
        If P = 0 Then
            FC = FreeForeColor
            BC = FreeBackColor
        Else
            FC = MarkForeColor
            BC = MarkBackColor
        End If
        X1 = LineLeft + (7 + D2 * KomaL) * CharWidth + 2
        Y1 = LineTop + 2
        X2 = LineLeft + (7 + (D2 + 1) * KomaL) * CharWidth - 2
        Y2 = LineTop + 3 * CharHeight - 2
        FillBox(X1, Y1, X2, Y2, BC)

        UpKomaI = UpI(R)
        UpKomaJ = UpJ(R)
        UpKomaK = UpK(R)

        PrintD(X, 0, FC, UStr(SName(DAS(UpKomaK)), LenK))
        PrintD(X, 1, FC, UStr(GetCName(UpKomaK), LenK))
        PrintD(X, 2, FC, GetZokusei(UpKomaI, UpKomaJ))
    End Sub
	
	''' <summary>
	''' Sets the shared KomaNo from the focused picture: the item at the grid cursor when its value
	''' is positive, or the strip cursor's UpKoma item. In any other case KomaNo keeps its previous
	''' value.
	''' </summary>
	Public Sub GetKomaNo()
		Dim T As Integer
		Select Case Me.ActiveControl.Name
			Case "Picture1"
				T = TTable(TNo(PosT), PD, PH)
				If T > 0 Then
					KomaNo = GetI(T)
				End If
			Case "Picture2"
				KomaNo = UpKoma(UpKomaP(KomaP))
		End Select
	End Sub
	
	Public Sub DrawPos(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
		Dim X1, Y1, X2, Y2 As Integer
		Dim PenC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
		' The frame sits 1 pixel outside the fill box drawn by DisplayKoma, so drawing it in the
		' background colour erases it without touching the cell.
		X1 = LineLeft + (3 + (D - 1) * KomaL) * CharWidth + 1
		Y1 = LineTop + (H * 2 - 1) * CharHeight + 1
		X2 = KomaL * CharWidth - 2
		Y2 = 2 * CharHeight - 2
		GraphicsA = Graphics1
		GraphicsA.DrawRectangle(PenC, X1, Y1, X2, Y2)
		
		' Drawing on the bitmap keeps the frame across repaints, and drawing straight on the
		' control shows it at once without a Refresh. GraphicsA is set back to the bitmap
		' afterwards, and every drawing routine sets GraphicsA again before using the shared helpers.
		GraphicsA = Picture1.CreateGraphics()
		GraphicsA.DrawRectangle(PenC, X1, Y1, X2, Y2)
		GraphicsA.Dispose()
		GraphicsA = Graphics1
		PenC.Dispose()
		
	End Sub
	
	''' <summary>
	''' Same double drawing as DrawPos, for strip entry R at its column relative to KomaA.
	''' </summary>
	Private Sub DrawPosK(ByVal R As Integer, ByVal Color1 As Integer)
		Dim D2, X1, Y1, X2, Y2 As Integer
		Dim PenC As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
		D2 = R - KomaA
		X1 = LineLeft + (7 + D2 * KomaL) * CharWidth + 1
		Y1 = LineTop + 1
		X2 = KomaL * CharWidth - 2
		Y2 = 3 * CharHeight - 2
		GraphicsA = Graphics2
		GraphicsA.DrawRectangle(PenC, X1, Y1, X2, Y2)
		
		GraphicsA = Picture2.CreateGraphics()
		GraphicsA.DrawRectangle(PenC, X1, Y1, X2, Y2)
		GraphicsA.Dispose()
		GraphicsA = Graphics2
		PenC.Dispose()
		
	End Sub
	
	''' <summary>
	''' Stepping past KomaB scrolls one entry; the Value change redraws the strip and recomputes
	''' KomaA and KomaB from the scrollbar.
	''' </summary>
	Private Sub KRight()
		If KomaP < KomaN Then
			KomaP = KomaP + 1
			If KomaP > KomaB Then
				KomaA = KomaA + 1
				HScroll1.Value = KomaA
			End If
		End If
	End Sub
	
	Private Sub KLeft()
		If KomaP > 1 Then
			KomaP = KomaP - 1
			If KomaP < KomaA Then
				KomaA = KomaA - 1
				HScroll1.Value = KomaA
			End If
		End If
	End Sub
	
	''' <summary>
	''' Scrolls a whole window forward, clamped to the last full window; for example, with 12
	''' entries and 5 columns a start of 6 becomes 11 and is clamped to 8.
	''' </summary>
	Private Sub KDown()
		If KomaB < KomaN Then
			KomaA = KomaA + UpKomaCols
			If KomaA > HScroll1.Maximum - UpKomaCols + 1 Then
				KomaA = HScroll1.Maximum - UpKomaCols + 1
			End If
			HScroll1.Value = KomaA
		End If
	End Sub
	
	''' <summary>
	''' Scrolls a whole window back, stopping at 1.
	''' </summary>
	Private Sub KUp()
		If KomaA > 1 Then
			KomaA = KomaA - UpKomaCols
			If KomaA < 1 Then
				KomaA = 1
			End If
			HScroll1.Value = KomaA
		End If
	End Sub

    ''' <summary>
    ''' Changing VScroll1.Value drives the combo selection, which redraws the table and the strip.
    ''' </summary>
    Public Sub DispNextTTable()
        If PosT < NT Then
            PosT = PosT + 1
            VScroll1.Value = PosT
        End If
    End Sub

    Public Sub DispBackTTable()
        If PosT > 1 Then
            PosT = PosT - 1
            VScroll1.Value = PosT
        End If
    End Sub

    ''' <summary>
    ''' Jumps to the table position TP gives for DAT(K).
    ''' </summary>
    Public Sub ChangeTTable(ByVal K As Integer)
        VScroll1.Value = TP(DAT(K))
    End Sub

    ''' <summary>
    ''' Leaves only the grid usable for choosing the target cell; SettingF blocks closing and wheel
    ''' scrolling until SetPos clears it.
    ''' </summary>
    Public Sub SettingOn()
        DrawPosF = False
        AllEnabledOff(Me.Name)
        DrawPosF = True
        Combo1.Enabled = False
        VScroll1.Enabled = False
        Picture2.Enabled = False
        HScroll1.Enabled = False
        SettingF = True
    End Sub

    ''' <summary>
    ''' Redraws the table and the strip, with SureF set so that DisplayUpTable keeps Picture2 and
    ''' focus as they are. OkF is cleared so that SetPos restores the cursor by ModifyNo.
    ''' </summary>
    Private Sub SettingCancel()
        DisplayTable(TNo(PosT))
        SureF = True
        SetUpKoma(TNo(PosT))
        SureF = False
        OkF = False
        SettingOff()
    End Sub

    ''' <summary>
    ''' Re-enables the controls and redraws any cell or entry still shown in the mark style, then
    ''' lets SetPos place the cursor and reset the setting state.
    ''' </summary>
    Public Sub SettingOff()
        AllEnabledOn()
        If PosKomaF Then
            DisplayKoma(SD, SH, 0)
            Picture1.Refresh()
            PosKomaF = False
        End If
        If PosUpKomaF Then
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
    ''' The strip is enabled only when it has entries. With OkF the cursor stays at PD, PH;
    ''' otherwise ModifyNo 1 returns to the source cell SD, SH and ModifyNo 2 returns to strip entry
    ''' KomaQ.
    ''' </summary>
    Private Sub SetPos()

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
                Case 1
                    DrawPos(PD, PH, PicBackColor)
                    PD = SD
                    PH = SH
                    DrawPos(PD, PH, PosColor)
                    Picture1.Select()
                Case 2
                    DrawPos(PD, PH, PicBackColor)
                    KomaP = KomaQ
                    DrawPosK(KomaP, PosColor)
                    Picture2.Select()
            End Select
        End If

        ClearMess()

        ' Every setting flag is reset here, so each path that ends a setting goes through SetPos.
        ModifyNo = 0
        SettingNo = 0
        SuggestedF = False
        SettingF = False
        DrawPosF = True
    End Sub

    ''' <summary>
    ''' Paint only copies the bitmap; all drawing happens earlier through GraphicsA.
    ''' </summary>
    Private Sub Picture1_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        If Bitmap1 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub

    Private Sub Picture2_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        If Bitmap2 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap2, 0, 0)
        End If
    End Sub
End Class
