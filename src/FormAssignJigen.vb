Option Strict Off
Option Explicit On

''' <summary>
''' Dialog that sets the day and period range for a cut, copy or paste of periods; it reads and
''' writes the globals GDay, GHourS and GHourE and reports the outcome to its caller through OkF.
''' </summary>
Friend Class FormAssignJigen
    Inherits System.Windows.Forms.Form

    Private Sub FormAssignJigen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        LoadForm(Me, Nothing)
        ' MenuNo is the menu tag: 1 cut, 2 copy, 3 paste.
        Me.Text = "時限移動－" & Choose(MenuNo, "切り取り", "コピー", "貼り付け")
        cmbDay.Items.Clear()
        For I = 1 To NDay : cmbDay.Items.Add(DayName(I)) : Next
        cmbHourS.Items.Clear()
        cmbHourE.Items.Clear()
        For I = 1 To NHour
            cmbHourS.Items.Add(HourName(I))
            cmbHourE.Items.Add(HourName(I))
        Next
        ' Stored values are clamped to the current counts, so a value left over from a larger
        ' timetable selects the last entry: GDay 6 with NDay 5 gives index 4.
        cmbDay.SelectedIndex = Math.Min(GDay, NDay) - 1
        cmbHourS.SelectedIndex = Math.Min(GHourS, NHour) - 1
        cmbHourE.SelectedIndex = Math.Min(GHourE, NHour) - 1
        ' A paste needs only the day and the first period; the cut block keeps its own length.
        cmbHourE.Enabled = (MenuNo <> 3)
        btnOK.Select()
    End Sub

    Private Sub FormAssignJigen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F1 opens a fixed help topic rather than one named after the window title.
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "時限移動.htm")
    End Sub

    Private Sub FormAssignJigen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every way of closing clears OkF, so Cancel, Esc or the close box all report no change to
        ' the caller.
        OkF = False
    End Sub

    Private Sub FormAssignJigen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Pairs with LoadForm in Load.
        SaveForm(Me, Nothing)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' For cut and copy the range must not run backwards: start 4 with end 2 gives indexes 3 >
        ' 1, and the dialog stays open on the start box.
        If MenuNo <> 3 And cmbHourS.SelectedIndex > cmbHourE.SelectedIndex Then
            MsgOkE("時限の範囲が正しくありません。")
            cmbHourS.Select()
            Exit Sub
        End If
        ' Combo indexes are 0-based and the globals are 1-based, hence the + 1.
        GDay = cmbDay.SelectedIndex + 1
        GHourS = cmbHourS.SelectedIndex + 1
        ' A paste leaves GHourE as it was.
        If MenuNo <> 3 Then GHourE = cmbHourE.SelectedIndex + 1
        ' FormClosing clears OkF, so it is set after Close.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
