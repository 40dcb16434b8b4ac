''' <summary>
''' Shows a list of checked results as a child window of the main MDI form. Picking an entry looks
''' up its stored period and window number, reloads the parameters and opens the matching modify
''' form at that period. LoadF is set on load and cleared on close, so other code can tell whether
''' the form is open. While ExecutingF or SettingF is set, list clicks and selection changes are
''' ignored and a user close is refused.
''' </summary>
Friend Class FormResult

    Public LoadF As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Setting MdiParent makes this form a child of FormMain, and FormMain is shown so the
        ' child has a visible container.
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub

    Private Sub FormResult_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        List1.Font = ScreenFont
        LoadF = True
    End Sub

    '******************************************************************************
    '　処理内容　：ファンクションキーが押された場合の処理
    '  　　　　　　
    '　関数名　　：FormResult_KeyDown()
    '******************************************************************************
    Private Sub FormResult_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.F1) Then
            Dim strHelpString As String
            If (True = True) Then
                ' F1 picks the help topic from the window caption: the result title maps to one
                ' topic and any other caption to the condition-check topic, and ".htm" is appended
                ' to the name.
                If ((Me.Text) = "適正化の結果") Then
                    strHelpString = "適正化"
                Else
                    strHelpString = "条件確認"
                End If
            Else
                strHelpString = "Verify"
            End If
            Call Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, strHelpString & ".htm")
        End If
    End Sub

    '******************************************************************************
    '　処理内容　：フォームが閉じた場合の処理
    '  　　　　　　
    '　関数名　　：FormResult_FormClosing()
    '******************************************************************************
    Private Sub FormResult_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' A close started by the user is cancelled while ExecutingF is set, so the window stays
        ' open during execution; closes for other reasons still go ahead.
        If (eventArgs.CloseReason = System.Windows.Forms.CloseReason.UserClosing And ExecutingF = True) Then
            eventArgs.Cancel = True
        End If
    End Sub

    '******************************************************************************
    '　処理内容　：フォームがアンロードされた後の処理
    '  　　　　　　
    '　関数名　　：FormResult_FormClosed()
    '******************************************************************************
    Private Sub FormResult_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
        LoadF = False
    End Sub

    '******************************************************************************
    '　処理内容　：リストをクリックした場合の処理
    '  　　　　　　
    '　関数名　　：List1_MouseDown()
    '　引数　　　： eventSender  - (I)  通知を生成したコントロールが格納されます
    '　　　　　　： eventArgs    - (I)  イベントデータが格納されます
    '******************************************************************************
    Private Sub List1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDown
        If (SettingF = True Or ExecutingF = True) Then Exit Sub

        Me.Activate()
        List1.Select()
    End Sub

    '******************************************************************************
    '　処理内容　：選択されているリストが変ったときの処理(変更箇所・違反を表示する)
    '  　　　　　　
    '　関数名　　：List1_SelectedIndexChanged()
    '　引数　　　： eventSender  - (I)  通知を生成したコントロールが格納されます
    '　　　　　　： eventArgs    - (I)  イベントデータが格納されます
    '******************************************************************************
    Private Sub List1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.SelectedIndexChanged
        Dim intIndex As Integer 'リストインデックス
        Dim intPeriod As Integer 'マーク時限
        Dim intWindow As Integer 'マーク窓口

        If (SettingF = True Or ExecutingF = True) Then Exit Sub

        ' List rows are zero-based but CheckedP and CheckedW are read one-based, so the first row
        ' (SelectedIndex 0) reads entry 1.
        intIndex = List1.SelectedIndex + 1

        intPeriod = CheckedP(intIndex)
        intWindow = CheckedW(intIndex)
        ' The parameter set used for the result is restored and loaded with GetPara after SetSBL,
        ' and only then does JustExe run.
        ParaP = UsedParaP
        MenuNo = intWindow
        JustifyNo = 3

        SetSBL()
        GetPara(ParaP)
        ' CheckedW picks the target. Values 1, 2 and 3 each run JustExe with that window's period
        ' value, close FormExe and show the matching modify form if its LoadF is False; any other
        ' value goes straight to clearing the arrays.
        Select Case intWindow
            Case 1 'TTA

                JustExe(MenuNo, TP(intPeriod))

                FormExe.Close()
                If (FormModifyT.LoadF = False) Then FormModifyT.Show()
                ' If the scroll bar already shows the target value, the table is redrawn directly;
                ' otherwise the combo is set to the zero-based item, so a TP value of 5 selects
                ' item 4.
                If FormModifyT.VScroll1.Value = TP(intPeriod) Then
                    FormModifyT.DisplayTable(intPeriod)
                Else
                    FormModifyT.Combo1.SelectedIndex = TP(intPeriod) - 1
                End If

            Case 2 'CHS

                JustExe(MenuNo, CP(intPeriod))

                FormExe.Close()
                If (FormModifyC.LoadF = False) Then FormModifyC.Show()
                If FormModifyC.VScroll1.Value = CP(intPeriod) Then
                    FormModifyC.DisplayTable(intPeriod)
                Else
                    FormModifyC.Combo1.SelectedIndex = CP(intPeriod) - 1
                End If
            Case 3 'FUKU

                JustExe(MenuNo, FP(intPeriod))

                FormExe.Close()
                If (FormModifyF.LoadF = False) Then FormModifyF.Show()
                If FormModifyF.VScroll1.Value = FP(intPeriod) Then
                    FormModifyF.DisplayTable(intPeriod)
                Else
                    FormModifyF.Combo1.SelectedIndex = FP(intPeriod) - 1
                End If
        End Select

        ' MovedF and TableB are reset after every handled selection, including when no case
        ' matched.
        Array.Clear(MovedF, 0, MovedF.Length)
        Array.Clear(TableB, 0, TableB.Length)
    End Sub
End Class
