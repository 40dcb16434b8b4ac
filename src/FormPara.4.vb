' Edits one parameter set and its hour grids through a form, and opens a sub-dialog for four
' further kinds of settings. SetPara loads ParaCopy(SettingP) into the controls, records SettingP
' and enables controls by AP, APC and MenuNo. GetPara writes the controls back into the same entry
' only when AP equals APC and SettingP is not negative, so SetPara must run first. SetTextD and
' GetTextD share IP, JP and TextF2: SetTextD floats cmbHourG(P) over the current cell and sets
' TextF2, and GetTextD copies the text back only while TextF2 is set. The sub-dialog buttons set
' WriteF only when both OkF and FormParaSub.ChangeF are true after the dialog closes.
Option Strict Off
Option Explicit On

Partial Friend Class FormPara

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the in-place editor for grid P. With KeyA zero it shows the cell's value with the list
    ''' dropped down; otherwise the typed character starts the text.
    ''' </summary>
    Private Sub SetTextD(ByRef P As Integer, Optional ByRef KeyA As Integer = 0)
        Dim s As String
        Dim r As Drawing.Rectangle
        ' IP and JP are kept 1-based; GetTextD subtracts 1 to write back to this same cell, so
        ' they must not change between the two calls.
        IP = dgvHour(P).CurrentCell.RowIndex + 1
        JP = dgvHour(P).CurrentCell.ColumnIndex + 1

        r = dgvHour(P).GetCellDisplayRectangle(JP - 1, IP - 1, False)
        ' The combo is placed at the cell's on-screen rectangle, offset by the grid's own
        ' position, and made 16 pixels wider than the cell.
        cmbHourG(P).SetBounds(dgvHour(P).Left + r.Left, dgvHour(P).Top + r.Top, r.Width + 16, r.Height)

        If KeyA = 0 Then
            s = dgvHour(P).CurrentCell.Value
            ' A non-empty cell value replaces the combo text; an empty cell leaves whatever text
            ' the combo already holds.
            If s > "" Then
                cmbHourG(P).Text = s
            End If
            cmbHourG(P).DroppedDown = True
            cmbHourG(P).Visible = True
            cmbHourG(P).Select()
        Else
            cmbHourG(P).Text = Chr(KeyA)
            cmbHourG(P).Visible = True
            cmbHourG(P).Select()
            ' The caret goes after the single typed character, so further keystrokes append to it.
            cmbHourG(P).SelectionStart = 1
            cmbHourG(P).SelectionLength = 0
        End If
        ' While editing, the form has no CancelButton, so Escape does not fire btnCancel; GetTextD
        ' restores it.
        CancelButton = Nothing
        TextF2 = True

    End Sub
    Private Sub GetTextD(ByRef P As Integer)
        ' Once TextF2 is cleared, repeated calls do nothing until SetTextD opens the editor again.
        If TextF2 = False Then Exit Sub
        ' CheckTextLeave runs on the combo text with the P-th low and high limits before the text
        ' is copied into the cell.
        CheckTextLeave(cmbHourG(P).Text, HourL(P), HourH(P), 0)
        dgvHour(P).Rows(IP - 1).Cells(JP - 1).Value = cmbHourG(P).Text
        TextF2 = False
        cmbHourG(P).Visible = False
        CancelButton = btnCancel
    End Sub
    Private Sub SetPara()
        Dim P, I, J As Integer
        Dim S As String
        ' Help text depends on AP; AP 4 shows no help.
        Select Case AP
            Case Is = 1
                LabelHelp.Text = "コマの割付は割付条件を数個使用し、徐々に条件を緩く設定します。" & vbNewLine & "《例》" & vbNewLine & "" & ChrW(12288) & "①：許容できる条件" & vbNewLine & "" & ChrW(12288) & "②：緩い条件" & vbNewLine & "この例の場合は、まず①の条件で割付を行い、割付ができなかった場合に再度②の条件で割付を行います。"
            Case Is = 2
                LabelHelp.Text = "適正化は徐々に条件を厳しくしながら数回に分けて行います。まず、必ず満たしてほしい条件で適正化を行い、続いて、可能ならば満たしてほしい条件を付け加えて適正化を行います。"
            Case Is = 3
                LabelHelp.Text = "適正化は徐々に条件を厳しくしながら数回に分けて行います。" & vbNewLine & "《例》" & vbNewLine & "" & ChrW(12288) & "①：必ず満たしてほしい条件" & vbNewLine & "" & ChrW(12288) & "②：条件① ＋ 可能ならば満たしてほしい条件"
            Case Is = 4
                LabelHelp.Text = ""
            Case Is = 5
                LabelHelp.Text = "次の３種類くらいの条件を用意しておき、必要に応じて使い分けます。" & vbNewLine & "《例》" & vbNewLine & "" & ChrW(12288) & "①：理想的な条件" & vbNewLine & "" & ChrW(12288) & "②：許容できる条件" & vbNewLine & "" & ChrW(12288) & "③：最も緩い条件"
            Case Is = 6
                LabelHelp.Text = "割付条件を数個使用し、徐々に条件を緩く設定します。" & vbNewLine & "《例》" & vbNewLine & "" & ChrW(12288) & "①：理想的な条件" & vbNewLine & "" & ChrW(12288) & "②：許容できる条件"
        End Select

        ' The title joins the selector text, a dash, KNum of the group position and the name in
        ' row ParaGroupPos(AP) - 1, since positions are 1-based.
        S = cmbPara.Text & "－" & KNum(ParaGroupPos(AP)) & dgvParaName.Rows(ParaGroupPos(AP) - 1).Cells(0).Value
        If AP <> APC Then
            S = S & "（参照）"
        End If
        grpM.Text = S

        ' These two are enabled again only for AP 4 with MenuNo 1.
        chkPara(13).Enabled = False
        cmbTDMin.Enabled = False
        ' When AP differs from APC the set is shown for reference only: editing and OK are off and
        ' only Back is available.
        If AP <> APC Then
            btnBack.Enabled = True
            btnPaste.Enabled = False
            btnInit.Enabled = False
            btnOK.Enabled = False
            LabelKX.Enabled = False
            cmbKX.Enabled = False
            grpT.Enabled = False
            grpC.Enabled = False
            grpF.Enabled = False
            chkPara(10).Enabled = False
        Else
            btnBack.Enabled = False
            btnPaste.Enabled = ParaCopyF
            btnInit.Enabled = True
            btnOK.Enabled = True
            If AP <> 4 Then
                LabelKX.Enabled = True
                cmbKX.Enabled = True
                grpT.Enabled = True
                grpC.Enabled = True
                grpF.Enabled = True
                chkPara(10).Enabled = True
            Else
                LabelKX.Enabled = False
                cmbKX.Enabled = False
                chkPara(10).Enabled = False
                ' For AP 4 one group is enabled per MenuNo; any other MenuNo leaves the groups as
                ' they were.
                Select Case MenuNo
                    Case Is = 1
                        grpT.Enabled = True
                        grpC.Enabled = False
                        grpF.Enabled = False
                        chkPara(13).Enabled = True
                        cmbTDMin.Enabled = True
                    Case Is = 2
                        grpT.Enabled = False
                        grpC.Enabled = True
                        grpF.Enabled = False
                    Case Is = 3
                        grpT.Enabled = False
                        grpC.Enabled = False
                        grpF.Enabled = True
                End Select
            End If
        End If

        ' Flat index of the set. For example, ParaGroupTop 10 and ParaGroupPos 3 give 12.
        SettingP = ParaGroupTop(AP) + ParaGroupPos(AP) - 1

        With ParaCopy(SettingP)

            For P = 0 To 19
                chkPara(P).Checked = .CheckF(P)
            Next
            ' Each loop option follows its parent checkbox, but only while grpC is enabled;
            ' otherwise its Enabled state is left unchanged.
            If grpC.Enabled = True Then
                chkCLoop.Enabled = chkPara(4).Checked
                chkLoopK.Enabled = chkPara(15).Checked
                chkLoopS.Enabled = chkPara(17).Checked
            End If
            cmbKX.Text = .KX

            ' Element 0 is clamped to NHour or NDay before it becomes a SelectedIndex; this writes
            ' the clamp into ParaCopy itself. With NHour 6, TDTot(0) = 8 becomes 6.
            If .TDTot(0) > NHour Then .TDTot(0) = NHour
            If .TDCont(0) > NHour Then .TDCont(0) = NHour
            If .TPTot(0) > NDay Then .TPTot(0) = NDay
            If .TPCont(0) > NDay Then .TPCont(0) = NDay
            If .CPUnder(0) > NDay Then .CPUnder(0) = NDay

            cmbTDTot.SelectedIndex = .TDTot(0)
            cmbTDCont.SelectedIndex = .TDCont(0)
            cmbTPTot.SelectedIndex = .TPTot(0)
            cmbTPCont.SelectedIndex = .TPCont(0)
            cmbCPUnder.SelectedIndex = .CPUnder(0)

            ' TD arrays hold one value per day (1..NDay), and TP and CP arrays hold one per hour
            ' (1..NHour), each in one grid column.
            For P = 1 To NDay
                dgvTDTot.Rows(0).Cells(P - 1).Value = .TDTot(P)
                dgvTDCont.Rows(0).Cells(P - 1).Value = .TDCont(P)
            Next
            For P = 1 To NHour
                dgvTPTot.Rows(0).Cells(P - 1).Value = .TPTot(P)
                dgvTPCont.Rows(0).Cells(P - 1).Value = .TPCont(P)
                dgvCPUnder.Rows(0).Cells(P - 1).Value = .CPUnder(P)
            Next
            ' Width is 8 character widths plus 4 per span, plus 2; NSpan 3 gives 20 *
            ' FormCharWidth + 2.
            dgvAfter.Width = (8 + 4 * (.NSpan)) * FormCharWidth + 2
            dgvAfter.ColumnCount = .NSpan
            dgvAfter.ClearSelection()
            For P = 1 To .NSpan
                dgvAfter.Columns(P - 1).Width = 4 * FormCharWidth
                dgvAfter.Columns(P - 1).HeaderCell.Value = P.ToString
                dgvAfter.Rows(0).Cells(P - 1).Value = .SAfter(P)
            Next
            cmbCDCont.Text = .CDCont
            cmbSepaSN.Text = .SepaSN
            cmbSepaKN.Text = .SepaKN
            cmbNSpan.Text = .NSpan
            cmbTDMin.Text = .TDMin

            chkCLoop.Checked = .CLoopF
            chkLoopK.Checked = .LoopKF
            chkLoopS.Checked = .LoopSF

            chkTDContPlus.Checked = .TDContPlusF
            cmbTDContPLus.Text = .TDContPlus
            chkTPara.Checked = .TParaF
        End With
    End Sub
    ''' <summary>
    ''' Selected index 0 makes grid Index editable in black; any other index greys it out and
    ''' disables it.
    ''' </summary>
    Private Sub SetGrid(ByVal Index As Integer)
        Dim C As Integer
        Dim GN As Integer
        Dim GC As Color
        GN = dgvHour(Index).ColumnCount
        If cmbHour(Index).SelectedIndex = 0 Then
            For C = 1 To GN
                dgvHour(Index).Rows(0).Cells(C - 1).Style.ForeColor = Color.Black
            Next
            dgvHour(Index).Enabled = True
        Else
            For C = 1 To GN
                dgvHour(Index).Rows(0).Cells(C - 1).Style.ForeColor = Color.Gray
            Next
            dgvHour(Index).Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reverses SetPara, converting text and cell values with IVal and taking element 0 from the
    ''' combo SelectedIndex values.
    ''' </summary>
    Private Sub GetPara()
        Dim C, I, J As Integer
        Dim AllClearF As Boolean

        AllClearF = True
        ' Skips saving when no set is loaded, or when the shown set is only a reference.
        If SettingP < 0 Then Exit Sub
        If AP <> APC Then Exit Sub

        With ParaCopy(SettingP)
            For C = 0 To 19
                .CheckF(C) = chkPara(C).Checked
            Next

            .KX = IVal(cmbKX.Text)

            .TDTot(0) = cmbTDTot.SelectedIndex
            .TDCont(0) = cmbTDCont.SelectedIndex
            .TPTot(0) = cmbTPTot.SelectedIndex
            .TPCont(0) = cmbTPCont.SelectedIndex
            .CPUnder(0) = cmbCPUnder.SelectedIndex
            For C = 1 To NDay
                .TDTot(C) = IVal(dgvTDTot.Rows(0).Cells(C - 1).Value)
                .TDCont(C) = IVal(dgvTDCont.Rows(0).Cells(C - 1).Value)
            Next
            For C = 1 To NHour
                .TPTot(C) = IVal(dgvTPTot.Rows(0).Cells(C - 1).Value)
                .TPCont(C) = IVal(dgvTPCont.Rows(0).Cells(C - 1).Value)
                .CPUnder(C) = IVal(dgvCPUnder.Rows(0).Cells(C - 1).Value)
            Next
            .TDMin = IVal(cmbTDMin.Text)
            ' NSpan is stored before it bounds the SAfter loop, so the loop reads as many dgvAfter
            ' columns as the combo states.
            .NSpan = IVal(cmbNSpan.Text)
            For C = 1 To .NSpan
                .SAfter(C) = IVal(dgvAfter.Rows(0).Cells(C - 1).Value)
            Next
            .CDCont = IVal(cmbCDCont.Text)
            .SepaSN = IVal(cmbSepaSN.Text)
            .SepaKN = IVal(cmbSepaKN.Text)

            .CLoopF = chkCLoop.Checked
            .LoopKF = chkLoopK.Checked
            .LoopSF = chkLoopS.Checked
            .TDContPlusF = chkTDContPlus.Checked
            .TDContPlus = IVal(cmbTDContPLus.Text)
            .TParaF = chkTPara.Checked
        End With
    End Sub
    ''' <summary>
    ''' FormNo chooses which settings FormParaSub shows; the same pattern holds for modes 2 to 4.
    ''' </summary>
    Private Sub btnParaT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnParaT.Click
        FormParaSub.FormNo = 1
        FormParaSub.ShowDialog()
        If OkF = True And FormParaSub.ChangeF = True Then
            WriteF = True
        End If
    End Sub
    Private Sub btnParaS_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnParaS.Click
        Dim I, J As Integer
        ' DF snapshots columns 2 and 3 of DataS for rows 1..NS, so they can be restored if
        ' recomputing fails.
        Dim DF(300, 1) As String
        Dim NCRSave As Integer
        Dim E As DataException
        For I = 1 To NS
            DF(I, 0) = DataS(I, 2)
            DF(I, 1) = DataS(I, 3)
        Next
        FormParaSub.FormNo = 2
        FormParaSub.ShowDialog()
        If OkF = True And FormParaSub.ChangeF = True Then
            Try
                ' NCR is copied to DNCR before SetDKS and SetKS, and is taken back from DNCR
                ' afterwards, with VNCR kept equal to it.
                DNCR = NCR
                SetDKS(0, 0)
                SetKS()
                NCR = DNCR
                VNCR = NCR
                WriteF = True
            Catch E
                For I = 1 To NS
                    DataS(I, 2) = DF(I, 0)
                    DataS(I, 3) = DF(I, 1)
                Next
                DNCR = NCR
                SetDKS(0, 0)
            End Try
        End If
    End Sub
    Private Sub btnParaL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnParaL.Click
        FormParaSub.FormNo = 3
        FormParaSub.ShowDialog()
        If OkF = True And FormParaSub.ChangeF = True Then
            ' ChangedSBLF is set before SetSBL runs.
            ChangedSBLF = True
            SetSBL()
            WriteF = True
        End If
    End Sub
    Private Sub btnParaF_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnParaF.Click
        FormParaSub.FormNo = 4
        FormParaSub.ShowDialog()
        If OkF = True And FormParaSub.ChangeF = True Then
            WriteF = True
        End If
    End Sub

End Class
