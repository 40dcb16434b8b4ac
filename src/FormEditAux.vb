' A dialog that edits the shared placement string AData for a block of Jisuu consecutive periods.
' AData takes one of four forms: a day-and-hour code (fixed), "*" (continuous) or "+" (linked),
' each optionally followed by one hour code, or empty (no constraint). Load decodes AData into the
' option buttons and combos, then disables the options that Jisuu, ModeNo and LinkF do not allow.
' OK validates the choices, re-encodes AData and sets OkF. The caller must set Jisuu and LinkF
' before the form loads and read OkF after it closes.
Option Strict Off
Option Explicit On

Friend Class FormEditAux
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Number of consecutive periods in the block. Load reads it, so the caller must set it before
    ''' showing the form.
    ''' </summary>
    Public Jisuu As Integer
    ''' <summary>
    ''' Set by the caller to allow the linked option. When False, optLink is disabled and a linked
    ''' AData falls back to another option.
    ''' </summary>
    Public LinkF As Boolean

    '固定・連続指定のロード
    Private Sub FormEditAux_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim Wj, i, n0, n1 As Integer
        Dim F10 As Boolean
        Dim S1 As String

        LoadForm(Me, Nothing)

        'AdjustControlのための使い回し
        Dim s As Integer = 1
        ' Both fixed combos share one running s. It is reset to 1 before each of the other label
        ' and combo pairs.
        AdjustControl(Me.lblFix, Me.cmbFixD, s)
        AdjustControl(Me.lblFix, Me.cmbFixH, s)
        s = 1
        AdjustControl(Me.chkCont, Me.cmbContH, s)
        s = 1
        AdjustControl(Me.chkLink, Me.cmbLinkH, s)

        ' The combo lists are filled only while AuxIniF is set, and the flag is then cleared.
        ' Later openings keep the previous selections as defaults.
        If (AuxIniF = True) Then
            '固定コマデータ

            Me.cmbFixD.Items.Clear()
            For i = 1 To NDay
                Me.cmbFixD.Items.Add(DayName(i))
            Next i

            Me.cmbFixH.Items.Clear()
            For i = 1 To NHour
                Me.cmbFixH.Items.Add(HourName(i))
            Next i

            Me.cmbContH.Items.Clear()
            Me.cmbLinkH.Items.Clear()
            ' The continuous and linked combos hold only NHour-1 entries. Entry h marks the
            ' boundary after hour h, so the last hour can never be chosen.
            For i = 1 To NHour - 1
                Me.cmbContH.Items.Add(HourName(i))
                Me.cmbLinkH.Items.Add(HourName(i))
            Next i

            Me.cmbFixD.SelectedIndex = 0
            Me.cmbFixH.SelectedIndex = 0
            ' The boundary defaults to LunchP when it is a usable boundary. For example, with
            ' NHour=6 and LunchP=4, index 3 selects HourName(4).
            If LunchP > 0 And LunchP < NHour Then
                Me.cmbContH.SelectedIndex = LunchP - 1
                Me.cmbLinkH.SelectedIndex = LunchP - 1
            Else
                Me.cmbContH.SelectedIndex = 0
                Me.cmbLinkH.SelectedIndex = 0
            End If

            AuxIniF = False
        End If

        'オプションデータ
        Wj = AData.Length

        F10 = False
        If (Wj > 0) Then
            S1 = Strings.Left(AData, 1)
            If (S1 = "*") Then
                Me.optCont.Checked = True
                ' "*" alone means continuous with no boundary. "*" plus one hour code selects that
                ' boundary. Anything longer is reported as bad data.
                Select Case Wj
                    Case 1
                        Me.chkCont.Checked = False
                    Case 2
                        n1 = DHVal(Mid(AData, 2, 1))
                        ' An out-of-range boundary is replaced by hour 1 and flagged, so the combo
                        ' index stays valid.
                        If ((n1 < 1) Or (n1 > NHour - 1)) Then
                            n1 = 1
                            F10 = True
                        End If
                        Me.chkCont.Checked = True
                        Me.cmbContH.SelectedIndex = n1 - 1
                    Case Else
                        Me.chkCont.Checked = False
                        F10 = True
                End Select
            ElseIf (S1 = "+") Then
                Me.optLink.Checked = True
                Select Case Wj
                    Case 1
                        Me.chkLink.Checked = False
                    Case 2
                        n1 = DHVal(Mid(AData, 2, 1))
                        If ((n1 < 1) Or (n1 > NHour - 1)) Then
                            n1 = 1
                            F10 = True
                        End If
                        Me.chkLink.Checked = True
                        Me.cmbLinkH.SelectedIndex = n1 - 1
                    Case Else
                        Me.chkLink.Checked = False
                        F10 = True
                End Select
            Else
                ' ChangeDHVal returns day n0 = 0 when AData cannot be read as a day and hour. Both
                ' values then default to 1.
                Call ChangeDHVal(AData, n0, n1)
                If (n0 = 0) Then
                    n0 = 1
                    n1 = 1
                    F10 = True
                End If
                ' This rejects a block that would run past the last hour. With NHour=6 and
                ' Jisuu=2, n1=5 gives 7, which is accepted, while n1=6 gives 8 > 7 and resets to
                ' hour 1.
                If n1 + Jisuu > NHour + 1 Then
                    n1 = 1
                    F10 = True
                End If
                Me.optFix.Checked = True
                Me.cmbFixD.SelectedIndex = n0 - 1
                Me.cmbFixH.SelectedIndex = n1 - 1
            End If
            ' All decoding problems produce a single message after the best-effort values have
            ' been applied.
            If (F10 = True) Then
                MsgOkE("データに誤りがありました。")
            End If
        Else
            ' An empty 指定 opens as 指定なし, whatever the dialog showed before.
            Me.optFree.Checked = True : Me.chkCont.Checked = False : Me.chkLink.Checked = False
        End If

        ' Fixed placement needs ModeNo 1 and a block no longer than a day. Otherwise a fixed AData
        ' is shown as continuous.
        If (ModeNo = 1) And Jisuu <= NHour Then
            Me.optFix.Enabled = True
        Else
            Me.optFix.Enabled = False
            If (Me.optFix.Checked = True) Then Me.optCont.Checked = True
        End If

        '連続・連結指定については、複数コマ指定の場合に限る。
        If (Jisuu <= NHour) Then
            Me.optCont.Enabled = True
            If (Me.optCont.Checked = True And Jisuu > 1) Then
                Me.chkCont.Enabled = True
                Me.cmbContH.Enabled = True
            Else
                Me.chkCont.Enabled = False
                Me.cmbContH.Enabled = False
            End If
        Else
            ' A block longer than NHour cannot be continuous. The fixed option is also disabled in
            ' that case, so the fallback in practice is linked, which the LinkF check below may
            ' push further to Free.
            Me.optCont.Enabled = False
            If (Me.optCont.Checked = True) Then
                If Me.optFix.Enabled Then
                    Me.optFix.Checked = True
                Else
                    Me.optLink.Checked = True
                End If
            End If
        End If

        If LinkF Then
            Me.optLink.Enabled = True
            ' The boundary controls need Jisuu > 1, because a single period has nothing to split.
            If (Me.optLink.Checked = True And Jisuu > 1) Then
                Me.chkLink.Enabled = True
                Me.cmbLinkH.Enabled = True
            Else
                Me.chkLink.Enabled = False
                Me.cmbLinkH.Enabled = False
            End If
        Else
            Me.optLink.Enabled = False
            If (Me.optLink.Checked = True) Then
                If Me.optFix.Enabled Then
                    Me.optFix.Checked = True
                ElseIf Me.optCont.Enabled Then
                    Me.optCont.Checked = True
                Else
                    Me.optFree.Checked = True
                End If
            End If
        End If


        ' Focus goes to whichever option survived the fallbacks above.
        If Me.optFix.Checked Then
            Me.optFix.Select()
        ElseIf Me.optCont.Checked Then
            Me.optCont.Select()
        ElseIf Me.optLink.Checked Then
            Me.optLink.Select()
        Else
            Me.optFree.Select()
        End If

    End Sub

    'ヘルプ表示
    Private Sub FormEditAux_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode

        If KeyCode = System.Windows.Forms.Keys.F1 Then
            System.Windows.Forms.Help.ShowHelp(My.Forms.FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, "コマデータ.htm#指定")
        End If
    End Sub

    Private Sub FormEditAux_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every close path clears OkF first, including Cancel and the title-bar close button.
        OkF = False
    End Sub

    Private Sub FormEditAux_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    'オプションのチェック対応
    Private Sub optFix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optFix.CheckedChanged
        Me.cmbFixD.Enabled = optFix.Checked
        Me.cmbFixH.Enabled = optFix.Checked
    End Sub

    Private Sub optCont_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCont.CheckedChanged
        ' Fires whenever the option changes. A single-period block always keeps the checkbox and
        ' combo disabled.
        Me.chkCont.Enabled = optCont.Checked
        If Jisuu > 1 Then
            Me.chkCont.Enabled = optCont.Checked
            Me.cmbContH.Enabled = optCont.Checked
        Else
            Me.chkCont.Enabled = False
            Me.cmbContH.Enabled = False
        End If
    End Sub

    Private Sub optLink_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLink.CheckedChanged
        Me.chkLink.Enabled = optLink.Checked
        If Jisuu > 1 Then
            Me.chkLink.Enabled = optLink.Checked
            Me.cmbLinkH.Enabled = optLink.Checked
        Else
            Me.chkLink.Enabled = False
            Me.cmbLinkH.Enabled = False
        End If
    End Sub

    'OK処理
    Private Sub btnOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click

        Dim d, h As Integer

        If (Me.optFix.Checked = True) Then
            d = Me.cmbFixD.SelectedIndex + 1
            h = Me.cmbFixH.SelectedIndex + 1
            ' The block's last period, h+Jisuu-1, must not pass that day's last hour. With
            ' DayHour(d)=4 and h=3, Jisuu=2 passes and Jisuu=3 fails. A failed check exits without
            ' closing, so the dialog stays open.
            If (h + Jisuu - 1 > DayHour(d)) Then
                MsgOkE(DayName(d) + "曜日は" + HourName(DayHour(d)) + "限までですので、指定された時限には固定できません。")
                Exit Sub
            End If
            AData = ChangeDHString(d, h)
        End If

        If (Me.optCont.Checked = True) Then
            AData = "*"
            ' The checkbox counts only while enabled, so a checked state left over from an earlier
            ' session is ignored when Jisuu is 1.
            If (Me.chkCont.Enabled = True And Me.chkCont.Checked = True) Then
                h = Me.cmbContH.SelectedIndex + 1
                ' The block must fit entirely before or entirely after the boundary. With NHour=6
                ' and h=4, there are 4 periods before and 2 after, so Jisuu=5 is rejected and
                ' Jisuu=3 is accepted.
                If (Jisuu > h And Jisuu > NHour - h) Then
                    MsgOkE("指定された時限をまたがないようにはできません。")
                    Exit Sub
                End If
                AData = AData + DHString(h)
            End If
        End If

        If (Me.optLink.Checked = True) Then
            AData = "+"
            ' The linked option applies no size check to its boundary.
            If (Me.chkLink.Enabled = True And Me.chkLink.Checked = True) Then
                h = Me.cmbLinkH.SelectedIndex + 1
                AData = AData + DHString(h)
            End If
        End If

        If (Me.optFree.Checked) Then
            AData = ""
        End If

        ' FormClosing resets OkF during Close, so OkF must be set after it. In the reverse order,
        ' OK would also report False.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
