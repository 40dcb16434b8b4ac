''' <summary>
''' Lists names too wide for a display width, grouped by kind under bracketed titles. CheckLabelLen
''' or CheckKomaLen resets the shared count PA, runs CheckLen over each name list with a width
''' limit, and calls AddTitle after each list to insert a heading above that kind's lines.
''' ShowResult then shows a message if nothing overflowed, or shows the form. LoadF is True between
''' load and close.
''' </summary>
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
		' Me.Text is set by whichever check ran, so F1 opens a different help topic for each
		' check.
		If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then System.Windows.Forms.Help.ShowHelp(FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
	End Sub
	
	Private Sub FormCheckLen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Call LoadForm(Me, Nothing)
		List1.Font = ScreenFont
		LoadF = True
	End Sub
	
	''' <summary>
	''' Only the first overflow in a name adds a line, so each name adds at most one line; A is not
	''' changed.
	''' </summary>
	Private Sub CheckLen(ByRef A As String, ByRef L As Integer)
		
        Dim AL As Integer = Len(A)
		Dim B As String
		Dim I, L2, LPrev As Integer
		
		L2 = 0
		B = ""
		For I = 1 To AL
			LPrev = L2
			' A character with a negative Asc value counts as width 2, any other as 1.
			If Asc(Mid(A, I, 1)) >= 0 Then 
				L2 = L2 + 1
			Else
				L2 = L2 + 2
			End If
			If L2 > L Then
                PA = PA + 1   'エラー数
                ' The line holds the part that fits, then L - LPrev + 2 spaces, then the rest. For
                ' L = 4 and A = "ab", one wide character, "c": widths reach 4, then "c" makes 5,
                ' so the line is the first three characters, 2 spaces, "c".
                List1.Items.Add(B & Space(L - LPrev + 2) & Mid(A, I))
                Exit For
			End If
            B = B & Mid(A, I, 1)
        Next 
    End Sub

    ''' <summary>
    ''' ラベル長の確認: names longer than their label length are listed under their kind.
    ''' </summary>
    Public Sub CheckLabelLen()
        Dim I, P, PA0 As Integer

        Me.Text = "ラベル長の確認"
        PA = 0
        P = 0 : PA0 = 0
        For I = 1 To DNT : CheckLen(DataT(I, 1), LenT) : Next
        AddTitle("教師名", P, PA0)
        For I = 1 To DNC : CheckLen(DataC(I, 1), LenC) : Next
        AddTitle("クラス名", P, PA0)
        For I = 1 To DNF : CheckLen(DataF(I, 1), LenF) : Next
        AddTitle("特別教室名", P, PA0)
        For I = 1 To DNS : CheckLen(DataS(I, 1), LenS) : Next
        AddTitle("科目名", P, PA0)
        For I = 1 To DNB : CheckLen(DataB(I), LenS) : Next
        AddTitle("選択科目名", P, PA0)
        For I = 1 To DNR : CheckLen(DataR(I, 1), LenC) : Next
        AddTitle("選択クラス名", P, PA0)
        ShowResult("ラベル長を超える名前はありませんでした。")
    End Sub

    ''' <summary>
    ''' コマ幅の確認: the names a lesson cell shows (subject, teacher, class) against LenK.
    ''' </summary>
    Public Sub CheckKomaLen()
        Dim I, P, PA0 As Integer

        Me.Text = "コマ幅の確認"
        PA = 0
        P = 0 : PA0 = 0
        For I = 1 To DNS : CheckLen(DataS(I, 1), LenK) : Next
        AddTitle("科目名", P, PA0)
        For I = 1 To DNB : CheckLen(DataB(I), LenK) : Next
        AddTitle("選択科目名", P, PA0)
        For I = 1 To DNT : CheckLen(DataT(I, 1), LenK) : Next
        AddTitle("教師名", P, PA0)
        For I = 1 To DNC : CheckLen(DataC(I, 1), LenK) : Next
        AddTitle("クラス名", P, PA0)
        For I = 1 To DNR : CheckLen(DataR(I, 1), LenK) : Next
        AddTitle("選択クラス名", P, PA0)
        ShowResult("コマ幅を超える名前はありませんでした。")
    End Sub

    ' A kind gets its title line only when CheckLen added lines for it since position P.
    Private Sub AddTitle(ByVal Title As String, ByRef P As Integer, ByRef PA0 As Integer)
        ' P is where this kind's lines begin. With P = 0 and two lines added, the title goes in at
        ' 0 and P becomes 3.
        If PA > PA0 Then List1.Items.Insert(P, "【" & Title & "】")
        P = List1.Items.Count
        PA0 = PA
    End Sub

    Private Sub ShowResult(ByVal Msg As String)
        If PA = 0 Then
            MsgOkI(Msg)
        Else
            ' The form opens only when at least one name overflowed.
            Show()
        End If
    End Sub
End Class
