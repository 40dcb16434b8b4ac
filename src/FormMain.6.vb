' Drives the main window's menu bar and toolbars. Each top-level menu's DropDownOpening handler
' first calls GetFormText, then sets every item's Enabled state from shared state: ExistTableF,
' the counts NT, NC and NF, the active form and picture numbers, and IPause compared with NX.
' Click handlers turn the clicked item's Tag into an integer and branch on it, so the Tag values
' on the designer items decide which code runs. Several handlers set the shared TitleA before
' opening a dialog, and they check OkF after QuerySaveTTX, InputOpenFileName or TransTTD to decide
' whether to go on. Toolbar buttons mostly reuse the menu handlers by passing the matching menu
' item as sender.
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Friend Class FormMain
	Inherits System.Windows.Forms.Form
#Region "メニューの設定"
    '------------------------------------------------------------------------
    '	機能：	［コマの修正］メニュー・タイトルを更新
    '------------------------------------------------------------------------
    Private Sub MenuModify_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuModify.DropDownOpening
        Dim I As Integer
        ' GetFormText runs first, so the active data screen's GetText and the active label
        ' screen's EndMove both finish before any item state is decided.
        GetFormText()
        ' Every item in this block starts disabled. In this method only the ［グループ］ group further
        ' down is switched back on directly; the other items depend on the SetMenu calls of the
        ' active modify form.
        MenuModifyG.Enabled = False								'［グループ］を使用不可
        mnuMove.Enabled = False									'［教科調整］を使用不可
        mnuMoveSearch.Enabled = False							'［－空欄検索］を使用不可
        mnuMoveStrong.Enabled = False							'［－強制移動］を使用不可
        mnuMoveManual.Enabled = False							'［－手動修正］を使用不可
        mnuPopUp.Enabled = False								'［最適化せずにポップアップ］を使用不可
        mnuFix.Enabled = False									'［選択コマのロック］を使用不可
        mnuFlex.Enabled = False									'［選択コマのロック解除］を使用不可
        mnuSuppress.Enabled = False								'［選択コマの登録抑制］を使用不可
        mnuPushDown.Enabled = False								'［飛込講座］を使用不可
        mnuPushSearch.Enabled = False							'［－空欄検索］を使用不可
        mnuPushStrong.Enabled = False							'［－強制飛込］を使用不可
        mnuPushManual.Enabled = False							'［－手動修正］を使用不可
        mnuKomaRepair.Enabled = False							'［未配置コマの復元］を使用不可
        mnuKomaCopy.Enabled = False								'［未配置コマの複製］を使用不可
        mnuKomaScrap.Enabled = False							'［未配置コマのコマ消去］を使用不可

        ' ActiveFormModifyNo picks the modify form and ActivePictureNo picks which of its pictures
        ' is on top. Form 3 handles only picture 1, and form 6 sets nothing here, so in those
        ' cases the items above stay off.
        Select Case ActiveFormModifyNo
            Case 1												'講師修正フォームがアクティブのとき
                Select Case ActivePictureNo						'表示中のピクチャーの番号
                    Case 1										'教科調整ウィンドウがトップのとき
                        FormModifyT.SetMenuMove()
                    Case 2										'飛込講座ウィンドウがトップのとき
                        FormModifyT.SetMenuDown()
                End Select
            Case 2												'クラス修正フォームがアクティブのとき
                Select Case ActivePictureNo						'表示中のピクチャーの番号
                    Case 1										'教科調整ウィンドウがトップのとき
                        FormModifyC.SetMenuMove()
                    Case 2										'飛込講座ウィンドウがトップのとき
                        FormModifyC.SetMenuDown()
                End Select
            Case 3												'施設修正フォームがアクティブのとき
                Select Case ActivePictureNo						'表示中のピクチャーの番号
                    Case 1										'教科調整ウィンドウがトップのとき
                        FormModifyF.SetMenu()
                End Select
            Case 4												'合同講師修正フォームがアクティブのとき
                ' For forms 4 and 5, any exception thrown by the SetMenu call is caught and
                ' dropped. The menu then opens with the items as they were set up to that point.
                Try
                    Select Case ActivePictureNo					'表示中のピクチャーの番号
                        Case 1									'教科調整ウィンドウがトップのとき
                            FormModifyMT.SetMenuMove()
                        Case 2									'飛込講座ウィンドウがトップのとき
                            FormModifyMT.SetMenuDown()
                    End Select
                Catch ex As Exception
                End Try
            Case 5												'合同クラス修正フォームがアクティブのとき
                Try
                    Select Case ActivePictureNo					'表示中のピクチャーの番号
                        Case 1									'教科調整ウィンドウがトップのとき
                            FormModifyMC.SetMenuMove()
                        Case 2									'飛込講座ウィンドウがトップのとき
                            FormModifyMC.SetMenuDown()
                    End Select
                Catch ex As Exception
                End Try
            Case 6												'コマリスト二重チェックフォームのとき
                '使用不可
        End Select
        '					［条件の変更】
        MenuParaModify(8).Enabled = False						'［時間割の修正】を使用不可にする
        ' Checks Para(24) to Para(30), seven slots starting at offset 24. The first slot with a
        ' non-empty Name enables the item and stops the loop. Example: if only Para(27).Name is
        ' set, I = 4 gives 24 + 4 - 1 = 27, and the item is enabled.
        For I = 1 To 7
            If Para(24 + I - 1).Name > "" Then					'名称が設定されているとき
                MenuParaModify(8).Enabled = True				'［時間割の修正】を使用可にする
                Exit For
            End If
        Next
        ' The ［グループ］ submenu depends on the screen. Label screens 1 and 2 get the popup and lock
        ' items. The double-check screen gets the push, repair, copy and scrap items. Label
        ' screens 3 and above leave the whole group disabled.
        If ActiveFormLabelNo > 0 Then							'ラベル画面がアクティブのとき
            If ActiveFormLabelNo < 3 Then						'講師割当、クラス割当のとき
                ' GetSelectRows is given the shared PA and PB, not locals, so opening this menu
                ' updates the range those shared variables hold.
                GetSelectRows(FormLabelA(ActiveFormLabelNo).DataGridView1, PA, PB)
                MenuModifyG.Enabled = True
                mnuGPopUp.Enabled = True
                mnuGFix.Enabled = True
                mnuGFixCancel.Enabled = True
                mnuGFlex.Enabled = True
                mnuGFlexCancel.Enabled = True
                mnuGPush.Enabled = False
                mnuGRepair.Enabled = False
                mnuGReproduce.Enabled = False
                mnuGScrap.Enabled = False
            End If
        Else
            ' This branch is reached only when no label screen is active. The group is enabled
            ' only when NUpKoma is above zero, so with no duplicated コマ it stays off.
            If ActiveFormModifyNo = 6 Then						'コマリスト二重チェック画面のとき
                If NUpKoma > 0 Then								'二重コマがあるとき
                    GetSelectRows(FormUpKoma.DataGridView1, PA, PB)
                    MenuModifyG.Enabled = True
                    mnuGPopUp.Enabled = False
                    mnuGFix.Enabled = False
                    mnuGFixCancel.Enabled = False
                    mnuGFlex.Enabled = False
                    mnuGFlexCancel.Enabled = False
                    mnuGPush.Enabled = True
                    mnuGRepair.Enabled = True
                    mnuGReproduce.Enabled = True
                    mnuGScrap.Enabled = True
                End If
            End If
        End If
    End Sub
    '------------------------------------------------------------------------
    '	機能：	［表示】メニュー・タイトルを更新
    '------------------------------------------------------------------------
    Private Sub MenuView_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuView.DropDownOpening
        ' GetFormText runs first for the same reason as in the other menus; every view item then
        ' starts disabled.
        GetFormText()
        mnuTableT.Enabled = False								'［講師一覧表］を使用不可
        mnuTableC.Enabled = False								'［クラス一覧表］を使用不可
        mnuTableF.Enabled = False								'［施設一覧表］を使用不可
        mnuTableMT.Enabled = False								'［合同講師一覧表］を使用不可
        mnuTableMC.Enabled = False								'［合同クラス一覧表］を使用不可
        mnuUpKoma.Enabled = False								'［コマリスト二重チェック］を使用不可
        mnuKomaData.Enabled = False								'［コマ状況】を使用不可
        mnuLabelT.Enabled = False								'［講師割当】を使用不可
        mnuLabelC.Enabled = False								'［クラス割当】を使用不可
        mnuLabelF.Enabled = False								'［施設割当】を使用不可
        mnuLabelS.Enabled = False								'［教科割当】を使用不可
        mnuLabelB.Enabled = False								'［分割設定】を使用不可
        mnuLabelR.Enabled = False								'［科目設定】を使用不可

        ' Without ExistTableF every view item stays disabled. Inside, each item needs its own
        ' count to be above zero. The 合同 tables are assigned UsableA directly, so whenever NT or
        ' NC is nonzero they follow that flag.
        If ExistTableF Then
            If NT > 0 Then
                mnuTableT.Enabled = True
                mnuTableMT.Enabled = UsableA
                mnuLabelT.Enabled = True
            End If
            If NC > 0 Then
                mnuTableC.Enabled = True
                mnuTableMC.Enabled = UsableA
                mnuLabelC.Enabled = True
            End If
            If NF > 0 Then
                mnuTableF.Enabled = True
                mnuLabelF.Enabled = True
            End If
            If NUpKoma > 0 Then mnuUpKoma.Enabled = True

            ' KomaNo is reset to 0, so ［コマ状況］ is enabled only if a GetKomaNo call below leaves it
            ' above zero. Form 3, or no active modify form, leaves it at 0.
            KomaNo = 0
            Select Case ActiveFormModifyNo
                Case 1							'［講師修正］のとき
                    FormModifyT.GetKomaNo()
                Case 2							'［クラス修正］のとき
                    FormModifyC.GetKomaNo()
                Case 4							'［合同講師修正］のとき
                    FormModifyMT.GetKomaNo()
                Case 5							'［合同クラス修正］のとき
                    FormModifyMC.GetKomaNo()
                Case 6							'［コマリスト二重チェック］のとき
                    FormUpKoma.GetKomaNo()
            End Select
            If KomaNo > 0 Then mnuKomaData.Enabled = True
            If NS > 0 Then mnuLabelS.Enabled = True
            If NB > 0 Then mnuLabelB.Enabled = True
            If NR > 0 Then mnuLabelR.Enabled = True
        End If
    End Sub
    '''' <summary>
    '''' 機能：　［時間割・コマを設定】　メニュー・タイトルを更新
    '''' </summary>
    Private Sub MenuMain_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuMain.DropDownOpening
        ' PA1 and PB1 are locals, so reading the selection here leaves the shared PA and PB
        ' untouched.
        Dim PA1, PB1 As Integer
        GetFormText()
        ' With a table, the top items and ［コマ数を加える］ are switched on, and each sub-item is switched
        ' on by its count. Without a table, only those six items are set off, and the sub-items
        ' keep whatever state they last had.
        If ExistTableF Then
            mnuJustify.Enabled = True							'［最適化】を使用可
            mnuVerify.Enabled = True							'［条件確認】を使用可
            mnuModify.Enabled = True							'［時間割、コマの修正】を使用可
            mnuChangeName.Enabled = False						'［時間割、コマの名称変更】を使用不可
            mnuChangeOrder.Enabled = False						'［講座の組合せの変更】を使用不可
            mnuAddData.Enabled = True							'［コマ数を加える】を使用可
            mnuJustifyT.Enabled = False							'［講師の適正化】を使用不可
            mnuJustifyC.Enabled = False							'［クラスの適正化】を使用不可
            mnuJustifyF.Enabled = False							'［施設数の最大値の最小化】を使用不可
            mnuJustifyRange.Enabled = False						'［選択した範囲】を使用不可
            mnuVerifyT.Enabled = False							'［講師の適正化の条件】を使用不可
            mnuVerifyC.Enabled = False							'［クラスの適正化の条件】を使用不可
            mnuVerifyF.Enabled = False							'［施設数の最大値の最小化の条件】を使用不可
            mnuVerifyRange.Enabled = False						'［選択した範囲】を使用不可
            If NT > 0 Then
                mnuJustifyT.Enabled = True
                mnuVerifyT.Enabled = True
            End If
            If NC > 0 Then
                mnuJustifyC.Enabled = True
                mnuVerifyC.Enabled = True
            End If
            If NF > 0 Then
                mnuJustifyF.Enabled = True
                mnuVerifyF.Enabled = True
            End If
            ' The range items need a label screen numbered 1 to 3; label 4 and higher leave them
            ' off.
            If ActiveFormLabelNo > 0 Then						'ラベル画面がアクティブのとき
                If ActiveFormLabelNo < 4 Then
                    mnuJustifyRange.Enabled = True				'［選択した範囲】を使用可
                    mnuVerifyRange.Enabled = True				'［選択した範囲】を使用可
                End If
            End If
            mnuJustifyAuto.Enabled = True						'［自動］を使用可
            mnuSetMark.Enabled = False							'［選択した範囲に取極マーク設定】を使用不可
            If ActiveFormLabelNo > 0 Then						'ラベル画面がアクティブのとき
                ' Name change needs a single-row selection. Rows 5 to 5 enable it and rows 5 to 7
                ' do not. This check applies to every label screen, including those numbered 4 and
                ' above.
                GetSelectRows(FormLabelA(ActiveFormLabelNo).DataGridView1, PA1, PB1)
                If PA1 = PB1 Then								'１行のとき
                    mnuChangeName.Enabled = True				'［講座、時間割、コマの名称変更】を使用可
                End If
                If ActiveFormLabelNo < 4 Then					'時間割コマ、講座、時間割設定ラベルがアクティブのとき
                    mnuSetMark.Enabled = True					'［選択した範囲に取極マーク設定】を使用可
                    mnuChangeOrder.Enabled = True				'［講座の組合せの変更】を使用可
                End If
            End If
        Else
            mnuJustify.Enabled = False							'［最適化】を使用不可
            mnuVerify.Enabled = False							'［条件確認】を使用不可
            mnuModify.Enabled = False							'［時間割、コマの修正】を使用不可
            mnuChangeName.Enabled = False						'［時間割、コマの名称変更】を使用不可
            mnuChangeOrder.Enabled = False						'［講座の組合せの変更】を使用不可
            mnuAddData.Enabled = False							'［コマ数を加える】を使用不可
        End If
        ' This runs whether or not a table exists. IPause must lie strictly between 0 and NX. With
        ' NX = 10, IPause = 4 enables the item, while 0 or 10 disable it.
        If IPause > 0 And IPause < NX Then
            mnuTryContinue.Enabled = True						'［続きから行う】を使用可
        Else
            mnuTryContinue.Enabled = False						'［続きから行う】を使用不可
        End If
    End Sub
    '''' <summary>
    '''' 機能：　［ツール】　メニュー・タイトルを更新
    '''' </summary>
    Private Sub MenuTool_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuTool.DropDownOpening
        GetFormText()
        ' All four tool items start disabled. They turn on only when ModeNo is 2, a table exists
        ' and IPause equals NX.
        mnuChangeCond.Enabled = False							'［条件の変更】を使用不可にする
        mnuGKoma.Enabled = False								'［コマのコピー】を使用不可にする
        mnuGKomaPaste.Enabled = False							'［コマの貼り付け】を使用不可にする
        mnuCleanUp.Enabled = False								'［ごみ取り】を使用不可にする
        If ModeNo = 2 Then
            If ExistTableF Then									'時間割データがあるとき
                If IPause = NX Then								'すべての講義を終了していた場合
                    mnuChangeCond.Enabled = True				'［条件の変更】を使用可にする
                    ' Copy depends on GKomaEnableF, and paste also needs GKomaN above zero, so
                    ' paste is never on while copy is off. ［ごみ取り］ does not depend on either flag.
                    If GKomaEnableF Then						'コマを貼り付け可のとき
                        mnuGKoma.Enabled = True					'［コマのコピー】を使用可にする
                        If GKomaN > 0 Then						'コマのコピーがあるとき
                            mnuGKomaPaste.Enabled = True		'［コマの貼り付け】を使用可にする
                        End If
                    End If
                    mnuCleanUp.Enabled = True					'［ごみ取り】を使用可にする
                End If
            End If
        End If
    End Sub
    '''' <summary>
    '''' ［ヘルプ】　メニュー・タイトルを更新
    '''' </summary>
    Private Sub MenuHelp_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuHelp.DropDownOpening
        ' The help menu only flushes the active screens; it enables or disables nothing.
        GetFormText()
    End Sub
    '''' <summary>
    '''' 機能：　データ入力画面、ラベル画面が開かれている場合の共通処理
    '''' </summary>
    Private Sub GetFormText()
        ' The two checks are independent. When both a data screen and a label screen are marked
        ' active, GetText runs before EndMove.
        If ActiveFormDataNo > 0 Then							'データ入力からのメニュー選択のとき
            FormDataA(ActiveFormDataNo).GetText()
        End If
        If ActiveFormLabelNo > 0 Then							'ラベル画面がアクティブのとき
            FormLabelA(ActiveFormLabelNo).EndMove()
        End If
    End Sub
    '''' <summary>
    '''' 機能：　［最適化】　メニューの選択
    '''' </summary>
    Private Sub MenuMJustify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuJustifyT.Click, mnuJustifyC.Click, mnuJustifyF.Click, mnuJustifyRange.Click, mnuJustifyAuto.Click
        ' The Tag is converted with CInt and passed straight to TTM.DoJustify, so the designer Tag
        ' value chooses the mode. A Tag that is not numeric makes CInt throw.
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        TTM.DoJustify(Index)
    End Sub
    '''' <summary>
    '''' 機能：　［条件確認】　メニューの選択
    '''' </summary>
    Private Sub MenuMVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVerifyT.Click, mnuVerifyC.Click, mnuVerifyF.Click, mnuVerifyRange.Click
        ' This works like the ［最適化］ handler: the numeric Tag goes unchanged to TTM.DoVerify.
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        TTM.DoVerify(Index)
    End Sub
    '''' <summary>
    '''' 機能：　ツールバー1のボタンの選択
    '''' </summary>
    Private Sub Toolbar1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsbFileSave.Click, tsbPrintData.Click, tsbUndo.Click, tsbRedo.Click, tsbKeyRight.Click, tsbKeyDown.Click, tsbKeyStop.Click, tsbOrderM.Click, tsbOrderSC.Click, tsbOrderT1.Click, tsbOrderC1.Click, tsbSureHour.Click, tsbSureData.Click, tsbToMain.Click
        ' The toolbar button's own Tag drives this Select. GetFormText runs before any branch,
        ' including save and undo.
        Dim Index As Integer = CInt(CType(eventSender, ToolStripButton).Tag)
        GetFormText()
        Select Case Index
            Case 1		'［ファイル保存】
                OverWriteTTX()
            Case 2		'［印刷】
                ' Printing from the toolbar works only from a data screen or the hours screen.
                ' Elsewhere the button does nothing and shows no message.
                If ActiveFormDataNo > 0 Or ActiveFormHoursNo > 0 Then 'データ入力画面、時間割コマ設定がアクティブのとき
                    mnuPrintData_Click(mnuPrintData, New System.EventArgs())
                End If
            Case 3		'［元に戻す】
                UnDo()
            Case 4		'［やり直し】
                ReDo()
            Case 5		'［右へ移動】
                ' The key buttons call MenuKey_Click with the menu item as sender, so the menu
                ' item's Tag, not the button's, becomes KeyDirection.
                MenuKey_Click(mnuKeyRight, New System.EventArgs())
            Case 6		'［下へ移動】
                MenuKey_Click(mnuKeyDown, New System.EventArgs())
            Case 7		'［ストップ】
                MenuKey_Click(mnuKeyStop, New System.EventArgs())
            Case Else
                ' Buttons 8 to 14 first call GetData(7) and then compare DNA with VNA. Only when
                ' DNA exceeds VNA do they reach their menu handlers. Button 14 alone can still go
                ' on when ModeNo is above 1; any other case shows the message.
                GetData(7)
                If DNA > VNA Then				'時間割コマ設定完了のとき
                    ' Each button forwards to a menu handler with the matching menu item as
                    ' sender, so that handler reads the menu item's Tag and Text.
                    Select Case Index
                        Case 8
                            MenuDOrder_Click(mnuOrderM, New System.EventArgs())
                        Case 9
                            MenuDOrder_Click(mnuOrderSC, New System.EventArgs())
                        Case 10
                            MenuDOrder_Click(mnuOrderT1, New System.EventArgs())
                        Case 11
                            MenuDOrder_Click(mnuOrderC1, New System.EventArgs())
                        Case 12
                            MenuI_Click(mnuSureHour, New System.EventArgs())
                        Case 13
                            MenuI_Click(mnuSureData, New System.EventArgs())
                        Case 14
                            MenuI_Click(mnuToMain, New System.EventArgs())
                    End Select
                ElseIf Index = 14 And ModeNo > 1 Then
                    MenuI_Click(mnuToMain, New System.EventArgs())
                Else
                    MsgOkE("処理できるデータがありません。")
                End If
        End Select
    End Sub
    '''' <summary>
    '''' 機能：　ツールバー2のボタンの選択
    '''' </summary>
    Private Sub Toolbar2_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsbSaveM.Click, tsbBack.Click, tsbNext.Click, tsbBookMark.Click, tsbRestore.Click, tsbReplay.Click, tsbJustifyT.Click, tsbJustifyC.Click, tsbJustifyF.Click, tsbVerifyT.Click, tsbVerifyC.Click, tsbVerifyF.Click, tsbParaModify1.Click, tsbParaModify2.Click, tsbParaModify3.Click, tsbParaModify4.Click, tsbParaModify5.Click, tsbParaModify6.Click, tsbParaModify7.Click, tsbParaModifyAuto.Click, tsbSetPara.Click
        ' The cases are tested in order. Tag 2 saves, Tag 4 does nothing, any other Tag below 12
        ' calls MenuDoM with Index - 5, 12 to 15 run 適正化, 16 to 19 run 条件確認, 20 to 28 go to
        ' MenuParaModify, and 30 opens FormPara. Example: Tag 7 passes MenuDoM(2).
        Dim Index As Integer = CInt(CType(eventSender, ToolStripButton).Tag)
        Select Case Index
            Case 2	        '［上書き保存】
                OverWriteTTX()
            Case 4
            Case Is < 12
                MenuDoM_Click(MenuDoM(Index - 5), New System.EventArgs())
            Case Is < 16    '［適正化】
                Dim Mode As String = "適正化"
                ' Only 適正化 asks about saving first, passing the text "適正化" as the mode. 条件確認 below
                ' skips this step.
                QuerySaveTTX(Mode)
                If Not OkF Then Exit Sub
                ' MenuNo is Index - 12. Tag 13 gives 1 with PB = NT, 14 gives 2 with PB = NC, and
                ' 15 gives 3 with PB = NF. Tag 12 gives 0, which leaves PB at its previous value.
                MenuNo = Index - 12
                TitleA = "適正化" & "－" & MenuLabel(MenuNo)
                ' PA = 1 and PB = the count give the full range, for example rows 1 to NC for
                ' MenuNo 2.
                PA = 1
                Select Case MenuNo
                    Case 1
                        PB = NT
                    Case 2
                        PB = NC
                    Case 3
                        PB = NF
                End Select
                ' JustifyNo 1 here and 2 in the next case are what tell the two uses of Justify
                ' apart.
                JustifyNo = 1
                Justify()
            Case Is < 20   '［条件確認】
                ' MenuNo is Index - 16, so Tags 17 to 19 give 1 to 3 and fill PB from NT, NC or
                ' NF, as above.
                MenuNo = Index - 16
                TitleA = "条件確認" & "－" & MenuLabel(MenuNo)
                PA = 1
                Select Case MenuNo
                    Case 1
                        PB = NT
                    Case 2
                        PB = NC
                    Case 3
                        PB = NF
                End Select
                JustifyNo = 2
                ' TTM.SetSBL is called only for 条件確認, and it runs before Justify.
                TTM.SetSBL()
                Justify()
            Case Is < 29
                ' Tags 20 to 28 become MenuParaModify indexes 0 to 8. For example, Tag 27 calls
                ' MenuParaModify(7).
                Index = Index - 20
                MenuParaModify_Click(MenuParaModify(Index), New System.EventArgs())
            Case 30
                ' ParaModifyNo values below 8 map to Para slot 16 + ParaModifyNo, so 1 to 7 give
                ' 17 to 23 (3 gives 19). A value of 8 or more uses slot 24.
                If ParaModifyNo < 8 Then
                    ParaP = 17 + ParaModifyNo - 1
                Else
                    ParaP = 24
                End If
                TitleA = "時間割の修正"
                FormPara.ShowDialog()
        End Select
    End Sub
    '''' <summary>
    '''' 機能：　ツールバーの印刷メニューの選択
    '''' </summary>
    Private Sub Toolbar2_ButtonMenuClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmPrintTableT.Click, tsmPrintTableC.Click, tsmPrintTableF.Click, tsmPrintTableT1.Click, tsmPrintTableC1.Click, tsmPrintTableF1.Click, tsmPrintB.Click
        ' The clicked print item itself is passed to MenuMPrint, so that method decides what to
        ' print.
        MenuMPrint(CType(eventSender, ToolStripMenuItem))
    End Sub
#Region "メニューの設定　ファイル"
    '''' <summary>
    '''' 機能：　［ファイルを開く】　メニューの選択
    '''' </summary>
    Private Sub mnuFileOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileOpen.Click
        ' mode stays Nothing here. OkF is checked after both QuerySaveTTX and InputOpenFileName,
        ' and False at either point stops before OpenFile.
        Dim mode As String = Nothing
        TitleA = GetTitle(mnuFileOpen.Text)
        QuerySaveTTX(mode)
        If Not OkF Then Exit Sub
        InputOpenFileName(FileName)
        If Not OkF Then Exit Sub
        OpenFile()
    End Sub
    '''' <summary>
    '''' 機能：　［上書き保存】　メニューの選択
    '''' </summary>
    Private Sub mnuFileSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSave.Click
        ' TitleA is set from the item's text before the save, as in the other file commands.
        TitleA = GetTitle(mnuFileSave.Text)
        OverWriteTTX()
    End Sub
    '''' <summary>
    '''' 機能：　［名前を付けて保存】　メニューの選択
    '''' </summary>
    Private Sub mnuFileSaveName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileSaveName.Click
        TitleA = GetTitle(mnuFileSaveName.Text)
        ' FileName is passed to InputSaveFileName along with an empty second argument. SaveTTX and
        ' SetMainCaption run only while OkF stays True.
        InputSaveFileName(FileName, "")
        If Not OkF Then Exit Sub
        SaveTTX()
        SetMainCaption()
    End Sub
    '''' <summary>
    '''' 機能：　［印刷】　メニューの選択
    '''' </summary>
    Private Sub mnuPrintData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrintData.Click
        TitleA = GetTitle(mnuPrintData.Text)
        ' From a data screen, GetData loads the data first, and a screen whose NE is 0 shows a
        ' message instead of the print dialog. From any other screen the dialog opens without this
        ' check.
        If ActiveFormDataNo > 0 Then
            GetData(ActiveFormDataNo)
            If FormDataA(ActiveFormDataNo).NE = 0 Then
                MsgOkE("印刷できるものはありません。")
                Exit Sub
            End If
        End If
        FormPrintD.ShowDialog()
    End Sub
    '''' <summary>
    '''' 機能：　メニュー「ファイルを開く」のサブメニュー【ユーザファイル名】を選択
    '''' </summary>
    Private Sub mnuFileName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFileName1.Click, mnuFileName2.Click, mnuFileName3.Click, mnuFileName4.Click, mnuFileName5.Click, mnuFileName6.Click, mnuFileName7.Click
        Dim Index As Integer
        Dim item As ToolStripMenuItem = CType(eventSender, ToolStripMenuItem)
        ' The Tag is assigned to the Integer by implicit conversion, so it picks the UserFileName
        ' slot for this entry.
        Index = item.Tag
        TitleA = GetTitle(item.Text)
        Dim Mode As String = Nothing
        QuerySaveTTX(Mode) '最新のデータにすべてをセットし保存するか確認し、保存する
        If Not OkF Then Exit Sub
        ' FileName is set only after the save question succeeds, so a cancelled question leaves
        ' the current FileName unchanged.
        FileName = UserFileName(Index)
        OpenFile()
    End Sub
    '''' <summary>
    '''' 機能：　［終了】　メニューの選択
    '''' </summary>
    Private Sub mnuEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuEnd.Click
        ' Close runs the form's closing handlers first; only when the window really closed
        ' (no キャンセル at the save question) does End stop the whole program.
        Me.Close()
        If Me.IsDisposed Then End
    End Sub
#End Region
#Region "メニューの設定　［編集】"
    '''' <summary>
    '''' 機能：　［元に戻す】、［やり直し】　メニューの選択
    '''' </summary>
    Private Sub MenuDo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuUndo.Click, mnuRedo.Click
        ' Tag 1 calls UnDo and Tag 2 calls ReDo; any other Tag does nothing.
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        Select Case Index
            Case 1									'［元に戻す】
                UnDo()
            Case 2									'［やり直し】
                ReDo()
        End Select
    End Sub
    '''' <summary>
    '''' 機能：　[編集] - [切り取り]、[コピー]、[貼り付け]、[複製]、[行の入れ替え]、[行の挿入]、[行を削除]、[検索]、[置換]
    '''' 　　　　[キーによる移動]についても追加
    '''' </summary>
    Private Sub MenuEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCut.Click, mnuCopy.Click, mnuAppend.Click, mnuPaste.Click, mnuDuplicate.Click, mnuDelete.Click, mnuLineCut.Click, mnuLinePaste.Click, mnuLineOrder.Click, mnuLineInsert.Click, mnuLineDelete.Click, mnuFind.Click, mnuReplace.Click, mnuDirection.Click
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' Tags 1 to 15 go to EditDo, and 16 or higher are ignored here. In this file, EditDo
        ' numbers 16 to 18 are reached only from MenuIL_Click and MenuDUnit_Click.
        If Index < 16 Then
            EditDo(Index)
        End If
    End Sub
    '''' <summary>
    '''' 機能：　［右へ移動】　［下へ移動】　［ストップ】　メニューの選択
    '''' </summary>
    Private Sub MenuKey_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuKeyRight.Click, mnuKeyDown.Click, mnuKeyStop.Click
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' KeyDirection indexes two parallel controls: drop-down item KeyDirection - 1 of
        ' mnuDirection and Toolbar1 item KeyDirection + 6. Direction 1 maps to drop-down item 0
        ' and toolbar item 7. The old checks are cleared before KeyDirection changes and the new
        ' ones are set afterwards. KeyDirection must already be at least 1, or the indexes are out
        ' of range.
        CType(mnuDirection.DropDownItems(KeyDirection - 1), ToolStripMenuItem).Checked = False
        CType(Toolbar1.Items(KeyDirection + 6), ToolStripButton).Checked = False
        KeyDirection = Index
        CType(mnuDirection.DropDownItems(KeyDirection - 1), ToolStripMenuItem).Checked = True
        CType(Toolbar1.Items(KeyDirection + 6), ToolStripButton).Checked = True
    End Sub
#End Region
#Region "メニューの設定　［時間割・コマを設定】"
    '''' <summary>
    '''' 機能：　［時間割・コマを設定】　メニューの選択
    '''' </summary>
    Private Sub MenuI_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDataIni.Click, mnuDataT.Click, mnuDataC.Click, mnuDataF.Click, mnuDataS.Click, mnuDataB.Click, mnuDataG.Click, mnuDataAux.Click, mnuDataA.Click, mnuDataAssist.Click, mnuDataCollect.Click, mnuDataNoContinue.Click, mnuKomaSort.Click, mnuLabelArrange.Click, mnuSureHour.Click, mnuSureData.Click, mnuToMain.Click
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' These locals hold copies of the shared DN counters, so they can be written back after
        ' TransTTD.
        Dim DNT1, DNC1, DNF1, DNR1, DNS1, DNB1, DNA1, DNL1, DNCR1, DNH1, DNFH1 As Integer
        Dim RedrawF, CreateF As Boolean
        Dim Ans, I As Integer
        Dim Mode As String
        Select Case Index
            Case 1													'［条件】
                FormCond.ShowDialog()
            ' Tags 2 to 8 map to FormEditShow 0 to 6; for example, Tag 5 opens FormEditShow(3).
            Case Is < 9												'［時間割データ】　ー　［講座の組合せ】
                FormEditShow(Index - 2)
            Case 11													'［時間割、コマの名称、色変更】
                FormEditShow(7)
            Case 12													'［表示する時間割、コマを指定する】
                ' Show alone does not bring an already open form forward, so Activate follows it.
                FormInputKoma.Show()
                FormInputKoma.Activate()
            Case 15													'［時間割を表示しない】
                FormEditShow(8)
            Case 20													'［講師資格一覧表】
                GetDataAll()
                Call DisplayHours()
            Case 21													'［講座・分割一覧表】
                GetDataAll()
                ' TransTTD runs with CreateF True, and all eleven DN counters are put back
                ' afterwards whatever it did. This list view therefore leaves the counters as they
                ' were.
                DNT1 = DNT
                DNC1 = DNC
                DNF1 = DNF
                DNR1 = DNR
                DNS1 = DNS
                DNB1 = DNB
                DNA1 = DNA
                DNL1 = DNL
                DNCR1 = DNCR
                DNH1 = DNH
                DNFH1 = DNFH
                CreateF = True
                TransTTD(CreateF, RedrawF)
                DNT = DNT1
                DNC = DNC1
                DNF = DNF1
                DNR = DNR1
                DNS = DNS1
                DNB = DNB1
                DNA = DNA1
                DNL = DNL1
                DNCR = DNCR1
                DNH = DNH1
                DNFH = DNFH1
            Case 23													'［自動分割と施設・合同講師データへの復元】
                GetDataAll()
                ' In ModeNo 1 the user is first offered a save. In any other mode FormReturnTTA is
                ' shown: OkF False cancels, and TTAOkF False restores from the N counts instead of
                ' rebuilding.
                If ModeNo = 1 Then
                    Mode = Nothing
                    QuerySaveTTX(Mode)
                    If Not OkF Then Exit Sub
                Else
                    FormReturnTTA.ShowDialog()
                    If Not OkF Then Exit Sub
                    If Not TTAOkF Then
                        ' Copies each N count into its DN counter, the reverse of the snapshots
                        ' taken elsewhere in this method.
                        DNT = NT
                        DNC = NC
                        DNF = NF
                        DNR = NR
                        DNS = NS
                        DNB = NB
                        DNA = NA
                        DNL = NL
                        DNCR = NCR
                        DNH = NH
                        DNFH = NFH

                        ' After the restore the mode is fixed at 2, ResetDo and EndTTA run, and
                        ' then the UpKoma entries are processed.
                        ModeNo = 2
                        ResetDo()
                        EndTTA()
                        If UpKomaF Then
                            ' Plus1 is called for each UpKoma entry from UpKomaS to UpKomaE
                            ' inclusive. If UpKomaS is greater than UpKomaE, the loop body never
                            ' runs.
                            For I = UpKomaS To UpKomaE
                                Call Plus1(UpKoma(I))
                            Next
                        End If
                        ' Exit Sub here skips the snapshot and the TransTTD call below.
                        Exit Sub
                    End If
                End If
                DNT1 = DNT
                DNC1 = DNC
                DNF1 = DNF
                DNR1 = DNR
                DNS1 = DNS
                DNB1 = DNB
                DNA1 = DNA
                DNL1 = DNL
                DNCR1 = DNCR
                DNH1 = DNH
                DNFH1 = DNFH
                ' CreateF is False here, unlike the True used for Tag 21.
                CreateF = False
                TransTTD(CreateF, RedrawF)
                ' On success, ModeNo 1 becomes 2, WriteF is cleared, and the user is asked whether
                ' to run ［新規割付］. Yes calls MenuMTry_Click with mnuTryNew. Any other mode also
                ' becomes 2, then EndTTA runs and ChangedSBLF is set.
                If OkF Then
                    SetMenuM()
                    If ModeNo = 1 Then
                        ModeNo = 2
                        ResetDo()
                        ChangeToM()
                        WriteF = False
                        Ans = MsgYesNo("［時間割］－［コマの割付］－［新規割付］を実行しますか？")
                        If Ans = MsgBoxResult.Yes Then
                            MenuMTry_Click(mnuTryNew, New System.EventArgs())
                        End If
                    Else
                        ModeNo = 2
                        ResetDo()
                        EndTTA()
                        ChangedSBLF = True
                    End If
                Else
                    ' On failure the snapshot is restored. When RedrawF is False, all eleven
                    ' counters come back. When it is True, only DNT, DNC, DNR, DNA, DNL, DNCR and
                    ' DNFH come back, DNF, DNS, DNB and DNH keep what TransTTD left, and ResetDo
                    ' runs.
                    If Not RedrawF Then
                        DNT = DNT1
                        DNC = DNC1
                        DNF = DNF1
                        DNR = DNR1
                        DNS = DNS1
                        DNB = DNB1
                        DNA = DNA1
                        DNL = DNL1
                        DNCR = DNCR1
                        DNH = DNH1
                        DNFH = DNFH1
                    Else
                        DNT = DNT1
                        DNC = DNC1
                        DNR = DNR1
                        DNA = DNA1
                        DNL = DNL1
                        DNCR = DNCR1
                        DNFH = DNFH1
                        Call ResetDo()
                    End If
                End If
        End Select
    End Sub
