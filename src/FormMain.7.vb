' Handles the main form's menu, pop-up menu and toolbar events, and switches the window between
' data entry (ModeNo 1) and timetable editing (modes 2 and 3). Most handlers read the clicked
' item's Tag and either dispatch on it or pass it on through shared fields such as MenuNo, TitleA
' and OkF, which the dialogs they open then read. SetTTA suspends timetable editing to add data,
' recording the names of the closed MDI children in FormName so that EndTTA can reopen them. The
' undo menus are rebuilt from circular history arrays: DoMenu/DoIndex in data mode and
' DoNo/DoP/Shiori in timetable mode.
Option Strict Off
Option Explicit On
Partial Friend Class FormMain
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tags below 3 start assigning periods. The tag is stored in MenuNo for PushTry, and the title
    ''' is the item text without its parenthesised accelerator. While UsableB is false, the handler
    ''' shows the trial-expired message and returns. Tag 4 returns to data entry.
    ''' </summary>
    Private Sub MenuMTry_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTryNew.Click, mnuTryContinue.Click, mnuToData.Click
        Dim Index As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender
        Index = eventSender_CC.Tag

        Select Case Index
            Case Is < 3
                If UsableB = False Then
                    MsgOkI("試用期間を過ぎたため、コマの新規割付はできません。")
                    Exit Sub
                End If

                MenuNo = Index
                TitleA = "コマの割付－" & GetTitle(eventSender_CC.Text)
                PushTry()
            Case 4
                ' QuerySaveTTX reports through OkF, and false stops the switch before any state is
                ' touched.
                QuerySaveTTX()
                If OkF = False Then
                    Exit Sub
                End If
                WriteF = False
                ClearTT3()
                ModeNo = 1
                ChangeToD()
                ' Each UN* count is copied into its DN* counterpart, and the VN* counts are
                ' zeroed. SetTTA instead sets the same VN* fields to the current N* counts before
                ' opening the same edit form.
                DNT = UNT
                DNC = UNC
                DNF = UNF
                DNR = UNR
                DNS = UNS
                DNB = UNB
                DNA = UNA
                DNL = UNL
                DNCR = UNCR
                DNH = UNH
                DNFH = UNFH
                VNT = 0
                VNC = 0
                VNF = 0
                VNR = 0
                VNS = 0
                VNB = 0
                VNA = 0
                VNL = 0
                VNCR = 0
                VNH = 0
                VNFH = 0
                FormEditShow(7)
        End Select
    End Sub


    ''' <summary>
    ''' TitleA is set for every tag before dispatch. Tag 8 corrects the active label form. Tag 9
    ''' starts a row move: the selection goes into PA/PB, a blank row is appended as a possible
    ''' target, the user is asked for the destination, and MoveF is raised. Tag 11 enters mode 3
    ''' through SetTTA.
    ''' </summary>
    Private Sub MenuM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuChangeName.Click, mnuChangeOrder.Click, mnuAddData.Click 
		Dim Index As Integer
		Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        Index = eventSender_CC.Tag
        TitleA = GetTitle(eventSender_CC.Text)
        Select Case Index
            Case 8
                FormLabelA(ActiveFormLabelNo).CorrectLabel()
            Case 9
                Dim W_Form As FormLabel = FormLabelA(ActiveFormLabelNo)
                GetSelectRows(W_Form.DataGridView1, PA, PB)
                W_Form.DataGridView1.RowCount = W_Form.DataGridView1.RowCount + 1
                SetMess("移動先を指定してください。")
                W_Form.MoveF = True
            Case 11
                ModeNo = 3
                UpKomaF = False
                SetTTA()
        End Select
    End Sub

	
	Private Sub MenuMP_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintTableT.Click, mnuPrintTableC.Click, mnuPrintTableF.Click, mnuPrintTableT1.Click, mnuPrintTableC1.Click, mnuPrintTableF1.Click, mnuPrintB.Click

        MenuMPrint(eventSender)

    End Sub

    ''' <summary>
    ''' FormPrintM is shown modally after MenuNo and TitleA are set, so both must be assigned first.
    ''' The title is the item text up to its "(" with the word for "print" appended.
    ''' </summary>
    Private Sub MenuMPrint(ByVal eventSender As System.Windows.Forms.ToolStripMenuItem)
        Dim Index As Integer

        Index = eventSender.Tag
        MenuNo = Index
        TitleA = GetTitle(eventSender.Text) & "印刷"
        FormPrintM.ShowDialog()
    End Sub
	
	''' <summary>
	''' Forwards the tag to MenuModify on the form picked by ActiveFormModifyNo (1 T, 2 C, 3 F, 4
	''' MT, 5 MC). Any other value does nothing.
	''' </summary>
	Private Sub MenuModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMove.Click, mnuMoveSearch.Click, mnuPopUp.Click, mnuFix.Click, mnuFlex.Click, mnuSuppress.Click, mnuPushDown.Click, mnuPushSearch.Click, mnuPushManual.Click, mnuKomaRepair.Click, mnuKomaCopy.Click, mnuKomaScrap.Click, mnuPushStrong.Click, mnuMoveStrong.Click, mnuMoveManual.Click
		Dim Index As Integer
		Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender


        Index = eventSender_CC.Tag
        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.MenuModify(Index)
            Case 2
                FormModifyC.MenuModify(Index)
            Case 3
                FormModifyF.MenuModify(Index)
            Case 4
                FormModifyMT.MenuModify(Index)
            Case 5
                FormModifyMC.MenuModify(Index)
        End Select
    End Sub
	
	Private Sub MenuG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGPopUp.Click, mnuGFix.Click, mnuGFixCancel.Click, mnuGFlex.Click, mnuGFlexCancel.Click, mnuGPush.Click, mnuGRepair.Click, mnuGReproduce.Click, mnuGScrap.Click
		Dim Index As Integer
		Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

		Index = eventSender_CC.Tag
		MenuGDo((Index))
	End Sub

	''' <summary>
	''' Same dispatch as MenuModify_Click, for the pop-up menu items.
	''' </summary>
	Private Sub PopUpMenuM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumMove.Click, pumMoveSearch.Click, pumPopUp.Click, pumFix.Click, pumNonFix.Click, pumFlex.Click, pumNonFlex.Click, pumSuppress.Click, pumNonSuppress.Click, pumPushDown.Click, pumPushSearch.Click, pumPushManual.Click, pumKomaRepair.Click, pumKomaCopy.Click, pumKomaScrap.Click, pumPushStrong.Click, pumMoveStrong.Click, pumMoveManual.Click
        Dim Index As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        Index = eventSender_CC.Tag
        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.MenuModify(Index)
            Case 2
                FormModifyC.MenuModify(Index)
            Case 3
                FormModifyF.MenuModify(Index)
            Case 4
                FormModifyMT.MenuModify(Index)
            Case 5
                FormModifyMC.MenuModify(Index)
        End Select
    End Sub


    Private Sub pumUpKomaPush_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumUpKomaPush.Click


        PushKoma()

    End Sub


    Private Sub pumUpKomaRepair_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumUpKomaRepair.Click

        RepairKoma()

    End Sub


    Private Sub pumUpKomaCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumUpKomaCopy.Click

        CopyKoma()
    End Sub


    Private Sub pumUpKomaScrap_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumUpKomaScrap.Click

        ScrapKoma()
    End Sub


    ''' <summary>
    ''' If the form is already loaded, SetData refreshes it in place; otherwise Show opens it.
    ''' </summary>
    Private Sub pumKomaData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumKomaData.Click

        If FormKomaData.LoadF Then
            FormKomaData.SetData()

        Else
            FormKomaData.Show()
        End If
    End Sub


    ''' <summary>
    ''' The tag indexes TPos, and that value indexes TP to give a 1-based position P. A loaded form
    ''' gets its combo selection moved directly (P = 3 selects index 2). Otherwise P is left in PosT
    ''' before the form is shown.
    ''' </summary>
    Private Sub MenuT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim No, P As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        No = eventSender_CC.Tag
        P = TP(TPos(No))

        If FormModifyT.LoadF Then
            FormModifyT.Combo1.SelectedIndex = P - 1
        Else
            PosT = P
            FormModifyT.Show()
        End If
    End Sub
	
	''' <summary>
	''' Same as MenuT_Click, using CPos/CP, PosC and FormModifyC.
	''' </summary>
	Private Sub MenuC_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		Dim No, P As Integer
		Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender
		
		No = eventSender_CC.Tag
		P = CP(CPos(No))
		
		If FormModifyC.LoadF Then
			FormModifyC.Combo1.SelectedIndex = P - 1
        Else
            PosC = P
            FormModifyC.Show()
        End If
    End Sub

    ''' <summary>
    ''' Only the T and C modify forms (ActiveFormModifyNo 1 or 2) respond; any other form ignores
    ''' the click.
    ''' </summary>
    Private Sub pumSameKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles pumSameKomaNo.Click, pumSameKomaS.Click, pumSameKomaK.Click
        Dim No As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        No = eventSender_CC.Tag
        Select Case ActiveFormModifyNo
            Case 1
                FormModifyT.DisplaySameKoma(No)
            Case 2
                FormModifyC.DisplaySameKoma(No)
        End Select
    End Sub

    ''' <summary>
    ''' Timetable-mode history commands. Tag 1 steps back, 2 forward, 4 toggles the bookmark on the
    ''' current step, 5 undoes to a bookmark or the start, 6 redoes to a bookmark or the end, and 7
    ''' erases the history after confirmation. Any setting in progress on the T or C form is
    ''' switched off first (SettingNo &gt; 0).
    ''' </summary>
    Private Sub MenuDoM_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBack.Click, mnuNext.Click, mnuBookmark.Click, mnuRestore.Click, mnuReplay.Click, mnuEraseProcess.Click
        Dim No As Integer
        Dim i As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        No = eventSender_CC.Tag

        If SettingNo > 0 Then
            Select Case ActiveFormModifyNo
                Case 1
                    FormModifyT.SettingOff()
                Case 2
                    FormModifyC.SettingOff()
            End Select
        End If
        Select Case No
            Case 1
                UnDoM()
            Case 2
                ReDoM()
            Case 4
                Shiori(DoP) = Not Shiori(DoP)
            Case 5
                'すべて元に戻す
                Do
                    UnDoM()

                Loop Until (DoNo(DoP) <= 0) Or Shiori(DoP)
            Case 6
                'すべて繰り返す
                Do
                    ReDoM()
                    ' The history is circular over slots 0 to 100, so the slot after 100 is 0;
                    ' with DoP = 100, DoNo(0) is tested. The loop stops when that slot is not
                    ' negative (nothing left to redo) or the current step is bookmarked.
                    i = DoP + 1
                    If i > 100 Then
                        i = 0
                    End If

                Loop Until (DoNo(i) >= 0) Or Shiori(DoP)
            Case 7
                ' DefaultButton2 makes "No" the default answer. Either answer exits without
                ' reaching SetMenuDoM.
                i = MsgBox("手順を消去しますか？", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "時間番")
                If i = MsgBoxResult.Yes Then
                    ResetDoM()
                End If
                Exit Sub
        End Select


        ' Rebuilds the Back/Next captions and enablement for the moved DoP.
        SetMenuDoM()
    End Sub


    ''' <summary>
    ''' Acts as a radio group: the previous choice is unchecked in both the menu and Toolbar2, then
    ''' the new one is checked. Toolbar2 button n sits at item index n + 18, so tag 3 maps to item
    ''' 21.
    ''' </summary>
    Private Sub MenuParaModify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuParaModify1.Click, mnuParaModify2.Click, mnuParaModify3.Click, mnuParaModify4.Click, mnuParaModify5.Click, mnuParaModify6.Click, mnuParaModify7.Click, mnuParaModifyAuto.Click
        Dim Index As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        Index = eventSender_CC.Tag


        MenuParaModify(ParaModifyNo).Checked = False
        CType(Toolbar2.Items(ParaModifyNo + 18), ToolStripButton).Checked = False

        ParaModifyNo = Index

        MenuParaModify(ParaModifyNo).Checked = True
        CType(Toolbar2.Items(ParaModifyNo + 18), ToolStripButton).Checked = True

    End Sub

    Private Sub MenuParaModifyR_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuParaModifyR1.Click, mnuParaModifyR2.Click, mnuParaModifyR3.Click, mnuParaModifyR4.Click, mnuParaModifyR5.Click, mnuParaModifyR6.Click, mnuParaModifyR7.Click, mnuParaModifyRAuto.Click

        Dim Index As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender
        Index = eventSender_CC.Tag

        ' Tags 1 to 7 map to ParaP 17 to 23 (tag 3 gives 19); the automatic item, tag 8, maps to
        ' 24. FormPara reads ParaP and TitleA.
        If Index < 8 Then
            ParaP = 17 + Index - 1
        Else
            ParaP = 24
        End If
        TitleA = "時間割の修正"
        FormPara.ShowDialog()
    End Sub

    Private Sub MenuMarking_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuMarking1.Click, mnuMarking2.Click, mnuMarking3.Click, mnuMarking4.Click, mnuMarking5.Click, mnuMarking6.Click
        Dim Index As Integer
        Dim eventSender_CC As System.Windows.Forms.ToolStripMenuItem = eventSender

        Index = eventSender_CC.Tag
        ' GetSelectRows must fill PA/PB before Marking, which applies the chosen mark to those
        ' rows.
        With FormLabelA(ActiveFormLabelNo)
            GetSelectRows(.DataGridView1, PA, PB)
            .Marking(Index)
        End With
    End Sub

    ''' <summary>
    ''' The dialog opens with the current ScreenFont. The new font is applied and every form redrawn
    ''' only when the name or size actually changed.
    ''' </summary>
    Private Sub mnuSetScreenFont_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetScreenFont.Click
        Dim withBlock As FontDialog

        withBlock = FontDialog1
        withBlock.Font = ScreenFont
        If withBlock.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If Not (ScreenFontName = withBlock.Font.Name) Or Not (ScreenFontSize = withBlock.Font.Size) Then
                ScreenFontName = withBlock.Font.Name
                ScreenFontSize = withBlock.Font.Size
                SetScreenFont()
                RefreshFormAll()
            End If
        End If
    End Sub

    Private Sub mnuSetLabelLength_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetLabelLength.Click
        FormLabelLen.ShowDialog()
    End Sub
    Private Sub mnuSetKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSetKoma.Click
        FormDesignKoma.ShowDialog()
    End Sub
    Private Sub mnuChangeDH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuChangeDH.Click

        ' DHChangeF is true only while the loaded MT and MC forms refresh after DHYokoF is
        ' flipped, and is cleared afterwards.
        DHYokoF = Not DHYokoF
        DHChangeF = True
        If FormModifyMT.LoadF Then
            FormModifyMT.RefreshForm()
        End If

        If FormModifyMC.LoadF Then
            FormModifyMC.RefreshForm()
        End If
        DHChangeF = False
    End Sub

    Private Sub mnuSureLabelLength_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSureLabelLength.Click
        ' Gathers all entered data, then closes any open check window before running a fresh
        ' label-length check.
        GetDataAll()
        FormCheckLen.Close()
        FormCheckLen.CheckLabelLen()
    End Sub
    Private Sub mnuSureKomaLength_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSureKomaLength.Click
        ' Same sequence as above, but runs the period-length check.
        GetDataAll()
        FormCheckLen.Close()
        FormCheckLen.CheckKomaLen()
    End Sub

    Private Sub mnuChangeCond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeCond.Click


        Dim S As String

        ' While GKomaEnableF is false, this item only asks for an option key. A matching key
        ' enables the flag and mnuGKoma, and either way the handler returns without opening
        ' FormCond.
        If Not GKomaEnableF Then
            S = InputBox("オプションキーを入力してください。" & vbCrLf & "（キーの入手方法はホームページをご覧ください。）", "オプションの有効化")
            If S = "OPTION_KEY_PLACEHOLDER" Then
                GKomaEnableF = True
                mnuGKoma.Enabled = True
            End If
            Exit Sub
        End If

        FormCond.ShowDialog()
        ' A changed condition invalidates the history, so the history is reset and GDay, GHourS
        ' and GHourE go back to 1. All MDI children are closed, then the C and T forms are
        ' reopened if they have entries.
        If FormCond.ChangedF Then
            ResetDoM()

            GDay = 1
            GHourS = 1
            GHourE = 1
            ' Closing the active child activates another one, so the loop ends once none are left.
            While ActiveMdiChild IsNot Nothing
                ActiveMdiChild.Close()
            End While

            If NC > 0 Then
                FormModifyC.Show()
            End If
            If NT > 0 Then
                FormModifyT.Show()
            End If

        End If
    End Sub
    Private Sub mnuGKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGKomaCut.Click, mnuGKomaCopy.Click, mnuGKomaPaste.Click

        ' The tag is passed through MenuNo to FormAssignJigen. GKoma runs only if the dialog set
        ' OkF.
        MenuNo = CType(eventSender, System.Windows.Forms.ToolStripMenuItem).Tag

        FormAssignJigen.ShowDialog()
        If OkF Then
            GKoma()
        End If
    End Sub


    Private Sub mnuCleanKoma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCleanUp.Click

        FormCleanUp.ShowDialog()
    End Sub


    Private Sub mnuDisplayToolBar_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDisplayToolBar.Click

        ' ToolbarNo chooses which bar the flag controls: ChangeToD1 sets 1 (Toolbar1), ChangeToM1
        ' sets 2 (Toolbar2).
        If ToolbarF Then
            ToolbarF = False
        Else
            ToolbarF = True
        End If
        mnuDisplayToolBar.Checked = ToolbarF
        If ToolbarNo = 1 Then
            Toolbar1.Visible = ToolbarF
        Else
            Toolbar2.Visible = ToolbarF
        End If
    End Sub


    Private Sub mnuHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelp.Click

        Help.ShowHelp(Me, HelpFile, HelpNavigator.Topic)
    End Sub


    Private Sub mnuHomePage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHomePage.Click

        ' Opens the project home page in the default browser.
        System.Diagnostics.Process.Start("http://www.timetable-maker.example/")
    End Sub

    Private Sub mnuHelpVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpVersion.Click

        DisplayVersion()
    End Sub

    Private Sub mnuHelpVerUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpVerUp.Click
        VerUp(False)
    End Sub

    Private Sub mnuHelpStartVerUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpStartVerUp.Click
        ' Flips the check state and saves it under ProjectSubFolder, section "VerUp", key
        ' "StartVerUpF".
        If mnuHelpStartVerUp.Checked Then
            mnuHelpStartVerUp.Checked = False
        Else
            mnuHelpStartVerUp.Checked = True
        End If
        SaveSetting(ProjectSubFolder, "VerUp", "StartVerUpF", mnuHelpStartVerUp.Checked)
    End Sub

    Private Sub mnuHelpResist_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpResist.Click

        ' After registration the caption and help menu are rebuilt so they reflect the new
        ' RightUserF.
        InputProduct()

        SetMainCaption()
        SetUserMenu()
    End Sub


    Private Sub mnuHelpRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpRemove.Click

        ' Same refresh as registration, after removal.
        InputRemoveNo()

        SetMainCaption()
        SetUserMenu()
    End Sub


    Private Sub SetUserMenu()

        ' With ServerF, the update and registration items are all hidden. Otherwise exactly one of
        ' register/remove is visible, depending on RightUserF.
        If ServerF Then
            mnuHelpVerUp.Visible = False
            mnuHelpStartVerUp.Visible = False
            mnuHelpSepa2.Visible = False
            mnuHelpResist.Visible = False
            mnuHelpRemove.Visible = False

        Else

            mnuHelpResist.Visible = Not RightUserF
            mnuHelpRemove.Visible = RightUserF
        End If
    End Sub

    Private Sub ToolStripStatusLabel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabel2.Click
        ' Clicking the status label simulates an Escape key press.
        SendKeys.Send("{ESC}")
    End Sub
    Private Sub OpenFile()
        Dim C As Integer

        ' C keeps the mode held before loading, because LoadTTX can change ModeNo and the branches
        ' below compare the old and new values.
        C = ModeNo


        ' A load during data addition (mode 3) first restores timetable mode and its forms through
        ' EndTTA.
        If ModeNo = 3 Then
            EndTTA()
        End If

        LoadTTX()

        AuxIniF = True

        Select Case ModeNo
            Case 1
                ' Data mode only needs the UI switch when the previous mode was 2 or 3.
                If C > 1 Then
                    ChangeToD()
                End If
                FormEditShow(7)
            Case 2
                SetMenuM()

                ' Coming from data mode, ChangeToM does the full switch and shows the forms
                ' itself. Otherwise the timetable view is refreshed and the C and T forms are
                ' shown when a table exists.
                If C = 1 Then
                    ChangeToM()
                Else
                    RefreshFormM()
                    If ExistTableF AndAlso NC > 0 Then
                        FormModifyC.Show()
                    End If

                    If ExistTableF AndAlso NT > 0 Then
                        FormModifyT.Show()
                    End If
                End If
            Case 3
                SetMenuM()

                If C = 1 Then
                    ChangeToM()
                Else
                    RefreshFormM()
                    If ExistTableF AndAlso NC > 0 Then
                        FormModifyC.Show()
                    End If

                    If ExistTableF AndAlso NT > 0 Then
                        FormModifyT.Show()
                    End If
                End If
                ' The message says data addition was in progress, and that after input the user
                ' should choose Data, then To timetable. SetTTA then resumes that state.
                MsgOkI("［時間割］－［データの追加］の途中です。" & vbCrLf & "入力したら［データ］－［時間割作成へ］を選択します。")
                UpKomaF = False
                SetTTA()
        End Select
    End Sub
    ''' <summary>
    ''' Timetable UI from ChangeToM1, plus hiding the data-only file menu items, updating the file
    ''' extension and caption, and opening the C then T forms when a table exists.
    ''' </summary>
    Private Sub ChangeToM()
        ChangeToM1()


        mnuDataIni.Visible = False
        mnuDataSepa1.Visible = False
        mnuDataNoContinue.Visible = False
        mnuDataSepa4.Visible = False

        ChangeFileExt()
        SetMainCaption()
        If ExistTableF Then
            If NC > 0 Then
                FormModifyC.Show()
            End If

            If NT > 0 Then
                FormModifyT.Show()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reverses ChangeToM: data UI, the data-only file items visible again, then extension and
    ''' caption.
    ''' </summary>
    Private Sub ChangeToD()
        ChangeToD1()

        mnuDataIni.Visible = True
        mnuDataSepa1.Visible = True
        mnuDataNoContinue.Visible = True
        mnuDataSepa4.Visible = True
        ChangeFileExt()
        SetMainCaption()

    End Sub
    ''' <summary>
    ''' Enters data addition over an existing timetable. It switches to the data UI, disables
    ''' Back/Next and closes auxiliary windows; FormUpKoma closes only when NUpKoma is 0. It then
    ''' records and closes every MDI child, snapshots the current counts into VN*, and opens the
    ''' edit form.
    ''' </summary>
    Sub SetTTA()
        ChangeToD1()

        mnuBack.Enabled = False
        mnuNext.Enabled = False
        FormCheckLen.Close()
        FormKomaData.Close()
        FormResult.Close()
        If NUpKoma = 0 Then
            FormUpKoma.Close()
        End If

        NForm = 0
        ' Names land in FormName(1..NForm) in closing order, and EndTTA reopens them in reverse.
        While ActiveMdiChild IsNot Nothing
            NForm = NForm + 1
            FormName(NForm) = ActiveMdiChild.Name
            ActiveMdiChild.Close()

        End While

        VNT = NT
        VNC = NC
        VNF = NF
        VNR = NR
        VNS = NS
        VNB = NB
        VNA = NA
        VNL = NL
        VNCR = NCR
        VNH = NH
        VNFH = NFH

        FormEditShow(7)

    End Sub

    ''' <summary>
    ''' Leaves data addition. It re-enables the file menu, restores the timetable UI and history
    ''' menu, and reopens the forms SetTTA recorded, last closed first. Names other than these four
    ''' are not reopened.
    ''' </summary>
    Private Sub EndTTA()
        Dim I As Integer

        MenuFile.Enabled = True

        ChangeToM1()

        SetMenuDoM()

        For I = NForm To 1 Step -1

            Select Case FormName(I)
                Case "FormModifyT"
                    FormModifyT.Show()
                Case "FormModifyC"
                    FormModifyC.Show()
                Case "FormModifyF"
                    FormModifyF.Show()
                Case "FormUpKoma"
                    FormUpKoma.Show()
            End Select
        Next

    End Sub
    Private Sub ChangeToM1()
        Dim I As Integer

        FormInputKoma.Close()
        FormHours.Close()
        FormDataError.Close()
        FormCheckLen.Close()


        ' Each loaded data form among slots 1 to 11 is closed and replaced by a new FormData
        ' carrying the same FormNo, so no slot keeps a closed form.
        For I = 1 To 11
            If FormDataA(I).LoadF Then
                FormDataA(I).Close()
                FormDataA(I) = New FormData
                FormDataA(I).FormNo = I
            End If
        Next
        MenuEdit.Visible = False
        MenuData.Visible = False
        MenuModify.Visible = True
        MenuView.Visible = True
        MenuMain.Visible = True
        mnuPrintData.Visible = False
        mnuPrintTable.Visible = True
        ' In timetable mode Ctrl+B and Ctrl+N drive Back and Next, and Undo/Redo lose their
        ' shortcuts; ChangeToD1 swaps them back.
        mnuUndo.ShortcutKeys = 0
        mnuRedo.ShortcutKeys = 0
        mnuBack.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B
        mnuNext.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N

        mnuCut.Enabled = False
        mnuCopy.Enabled = False
        mnuAppend.Enabled = False
        mnuPaste.Enabled = False
        mnuDuplicate.Enabled = False
        mnuDelete.Enabled = False
        mnuFind.Enabled = False
        mnuReplace.Enabled = False

        ToolbarNo = 2
        Toolbar1.Visible = False

        Toolbar2.Visible = ToolbarF
        StatusStrip1.Visible = True
    End Sub
    Private Sub ChangeToD1()

        MenuEdit.Visible = True
        MenuData.Visible = True
        MenuModify.Visible = False
        MenuView.Visible = False
        MenuMain.Visible = False
        mnuPrintData.Visible = True
        mnuPrintTable.Visible = False

        mnuBack.ShortcutKeys = 0
        mnuNext.ShortcutKeys = 0
        mnuUndo.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z
        mnuRedo.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y
        ' Timetable move and push commands are disabled while data entry is shown.
        mnuMove.Enabled = False
        mnuMoveSearch.Enabled = False
        mnuMoveStrong.Enabled = False
        mnuMoveManual.Enabled = False
        mnuPopUp.Enabled = False
        mnuPushDown.Enabled = False
        mnuPushSearch.Enabled = False


        ToolbarNo = 1
        Toolbar1.Visible = ToolbarF
        Toolbar2.Visible = False
        StatusStrip1.Visible = False

    End Sub
    ''' <summary>
    ''' Returns the text before the first "(", dropping an accelerator suffix: "Print(&amp;P)" gives
    ''' "Print". Text without "(" is returned unchanged. InStr is 1-based, hence the length N - 1.
    ''' </summary>
    Private Function GetTitle(ByRef A As String) As String
        Dim N As Integer

        N = InStr(A, "(")
        If N = 0 Then
            Return A
        Else
            Return A.Substring(0, N - 1)
        End If

    End Function
    Sub SetMenuFile()
        Dim I As Integer
        Dim S As String

        ' Fills the first NFile recent-file items with "&n name" captions and the full path as
        ' tooltip. Str adds a leading space for positive numbers, which Mid drops. When NFile is
        ' 0, nothing is changed.
        If NFile > 0 Then
            For I = 1 To NFile
                S = UserFileName(I)
                MenuFileA(I).Text = "&" & Mid(Str(I), 2) & " " & System.IO.Path.GetFileName(S)
                MenuFileA(I).ToolTipText = S
                MenuFileA(I).Visible = True
            Next
            mnuFileSepa4.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Data-mode undo/redo menu. A positive DoMenu entry at DoIndex is an undoable action captioned
    ''' from WA. The next slot, wrapping to 0 after MForm, holds a negative entry when there is
    ''' something to redo, captioned from WA(-I).
    ''' </summary>
    Sub SetMenuDo()
        Dim I As Integer

        I = DoMenu(DoIndex)
        If I > 0 Then
            mnuUndo.Enabled = True
            mnuUndo.Text = "元に戻す(&U)" & WA(I)
            tsbUndo.Enabled = True
        Else
            mnuUndo.Enabled = False
            mnuUndo.Text = "元に戻す(&U)"
            tsbUndo.Enabled = False

        End If

        I = DoIndex + 1
        If I > MForm Then
            I = 0
        End If
        I = DoMenu(I)
        If I < 0 Then
            mnuRedo.Enabled = True
            mnuRedo.Text = "繰り返す(&R)" & WA(-I)
            tsbRedo.Enabled = True

        Else
            mnuRedo.Enabled = False
            mnuRedo.Text = "繰り返す(&R)"
            tsbRedo.Enabled = False

        End If

    End Sub
    ''' <summary>
    ''' Timetable-mode counterpart using DoNo/DoP and captions from WB, with the same sign rule and
    ''' wrap after slot 100. N counts how many directions are available, and Erase is enabled when
    ''' at least one is. The bookmark caption shows set or clear according to Shiori(DoP).
    ''' </summary>
    Sub SetMenuDoM()
        Dim I, N As Integer

        I = DoNo(DoP)
        If I > 0 Then
            N = 1

            mnuBack.Enabled = True
            mnuBack.Text = "前戻る(&B)" & WB(I)
            mnuRestore.Enabled = True
            tsbBack.Enabled = True
            tsbRestore.Enabled = True
        Else
            N = 0
            mnuBack.Enabled = False
            mnuBack.Text = "前戻る(&B)"
            mnuRestore.Enabled = False
            tsbBack.Enabled = False
            tsbRestore.Enabled = False
        End If

        I = DoP + 1
        If I > 100 Then
            I = 0
        End If
        I = DoNo(I)
        If I < 0 Then
            N = N + 1

            mnuNext.Enabled = True
            mnuNext.Text = "次進む(&N)" & WB(-I)
            mnuReplay.Enabled = True
            tsbNext.Enabled = True
            tsbReplay.Enabled = True
        Else
            mnuNext.Enabled = False
            mnuNext.Text = "次進む(&N)"
            mnuReplay.Enabled = False
            tsbNext.Enabled = False
            tsbReplay.Enabled = False
        End If

        If Shiori(DoP) = False Then
            mnuBookmark.Text = "しおり設定(&A)"
            tsbBookMark.ToolTipText = "しおり設定"
        Else
            mnuBookmark.Text = "しおり解除(&A)"
            tsbBookMark.ToolTipText = "しおり解除"
        End If
        mnuBookmark.Enabled = True

        If N > 0 Then
            mnuEraseProcess.Enabled = True
        Else
            mnuEraseProcess.Enabled = False
        End If

    End Sub

End Class
