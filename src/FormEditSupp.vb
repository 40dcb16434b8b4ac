' Edits a grid of days by hours in which each cell is either marked or clear. On load, GetDH
' parses the shared AData string into the AD array, the frame and marks are drawn into an
' off-screen bitmap, and a cursor is placed at day 1, hour 1. Arrow keys move the cursor, and
' Space or a left click toggles a cell; Paint copies the bitmap to Picture1. OK rebuilds AData
' from AD and sets OkF, which FormClosing clears first.
Option Strict Off
Option Explicit On
Friend Class FormEditSupp
	
	Dim PD, PH As Integer 'データ画面位置
	
	''' <summary>
	''' Indexed by day and hour from 1; a value of 1 marks a cell, so NDay and NHour must stay
	''' within 7 and 10.
	''' </summary>
	Dim AD(7, 10) As Integer
	
	''' <summary>
	''' 38 columns is 3 label columns plus 5 per day for 7 days, and 11 rows is a header row plus 10
	''' hours, with 5 spare pixels each way.
	''' </summary>
	Dim Bitmap1 As Bitmap = New Bitmap(38 * CharWidth + 5, 11 * CharHeight + 5)
	
	Dim Graphics1 As Graphics = Graphics.FromImage(Bitmap1)
	
	Private Sub FormEditSupp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim DD, HH As Integer
		
		Array.Clear(AD, 0, AD.Length)
		
		LoadForm(Me, Nothing)

		' DrawPos draws through GraphicsA, so it must point at this bitmap before any drawing.
		GraphicsA = Graphics1
		
		FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)

		' For example, NDay = 5 gives 3 + 25 = 28 character widths plus 5 pixels.
		Picture1.Width = (3 + 5 * NDay) * CharWidth + 5
		Picture1.Height = (1 + NHour) * CharHeight + 5
		btnOK.Top = Picture1.Top + Picture1.Height + CharHeight
		btnCancel.Top = btnOK.Top
		
		'データの表示
		Do While AData > ""
			' Only GetDH touches AData inside this loop, so the loop ends only because each call
			' consumes part of it; a day of 0 is skipped.
			GetDH(AData, DD, HH)
			If DD > 0 Then
				AD(DD, HH) = 1
			End If
		Loop 
		DispTable()
		
		'カーソルの初期化
		PD = 1
		PH = 1
		DrawPos(PD, PH, PosColor)
		
		Picture1.Refresh()
		Picture1.Select()
		
	End Sub
	
	
	'UPGRADE_WARNING: フォーム event FormEditSupp.KeyDown には、新しい動作があります。 はこちらをクリックしてください
	Private Sub FormEditUse_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
			Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, CStr(Me.Tag) & ".htm#禁止")
		End If
		
	End Sub
	
	'UPGRADE_WARNING: STForms オブジェクト FormEditSupp.f_ の終了イベントで Cancel が新しく追加されました。 詳細についてはこちらをクリック してください
	Private Sub FormEditSupp_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		
		OkF = False
		
	End Sub
	
	'UPGRADE_WARNING: フォーム event FormEditSupp.UnLoad には、新しい動作があります。 はこちらをクリックしてください
	Private Sub FormEditSupp_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		
		SaveForm(Me, Nothing)
		
	End Sub
	
	Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
		
		AData = ""
		
		' Cells are emitted day by day, then hour by hour, so the rebuilt string is ordered
		' regardless of the input order.
		For i As Integer = 1 To NDay
			For j As Integer = 1 To NHour
				If AD(i, j) = 1 Then
					AData = AData & ChangeDHString(i, j)
				End If
			Next j
		Next i
		
		' Close runs FormClosing, which sets OkF to False, so OkF must be set True only after
		' Close returns.
		Me.Close()
		
		OkF = True
		
	End Sub
	
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub Picture1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Picture1.PreviewKeyDown
		Dim KeyCode As Integer = e.KeyCode
		
		Select Case KeyCode
			
			
			' The cursor is erased in the background colour, moved, then redrawn; IsInputKey keeps
			' arrow keys on the picture instead of moving focus.
			Case System.Windows.Forms.Keys.Left, System.Windows.Forms.Keys.Up, System.Windows.Forms.Keys.Right, System.Windows.Forms.Keys.Down
				'表示クリア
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
				Picture1.Refresh()
				e.IsInputKey = True


			Case System.Windows.Forms.Keys.Space


				Suppress(PD, PH)
				Picture1.Refresh()
				

			' IsInputKey stays False, so focus leaves, and the cursor is erased first.
			Case System.Windows.Forms.Keys.Tab
				'表示クリア
				DrawPos(PD, PH, PicBackColor)
				Picture1.Refresh()

		End Select
		
	End Sub
	
	'UPGRADE_WARNING: フォーム event Picture1.MouseDown には、新しい動作があります。 はこちらをクリックしてください
	Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
		Dim D, H As Integer
		If Button = System.Windows.Forms.MouseButtons.Left Then
			' Skips 3 label columns, then 5 per day: with CharWidth 8, LineLeft 0 and X = 70, D =
			' 46 \ 40 + 1 = 2.
			D = (X - LineLeft - CharWidth * 3) \ (CharWidth * 5) + 1
			H = (Y - LineTop - CharHeight) \ CharHeight + 1
			' Integer division truncates toward zero, so a click just left of the grid would still
			' yield day 1; the raw X check rejects it.
			If X < LineLeft + CharWidth * 3 Or D < 1 Or D > NDay Then Exit Sub
			If Y < LineTop + CharHeight Or H < 1 Or H > NHour Then Exit Sub
			Picture1.Select()
			'表示クリア
			DrawPos(PD, PH, PicBackColor)
			PD = D
			PH = H
			
			Suppress(PD, PH)
			
			DrawPos(PD, PH, PosColor)
			Picture1.Refresh()
		End If
	End Sub
	
	Private Sub Suppress(ByVal D As Integer, ByVal H As Integer)
		
		Dim X1, Y1 As Integer
		
		' Marking prints four asterisks at column 5D-1; clearing fills the cell from column 5D-2
		' to 5D+3, inset 2 pixels, so the frame lines survive.
		If AD(D, H) = 0 Then
			AD(D, H) = 1
			PrintD(5 * D - 1, H, PicForeColor, "****")
		Else
			AD(D, H) = 0
			X1 = LineLeft + (D * 5 - 2) * CharWidth + 2
			Y1 = LineTop + H * CharHeight + 2
			FillBox(X1, Y1, LineLeft + (D * 5 + 3) * CharWidth - 2, LineTop + (H + 1) * CharHeight - 2, PicBackColor)
		End If
		
	End Sub
	
	Private Sub DispTable()

        Dim DN As Integer
		
        DrawFrame(NDay, NHour, 5, 1)

        ' 4 is 5*1-1, the same column formula Suppress uses for day 1.
        DN = 4
        For i As Integer = 1 To NDay
            Dim n As Integer = 1
            For d As Integer = 1 To NHour
                If AD(i, d) = 1 Then
                    PrintD(DN, n, PicForeColor, "****")
                End If
                n = n + 1
            Next
            DN = DN + 5
        Next
		
	End Sub
	
	Private Sub DrawPos(ByVal D As Integer, ByVal H As Integer, ByVal Color1 As Integer)
		
		Dim X1, Y1 As Integer
        Dim cWidth, cHeight As Integer
        Dim P1 As Pen = New Pen(ColorTranslator.FromOle(Color1))
		
		' The rectangle sits 1 pixel inside the cell so that drawing it in the background colour
		' erases it without touching the frame.
		X1 = LineLeft + (D * 5 - 2) * CharWidth + 1
		Y1 = LineTop + H * CharHeight + 1
        cWidth = CharWidth * 5 - 2
        cHeight = CharHeight - 2

        GraphicsA.DrawRectangle(P1, X1, Y1, cWidth, cHeight)
        P1.Dispose()
		
	End Sub
	
	Private Sub Picture1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
		
		If Bitmap1 IsNot Nothing Then
			e.Graphics.DrawImage(Bitmap1, 0, 0)
		End If
		
	End Sub
	
	Private Sub FormEditSupp_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
		
		' Graphics1 is created from Bitmap1, so it is disposed first.
		Graphics1.Dispose()
		Bitmap1.Dispose()
		
	End Sub
End Class
