' Lets the user pick one list entry, returning its 1-based position in PA and setting OkF only
' when OK is used.
Option Strict Off
Option Explicit On
Friend Class FormSelectDH

    Private Sub FormSelectDH_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadForm(Me, Nothing)
        List1.Font = ScreenFont
        List1.Select()

    End Sub
    
    Private Sub FormSelectDH_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Every close, Cancel or close box included, clears OkF first.
        OkF = False

    End Sub
    Private Sub FormSelectDH_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SaveForm(Me, Nothing)

    End Sub
    Private Sub List1_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles List1.DoubleClick

        btnOK_Click(btnOK, New System.EventArgs())

    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        ' SelectedIndex is 0-based, so the first entry gives PA 1; no selection gives PA 0.
        PA = List1.SelectedIndex + 1

        Me.Close()
        ' Must follow Close, whose FormClosing handler would otherwise reset OkF to False.
        OkF = True

    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

End Class