#End Region
#Region "メニューの設定　［講師・クラスデータを作成】"
    '''' <summary>
    '''' 機能：　［講師データ】、［クラスデータ】　メニューの選択
    '''' </summary>
    Private Sub MenuIL_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAutoAppend.Click, mnuAutoDelete.Click, mnuLabelSort.Click
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        ' GetDataAll runs before every branch, so EditDo and SortTTD work on freshly gathered
        ' data.
        GetDataAll()
        Select Case Index
            Case 1								'［講座が追加された場合、講師データを自動的に追加】にチェックしたとき
                EditDo(16)
            Case 2								'［クラスデータを自動削除】をチェックまたは、チェックを外した時
                EditDo(17)
            Case 3								'［講座・時間割の名称をコマの順序にして、コマを名称順に並べ直す】
                SortTTD()
        End Select
    End Sub
#End Region
#Region "メニューの設定　［時間割コマの設定】"
    '''' <summary>
    '''' 機能：　［講座番号】、［講座名】、［クラス数】　メニューの選択
    '''' </summary>
    Private Sub MenuDUnit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDataGrade.Click, mnuDataUnit.Click, mnuDataMake.Click
        Dim Index As Integer = CInt(CType(eventSender, ToolStripMenuItem).Tag)
        Select Case Index
            ' Tags 1 and 2 open FormEditShow 9 and 10, and Tag 3 calls EditDo(18). Any other Tag
            ' does nothing.
            Case Is < 3
                FormEditShow(Index + 8)
            Case 3
                EditDo(18)
        End Select
    End Sub
    '''' <summary>
    '''' 機能：　［講座／時間割、コマの名称を作成】　メニューの選択
    '''' </summary>
    Private Sub MenuDLabel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDataBunrui.Click
        ' FormEditShow number 11 is reached only from this menu in this file.
        FormEditShow(11)
    End Sub
    '''' <summary>
    '''' 機能：　［時間割コマの表示順序［メイン】】、［時間割コマの表示順序［校時－曜日】】、
    ''''	　　　　［時間割コマの表示順序［校時－類型－スコア－】】　メニューの選択
    '''' </summary>
    Private Sub MenuDOrder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOrderM.Click, mnuOrderTSC.Click, mnuOrderCS.Click, mnuOrderSC.Click, mnuOrderT1.Click, mnuOrderC1.Click
        Dim Index As Integer
        Dim DNF1, DNS1, DNB1, DNCR1, DNH1, DNFH1 As Integer
        Dim item As ToolStripMenuItem = CType(eventSender, ToolStripMenuItem)
        Index = item.Tag
        ' MenuNo is set to the Tag before GetDataAll, so it holds that value while OrderTTD or
        ' ArrangeTTD runs.
        MenuNo = Index
        TitleA = GetTitle(item.Text)
        GetDataAll()
        ' Only six counters are saved and restored here (DNF, DNS, DNB, DNCR, DNH, DNFH). DNT,
        ' DNC, DNR, DNA and DNL keep whatever the ordering call leaves.
        DNF1 = DNF
        DNS1 = DNS
        DNB1 = DNB
        DNCR1 = DNCR
        DNH1 = DNH
        DNFH1 = DNFH
        ' Tag 1 clears CheckOrderF and runs OrderTTD, and every other Tag runs ArrangeTTD. The
        ' toolbar buttons reach this code by passing mnuOrderM, mnuOrderSC, mnuOrderT1 or
        ' mnuOrderC1.
        If MenuNo = 1 Then
            CheckOrderF = False
            OrderTTD()
        Else
            ArrangeTTD()
        End If
        DNF = DNF1
        DNS = DNS1
        DNB = DNB1
        DNCR = DNCR1
        DNH = DNH1
        DNFH = DNFH1
    End Sub
#End Region
#Region "メニューの設定　［表示】"
    '''' <summary>
    '''' 機能：　［講師・クラス・施設・講師資格一覧表・クラス資格一覧表】　メニューの選択
    '''' </summary>
    Private Sub MenuV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTableT.Click, mnuTableC.Click, mnuTableF.Click, mnuTableMT.Click, mnuUpKoma.Click, mnuKomaData.Click, mnuLabelT.Click, mnuLabelC.Click, mnuLabelF.Click, mnuLabelS.Click, mnuLabelB.Click, mnuLabelR.Click, mnuTableMC.Click
        Dim Index As Integer
        Dim item As ToolStripMenuItem = CType(eventSender, ToolStripMenuItem)
        ' The Tag is assigned by implicit conversion. Tags 1 to 7 open fixed forms, and everything
        ' else is treated as a label screen.
        Index = item.Tag
        TitleA = GetTitle(item.Text)
        Select Case Index
            Case 1  '［講師一覧表】
                FormModifyT.Show()
                FormModifyT.Activate()
            Case 2  '［クラス一覧表】
                FormModifyC.Show()
                FormModifyC.Activate()
            Case 3  '［施設一覧表】
                FormModifyF.Show()
                FormModifyF.Activate()
            Case 4  '［合同講師一覧表】
                ' The 合同 tables go through their own Show helpers instead of calling Show and
                ' Activate directly.
                ShowFormModifyMT()
            Case 5  '［合同クラス一覧表】
                ShowFormModifyMC()
            Case 6  '［コマリスト二重チェック】
                FormUpKoma.Show()
                FormUpKoma.Activate()
            Case 7  '［コマ状況】
                ' If FormKomaData is already loaded, SetData refreshes it and Show is not called.
                ' Either way, Activate brings it forward.
                If FormKomaData.LoadF Then
                    FormKomaData.SetData()
                Else
                    FormKomaData.Show()
                End If
                FormKomaData.Activate()
            Case Else  'ラベル画面
                LabelNo = Index - 7 '8-7=1, 14-7=7
                ' A new FormLabel is created and given its LabelNo only when the current entry's
                ' LoadF is False. An already loaded label screen is reused as it is. The array
                ' entry must not be Nothing, because LoadF is read before the replacement.
                If Not FormLabelA(LabelNo).LoadF Then
                    FormLabelA(LabelNo) = New FormLabel
                    FormLabelA(LabelNo).LabelNo = LabelNo
                End If
                FormLabelA(LabelNo).Show()
                FormLabelA(LabelNo).Activate()
        End Select
    End Sub
#End Region
#End Region

End Class
