' Lets the user choose several teachers, classes or subjects (per LabelNo), storing the count in
' SelectedN and the 1-based list positions in SelectedNo. Load reselects the stored positions;
' only OK rewrites them.
Option Strict Off
Option Explicit On
Friend Class FormSelectLabelM
    
    Private Sub FormSelectLabelM_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)

        List1.Font = ScreenFont
        List1.Items.Clear()

        Select Case LabelNo '印刷範囲

            Case 1 '教師

                For i = 1 To NT
                    ' Rows follow the order in TNo, so list position i means TNo(i), not teacher
                    ' number i.
                    List1.Items.Add(TName(TNo(i)))
                Next i

            Case 2 '学級

                For i = 1 To NC
                    List1.Items.Add(CName(CNo(i)))
                Next i

            Case 3 '科目

                For i = 1 To NF
                    List1.Items.Add(FName(FNo(i)))
                Next i

        End Select

        For i = 1 To SelectedN(LabelNo)

            ' Stored positions are 1-based, hence the minus one; each must lie within the list
            ' just built.
            List1.SetSelected(SelectedNo(LabelNo, i) - 1, True)

        Next i

        List1.Select()

    End Sub
    Private Sub FormSelectLabelM_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(My.Forms.FormMain, HelpFile, HelpNavigator.Topic, "時間割の印刷.htm#印刷範囲の設定")
        End If
    End Sub
    Private Sub FormSelectLabelM_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveForm(Me, Nothing)

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim N As Integer

        N = 0

        For i = 1 To List1.Items.Count

            If List1.GetSelected(i - 1) = True Then

                N += 1
                ' Selected positions are packed from slot 1: with the second and fifth entries
                ' selected, SelectedNo(LabelNo,1)=2, SelectedNo(LabelNo,2)=5 and N=2.
                SelectedNo(LabelNo, N) = i

            End If

        Next i

        ' An empty choice is refused and the form stays open, leaving SelectedN unchanged.
        If N = 0 Then

            MsgOkI(MenuLabel(LabelNo) & "を選択してください。")

            Exit Sub

        End If

        SelectedN(LabelNo) = N

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

End Class
