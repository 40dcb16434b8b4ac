' Shows and edits one F's timetable at a time. Picture1 draws each day/hour cell's class, empty or
' suppressed state, and Picture2 draws the number kept in the hundreds part of the same FTable
' entries. Text1 edits FKyoyou. The combo box and scroll bar both select PosF and keep each other
' in step, and every change ends in DisplayTable repainting two off-screen bitmaps that the Paint
' handlers copy to the screen. An edit box (Text2) floats over a Picture2 cell: SetText loads it
' and records its cell in SD/SH, and GetText must run before the cursor or the shown F changes so
' the typed value reaches that cell. Double-click or menu items 8 and 9 toggle a free cell between
' empty and suppressed.
Option Strict Off
Option Explicit On

Friend Class FormModifyF
    
    ''' <summary>
    ''' True only between the end of Load and FormClosed, so Text1_TextChanged ignores the Text1
    ''' fill done while the form is being built.
    ''' </summary>
    Public LoadF As Boolean
    
    Private PD, PH As Integer 'コマポインタ
    Private SD, SH As Integer 'Text2可視時点のコマポインタ
    
    ''' <summary>
    ''' F index (already mapped through FNo) last drawn by DisplayTable; GetText and Text1 write to
    ''' this F, not to PosF.
    ''' </summary>
    Private CurrentF As Integer '画面上の教室
    ''' <summary>
    ''' Set by DisplayTable when some shown cell has MovedF = 3; CancelMarkedKoma redraws only while
    ''' it is set.
    ''' </summary>
    Private MarkedKomaF As Boolean 'マーク済みコマ
    ''' <summary>
    ''' True while Text2 holds an edit that GetText must write back; GetText does nothing when it is
    ''' False.
    ''' </summary>
    Private TextF As Boolean 'Text2可視
    
    '描画領域
    Private Bitmap1 As New System.Drawing.Bitmap(1, 1)
    ''' <summary>
    ''' Every drawing goes to these bitmaps through GraphicsA, then Refresh makes the Paint handlers
    ''' copy them to Picture1 and Picture2.
    ''' </summary>
    Private Bitmap2 As New System.Drawing.Bitmap(1, 1)
    Private Graphics1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap1)
    Private Graphics2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(Bitmap2)
    
    Private Sub FormModifyF_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        
        ' Width allows a caption margin plus ten characters per day, and height allows one row per
        ' hour plus margins, all in character cells.
        Me.Width = (14 + 10 * NDay) * CharWidth
        Me.Height = (6 + NHour) * CharHeight
        
        LoadForm(Me, Nothing)
        
        ' The cursor starts on day 1, hour 1. RefreshForm then selects PosF in the combo, which
        ' draws the table.
        PD = 1
        PH = 1
        
        RefreshForm()
        
        Picture1.Select()
        ' Set last so the Text1 value written during RefreshForm/DisplayTable is not taken as a
        ' user edit.
        LoadF = True
    End Sub
    
    Public Sub RefreshForm()
        
        '初期設定
        Combo1.Font = ScreenFont
        Label1.Font = ScreenFont
        Label2.Font = ScreenFont
        Text1.Font = ScreenFont
        Text2.Font = ScreenFont
        
        ' Wide enough for an F name of LenF characters plus the drop-down button.
        Combo1.Width = CInt((LenF + 1) * CharWidth + 1.5 * VScroll1.Width)
        
        Picture1.Top = Combo1.Top + Combo1.Height
        ' A 3-character hour caption column plus KomaL characters per day; +5 leaves room for the
        ' frame lines.
        Picture1.Width = (3 + KomaL * NDay) * CharWidth + 5
        Picture1.Height = (1 + NHour) * CharHeight + 5
        
        VScroll1.Top = Picture1.Top
        VScroll1.Left = Picture1.Left + Picture1.Width
        VScroll1.Height = Picture1.Height
        
        Label1.Left = VScroll1.Left + VScroll1.Width
        Text1.Left = Label1.Left + Label1.Width
        Text1.Width = 5 * CharWidth
        Text2.Width = 5 * CharWidth + 1
        
        Picture2.Top = Picture1.Top
        Picture2.Left = Label1.Left
        ' Same layout as Picture1 but with fixed 5-character columns for the numbers.
        Picture2.Width = (3 + 5 * NDay) * CharWidth + 5
        Picture2.Height = Picture1.Height
        
        Label2.Top = Picture2.Bottom + 2
        Label2.Left = Picture2.Left
        
        '内部Bitmap
        Bitmap1 = New System.Drawing.Bitmap((3 + KomaL * 7) * CharWidth + 5, 11 * CharHeight + 5)
        ' Bitmap sizes do not depend on NDay/NHour: they hold 7 day columns and 11 rows (header
        ' plus 10 hours). Bitmap2's 38 characters are 3 + 5 × 7.
        Bitmap2 = New System.Drawing.Bitmap(38 * CharWidth + 5, 11 * CharHeight + 5)
        Graphics1 = System.Drawing.Graphics.FromImage(Bitmap1)
        Graphics2 = System.Drawing.Graphics.FromImage(Bitmap2)
        GraphicsA = Graphics1
        ' FillBox draws through the shared GraphicsA, so GraphicsA is pointed at each bitmap
        ' before clearing it.
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        
        Combo1.Items.Clear()
        
        Dim I As Integer
        For I = 1 To NF
            Combo1.Items.Add(FName(FNo(I)))
        Next I
        ' Setting SelectedIndex raises SelectedIndexChanged, which draws the table for FNo(PosF).
        Combo1.SelectedIndex = PosF - 1
        VScroll1.Maximum = NF
        VScroll1.Value = PosF
        
        TextF = False
    End Sub
    
    Private Sub FormModifyF_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
		
		' Registers this form as modify window number 3 for the rest of the program; Deactivate
		' clears ActiveFormModifyNo again.
		SetFormOrder(3)
		ActiveFormModifyNo = 3
	End Sub
	
	Private Sub FormModifyF_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
		
        ActiveFormModifyNo = 0
    End Sub
    
    Private Sub FormModifyF_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then '?
            ' The help topic file name is built from the window caption, so changing Me.Text
            ' changes which page F1 opens.
            System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & "の表示.htm")
        End If
    End Sub
    
    Private Sub FormModifyF_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseClick
        CancelMarkedKoma(FNo(PosF))
    End Sub
    
    Private Sub FormModifyF_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		SaveForm(Me, Nothing)
		LoadF = False
	End Sub
	
	Private Sub Combo1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Combo1.SelectedIndexChanged
		
		' Writes any pending Text2 edit to the previous F (CurrentF still points to it) before
		' PosF moves.
		GetText()
		Text2.Visible = False
		PosF = Combo1.SelectedIndex + 1
		' Keeps the scroll bar in step. Its ValueChanged sets SelectedIndex back to the same
		' value, which raises no second change, so the two controls do not loop.
		VScroll1.Value = PosF
		DisplayTable(FNo(PosF))
	End Sub
	
	Private Sub VScroll1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScroll1.ValueChanged
		' Mono raises ValueChanged already when InitializeComponent sets Minimum, before the combo
		' has items.
		If Combo1.Items.Count = 0 Then Exit Sub
		GetText()
		TextF = False
		Text2.Visible = False
		PosF = VScroll1.Value
		' Hands the actual redraw to Combo1_SelectedIndexChanged.
		Combo1.SelectedIndex = PosF - 1
	End Sub
	
	Private Sub Picture1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.GotFocus
		
		' The cursor frame is drawn only while Picture1 has focus; LostFocus erases it with the
		' background colour.
		DrawPos1(PD, PH, PosColor)
		ActivePictureNo = 1
	End Sub
	
	Private Sub Picture2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture2.GotFocus
		
		DrawPos2(PD, PH, PicBackColor)
	End Sub
	
	Private Sub Picture1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Picture1.LostFocus
		
		DrawPos1(PD, PH, PicBackColor)
		ActivePictureNo = 0
	End Sub
	
	Private Sub Picture1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseWheel
		
		Dim I As Integer
		
		I = VScroll1.Value
		' Wheel down (negative Delta) moves to the next F and wheel up to the previous one,
		' clamped to the scroll bar range. The switch itself happens in the ValueChanged handler.
		If e.Delta < 0 Then
			If I < VScroll1.Maximum Then
				I = I + 1
			End If
		Else
			If I > VScroll1.Minimum Then
				I = I - 1
			End If
		End If
		VScroll1.Value = I
	End Sub
	
	Private Sub Combo1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Combo1.PreviewKeyDown
		
		' Tab order is Combo1 → Picture1 → Text1 → Text2 (over Picture2) and back. Shift+Tab from
		' the combo jumps straight to the edit box on the current cell.
		If e.KeyCode = System.Windows.Forms.Keys.Tab Then
			If e.Shift Then
				SetText()
				Text2.Visible = True
				Text2.Select()
				TextF = True
			Else
				Picture1.Select()
			End If
			' Marks Tab as an input key so the handlers here, not standard focus navigation,
			' choose the next control.
			e.IsInputKey = True
		End If
	End Sub
	
	Private Sub Text1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Text1.PreviewKeyDown
		
		If e.KeyCode = System.Windows.Forms.Keys.Tab Then
			If e.Shift Then
				Picture1.Select()
			Else
				SetText()
				Text2.Visible = True
				Text2.Select()
				TextF = True
			End If
			e.IsInputKey = True
		End If
	End Sub
	
	Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
		
		Select Case e.KeyCode
			Case 37 To 40 '←↑→↓
				
				' The old cursor frame is erased before PD/PH change and redrawn afterwards, so
				' only one frame stays visible.
				DrawPos1(PD, PH, PicBackColor)
				' Shift+Up/Down switch to the previous or next F through the scroll bar and leave
				' the cell cursor where it is; Shift+Left/Right do nothing.
				If e.Shift Then
					Select Case e.KeyCode
						Case 38
							'&↑
							If PosF > 1 Then
								PosF = PosF - 1
								VScroll1.Value = PosF
							End If
						Case 40
							'&↓
							If PosF < NF Then
								PosF = PosF + 1
								VScroll1.Value = PosF
							End If
					End Select
				Else
					Select Case e.KeyCode
						Case 38
							' PUp/PDown/PLeft/PRight take PD and PH and move the cursor cell.
							PUp(PD, PH)
						Case 40
							PDown(PD, PH)
						Case 37
							PLeft(PD, PH)
						Case 39
							PRight(PD, PH)
					End Select
				End If
				DrawPos1(PD, PH, PosColor)
				
				e.IsInputKey = True
				
			Case 27 'Esc
				
				CancelMarkedKoma(FNo(PosF))
				e.IsInputKey = True
				
			Case 9 'Tab
				
				If e.Shift Then
					Combo1.Select()
				Else
					Text1.Select()
				End If
				e.IsInputKey = True
		End Select
	End Sub
	
	Private Sub Picture1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Picture1.DoubleClick
		
		' Toggles suppression of the cursor cell on the shown F.
		ProtectF(FNo(PosF), PD, PH)
	End Sub
	
	Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
		
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		' These locals hide the PD/PH fields, which is why the fields are reached as Me.PD and
		' Me.PH below.
		Dim PD, PH As Integer
		
		' Converts pixels to a 1-based cell. For example, with CharWidth 8, KomaL 6 and LineLeft
		' 0, X = 80 gives (80 - 24) \ 48 + 1 = 2, day 2. Integer division truncates toward zero,
		' so a point just left of the caption column would also give 1; the explicit X and Y
		' checks below reject such points.
		PD = (X - LineLeft - CharWidth * 3) \ (CharWidth * KomaL) + 1
		PH = (Y - LineTop - CharHeight) \ CharHeight + 1
		
		If X < LineLeft + CharWidth * 3 Or PD < 1 Or NDay < PD Then Exit Sub
		If Y < LineTop + CharHeight Or PH < 1 Or NHour < PH Then Exit Sub
		
		' Commits and hides any open edit before the cursor moves.
		GetText()
		TextF = False
		Text2.Visible = False
		
		Me.Activate()
		Picture1.Select()
		DrawPos1(Me.PD, Me.PH, PicBackColor)
		Me.PD = PD
		Me.PH = PH
		DrawPos1(PD, PH, PosColor)
		
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
			' The context menu opens only on cells inside the day's hours; "※" cells beyond
			' DayHour get none.
			If Me.PH <= DayHour(Me.PD) Then
				PopUpMenuF()
                FormMain.ContextMenuStripM.Show(Me.Picture1, New System.Drawing.Point(X, Y))
            End If
		End If
	End Sub
	
	Private Sub Text1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Text1.MouseDown
		
        Text1.SelectionStart = 0
        ' Selects the whole value so a click followed by typing replaces it.
        Text1.SelectionLength = Len(Text1.Text)
    End Sub
    
    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
		Dim I As Integer
		
		If LoadF = True Then
			CheckTextLeave(Text1.Text, 1, 99, I)
			If FKyoyou(CurrentF) <> I Then
				FKyoyou(CurrentF) = I
				WriteF = True
			End If
		End If
	End Sub
	
	Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
		Dim KeyCode As Integer = eventArgs.KeyCode
		
		' Up, Down and Enter commit the edit, move the cell (Enter moves right) and reload the
		' box. Left and Right need Shift, so plain arrows still move the caret inside the text.
		Select Case KeyCode
			Case 38 '↑
				
				GetText()
				PUp(PD, PH)
				SetText()
                eventArgs.SuppressKeyPress = True
            Case 40 '↓
				
				GetText()
				PDown(PD, PH)
				SetText()
                eventArgs.SuppressKeyPress = True
            Case 13 'Enter
				
				GetText()
				PRight(PD, PH)
				SetText()
                eventArgs.SuppressKeyPress = True
        End Select
		
		If eventArgs.Shift Then
			Select Case KeyCode
				Case 37 '←
					
					GetText()
					PLeft(PD, PH)
					SetText()
                    eventArgs.SuppressKeyPress = True
                Case 39 '→
					
					GetText()
					PRight(PD, PH)
					SetText()
                    eventArgs.SuppressKeyPress = True
            End Select
		End If
	End Sub
	
	Private Sub Text_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress, Text1.KeyPress
		Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)
		
		' Turns a typed Tab character into a handled null, so no tab is inserted into either text
		' box.
		If KeyAscii = 9 Then KeyAscii = 0
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
		
		' Leaving the edit box commits its value and closes it.
		GetText()
		TextF = False
		Text2.Visible = False
	End Sub
	
	Private Sub Picture2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture2.MouseDown
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim PD, PH As Integer
		
		If eventArgs.Button = System.Windows.Forms.MouseButtons.Left Then
			' Same pixel-to-cell conversion as Picture1, but with 5-character columns.
			PD = (X - LineLeft - CharWidth * 3) \ (CharWidth * 5) + 1
			PH = (Y - LineTop - CharHeight) \ CharHeight + 1
			
			If X < LineLeft + CharWidth * 3 Or PD < 1 Or NDay < PD Then Exit Sub
			If Y < LineTop + CharHeight Or PH < 1 Or NHour < PH Then Exit Sub
			
			Me.Activate()
			Picture2.Select()
			
			' Writes the old box's value to its own SD/SH cell before SetText loads the newly
			' clicked cell.
			GetText()
			Me.PD = PD
			Me.PH = PH
			SetText()
			Text2.Visible = True
			Text2.Select()
			
			TextF = True
		End If
	End Sub
	
	Public Sub SetMenu()
		Dim P As Integer
		
		' The last two digits of an FTable entry hold the cell state: a positive value is a placed
		' class, 0 is empty and -1 is suppressed. VB's Mod keeps the sign, so -501 Mod 100 = -1.
		P = FTable(FNo(PosF), PD, PH) Mod 100
		
		With FormMain
			.mnuFix.Text = "固定(&F)"
			.mnuFlex.Text = "半固定(&Q)"
			.mnuSuppress.Text = "禁止(&P)"
			
			' Only an in-hours cell that is empty (0) or suppressed (-1) enables the suppress
			' item, relabelled as "release" for -1. For other cells the Enabled state is left as
			' it was.
			If PH <= DayHour(PD) Then
				Select Case P
					Case 0
						.mnuSuppress.Enabled = True
					Case -1
						.mnuSuppress.Text = "禁止解除(&P)"
						.mnuSuppress.Enabled = True
				End Select
			End If
		End With
	End Sub
	
	Private Sub PopUpMenuF()
		Dim P As Integer
		
		P = FTable(FNo(PosF), PD, PH) Mod 100
		
		With FormMain
			' Clears the shared popup menu, then shows only the items that fit this cell's state.
			' Class cells also get FormMain.SetMenuF for this F and cell.
			.PopUpMenuMClear()
			Select Case P
				Case Is > 0
					.pumTableT.Visible = True
					.pumTableC.Visible = True
				Case 0
					.pumSuppress.Visible = True
				Case -1
					.pumNonSuppress.Visible = True
			End Select
			
			If P > 0 Then
				.pumTableT.Enabled = True
				.pumTableC.Enabled = True
				.SetMenuF(FNo(PosF), PD, PH)
			End If
		End With
	End Sub
	
	Public Sub MenuModify(ByRef Index As Integer)
		
		Select Case Index
			Case 8, 9
				ProtectF(FNo(PosF), PD, PH)
		End Select
	End Sub
	
	Private Sub ProtectF(ByVal PosF As Integer, ByVal D As Integer, ByVal H As Integer)
		
		' PrintC becomes 9 when the cell is being suppressed and 10 when suppression is removed.
		' SetDoM receives it together with the F and cell.
		Dim T0, P, LeftX, TopY, RightX, BottomY, PrintC As Integer
		
		'マーク済みコマのキャンセル
		CancelMarkedKoma(PosF)
		
		' Hours beyond the day's last hour cannot be toggled.
		If H > DayHour(D) Then Exit Sub
		
		T0 = FTable(PosF, D, H)
		P = T0 Mod 100
		If P > 0 Then
			MsgOkE("コマがあります。")
			Exit Sub
		End If
		
		' -T0 - 1 flips between the two encodings and keeps the number. For example, 500 (number
		' 5, empty) becomes -501 (number 5, suppressed) and -501 becomes 500 again. Abs(-501) \
		' 100 still gives 5.
		FTable(PosF, D, H) = -T0 - 1
		
		GraphicsA = Graphics1
		
		' P is the state before the toggle: an empty cell now shows stars, and a suppressed cell
		' has its box cleared to the background colour.
		If P = 0 Then
			PrintD((D - 1) * KomaL + 4, H, PicForeColor, New String("*", LenK))
			PrintC = 9
		Else
			LeftX = LineLeft + ((D - 1) * KomaL + 3) * CharWidth + 2
			TopY = LineTop + H * CharHeight + 2
			RightX = LineLeft + (D * KomaL + 3) * CharWidth - 2
			BottomY = LineTop + (H + 1) * CharHeight - 2
			
			FillBox(LeftX, TopY, RightX, BottomY, PicBackColor)
			PrintC = 10
		End If
		Me.Picture1.Refresh()
		
        SetDoM(PrintC, SetInt(3) & SetInt3(PosF, D, H))
    End Sub
    
    Public Sub CancelMarkedKoma(ByVal F As Integer)
        
        ' DisplayTable recomputes MarkedKomaF from MovedF, so the marks disappear only if MovedF
        ' no longer holds 3 for those cells.
        If MarkedKomaF = True Then DisplayTable(F)
    End Sub
    
    Public Sub DisplayTable(ByVal F As Integer)
        
        CurrentF = F
        MarkedKomaF = False
        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)
        
        ' Cells start at character column 4 and row 1, inside the frame's 3-character hour
        ' captions and header row.
        DrawFrame(NDay, NHour, KomaL, 1)
        
        ' コマ
        
        Dim LineX As Integer = 4
        
        Dim J As Integer
        For J = 1 To NDay
            
            Dim LineY As Integer = 1
            
            Dim K As Integer
            For K = 1 To NHour
                
                If DayHour(J) < K Then
                    
                    'ストップ
                    PrintD(LineX, LineY, PicForeColor, "※")
                Else
                    
                    Dim T0 As Integer = FTable(F, J, K) Mod 100
                    Dim C As Integer
                    
                    If T0 > 0 Then
                        
                        ' MovedF marks moved cells. Values 1 and 3 draw in MovedBackColor, and 3
                        ' also records that a marked cell is on screen.
                        Select Case MovedF(J, K)
                            Case 0
                                C = PicForeColor
                            Case 1
                                C = MovedBackColor
                            Case 3
                                C = MovedBackColor
                                MarkedKomaF = True
                        End Select
                        
                        PrintD(LineX, LineY, C, UStr(GetClass(F, J, K), LenK))
                        
                    ElseIf T0 = 0 Then
                        
                        PrintD(LineX, LineY, PicForeColor, New String(" ", LenK))
                        
                    Else
                        PrintD(LineX, LineY, PicForeColor, New String("*", LenK))
                    End If
                End If
                
                LineY = LineY + 1
            Next K
            
            LineX = LineX + KomaL
        Next J
        
        Me.Picture1.Refresh()
        
        ' テキスト
        Text1.Text = CStr(FKyoyou(F))
        
        ' 表
        
        GraphicsA = Graphics2
        FillBox(0, 0, Bitmap2.Width, Bitmap2.Height, PicBackColor)
        
        DrawFrame(NDay, NHour, 5, 1)
        
        LineX = 4
        
        For J = 1 To NDay
            
            Dim LineY As Integer = 1
            
            Dim K As Integer
            For K = 1 To NHour
                
                ' The hundreds part is the cell's number. 100 means none was entered (GetText
                ' stores an empty box that way), so it prints as blanks.
                Dim I As Integer = System.Math.Abs(FTable(F, J, K)) \ 100
                
                If I < 100 Then
                    
                    ' Str adds a leading space for positive numbers; Mid(…, 2) removes it before
                    ' padding to 4 characters.
                    PrintD(LineX, LineY, PicForeColor, UStr(Mid(Str(I), 2), 4))
                Else
                    PrintD(LineX, LineY, PicForeColor, "    ")
                End If
                
                LineY = LineY + 1
            Next K
            
            LineX = LineX + 5
        Next J
        
        Me.Picture2.Refresh()
    End Sub
    
    Private Function GetClass(ByVal F As Integer, ByVal D As Integer, ByVal H As Integer) As String
        Dim T0, K, P, CellP As Integer
        
        T0 = FTable(F, D, H) Mod 100
        
        ' A class code above 1 is printed directly as a 3-wide number. Code 1 makes the function
        ' search every class's CTable entry at D,H for a cell entry whose DAF is this F, and it
        ' returns "  *" if none matches.
        If T0 > 1 Then
            GetClass = UInt(T0, 3)
        Else
            
            For K = 1 To NC
                T0 = CTable(K, D, H)
                If T0 > 0 Then
                    ' The lower four digits of a CTable value point to the first of DBQ(CellP) + 1
                    ' consecutive cell entries.
                    CellP = T0 Mod 10000
                    
                    For P = 0 To DBQ(CellP)
                        If F = DAF(CellP + P) Then
                            GetClass = GetCName(CellP + P)
                            Exit Function
                        End If
                    Next P
                End If
            Next K
            
            GetClass = "  *"
        End If
    End Function
    
    Private Sub DrawPos1(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
        
        Dim Pen As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        Dim LeftX, RightX, TopY, BottomY As Integer
        
        ' The frame sits 1 pixel inside the cell: for day D it starts at character column 3 + (D -
        ' 1) × KomaL.
        LeftX = LineLeft + (3 + (D - 1) * KomaL) * CharWidth + 1
        TopY = LineTop + H * CharHeight + 1
        RightX = KomaL * CharWidth - 2
        BottomY = CharHeight - 2
        
        GraphicsA = Graphics1
        ' The frame is drawn into Bitmap1, so it survives repaints, and also straight onto the
        ' control for immediate display. GraphicsA is left pointing at Graphics1 afterwards.
        GraphicsA.DrawRectangle(Pen, LeftX, TopY, RightX, BottomY)
        
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(Pen, LeftX, TopY, RightX, BottomY)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        Pen.Dispose()
    End Sub
    
    Private Sub DrawPos2(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
        
        Dim Pen As New System.Drawing.Pen(System.Drawing.ColorTranslator.FromOle(Color1))
        Dim LeftX, RightX, TopY, BottomY As Integer
        
        ' (D × 5 - 2) equals 3 + (D - 1) × 5. For example, D = 2 gives column 8, the start of the
        ' second 5-character column.
        LeftX = LineLeft + (D * 5 - 2) * CharWidth + 1
        TopY = LineTop + H * CharHeight + 1
        RightX = 5 * CharWidth - 2
        BottomY = CharHeight - 2
        
        GraphicsA = Graphics1
        GraphicsA.DrawRectangle(Pen, LeftX, TopY, RightX, BottomY)
        
        GraphicsA = Picture1.CreateGraphics
        GraphicsA.DrawRectangle(Pen, LeftX, TopY, RightX, BottomY)
        GraphicsA.Dispose()
        GraphicsA = Graphics1
        Pen.Dispose()
    End Sub
    
    Private Sub SetText()
        Dim T0, I As Integer
        
        ' Remembers which cell this box belongs to, because PD/PH move before GetText writes it
        ' back.
        SD = PD
        SH = PH
        
        Text2.Left = Picture2.Left + LineLeft + (PD * 5 - 2) * CharWidth + 1
        Text2.Top = Picture2.Top + LineTop + PH * CharHeight + 1
        
        T0 = FTable(CurrentF, PD, PH)
        I = System.Math.Abs(T0) \ 100
        
        ' 100 is shown as an empty box, matching how GetText stores an empty box.
        If I = 100 Then
            Text2.Text = ""
        Else
            Text2.Text = Mid(Str(I), 2)
        End If
        
        Text2.SelectionStart = 0
        Text2.SelectionLength = Len(Text2.Text)
    End Sub
    
    Private Sub GetText()
        Dim T0, V, T1 As Integer
        
        ' Without an open edit there is nothing to write, and in that case DisplayTable is not
        ' called either.
        If TextF = False Then Exit Sub
        
        With Text2
            Select Case .Text
                Case ""
                    ' Empty text is stored as 100; any other text is clamped to 0..99, so for
                    ' example "150" becomes 99.
                    V = 100
                Case Else
                    V = IVal(.Text)
                    If V < 0 Then
                        V = 0
                    ElseIf 99 < V Then
                        V = 99
                    End If
            End Select
        End With
        
        T0 = FTable(CurrentF, SD, SH)
        
        ' The number goes in the hundreds and the state digits are kept. For example, T0 = 1203
        ' with "7" typed gives 703. A suppressed cell keeps the negative form: -1201 with "" typed
        ' gives -10001.
        If T0 >= 0 Then
            T1 = V * 100 + T0 Mod 100
        Else
            T1 = (-V * 100) - 1
        End If
        
        If T0 <> T1 Then
            FTable(CurrentF, SD, SH) = T1
            WriteF = True
        End If
        ' Redraws even when nothing changed. This also refreshes the Picture2 number under the
        ' box.
        DisplayTable(CurrentF)
    End Sub
    
    Private Sub DispNextFTable(ByRef PosF As Integer)
        
        ' PosF is passed ByRef, so the caller's variable moves too. The scroll bar change then
        ' redraws the new F.
        If PosF < NF Then
            PosF = PosF + 1
            VScroll1.Value = PosF
        End If
    End Sub
    
    Private Sub DispBackFTable(ByRef PosF As Integer)
        
        If PosF > 1 Then
            PosF = PosF - 1
            VScroll1.Value = PosF
        End If
    End Sub

    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Copies the bitmap kept by DisplayTable, ProtectF and DrawPos1, so no table drawing
        ' happens inside Paint.
        If Bitmap1 IsNot Nothing Then e.Graphics.DrawImage(Bitmap1, 0, 0)
    End Sub

    Private Sub Picture2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture2.Paint
        If Bitmap2 IsNot Nothing Then e.Graphics.DrawImage(Bitmap2, 0, 0)
    End Sub
End Class
