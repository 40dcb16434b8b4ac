' Shows the shared MessW text followed by the HelpW solution text, and restores and saves the
' window layout through LoadForm and SaveForm.
Option Strict Off
Option Explicit On

Friend Class FormMess
    Inherits System.Windows.Forms.Form
    Private Sub FormMess_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)

        Me.Text = "時間番"

        Label1.Text = MessW & vbCrLf & vbCrLf & "《解決方法》" & vbCrLf & HelpW
    End Sub

    Private Sub FormMess_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' Clearing both shared strings keeps the next message from showing stale text.
        MessW = ""
        HelpW = ""
        Me.Close()
    End Sub

End Class
