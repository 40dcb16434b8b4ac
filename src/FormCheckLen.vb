Friend Class FormCheckLen
	Inherits System.Windows.Forms.Form
	
	Public LoadF As Boolean
	
	Public Sub New()
		MyBase.New()
		
		InitializeComponent()
		
        '親ウィンドウの設定
        Me.MdiParent = FormMain
        FormMain.Show()
	End Sub
	
	Private Sub FormCheckLen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call SaveForm(Me, Nothing)
        LoadF = False
	End Sub
	
	Private Sub FormCheckLen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
	End Sub
	
	Private Sub FormCheckLen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Call LoadForm(Me, Nothing)
		List1.Font = ScreenFont
		LoadF = True
	End Sub
	
	Private Sub CheckLen(ByRef A As String, ByRef L As Integer)
		
        Dim AL As Integer = Len(A)
		Dim B As String
		Dim I, L2, LPrev As Integer
		
		L2 = 0
		B = ""
		For I = 1 To AL
			LPrev = L2
			' Negative character codes are counted as double-width, so the running width L2 can
			' jump past L by two.
			If Asc(Mid(A, I, 1)) >= 0 Then 
				L2 = L2 + 1
			Else
				L2 = L2 + 2
			End If
			If L2 > L Then
                PA = PA + 1   'エラー数
                ' LPrev never exceeds L here, so the gap is at least two spaces. For example, L=10
                ' and LPrev=9 give three spaces before the overflowing rest.
                List1.Items.Add(B & Space(L - LPrev + 2) & Mid(A, I))
                ' Each line adds at most one error.
                Exit For
			End If
            B = B & Mid(A, I, 1)
        Next 
    End Sub
End Class
