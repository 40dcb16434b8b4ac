' Dialog for choosing a pause position up to UNA, which it hands back to the caller through shared
' variables. On load it restores the saved layout, selects the last position, and disables the
' criteria checkboxes and the number box until their option is chosen. OK sets PauseKomaNo and
' PauseF, closes, and only then sets OkF to True. Any other way of closing leaves OkF False,
' because FormClosing clears it. Min is the lower bound for both the scan and the typed number.
Imports VB = Microsoft.VisualBasic
Friend Class FormAssignPause
    Inherits System.Windows.Forms.Form

    Public Min As Integer

    Private Sub FormAssignPause_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        AdjustControl(optPauseNo, txtPauseNo, 1)
        optLast.Checked = True
        chkSentaku.Enabled = False
        chkTokubetu.Enabled = False
        chkRenzoku.Enabled = False
        chkRenketu.Enabled = False
        chkKotei.Enabled = False

        txtPauseNo.Enabled = False
        ' Prefills the box with the last position, so switching to the number option starts from a
        ' valid value.
        txtPauseNo.Text = UNA
        btnOK.Select()

    End Sub

    Private Sub FormAssignPause_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.F1
                Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "コマの割付.htm")
        End Select
    End Sub

    Private Sub FormAssignPause_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' This runs during every Close, including the one in btnOK_Click, so OkF must be set after
        ' closing.
        OkF = False
    End Sub

    Private Sub FormAssignPause_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub optPauseKoma_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPauseKoma.CheckedChanged
        If optPauseKoma.Checked Then
            chkSentaku.Enabled = True
            chkTokubetu.Enabled = True
            chkRenzoku.Enabled = True
            chkRenketu.Enabled = True
            chkKotei.Enabled = True
        Else
            chkSentaku.Enabled = False
            chkTokubetu.Enabled = False
            chkRenzoku.Enabled = False
            chkRenketu.Enabled = False
            chkKotei.Enabled = False
        End If
    End Sub

    Private Sub optPauseNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPauseNo.CheckedChanged
        If optPauseNo.Checked Then
            txtPauseNo.Enabled = True
        Else
            txtPauseNo.Enabled = False
        End If
    End Sub

    '空白欄なら最大値を表示
    Private Sub Text1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPauseNo.Leave
        With txtPauseNo
            CheckTextLeave(.Text, Min, UNA, 0)
        End With
    End Sub

    'クリックしたら全選択
    Private Sub Text1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPauseNo.MouseDown
        txtPauseNo.SelectionStart = 0
        txtPauseNo.SelectionLength = Len(txtPauseNo.Text)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        Dim i, U As Integer
        Dim st, kt, rz, rk, ko As Boolean

        If optPauseKoma.Checked Then
            st = chkSentaku.Checked
            kt = chkTokubetu.Checked
            rz = chkRenzoku.Checked
            rk = chkRenketu.Checked
            ko = chkKotei.Checked
            i = Min
            PauseKomaNo = 0
            ' Keeps the highest index from Min to UNA that matches any ticked criterion. Entry i
            ' heads a block of DBQ(i)+1 entries. Without kt the scan jumps past the whole block,
            ' so with Min=1 and DBQ(1)=2 the next entry checked is 4.
            Do While i <= UNA
                If st And DBQ(i) > 0 Then PauseKomaNo = i
                If rz And DBH(i) > 0 Then PauseKomaNo = i
                If rk And DLN(i) > 0 Then PauseKomaNo = i
                If ko And DLU(i) \ 100 > 0 Then PauseKomaNo = i
                U = DBQ(i)
                If kt Then
                    ' With kt ticked, every entry in the block is tested on DAF, and i still
                    ' advances by DBQ(i)+1 overall.
                    For j As Integer = 0 To U
                        If DAF(i) > 0 Then PauseKomaNo = i
                        i += 1
                    Next
                Else
                    i += U + 1
                End If
            Loop
            ' When nothing matches, the dialog stays open and OkF is left False.
            If PauseKomaNo = 0 Then
                MsgOkE("割付するコマがありません。")
                Exit Sub
            End If
        End If
        If optPauseNo.Checked Then PauseKomaNo = IVal(txtPauseNo.Text)
        If optLast.Checked Then PauseKomaNo = UNA
        PauseF = chkPassKoma.Checked
        Me.Close()
        ' Set after Me.Close, because closing runs FormClosing, which would reset it to False.
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
