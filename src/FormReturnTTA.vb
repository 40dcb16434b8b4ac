''' <summary>
''' Asks whether to accept or cancel a change through two radio buttons and two buttons, reporting
''' back through shared flags. TTAOkF follows the chosen option and starts True with the OK option
''' selected, and OkF tells whether the dialog ended through the OK button.
''' </summary>
Friend Class FormReturnTTA
    Inherits System.Windows.Forms.Form

    Private Sub FormReturnTTA_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)

        TTAOkF = True
        Me.optOK.Select()
    End Sub

    '******************************************************************************
    '　処理内容　：F1キーが押された場合の処理
    '  　　　　　　
    '　関数名　　：FormReturnTTA_KeyDown()
    '******************************************************************************
    Private Sub FormReturnTTA_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If (eventArgs.KeyCode = System.Windows.Forms.Keys.F1) Then
            Dim strHelpString As String
            ' The F1 help topic depends on UpKomaF: one page when it is set, and the data-addition
            ' page otherwise.
            If (UpKomaF = True) Then
                strHelpString = "コマ修正.htm"
            Else
                strHelpString = "データの追加.htm"
            End If
            Call Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, strHelpString)
        End If
    End Sub

    Private Sub FormReturnTTA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub FormReturnTTA_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optOK.CheckedChanged, optCancel.CheckedChanged
        Dim Option1 As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        If Option1.Checked Then

            ' Only the newly checked button acts, so each switch is handled once: Tag 1 sets
            ' TTAOkF True and any other tag sets it False.
            If CInt(Option1.Tag) = 1 Then TTAOkF = True Else TTAOkF = False

        End If

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Close raises FormClosing, which clears OkF, so OkF is set only after Close. Cancel and
        ' the close box leave it False.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub
End Class
