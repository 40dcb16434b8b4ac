' Shows a titled list of labels taken from DataT or DataC, depending on MenuNo, and writes each
' entry's selection state into the 1-based SelectF array. OkF ends True only when OK closes the
' form, because the closing handler clears it and btnOK sets it after Close.
Option Strict Off
Option Explicit On
Friend Class FormSelectLabel

    Private Sub FormSelectLabel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadForm(Me, Nothing)

        Me.Text = TitleA

        List1.Font = ScreenFont

        List1.Items.Clear()

        Select Case MenuNo '標記ファイル　直接設定

            Case 5 '時間数設定　時間割生成制約関連

                For i = 1 To DNT
                    List1.Items.Add(DataT(i, 1))
                Next i

            Case 6 '時間数設定　時間割生成制約関連

                For i = 1 To DNC
                    List1.Items.Add(DataC(i, 1))
                Next i

        End Select

        ' Starts with the first entry selected, so pressing OK at once marks only SelectF(1).
        List1.SetSelected(0, True)
        List1.Select()

    End Sub

    Private Sub FormSelectLabel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' The help anchor is the window title set from TitleA.
            Help.ShowHelp(My.Forms.FormMain, HelpFile, HelpNavigator.Topic, "コマデータの並べ替え.htm#" & Me.Text)
        End If
    End Sub
    Private Sub FormSelectLabel_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        OkF = False

    End Sub
    Private Sub FormSelectLabel_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveForm(Me, Nothing)

    End Sub
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick

        ' Double-click takes the same path as OK.
        btnOK_Click(btnOK, New System.EventArgs())

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        For i = 1 To List1.Items.Count

            ' List index is 0-based and SelectF 1-based: with three entries and only the second
            ' selected, SelectF(1..3) becomes False, True, False.
            SelectF(i) = List1.GetSelected(i - 1)

        Next i

        Me.Close()
        OkF = True

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

End Class
