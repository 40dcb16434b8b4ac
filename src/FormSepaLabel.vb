Option Strict Off
Option Explicit On
Friend Class FormSepaLabel

    ''' <summary>
    ''' Fills the checklist with the names of the kind chosen by LabelNo (1 teachers, 2 classes, 3
    ''' rooms); any other value leaves the list empty, so OK then writes nothing.
    ''' </summary>
    Private Sub FormSepaLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)

        List1.Font = ScreenFont
        List1.Items.Clear()

        ' Item i is position i of the TNo, CNo or FNo order; a tick means the overview table
        ' draws a thick line after that name.
        Select Case LabelNo
            Case 1 '教師
                For i = 1 To NT
                    ' Any nonzero stored separator shows as ticked, so a value of 2 appears the
                    ' same as 1.
                    List1.Items.Add(TName(TNo(i)), TSepa(i) <> 0)
                Next i
            Case 2 'クラス
                For i = 1 To NC
                    List1.Items.Add(CName(CNo(i)), CSepa(i) <> 0)
                Next i
            Case 3 '特別教室
                For i = 1 To NF
                    List1.Items.Add(FName(FNo(i)), FSepa(i) <> 0)
                Next i
        End Select

        List1.Select()
    End Sub

    Private Sub FormSepaLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 opens the separator-settings section of the printing help topic, owned by the
            ' main form.
            Help.ShowHelp(My.Forms.FormMain, HelpFile, HelpNavigator.Topic, "時間割の印刷.htm#区切り線の設定")
        End If
    End Sub

    Private Sub FormSepaLabel_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close clears OkF, so only btnOK_Click, which sets it after Close, leaves it True.
        OkF = False
    End Sub

    Private Sub FormSepaLabel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' List items are zero-based but the separator arrays are one-based, so the third item
        ' (index 2) is written to TSepa(3), CSepa(3) or FSepa(3).
        For i = 1 To List1.Items.Count
            Select Case LabelNo
                Case 1
                    SetSepa(TSepa(i), List1.GetItemChecked(i - 1))
                Case 2
                    SetSepa(CSepa(i), List1.GetItemChecked(i - 1))
                Case 3
                    SetSepa(FSepa(i), List1.GetItemChecked(i - 1))
            End Select
        Next i
        Me.Close()
        OkF = True
    End Sub

    ' The separators are saved with the timetable, so a change marks it as changed.
    Private Sub SetSepa(ByRef S As Integer, ByVal F As Boolean)
        ' Writes only when the tick disagrees with the stored state, so an unchanged row neither
        ' rewrites S nor sets WriteF; a stored 2 that stays ticked stays 2.
        If (S <> 0) <> F Then
            If F Then S = 1 Else S = 0
            WriteF = True
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
