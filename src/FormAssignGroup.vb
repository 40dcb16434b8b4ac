''' <summary>
''' Lets the user choose one of three grouping modes with radio buttons and enter two combo-box
''' names, keeping the mode in the shared GroupW. Load restores the form and checks the button
''' matching GroupW. OK copies both combo texts to SBName1 and SBName2 and leaves OkF True, while
''' any other close leaves it False.
''' </summary>
Public Class FormAssignGroup

    ''' <summary>
    ''' True from the end of load until close, so only user clicks write GroupW.
    ''' </summary>
    Private LoadF As Boolean
    '----- Formのサイズを記録、復帰を行う ----- Mar. 18, 2004
    Private Sub FormGroup_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)
        '----- 初期化 -----
        AdjustControl(optSubject, cmbSubject, 1)
        AdjustControl(optExcept, cmbExcept, 1)
        Select Case GroupW
            Case 0
                optAll.Checked = True
            Case 1
                optSubject.Checked = True
            Case 2
                optExcept.Checked = True
        End Select
        btnOK.Select()
        ' Set after the initial button is checked, so that programmatic change never writes back
        ' to GroupW.
        LoadF = True
End Sub

Private Sub FormGroup_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
	'----- ヘルプ表示 ----- 2005/05/11
	If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
		System.Windows.Forms.Help.ShowHelp(My.Forms.FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
	End If
	
End Sub

Private Sub FormGroup_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    ' Every close path clears OkF.
    OkF = False
End Sub


Private Sub FormGroup_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
	'----- フォームのサイズを記録 ----- Mar. 18, 2004
	SaveForm(Me)
	LoadF = False
	
End Sub

Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optExcept.CheckedChanged, optSubject.CheckedChanged, optAll.CheckedChanged
    Dim Option1 As System.Windows.Forms.RadioButton = eventSender
    ' Unchecked buttons also raise this event, so only the newly checked one updates GroupW.
    If LoadF And Option1.Checked Then
        GroupW = CInt(Option1.Tag)
    End If
End Sub

Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
    SBName1 = cmbSubject.Text
    SBName2 = cmbExcept.Text
    Me.Close()
    ' This must follow Close, because Close runs FormGroup_FormClosing, which clears OkF.
    OkF = True
End Sub

Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
    Me.Close()
End Sub
End Class
