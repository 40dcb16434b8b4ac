' The main MDI form's startup, shutdown and menu-state handling. Load fills the menu arrays and
' builds the default parameter set in Para(0), then copies it through ParaIni into Para(1) to
' Para(30). It also creates the child data and label forms, syncs the direction and modify checks,
' and opens a file passed on the command line. Closing can cancel via SettingF or the save query,
' and Closed saves time data and form layout. Each DropDownOpening handler calls GetFormText,
' disables its items, then re-enables what the mode and active child allow; ProcessCmdKey runs the
' Edit or Modify handler first so shortcuts see current Enabled states.
Option Explicit On

Imports System.Math
Imports System.IO
Imports System.Drawing

Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで必要です。"

    Public WithEvents mnuCleanUp As System.Windows.Forms.ToolStripMenuItem

#End Region

    '   MDI 主画面
    '　 ******************************************************************************* 
    '   キーの処理 
    '                                                       '97/11/22
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
     ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Only Ctrl+A to Ctrl+Z (and Delete on toolbar 1) reach the base. The range compares raw
        ' Keys values: Ctrl+C is &H20043, inside &H20041..&H2005A, while Ctrl+Shift+A is &H30041
        ' and falls outside.
        Select Case ToolbarNo
            Case 1
                If Not TextF Then
                    Select Case keyData
                        Case _
                          (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A) To (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), _
                          System.Windows.Forms.Keys.Delete
                            ' Enabled states are refreshed before the base handles the shortcut,
                            ' because a shortcut on a disabled menu item does not fire.
                            MenuEdit_DropDownOpening(New Object, New System.EventArgs)
                            Return MyBase.ProcessCmdKey(msg, keyData)
                    End Select
                End If
            Case 2
                If MenuModify.Enabled Then
                    Select Case keyData
                        Case _
                          (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A) To (System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z)
                            MenuModify_DropDownOpening(New Object, New System.EventArgs)
                            Return MyBase.ProcessCmdKey(msg, keyData)
                    End Select
                End If
        End Select
        ' Any other key, or a Ctrl letter when the toolbar condition fails, returns False without
        ' calling the base, so the base shortcut handling is skipped for it.
        Return False
    End Function
    '  初期処理
    '   97/9/16
    ' 
    Private Sub FormMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim i, ip, j As Integer                         '97/10/3
        Dim V() As String '97/11/05
        ' The menu arrays are filled from index 1. MenuDoM slot 3 is not set here, and
        ' MenuParaModify slot 8 holds the automatic item.
        MenuFileA(1) = mnuFileName1
        MenuFileA(2) = mnuFileName2
        MenuFileA(3) = mnuFileName3
        MenuFileA(4) = mnuFileName4
        MenuFileA(5) = mnuFileName5
        MenuFileA(6) = mnuFileName6
        MenuFileA(7) = mnuFileName7
        MenuDoM(1) = mnuBack
        MenuDoM(2) = mnuNext
        MenuDoM(4) = mnuBookmark
        MenuDoM(5) = mnuRestore
        MenuDoM(6) = mnuReplay
        MenuDoM(7) = mnuEraseProcess
        MenuParaModify(1) = mnuParaModify1
        MenuParaModify(2) = mnuParaModify2
        MenuParaModify(3) = mnuParaModify3
        MenuParaModify(4) = mnuParaModify4
        MenuParaModify(5) = mnuParaModify5
        MenuParaModify(6) = mnuParaModify6
        MenuParaModify(7) = mnuParaModify7
        MenuParaModify(8) = mnuParaModifyAuto
        GetAppPath()
        GetID()
        SetUserMenu() '<A170>
        Randomize()
        ParaIni.Initialize()
        ParaCopy1.Initialize()
        ' Para(0) becomes the standard template, and ParaIni and Para(1) to Para(30) are later
        ' copied from it.
        For i = 0 To 30
            Para(i).Initialize()
        Next i
        ' For both ip values, slot 1 of rows 1 to 11 is cleared first. Row 7 is then filled with
        ' "$" in slots 1 to 8, so FindW(7, ip, 1) ends as "$", not "".
        For ip = 1 To 2 '<A149>
            For i = 1 To 11
                FindW(i, ip, 1) = ""
            Next
            For j = 1 To 8
                FindW(7, ip, j) = "$" '<A149>
            Next
        Next ip '<A149>
        NDay = 6 : NHour = 6 : LunchP = 4 ''<A80>
        ' All seven DayHour entries get NHour, even though NDay is 6.
        For i = 1 To 7 : DayHour(i) = NHour : Next
        SetDayName("月,火,水,木,金,土,日")
        SetHourName("１,２,３,４,５,６,７,８,９,10")
        ' 標準データ    (アンドゥ(ANDO)データは 29)
        AuxIniF = True
        ' The defaults are sized by MForm: TDTot and TDCont for days 1 to 7 equal MForm, and
        ' TPTot, TPCont and CPUnder equal 7 for each of the MForm entries. SAfter is the identity
        ' order, so SAfter(3) = 3.
        With Para(0)
            .Name = ""
            .KX = MForm
            For i = 1 To 7
                .TDTot(i) = MForm '<A37>
                .TDCont(i) = MForm '<A37>
            Next i
            For i = 1 To MForm
                .TPTot(i) = 7 : .TPCont(i) = 7 : .CPUnder(i) = 7 '<A44> <A95>
            Next i
            .TDMin = 1
            For i = 1 To MForm '<A84>
                .SAfter(i) = i
            Next
            .NSpan = 7
            .CDCont = 2 '<A37> '<A77>
            .SepaKN = 1 : .SepaSN = 1  '<A95> '<A149>
            .TDContPlus = 1 '<A114>
        End With
        ' The CheckF flags are set on ParaIni after the copy, so Para(0) lacks them while Para(1)
        ' to Para(30) receive them in the next loop.
        CopyParaType(Para(0), ParaIni)
        ParaIni.CheckF(8) = True '<A154>
        ParaIni.CheckF(16) = True : ParaIni.CheckF(18) = True '<A144> '<A154>
        For i = 1 To 30 : CopyParaType(ParaIni, Para(i)) : Next i
        Para(1).Name = "有効" : Para(8).Name = "有効"
        Para(9).Name = "1" : Para(16).Name = "有効"  '<A154>
        For i = 17 To 23 : Para(i).Name = "有効" : Next i '<A154>
        Para(24).Name = "有効" '<A144> '<A154>
        ' Paired with SaveTimeData in FormMain_FormClosed.
        LoadTimeData() '<A127>
        ItemAllF(6) = True '<A81>
        SetMenuFile()
        SetScreenFont()
        ' KomaL is always one more than the LenK set by SetLabelLen.
        SetLabelLen() : KomaL = LenK + 1
        HelpFile = Path.Combine(SysPath, "TTHelp.chm") '<A75>
        ' FormNo matches the array index, 1 to 11; the later menu handlers select cases by this
        ' number.
        For i = 1 To 11
            FormDataA(i) = New FormData
            FormDataA(i).FormNo = i
        Next i
        For i = 1 To 6 : FormLabelA(i) = New FormLabel : FormLabelA(i).LabelNo = i : Next i
        SetMainCaption()
        mnuDisplayToolBar.Checked = ToolbarF
        ToolbarNo = 1
        Toolbar1.Visible = ToolbarF '<A23>
        KeyDirection = 3
        ' The dropdown is zero-based, so KeyDirection 3 checks item 2. The matching Toolbar1
        ' button sits at KeyDirection + 6, here item 9.
        CType(Me.mnuDirection.DropDownItems(KeyDirection - 1), System.Windows.Forms.ToolStripMenuItem).Checked = True
        CType(Toolbar1.Items(KeyDirection + 6), System.Windows.Forms.ToolStripButton).Checked = True '<A23>
        ParaModifyNo = 1 '<A55>
        MenuParaModify(ParaModifyNo).Checked = True '<A55>
        ' ParaModifyNo 1 maps to Toolbar2 item 19, with the buttons starting at offset 18.
        CType(Toolbar2.Items(ParaModifyNo + 18), System.Windows.Forms.ToolStripButton).Checked = True '<A55>
        SetTTD() '<A60>
        SetTTM()
        SetMenuDo() '<A106>
        FormEditShow(7)
        ModeNo = 1 '<A200>
        ParaP = 1 '<A72>
        For i = 1 To 3 : AllPrintMF(i) = True : Next i '<A77><A147><A149><A155>
        GDay = 1 : GHourS = 1 : GHourE = 1 '<A77>
        PrintOutF = True '<A77>
        ToolStripSeparator1.Visible = False
        ' The stored string is converted to Boolean for Checked; the default "True" starts with
        ' the option checked.
        mnuHelpStartVerUp.Checked = GetSetting(ProjectSubFolder, "VerUp", "StartVerUpF", "True") '97/11/05
        StartVerUp() '97/11/05
        LoadForm(Me, Nothing) '97/11/14追加  <A2>
        CheckExt(".ttd")
        CheckExt(".ttm")

        V = System.Environment.GetCommandLineArgs()
        ' Element 0 is the program path, so a length of 2 means exactly one argument. Extra
        ' arguments are ignored.
        If V.Length = 2 Then '97/11/05
            FileName = V(1)
            OpenFile()
        End If

    End Sub
    '　終了処理 
    '   97/9/30     Start
    Private Sub FormMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' While SettingF is set, the window cannot close and no save prompt appears.
        If SettingF Then eventArgs.Cancel = True : Exit Sub ' 98/05/20
        Dim MM As String = Nothing
        QuerySaveTTX(MM)
        ' OkF is read right after QuerySaveTTX; when it is False the close is cancelled, and
        ' FormClosed, with its saves, does not run.
        If Not OkF Then eventArgs.Cancel = True : Exit Sub

    End Sub
    '   97/9/30     End
    Private Sub FormMain_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveTimeData() '<A127>
        SaveForm(Me, Nothing) '<A2><V188>
    End Sub
    ' MENU
    Private Sub MenuFile_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFile.DropDownOpening
        GetFormText()
        ' All four items start disabled and only the mode branches below enable them. The save
        ' texts always name the current Mode entry.
        mnuFileSave.Enabled = False : mnuFileSaveName.Enabled = False : mnuPrintData.Enabled = False : mnuPrintTable.Enabled = False
        mnuFileSave.Text = Mode(ModeNo) & "の上書き保存(&S)"   '97/10/26
        mnuFileSaveName.Text = "名前を付けて" & Mode(ModeNo) & "の保存(&A)..."
        Select Case ModeNo
            Case 1, 3
                mnuFileSave.Enabled = True : mnuFileSaveName.Enabled = True
                ' In modes 1 and 3, Print Data needs an active data form with NE above 0 after
                ' GetData refreshes it. With no data form active, an MDI child with
                ' ActiveFormHoursNo = 1 also qualifies.
                If ActiveFormDataNo > 0 Then
                    GetData(ActiveFormDataNo)
                    If FormDataA(ActiveFormDataNo).NE > 0 Then
                        mnuPrintData.Enabled = True
                    End If
                Else
                    If ActiveMdiChild Is Nothing Then
                    Else
                        If ActiveFormHoursNo = 1 Then mnuPrintData.Enabled = True
                    End If
                End If
            Case 2 '97/11/27
                ' In mode 2, every item stays disabled unless a table exists. Each print pair then
                ' follows its own count, so NT = 0 disables both teacher print items; mnuPrintB
                ' follows NC.
                If ExistTableF Then
                    mnuFileSave.Enabled = True : mnuFileSaveName.Enabled = True : mnuPrintTable.Enabled = True
                    If NT > 0 Then
                        mnuPrintTableT.Enabled = True : mnuPrintTableT1.Enabled = True
                    Else
                        mnuPrintTableT.Enabled = False : mnuPrintTableT1.Enabled = False
                    End If
                    If NC > 0 Then
                        mnuPrintTableC.Enabled = True : mnuPrintTableC1.Enabled = True
                        mnuPrintB.Enabled = True
                    Else
                        mnuPrintTableC.Enabled = False : mnuPrintTableC1.Enabled = False
                        mnuPrintB.Enabled = False
                    End If
                    If NF > 0 Then
                        mnuPrintTableF.Enabled = True : mnuPrintTableF1.Enabled = True
                    Else
                        mnuPrintTableF.Enabled = False : mnuPrintTableF1.Enabled = False
                    End If
                End If
        End Select
    End Sub

    Private Sub MenuEdit_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEdit.DropDownOpening
        GetFormText() '97/12/03
        ' Every Edit item is reset first, so a minimized or absent data form leaves the whole menu
        ' disabled except what later branches enable.
        mnuCut.Enabled = False : mnuCopy.Enabled = False : mnuAppend.Enabled = False
        mnuPaste.Enabled = False : mnuDuplicate.Enabled = False : mnuDelete.Enabled = False '97/11/20
        mnuLineCut.Enabled = False : mnuLinePaste.Enabled = False : mnuLineOrder.Enabled = False
        mnuLineInsert.Enabled = False : mnuLineDelete.Enabled = False '97/11/20 '97/11/27
        mnuFind.Enabled = False : mnuReplace.Enabled = False '97/10/05
        If ActiveFormDataNo > 0 Then
            With FormDataA(ActiveFormDataNo)
                If Not .WindowState = FormWindowState.Minimized Then
                    '↓範囲選択のChkを。  97/11/22>>
                    Dim iX1, iY1, iX2, iY2 As Integer
                    GetSelectCells(.DataGridView1, iX1, iX2, iY1, iY2)
                    ' A selection starting at or after column IB allows cut, copy and delete. One
                    ' starting left of it allows only copy and append.
                    If iX1 >= .IB Then
                        mnuCut.Enabled = True : mnuCopy.Enabled = True : mnuDelete.Enabled = True
                        ' Paste and append need non-empty clipboard text; the row-level paste and
                        ' order need the same text plus a whole-row selection.
                        If Len(My.Computer.Clipboard.GetText) > 0 Then
                            mnuAppend.Enabled = True : mnuPaste.Enabled = True
                        End If
                        If iX1 < iY1 Then mnuDuplicate.Enabled = True '98/02/06
                        If CheckSelectRow(.DataGridView1) Then  '<<97/11/22
                            mnuLineCut.Enabled = True : mnuLineInsert.Enabled = True : mnuLineDelete.Enabled = True
                            If Len(My.Computer.Clipboard.GetText) > 0 Then
                                mnuLinePaste.Enabled = True : mnuLineOrder.Enabled = True
                            End If
                        End If
                    Else
                        mnuCopy.Enabled = True '97/12/03
                        If Len(My.Computer.Clipboard.GetText) > 0 Then mnuAppend.Enabled = True
                    End If
                    Select Case .FormNo
                        ' Either test matches any FormNo of 11 or less, which covers numbers 1 to
                        ' 11 given in FormMain_Load.
                        Case Is <= 8, Is <= 11
                            mnuFind.Enabled = True : mnuReplace.Enabled = True
                        Case Else
                            mnuFind.Enabled = False : mnuReplace.Enabled = False
                    End Select
                End If
            End With
        End If
    End Sub
    Private Sub MenuData_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuData.DropDownOpening
        GetFormText()
        mnuDataMake.Enabled = False : mnuAutoAppend.Enabled = False : mnuAutoDelete.Enabled = False : mnuLabelSort.Enabled = False '97/12/03
        Dim ChangeF, SortF As Boolean
        SortF = False
        If ActiveFormDataNo > 0 Then
            ' GetData refreshes the DN and VN counts compared below for the active form.
            GetData(ActiveFormDataNo)
            Select Case ActiveFormDataNo
                ' Forms 3 to 6 and 11 allow automatic append and delete once DNA exceeds VNA. Form
                ' 9 needs DNC above 0, and form 10 enables data making.
                Case 3 To 6, 11
                    If DNA > VNA Then
                        mnuAutoAppend.Enabled = True : mnuAutoDelete.Enabled = True '98/01/07
                        SortF = True '97/10/26
                    End If
                Case 9
                    If DNC > 0 Then
                        mnuAutoAppend.Enabled = True '97/11/12
                        SortF = True  '97/10/26
                    End If
                Case 10
                    mnuDataMake.Enabled = True
            End Select
            ChangeF = False
            ' Each label form compares its own pair, for example form 5 uses DNB against VNB. A
            ' larger DN value enables label sorting and also the arrange item.
            Select Case ActiveFormDataNo
                Case 3 : If DNF > VNF Then ChangeF = True
                Case 4 : If DNS > VNS Then ChangeF = True
                Case 5 : If DNB > VNB Then ChangeF = True
                Case 6 : If DNR > VNR Then ChangeF = True
                Case 11 : If DNH > VNH Then ChangeF = True
            End Select
            If ChangeF Then mnuLabelSort.Enabled = True : SortF = True
            ' mnuLabelArrange changes only when a data form is active; otherwise it keeps its
            ' previous state.
            If SortF Then mnuLabelArrange.Enabled = True Else mnuLabelArrange.Enabled = False '97/11/04
        End If
        ' These items depend only on DNA and VNA, whatever form is active, using the values from
        ' the last GetData.
        If DNA > VNA Then
            mnuKomaSort.Enabled = True : mnuSureHour.Enabled = True : mnuSureData.Enabled = True : mnuToMain.Enabled = True '98/01/07  '97/11/20
        Else
            mnuKomaSort.Enabled = False : mnuSureHour.Enabled = False : mnuSureData.Enabled = False : mnuToMain.Enabled = False  '98/01/07  '97/11/20
        End If
        ' In any mode above 1, mnuToMain is enabled whatever the counts.
        If ModeNo > 1 Then mnuToMain.Enabled = True
    End Sub
End Class
