Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MainMenu = New System.Windows.Forms.MenuStrip
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSaveName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTable = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintTableT1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableC1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableF1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFileName1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileName7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFileSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLineCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLinePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineOrder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDirection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyStop = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataIni = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDataT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataG = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataAux = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataBunrui = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDataA = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataAssist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataCollect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataGrade = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataUnit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataMake = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDataNoContinue = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuKomaSort = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderM = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderTSC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderCS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderSC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderT1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOrderC1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelArrange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelSort = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSureHour = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSureData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataSepa6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToMain = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuModify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBack = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNext = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBookmark = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEraseProcess = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveStrong = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFix = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPushDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPushSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPushStrong = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPushManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuKomaRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuModifySepa5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuModifyG = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGFix = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGFixCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGFlexCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGPush = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuGRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGReproduce = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTableMT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableMC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuUpKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLabelT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLabelS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelR = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTry = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTryNew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTryContinue = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTrySepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuToData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuJustify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJustifyT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJustifyC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJustifyF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJustifyRange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJustifyAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerifyT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerifyC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerifyF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuVerifyRange = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuModify = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSelectPara = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetPara = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyR7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyRAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetMark = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMarking6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuChangeName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeOrder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMainSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetScreenFont = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetLabelLength = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeDH = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSureLabelLength = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSureKomaLength = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuChangeCond = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGKomaCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuGKomaPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCleanUp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDisplayToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHomePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpVerUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpStartVerUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpResist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tsbFileSave = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintData = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbKeyRight = New System.Windows.Forms.ToolStripButton
        Me.tsbKeyDown = New System.Windows.Forms.ToolStripButton
        Me.tsbKeyStop = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbOrderM = New System.Windows.Forms.ToolStripButton
        Me.tsbOrderSC = New System.Windows.Forms.ToolStripButton
        Me.tsbOrderT1 = New System.Windows.Forms.ToolStripButton
        Me.tsbOrderC1 = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSureHour = New System.Windows.Forms.ToolStripButton
        Me.tsbSureData = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbToMain = New System.Windows.Forms.ToolStripButton
        Me.tsSepaD7 = New System.Windows.Forms.ToolStripSeparator
        Me.Toolbar2 = New System.Windows.Forms.ToolStrip
        Me.ImageList2 = New System.Windows.Forms.ImageList(Me.components)
        Me.tsbSaveM = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintM = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmPrintTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintTableF = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmPrintTableT1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintTableC1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintTableF1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmPrintB = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepaM2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBack = New System.Windows.Forms.ToolStripButton
        Me.tsbNext = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBookMark = New System.Windows.Forms.ToolStripButton
        Me.tsbRestore = New System.Windows.Forms.ToolStripButton
        Me.tsbReplay = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbJustifyT = New System.Windows.Forms.ToolStripButton
        Me.tsbJustifyC = New System.Windows.Forms.ToolStripButton
        Me.tsbJustifyF = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbVerifyT = New System.Windows.Forms.ToolStripButton
        Me.tsbVerifyC = New System.Windows.Forms.ToolStripButton
        Me.tsbVerifyF = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbParaModify1 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify2 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify3 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify4 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify5 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify6 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify7 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModifyAuto = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSetPara = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM8 = New System.Windows.Forms.ToolStripSeparator
        Me.pumMove = New System.Windows.Forms.ToolStripMenuItem
        Me.pumMoveSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.pumFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPushDown = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPushSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPushManual = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.pumUpKomaPush = New System.Windows.Forms.ToolStripMenuItem
        Me.pumUpKomaRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.pumUpKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.pumUpKomaScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.pumTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.pumTName0 = New System.Windows.Forms.ToolStripMenuItem
        Me.pumTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.pumCName0 = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaNo = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaS = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaK = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaData = New System.Windows.Forms.ToolStripMenuItem
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ContextMenuStripM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumMoveStrong = New System.Windows.Forms.ToolStripMenuItem
        Me.pumMoveManual = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM0 = New System.Windows.Forms.ToolStripSeparator
        Me.pumSepaM1 = New System.Windows.Forms.ToolStripSeparator
        Me.pumPushStrong = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM2 = New System.Windows.Forms.ToolStripSeparator
        Me.pumSepaM3 = New System.Windows.Forms.ToolStripSeparator
        Me.pumSepaM4 = New System.Windows.Forms.ToolStripSeparator
        Me.pumSepaM5 = New System.Windows.Forms.ToolStripSeparator
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.MainMenu.SuspendLayout()
        Me.Toolbar1.SuspendLayout()
        Me.Toolbar2.SuspendLayout()
        Me.ContextMenuStripM.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuEdit, Me.MenuData, Me.MenuModify, Me.MenuView, Me.MenuMain, Me.MenuTool, Me.MenuHelp})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(731, 28)
        Me.MainMenu.TabIndex = 3
        '
        'MenuFile
        '
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileSepa1, Me.mnuFileSave, Me.mnuFileSaveName, Me.mnuFileSepa2, Me.mnuPrintData, Me.mnuPrintTable, Me.mnuFileSepa3, Me.mnuFileName1, Me.mnuFileName2, Me.mnuFileName3, Me.mnuFileName4, Me.mnuFileName5, Me.mnuFileName6, Me.mnuFileName7, Me.mnuFileSepa4, Me.mnuEnd})
        Me.MenuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Size = New System.Drawing.Size(80, 24)
        Me.MenuFile.Text = "ファイル(&F)"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = CType(resources.GetObject("mnuFileOpen.Image"), System.Drawing.Image)
        Me.mnuFileOpen.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileOpen.Tag = ""
        Me.mnuFileOpen.Text = "開く(&O)..."
        '
        'mnuFileSepa1
        '
        Me.mnuFileSepa1.Name = "mnuFileSepa1"
        Me.mnuFileSepa1.Size = New System.Drawing.Size(213, 6)
        '
        'mnuFileSave
        '
        Me.mnuFileSave.Image = CType(resources.GetObject("mnuFileSave.Image"), System.Drawing.Image)
        Me.mnuFileSave.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuFileSave.Name = "mnuFileSave"
        Me.mnuFileSave.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileSave.Tag = ""
        Me.mnuFileSave.Text = "上書き保存(&S)"
        '
        'mnuFileSaveName
        '
        Me.mnuFileSaveName.Name = "mnuFileSaveName"
        Me.mnuFileSaveName.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileSaveName.Tag = ""
        Me.mnuFileSaveName.Text = "名前を付けて保存(&A)..."
        '
        'mnuFileSepa2
        '
        Me.mnuFileSepa2.Name = "mnuFileSepa2"
        Me.mnuFileSepa2.Size = New System.Drawing.Size(213, 6)
        '
        'mnuPrintData
        '
        Me.mnuPrintData.Image = CType(resources.GetObject("mnuPrintData.Image"), System.Drawing.Image)
        Me.mnuPrintData.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuPrintData.Name = "mnuPrintData"
        Me.mnuPrintData.Size = New System.Drawing.Size(216, 24)
        Me.mnuPrintData.Tag = ""
        Me.mnuPrintData.Text = "データの印刷(&P)..."
        '
        'mnuPrintTable
        '
        Me.mnuPrintTable.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintTableT, Me.mnuPrintTableC, Me.mnuPrintTableF, Me.mnuPrintSepa1, Me.mnuPrintTableT1, Me.mnuPrintTableC1, Me.mnuPrintTableF1, Me.mnuPrintSepa2, Me.mnuPrintB})
        Me.mnuPrintTable.Image = CType(resources.GetObject("mnuPrintTable.Image"), System.Drawing.Image)
        Me.mnuPrintTable.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuPrintTable.Name = "mnuPrintTable"
        Me.mnuPrintTable.Size = New System.Drawing.Size(216, 24)
        Me.mnuPrintTable.Tag = ""
        Me.mnuPrintTable.Text = "時間割の印刷(&P)"
        Me.mnuPrintTable.Visible = False
        '
        'mnuPrintTableT
        '
        Me.mnuPrintTableT.Name = "mnuPrintTableT"
        Me.mnuPrintTableT.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableT.Tag = "1"
        Me.mnuPrintTableT.Text = "教師一覧表(&T)..."
        '
        'mnuPrintTableC
        '
        Me.mnuPrintTableC.Name = "mnuPrintTableC"
        Me.mnuPrintTableC.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableC.Tag = "2"
        Me.mnuPrintTableC.Text = "クラス一覧表(&C)..."
        '
        'mnuPrintTableF
        '
        Me.mnuPrintTableF.Name = "mnuPrintTableF"
        Me.mnuPrintTableF.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableF.Tag = "3"
        Me.mnuPrintTableF.Text = "特別教室一覧表(&F)..."
        '
        'mnuPrintSepa1
        '
        Me.mnuPrintSepa1.Name = "mnuPrintSepa1"
        Me.mnuPrintSepa1.Size = New System.Drawing.Size(207, 6)
        '
        'mnuPrintTableT1
        '
        Me.mnuPrintTableT1.Name = "mnuPrintTableT1"
        Me.mnuPrintTableT1.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableT1.Tag = "4"
        Me.mnuPrintTableT1.Text = "教師時間表(&L)..."
        '
        'mnuPrintTableC1
        '
        Me.mnuPrintTableC1.Name = "mnuPrintTableC1"
        Me.mnuPrintTableC1.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableC1.Tag = "5"
        Me.mnuPrintTableC1.Text = "クラス時間表(&K)..."
        '
        'mnuPrintTableF1
        '
        Me.mnuPrintTableF1.Name = "mnuPrintTableF1"
        Me.mnuPrintTableF1.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintTableF1.Tag = "6"
        Me.mnuPrintTableF1.Text = "特別教室時間表(&E)..."
        '
        'mnuPrintSepa2
        '
        Me.mnuPrintSepa2.Name = "mnuPrintSepa2"
        Me.mnuPrintSepa2.Size = New System.Drawing.Size(207, 6)
        '
        'mnuPrintB
        '
        Me.mnuPrintB.Name = "mnuPrintB"
        Me.mnuPrintB.Size = New System.Drawing.Size(210, 24)
        Me.mnuPrintB.Tag = "7"
        Me.mnuPrintB.Text = "選択科目一覧表(&S)..."
        '
        'mnuFileSepa3
        '
        Me.mnuFileSepa3.Name = "mnuFileSepa3"
        Me.mnuFileSepa3.Size = New System.Drawing.Size(213, 6)
        '
        'mnuFileName1
        '
        Me.mnuFileName1.Name = "mnuFileName1"
        Me.mnuFileName1.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName1.Tag = "1"
        Me.mnuFileName1.Visible = False
        '
        'mnuFileName2
        '
        Me.mnuFileName2.Name = "mnuFileName2"
        Me.mnuFileName2.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName2.Tag = "2"
        Me.mnuFileName2.Visible = False
        '
        'mnuFileName3
        '
        Me.mnuFileName3.Name = "mnuFileName3"
        Me.mnuFileName3.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName3.Tag = "3"
        Me.mnuFileName3.Visible = False
        '
        'mnuFileName4
        '
        Me.mnuFileName4.Name = "mnuFileName4"
        Me.mnuFileName4.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName4.Tag = "4"
        Me.mnuFileName4.Visible = False
        '
        'mnuFileName5
        '
        Me.mnuFileName5.Name = "mnuFileName5"
        Me.mnuFileName5.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName5.Tag = "5"
        Me.mnuFileName5.Visible = False
        '
        'mnuFileName6
        '
        Me.mnuFileName6.Name = "mnuFileName6"
        Me.mnuFileName6.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName6.Tag = "6"
        Me.mnuFileName6.Visible = False
        '
        'mnuFileName7
        '
        Me.mnuFileName7.Name = "mnuFileName7"
        Me.mnuFileName7.Size = New System.Drawing.Size(216, 24)
        Me.mnuFileName7.Tag = "7"
        Me.mnuFileName7.Visible = False
        '
        'mnuFileSepa4
        '
        Me.mnuFileSepa4.Name = "mnuFileSepa4"
        Me.mnuFileSepa4.Size = New System.Drawing.Size(213, 6)
        Me.mnuFileSepa4.Visible = False
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Size = New System.Drawing.Size(216, 24)
        Me.mnuEnd.Tag = ""
        Me.mnuEnd.Text = "終了(&X)"
        '
        'MenuEdit
        '
        Me.MenuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.mnuEditSepa1, Me.mnuCut, Me.mnuCopy, Me.mnuAppend, Me.mnuPaste, Me.mnuDuplicate, Me.mnuDelete, Me.mnuEditSepa2, Me.mnuLineCut, Me.mnuLinePaste, Me.mnuLineOrder, Me.mnuLineInsert, Me.mnuLineDelete, Me.mnuEditSepa3, Me.mnuFind, Me.mnuReplace, Me.mnuEditSepa4, Me.mnuDirection})
        Me.MenuEdit.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuEdit.Name = "MenuEdit"
        Me.MenuEdit.Size = New System.Drawing.Size(69, 24)
        Me.MenuEdit.Text = "編集(&E)"
        '
        'mnuUndo
        '
        Me.mnuUndo.Image = CType(resources.GetObject("mnuUndo.Image"), System.Drawing.Image)
        Me.mnuUndo.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(215, 24)
        Me.mnuUndo.Tag = "1"
        Me.mnuUndo.Text = "元に戻す(&U)"
        '
        'mnuRedo
        '
        Me.mnuRedo.Image = CType(resources.GetObject("mnuRedo.Image"), System.Drawing.Image)
        Me.mnuRedo.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuRedo.Size = New System.Drawing.Size(215, 24)
        Me.mnuRedo.Tag = "2"
        Me.mnuRedo.Text = "繰り返す(&R)"
        '
        'mnuEditSepa1
        '
        Me.mnuEditSepa1.Name = "mnuEditSepa1"
        Me.mnuEditSepa1.Size = New System.Drawing.Size(212, 6)
        Me.mnuEditSepa1.Tag = "3"
        '
        'mnuCut
        '
        Me.mnuCut.Image = CType(resources.GetObject("mnuCut.Image"), System.Drawing.Image)
        Me.mnuCut.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(215, 24)
        Me.mnuCut.Tag = "1"
        Me.mnuCut.Text = "切り取り(&T)"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = CType(resources.GetObject("mnuCopy.Image"), System.Drawing.Image)
        Me.mnuCopy.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(215, 24)
        Me.mnuCopy.Tag = "2"
        Me.mnuCopy.Text = "コピー(&C)"
        '
        'mnuAppend
        '
        Me.mnuAppend.Name = "mnuAppend"
        Me.mnuAppend.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuAppend.Size = New System.Drawing.Size(215, 24)
        Me.mnuAppend.Tag = "3"
        Me.mnuAppend.Text = "追加コピー(&A)"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = CType(resources.GetObject("mnuPaste.Image"), System.Drawing.Image)
        Me.mnuPaste.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(215, 24)
        Me.mnuPaste.Tag = "4"
        Me.mnuPaste.Text = "貼り付け(&P)"
        '
        'mnuDuplicate
        '
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuDuplicate.Size = New System.Drawing.Size(215, 24)
        Me.mnuDuplicate.Tag = "5"
        Me.mnuDuplicate.Text = "下へ複写(&W)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Image = CType(resources.GetObject("mnuDelete.Image"), System.Drawing.Image)
        Me.mnuDelete.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDelete.Size = New System.Drawing.Size(215, 24)
        Me.mnuDelete.Tag = "6"
        Me.mnuDelete.Text = "削除(&D)"
        '
        'mnuEditSepa2
        '
        Me.mnuEditSepa2.Name = "mnuEditSepa2"
        Me.mnuEditSepa2.Size = New System.Drawing.Size(212, 6)
        '
        'mnuLineCut
        '
        Me.mnuLineCut.Name = "mnuLineCut"
        Me.mnuLineCut.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineCut.Tag = "8"
        Me.mnuLineCut.Text = "行切取削除(&X)"
        '
        'mnuLinePaste
        '
        Me.mnuLinePaste.Name = "mnuLinePaste"
        Me.mnuLinePaste.Size = New System.Drawing.Size(215, 24)
        Me.mnuLinePaste.Tag = "9"
        Me.mnuLinePaste.Text = "行挿入貼付(&V)"
        '
        'mnuLineOrder
        '
        Me.mnuLineOrder.Name = "mnuLineOrder"
        Me.mnuLineOrder.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineOrder.Tag = "10"
        Me.mnuLineOrder.Text = "行順次挿入(&O)"
        '
        'mnuLineInsert
        '
        Me.mnuLineInsert.Name = "mnuLineInsert"
        Me.mnuLineInsert.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineInsert.Tag = "11"
        Me.mnuLineInsert.Text = "行挿入(&I)"
        '
        'mnuLineDelete
        '
        Me.mnuLineDelete.Name = "mnuLineDelete"
        Me.mnuLineDelete.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineDelete.Tag = "12"
        Me.mnuLineDelete.Text = "行削除(&E)"
        '
        'mnuEditSepa3
        '
        Me.mnuEditSepa3.Name = "mnuEditSepa3"
        Me.mnuEditSepa3.Size = New System.Drawing.Size(212, 6)
        '
        'mnuFind
        '
        Me.mnuFind.Image = CType(resources.GetObject("mnuFind.Image"), System.Drawing.Image)
        Me.mnuFind.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFind.Size = New System.Drawing.Size(215, 24)
        Me.mnuFind.Tag = "14"
        Me.mnuFind.Text = "検索(&F)..."
        '
        'mnuReplace
        '
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuReplace.Size = New System.Drawing.Size(215, 24)
        Me.mnuReplace.Tag = "15"
        Me.mnuReplace.Text = "置換(&H)..."
        '
        'mnuEditSepa4
        '
        Me.mnuEditSepa4.Name = "mnuEditSepa4"
        Me.mnuEditSepa4.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDirection
        '
        Me.mnuDirection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKeyRight, Me.mnuKeyDown, Me.mnuKeyStop})
        Me.mnuDirection.Name = "mnuDirection"
        Me.mnuDirection.Size = New System.Drawing.Size(215, 24)
        Me.mnuDirection.Tag = "20"
        Me.mnuDirection.Text = "移動方向(&K)"
        '
        'mnuKeyRight
        '
        Me.mnuKeyRight.Image = CType(resources.GetObject("mnuKeyRight.Image"), System.Drawing.Image)
        Me.mnuKeyRight.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyRight.Name = "mnuKeyRight"
        Me.mnuKeyRight.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyRight.Tag = "1"
        Me.mnuKeyRight.Text = "右(&R)"
        '
        'mnuKeyDown
        '
        Me.mnuKeyDown.Image = CType(resources.GetObject("mnuKeyDown.Image"), System.Drawing.Image)
        Me.mnuKeyDown.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyDown.Name = "mnuKeyDown"
        Me.mnuKeyDown.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyDown.Tag = "2"
        Me.mnuKeyDown.Text = "下(&D)"
        '
        'mnuKeyStop
        '
        Me.mnuKeyStop.Image = CType(resources.GetObject("mnuKeyStop.Image"), System.Drawing.Image)
        Me.mnuKeyStop.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyStop.Name = "mnuKeyStop"
        Me.mnuKeyStop.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyStop.Tag = "3"
        Me.mnuKeyStop.Text = "停止(&P)"
        '
        'MenuData
        '
        Me.MenuData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataIni, Me.mnuDataSepa1, Me.mnuDataT, Me.mnuDataC, Me.mnuDataF, Me.mnuDataS, Me.mnuDataB, Me.mnuDataG, Me.mnuDataAux, Me.mnuDataSepa2, Me.mnuDataA, Me.mnuDataAssist, Me.mnuDataCollect, Me.mnuDataSepa3, Me.mnuDataNoContinue, Me.mnuDataSepa4, Me.mnuKomaSort, Me.mnuLabelArrange, Me.mnuDataSepa5, Me.mnuSureHour, Me.mnuSureData, Me.mnuDataSepa6, Me.mnuToMain})
        Me.MenuData.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuData.Name = "MenuData"
        Me.MenuData.Size = New System.Drawing.Size(75, 24)
        Me.MenuData.Text = "データ(&D)"
        '
        'mnuDataIni
        '
        Me.mnuDataIni.Name = "mnuDataIni"
        Me.mnuDataIni.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataIni.Tag = "1"
        Me.mnuDataIni.Text = "基本条件(&A)"
        '
        'mnuDataSepa1
        '
        Me.mnuDataSepa1.Name = "mnuDataSepa1"
        Me.mnuDataSepa1.Size = New System.Drawing.Size(216, 6)
        '
        'mnuDataT
        '
        Me.mnuDataT.Name = "mnuDataT"
        Me.mnuDataT.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataT.Tag = "3"
        Me.mnuDataT.Text = "教師名(&T)"
        '
        'mnuDataC
        '
        Me.mnuDataC.Name = "mnuDataC"
        Me.mnuDataC.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataC.Tag = "4"
        Me.mnuDataC.Text = "クラス名(&C)"
        '
        'mnuDataF
        '
        Me.mnuDataF.Name = "mnuDataF"
        Me.mnuDataF.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataF.Tag = "5"
        Me.mnuDataF.Text = "特別教室名(&F)"
        '
        'mnuDataS
        '
        Me.mnuDataS.Name = "mnuDataS"
        Me.mnuDataS.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataS.Tag = "6"
        Me.mnuDataS.Text = "科目名(&S)"
        '
        'mnuDataB
        '
        Me.mnuDataB.Name = "mnuDataB"
        Me.mnuDataB.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataB.Tag = "7"
        Me.mnuDataB.Text = "選択科目名(&B)"
        '
        'mnuDataG
        '
        Me.mnuDataG.Name = "mnuDataG"
        Me.mnuDataG.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataG.Tag = "8"
        Me.mnuDataG.Text = "選択クラス名(&G)"
        '
        'mnuDataAux
        '
        Me.mnuDataAux.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataBunrui})
        Me.mnuDataAux.Name = "mnuDataAux"
        Me.mnuDataAux.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataAux.Tag = "9"
        Me.mnuDataAux.Text = "補助ラベル名(&E)"
        '
        'mnuDataBunrui
        '
        Me.mnuDataBunrui.Name = "mnuDataBunrui"
        Me.mnuDataBunrui.Size = New System.Drawing.Size(143, 24)
        Me.mnuDataBunrui.Tag = "1"
        Me.mnuDataBunrui.Text = "分類名(&G)"
        '
        'mnuDataSepa2
        '
        Me.mnuDataSepa2.Name = "mnuDataSepa2"
        Me.mnuDataSepa2.Size = New System.Drawing.Size(216, 6)
        '
        'mnuDataA
        '
        Me.mnuDataA.Name = "mnuDataA"
        Me.mnuDataA.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataA.Tag = "11"
        Me.mnuDataA.Text = "コマデータ(&D)"
        '
        'mnuDataAssist
        '
        Me.mnuDataAssist.Name = "mnuDataAssist"
        Me.mnuDataAssist.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataAssist.Tag = "12"
        Me.mnuDataAssist.Text = "コマデータ入力補助(&H)"
        '
        'mnuDataCollect
        '
        Me.mnuDataCollect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataGrade, Me.mnuDataUnit, Me.mnuDataMake})
        Me.mnuDataCollect.Name = "mnuDataCollect"
        Me.mnuDataCollect.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataCollect.Tag = "13"
        Me.mnuDataCollect.Text = "単独コマ一括入力(&I)"
        '
        'mnuDataGrade
        '
        Me.mnuDataGrade.Name = "mnuDataGrade"
        Me.mnuDataGrade.Size = New System.Drawing.Size(227, 24)
        Me.mnuDataGrade.Tag = "1"
        Me.mnuDataGrade.Text = "学年名(&G)"
        '
        'mnuDataUnit
        '
        Me.mnuDataUnit.Name = "mnuDataUnit"
        Me.mnuDataUnit.Size = New System.Drawing.Size(227, 24)
        Me.mnuDataUnit.Tag = "2"
        Me.mnuDataUnit.Text = "コマ時数(&H)"
        '
        'mnuDataMake
        '
        Me.mnuDataMake.Name = "mnuDataMake"
        Me.mnuDataMake.Size = New System.Drawing.Size(227, 24)
        Me.mnuDataMake.Tag = "3"
        Me.mnuDataMake.Text = "コマデータの自動作成(&M)"
        '
        'mnuDataSepa3
        '
        Me.mnuDataSepa3.Name = "mnuDataSepa3"
        Me.mnuDataSepa3.Size = New System.Drawing.Size(216, 6)
        '
        'mnuDataNoContinue
        '
        Me.mnuDataNoContinue.Name = "mnuDataNoContinue"
        Me.mnuDataNoContinue.Size = New System.Drawing.Size(219, 24)
        Me.mnuDataNoContinue.Tag = "15"
        Me.mnuDataNoContinue.Text = "連続禁止科目(&J)"
        '
        'mnuDataSepa4
        '
        Me.mnuDataSepa4.Name = "mnuDataSepa4"
        Me.mnuDataSepa4.Size = New System.Drawing.Size(216, 6)
        '
        'mnuKomaSort
        '
        Me.mnuKomaSort.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOrderM, Me.mnuOrderTSC, Me.mnuOrderCS, Me.mnuOrderSC, Me.mnuOrderT1, Me.mnuOrderC1})
        Me.mnuKomaSort.Name = "mnuKomaSort"
        Me.mnuKomaSort.Size = New System.Drawing.Size(219, 24)
        Me.mnuKomaSort.Tag = "17"
        Me.mnuKomaSort.Text = "コマデータの並べ替え(&O)"
        '
        'mnuOrderM
        '
        Me.mnuOrderM.Image = CType(resources.GetObject("mnuOrderM.Image"), System.Drawing.Image)
        Me.mnuOrderM.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderM.Name = "mnuOrderM"
        Me.mnuOrderM.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderM.Tag = "1"
        Me.mnuOrderM.Text = "割付順(&O)"
        '
        'mnuOrderTSC
        '
        Me.mnuOrderTSC.Image = CType(resources.GetObject("mnuOrderTSC.Image"), System.Drawing.Image)
        Me.mnuOrderTSC.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderTSC.Name = "mnuOrderTSC"
        Me.mnuOrderTSC.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderTSC.Tag = "2"
        Me.mnuOrderTSC.Text = "教師－科目－クラス順(&T)"
        '
        'mnuOrderCS
        '
        Me.mnuOrderCS.Image = CType(resources.GetObject("mnuOrderCS.Image"), System.Drawing.Image)
        Me.mnuOrderCS.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderCS.Name = "mnuOrderCS"
        Me.mnuOrderCS.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderCS.Tag = "3"
        Me.mnuOrderCS.Text = "クラス－科目順(&C)"
        '
        'mnuOrderSC
        '
        Me.mnuOrderSC.Image = CType(resources.GetObject("mnuOrderSC.Image"), System.Drawing.Image)
        Me.mnuOrderSC.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderSC.Name = "mnuOrderSC"
        Me.mnuOrderSC.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderSC.Tag = "4"
        Me.mnuOrderSC.Text = "科目－クラス順(&S)"
        '
        'mnuOrderT1
        '
        Me.mnuOrderT1.Image = CType(resources.GetObject("mnuOrderT1.Image"), System.Drawing.Image)
        Me.mnuOrderT1.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderT1.Name = "mnuOrderT1"
        Me.mnuOrderT1.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderT1.Tag = "5"
        Me.mnuOrderT1.Text = "特定教師(&L)..."
        '
        'mnuOrderC1
        '
        Me.mnuOrderC1.Image = CType(resources.GetObject("mnuOrderC1.Image"), System.Drawing.Image)
        Me.mnuOrderC1.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuOrderC1.Name = "mnuOrderC1"
        Me.mnuOrderC1.Size = New System.Drawing.Size(233, 24)
        Me.mnuOrderC1.Tag = "6"
        Me.mnuOrderC1.Text = "特定クラス(&K)..."
        '
        'mnuLabelArrange
        '
        Me.mnuLabelArrange.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoAppend, Me.mnuAutoDelete, Me.mnuLabelSort})
        Me.mnuLabelArrange.Name = "mnuLabelArrange"
        Me.mnuLabelArrange.Size = New System.Drawing.Size(219, 24)
        Me.mnuLabelArrange.Tag = "18"
        Me.mnuLabelArrange.Text = "ラベル名の整理(&L)"
        '
        'mnuAutoAppend
        '
        Me.mnuAutoAppend.Name = "mnuAutoAppend"
        Me.mnuAutoAppend.Size = New System.Drawing.Size(159, 24)
        Me.mnuAutoAppend.Tag = "1"
        Me.mnuAutoAppend.Text = "自動追加(&A)"
        '
        'mnuAutoDelete
        '
        Me.mnuAutoDelete.Name = "mnuAutoDelete"
        Me.mnuAutoDelete.Size = New System.Drawing.Size(159, 24)
        Me.mnuAutoDelete.Tag = "2"
        Me.mnuAutoDelete.Text = "自動削除(&D)"
        '
        'mnuLabelSort
        '
        Me.mnuLabelSort.Name = "mnuLabelSort"
        Me.mnuLabelSort.Size = New System.Drawing.Size(159, 24)
        Me.mnuLabelSort.Tag = "3"
        Me.mnuLabelSort.Text = "並べ替え(&O)"
        '
        'mnuDataSepa5
        '
        Me.mnuDataSepa5.Name = "mnuDataSepa5"
        Me.mnuDataSepa5.Size = New System.Drawing.Size(216, 6)
        '
        'mnuSureHour
        '
        Me.mnuSureHour.Image = CType(resources.GetObject("mnuSureHour.Image"), System.Drawing.Image)
        Me.mnuSureHour.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuSureHour.Name = "mnuSureHour"
        Me.mnuSureHour.Size = New System.Drawing.Size(219, 24)
        Me.mnuSureHour.Tag = "20"
        Me.mnuSureHour.Text = "時数の確認(&P)"
        '
        'mnuSureData
        '
        Me.mnuSureData.Image = CType(resources.GetObject("mnuSureData.Image"), System.Drawing.Image)
        Me.mnuSureData.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuSureData.Name = "mnuSureData"
        Me.mnuSureData.Size = New System.Drawing.Size(219, 24)
        Me.mnuSureData.Tag = "21"
        Me.mnuSureData.Text = "データの確認(&V)"
        '
        'mnuDataSepa6
        '
        Me.mnuDataSepa6.Name = "mnuDataSepa6"
        Me.mnuDataSepa6.Size = New System.Drawing.Size(216, 6)
        '
        'mnuToMain
        '
        Me.mnuToMain.Image = CType(resources.GetObject("mnuToMain.Image"), System.Drawing.Image)
        Me.mnuToMain.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuToMain.Name = "mnuToMain"
        Me.mnuToMain.Size = New System.Drawing.Size(219, 24)
        Me.mnuToMain.Tag = "23"
        Me.mnuToMain.Text = "時間割作成へ(&M)"
        '
        'MenuModify
        '
        Me.MenuModify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBack, Me.mnuNext, Me.mnuModifySepa1, Me.mnuBookmark, Me.mnuRestore, Me.mnuReplay, Me.mnuEraseProcess, Me.mnuModifySepa2, Me.mnuMove, Me.mnuMoveSearch, Me.mnuMoveStrong, Me.mnuMoveManual, Me.mnuModifySepa6, Me.mnuPopUp, Me.mnuFix, Me.mnuFlex, Me.mnuSuppress, Me.mnuModifySepa3, Me.mnuPushDown, Me.mnuPushSearch, Me.mnuPushStrong, Me.mnuPushManual, Me.mnuModifySepa4, Me.mnuKomaRepair, Me.mnuKomaCopy, Me.mnuKomaScrap, Me.mnuModifySepa5, Me.MenuModifyG})
        Me.MenuModify.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuModify.Name = "MenuModify"
        Me.MenuModify.Size = New System.Drawing.Size(70, 24)
        Me.MenuModify.Text = "修正(&C)"
        Me.MenuModify.Visible = False
        '
        'mnuBack
        '
        Me.mnuBack.Image = CType(resources.GetObject("mnuBack.Image"), System.Drawing.Image)
        Me.mnuBack.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuBack.Name = "mnuBack"
        Me.mnuBack.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuBack.Size = New System.Drawing.Size(209, 24)
        Me.mnuBack.Tag = "1"
        Me.mnuBack.Text = "前戻る(&B)"
        '
        'mnuNext
        '
        Me.mnuNext.Image = CType(resources.GetObject("mnuNext.Image"), System.Drawing.Image)
        Me.mnuNext.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuNext.Name = "mnuNext"
        Me.mnuNext.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuNext.Size = New System.Drawing.Size(209, 24)
        Me.mnuNext.Tag = "2"
        Me.mnuNext.Text = "次進む(&N)"
        '
        'mnuModifySepa1
        '
        Me.mnuModifySepa1.Name = "mnuModifySepa1"
        Me.mnuModifySepa1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuBookmark
        '
        Me.mnuBookmark.Image = CType(resources.GetObject("mnuBookmark.Image"), System.Drawing.Image)
        Me.mnuBookmark.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuBookmark.Name = "mnuBookmark"
        Me.mnuBookmark.Size = New System.Drawing.Size(209, 24)
        Me.mnuBookmark.Tag = "4"
        Me.mnuBookmark.Text = "しおり(&A)"
        '
        'mnuRestore
        '
        Me.mnuRestore.Image = CType(resources.GetObject("mnuRestore.Image"), System.Drawing.Image)
        Me.mnuRestore.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuRestore.Name = "mnuRestore"
        Me.mnuRestore.Size = New System.Drawing.Size(209, 24)
        Me.mnuRestore.Tag = "5"
        Me.mnuRestore.Text = "復元(&Z)"
        '
        'mnuReplay
        '
        Me.mnuReplay.Image = CType(resources.GetObject("mnuReplay.Image"), System.Drawing.Image)
        Me.mnuReplay.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuReplay.Name = "mnuReplay"
        Me.mnuReplay.Size = New System.Drawing.Size(209, 24)
        Me.mnuReplay.Tag = "6"
        Me.mnuReplay.Text = "再生(&R)"
        '
        'mnuEraseProcess
        '
        Me.mnuEraseProcess.Name = "mnuEraseProcess"
        Me.mnuEraseProcess.Size = New System.Drawing.Size(209, 24)
        Me.mnuEraseProcess.Tag = "7"
        Me.mnuEraseProcess.Text = "手順消去(&E)..."
        '
        'mnuModifySepa2
        '
        Me.mnuModifySepa2.Name = "mnuModifySepa2"
        Me.mnuModifySepa2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuMove
        '
        Me.mnuMove.Name = "mnuMove"
        Me.mnuMove.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuMove.Size = New System.Drawing.Size(209, 24)
        Me.mnuMove.Tag = "1"
        Me.mnuMove.Text = "移動(&M)..."
        '
        'mnuMoveSearch
        '
        Me.mnuMoveSearch.Name = "mnuMoveSearch"
        Me.mnuMoveSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuMoveSearch.Size = New System.Drawing.Size(209, 24)
        Me.mnuMoveSearch.Tag = "2"
        Me.mnuMoveSearch.Text = "移動候補(&I)..."
        '
        'mnuMoveStrong
        '
        Me.mnuMoveStrong.Name = "mnuMoveStrong"
        Me.mnuMoveStrong.Size = New System.Drawing.Size(209, 24)
        Me.mnuMoveStrong.Tag = "10"
        Me.mnuMoveStrong.Text = "強制移動(&K)..."
        '
        'mnuMoveManual
        '
        Me.mnuMoveManual.Name = "mnuMoveManual"
        Me.mnuMoveManual.Size = New System.Drawing.Size(209, 24)
        Me.mnuMoveManual.Tag = "21"
        Me.mnuMoveManual.Text = "手移動(&H)..."
        '
        'mnuModifySepa6
        '
        Me.mnuModifySepa6.Name = "mnuModifySepa6"
        Me.mnuModifySepa6.Size = New System.Drawing.Size(206, 6)
        '
        'mnuPopUp
        '
        Me.mnuPopUp.Name = "mnuPopUp"
        Me.mnuPopUp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuPopUp.Size = New System.Drawing.Size(209, 24)
        Me.mnuPopUp.Tag = "3"
        Me.mnuPopUp.Text = "引き抜き(&U)"
        '
        'mnuFix
        '
        Me.mnuFix.Name = "mnuFix"
        Me.mnuFix.Size = New System.Drawing.Size(209, 24)
        Me.mnuFix.Tag = "4"
        Me.mnuFix.Text = "固定(&F)"
        '
        'mnuFlex
        '
        Me.mnuFlex.Name = "mnuFlex"
        Me.mnuFlex.Size = New System.Drawing.Size(209, 24)
        Me.mnuFlex.Tag = "6"
        Me.mnuFlex.Text = "半固定(&Q)"
        '
        'mnuSuppress
        '
        Me.mnuSuppress.Name = "mnuSuppress"
        Me.mnuSuppress.Size = New System.Drawing.Size(209, 24)
        Me.mnuSuppress.Tag = "8"
        Me.mnuSuppress.Text = "禁止(&P)"
        '
        'mnuModifySepa3
        '
        Me.mnuModifySepa3.Name = "mnuModifySepa3"
        Me.mnuModifySepa3.Size = New System.Drawing.Size(206, 6)
        '
        'mnuPushDown
        '
        Me.mnuPushDown.Name = "mnuPushDown"
        Me.mnuPushDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuPushDown.Size = New System.Drawing.Size(209, 24)
        Me.mnuPushDown.Tag = "11"
        Me.mnuPushDown.Text = "代入(&D)..."
        '
        'mnuPushSearch
        '
        Me.mnuPushSearch.Name = "mnuPushSearch"
        Me.mnuPushSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuPushSearch.Size = New System.Drawing.Size(209, 24)
        Me.mnuPushSearch.Tag = "12"
        Me.mnuPushSearch.Text = "代入候補(&J)..."
        '
        'mnuPushStrong
        '
        Me.mnuPushStrong.Name = "mnuPushStrong"
        Me.mnuPushStrong.Size = New System.Drawing.Size(209, 24)
        Me.mnuPushStrong.Tag = "13"
        Me.mnuPushStrong.Text = "強制代入(&K)..."
        '
        'mnuPushManual
        '
        Me.mnuPushManual.Name = "mnuPushManual"
        Me.mnuPushManual.Size = New System.Drawing.Size(209, 24)
        Me.mnuPushManual.Tag = "14"
        Me.mnuPushManual.Text = "手代入(&H)..."
        '
        'mnuModifySepa4
        '
        Me.mnuModifySepa4.Name = "mnuModifySepa4"
        Me.mnuModifySepa4.Size = New System.Drawing.Size(206, 6)
        '
        'mnuKomaRepair
        '
        Me.mnuKomaRepair.Name = "mnuKomaRepair"
        Me.mnuKomaRepair.Size = New System.Drawing.Size(209, 24)
        Me.mnuKomaRepair.Tag = "15"
        Me.mnuKomaRepair.Text = "コマ修正(&X)"
        '
        'mnuKomaCopy
        '
        Me.mnuKomaCopy.Name = "mnuKomaCopy"
        Me.mnuKomaCopy.Size = New System.Drawing.Size(209, 24)
        Me.mnuKomaCopy.Tag = "16"
        Me.mnuKomaCopy.Text = "コマ複製(&G)"
        '
        'mnuKomaScrap
        '
        Me.mnuKomaScrap.Name = "mnuKomaScrap"
        Me.mnuKomaScrap.Size = New System.Drawing.Size(209, 24)
        Me.mnuKomaScrap.Tag = "17"
        Me.mnuKomaScrap.Text = "コマ廃棄(&L)"
        '
        'mnuModifySepa5
        '
        Me.mnuModifySepa5.Name = "mnuModifySepa5"
        Me.mnuModifySepa5.Size = New System.Drawing.Size(206, 6)
        '
        'MenuModifyG
        '
        Me.MenuModifyG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGPopUp, Me.mnuGFix, Me.mnuGFixCancel, Me.mnuGFlex, Me.mnuGFlexCancel, Me.mnuGSepa1, Me.mnuGPush, Me.mnuGSepa2, Me.mnuGRepair, Me.mnuGReproduce, Me.mnuGScrap})
        Me.MenuModifyG.Name = "MenuModifyG"
        Me.MenuModifyG.Size = New System.Drawing.Size(209, 24)
        Me.MenuModifyG.Text = "一括修正(&G)"
        '
        'mnuGPopUp
        '
        Me.mnuGPopUp.Name = "mnuGPopUp"
        Me.mnuGPopUp.Size = New System.Drawing.Size(181, 24)
        Me.mnuGPopUp.Tag = "1"
        Me.mnuGPopUp.Text = "引き抜き(&U)..."
        '
        'mnuGFix
        '
        Me.mnuGFix.Name = "mnuGFix"
        Me.mnuGFix.Size = New System.Drawing.Size(181, 24)
        Me.mnuGFix.Tag = "2"
        Me.mnuGFix.Text = "固定(&F)..."
        '
        'mnuGFixCancel
        '
        Me.mnuGFixCancel.Name = "mnuGFixCancel"
        Me.mnuGFixCancel.Size = New System.Drawing.Size(181, 24)
        Me.mnuGFixCancel.Tag = "3"
        Me.mnuGFixCancel.Text = "固定解除(&E)..."
        '
        'mnuGFlex
        '
        Me.mnuGFlex.Name = "mnuGFlex"
        Me.mnuGFlex.Size = New System.Drawing.Size(181, 24)
        Me.mnuGFlex.Tag = "4"
        Me.mnuGFlex.Text = "半固定(&Q)..."
        '
        'mnuGFlexCancel
        '
        Me.mnuGFlexCancel.Name = "mnuGFlexCancel"
        Me.mnuGFlexCancel.Size = New System.Drawing.Size(181, 24)
        Me.mnuGFlexCancel.Tag = "5"
        Me.mnuGFlexCancel.Text = "半固定解除(&R)..."
        '
        'mnuGSepa1
        '
        Me.mnuGSepa1.Name = "mnuGSepa1"
        Me.mnuGSepa1.Size = New System.Drawing.Size(178, 6)
        '
        'mnuGPush
        '
        Me.mnuGPush.Name = "mnuGPush"
        Me.mnuGPush.Size = New System.Drawing.Size(181, 24)
        Me.mnuGPush.Tag = "7"
        Me.mnuGPush.Text = "自動代入(&D)"
        '
        'mnuGSepa2
        '
        Me.mnuGSepa2.Name = "mnuGSepa2"
        Me.mnuGSepa2.Size = New System.Drawing.Size(178, 6)
        '
        'mnuGRepair
        '
        Me.mnuGRepair.Name = "mnuGRepair"
        Me.mnuGRepair.Size = New System.Drawing.Size(181, 24)
        Me.mnuGRepair.Tag = "9"
        Me.mnuGRepair.Text = "コマ修正(&X)"
        '
        'mnuGReproduce
        '
        Me.mnuGReproduce.Name = "mnuGReproduce"
        Me.mnuGReproduce.Size = New System.Drawing.Size(181, 24)
        Me.mnuGReproduce.Tag = "10"
        Me.mnuGReproduce.Text = "コマ複製(&G)"
        '
        'mnuGScrap
        '
        Me.mnuGScrap.Name = "mnuGScrap"
        Me.mnuGScrap.Size = New System.Drawing.Size(181, 24)
        Me.mnuGScrap.Tag = "11"
        Me.mnuGScrap.Text = "コマ廃棄(&L)"
        '
        'MenuView
        '
        Me.MenuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTableT, Me.mnuTableC, Me.mnuTableF, Me.mnuViewSepa1, Me.mnuTableMT, Me.mnuTableMC, Me.mnuViewSepa2, Me.mnuUpKoma, Me.mnuKomaData, Me.mnuViewSepa3, Me.mnuLabelT, Me.mnuLabelC, Me.mnuLabelF, Me.mnuViewSepa4, Me.mnuLabelS, Me.mnuLabelB, Me.mnuLabelR})
        Me.MenuView.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuView.Name = "MenuView"
        Me.MenuView.Size = New System.Drawing.Size(70, 24)
        Me.MenuView.Text = "表示(&V)"
        Me.MenuView.Visible = False
        '
        'mnuTableT
        '
        Me.mnuTableT.Name = "mnuTableT"
        Me.mnuTableT.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableT.Tag = "1"
        Me.mnuTableT.Text = "教師時間表(&T)"
        '
        'mnuTableC
        '
        Me.mnuTableC.Name = "mnuTableC"
        Me.mnuTableC.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableC.Tag = "2"
        Me.mnuTableC.Text = "クラス時間表(&C)"
        '
        'mnuTableF
        '
        Me.mnuTableF.Name = "mnuTableF"
        Me.mnuTableF.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableF.Tag = "3"
        Me.mnuTableF.Text = "特別教室時間表(&F)"
        '
        'mnuViewSepa1
        '
        Me.mnuViewSepa1.Name = "mnuViewSepa1"
        Me.mnuViewSepa1.Size = New System.Drawing.Size(197, 6)
        '
        'mnuTableMT
        '
        Me.mnuTableMT.Name = "mnuTableMT"
        Me.mnuTableMT.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableMT.Tag = "4"
        Me.mnuTableMT.Text = "教師一覧表(&M)"
        '
        'mnuTableMC
        '
        Me.mnuTableMC.Name = "mnuTableMC"
        Me.mnuTableMC.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableMC.Tag = "5"
        Me.mnuTableMC.Text = "クラス一覧表(&N)"
        '
        'mnuViewSepa2
        '
        Me.mnuViewSepa2.Name = "mnuViewSepa2"
        Me.mnuViewSepa2.Size = New System.Drawing.Size(197, 6)
        '
        'mnuUpKoma
        '
        Me.mnuUpKoma.Name = "mnuUpKoma"
        Me.mnuUpKoma.Size = New System.Drawing.Size(200, 24)
        Me.mnuUpKoma.Tag = "6"
        Me.mnuUpKoma.Text = "未代入コマ(&U)"
        '
        'mnuKomaData
        '
        Me.mnuKomaData.Name = "mnuKomaData"
        Me.mnuKomaData.Size = New System.Drawing.Size(200, 24)
        Me.mnuKomaData.Tag = "7"
        Me.mnuKomaData.Text = "コマデータ(&A)"
        '
        'mnuViewSepa3
        '
        Me.mnuViewSepa3.Name = "mnuViewSepa3"
        Me.mnuViewSepa3.Size = New System.Drawing.Size(197, 6)
        '
        'mnuLabelT
        '
        Me.mnuLabelT.Name = "mnuLabelT"
        Me.mnuLabelT.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelT.Tag = "8"
        Me.mnuLabelT.Text = "教師名(&L)"
        '
        'mnuLabelC
        '
        Me.mnuLabelC.Name = "mnuLabelC"
        Me.mnuLabelC.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelC.Tag = "9"
        Me.mnuLabelC.Text = "クラス名(&K)"
        '
        'mnuLabelF
        '
        Me.mnuLabelF.Name = "mnuLabelF"
        Me.mnuLabelF.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelF.Tag = "10"
        Me.mnuLabelF.Text = "特別教室名(&E)"
        '
        'mnuViewSepa4
        '
        Me.mnuViewSepa4.Name = "mnuViewSepa4"
        Me.mnuViewSepa4.Size = New System.Drawing.Size(197, 6)
        '
        'mnuLabelS
        '
        Me.mnuLabelS.Name = "mnuLabelS"
        Me.mnuLabelS.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelS.Tag = "11"
        Me.mnuLabelS.Text = "科目名(&S)"
        '
        'mnuLabelB
        '
        Me.mnuLabelB.Name = "mnuLabelB"
        Me.mnuLabelB.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelB.Tag = "12"
        Me.mnuLabelB.Text = "選択科目名(&B)"
        '
        'mnuLabelR
        '
        Me.mnuLabelR.Name = "mnuLabelR"
        Me.mnuLabelR.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelR.Tag = "13"
        Me.mnuLabelR.Text = "選択クラス名(&G)"
        '
        'MenuMain
        '
        Me.MenuMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTry, Me.mnuMainSepa1, Me.mnuJustify, Me.mnuVerify, Me.mnuMainSepa2, Me.mnuModify, Me.mnuMainSepa3, Me.mnuChangeName, Me.mnuChangeOrder, Me.mnuMainSepa4, Me.mnuAddData, Me.ToolStripSeparator1})
        Me.MenuMain.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(89, 24)
        Me.MenuMain.Text = "時間割(&M)"
        Me.MenuMain.Visible = False
        '
        'mnuTry
        '
        Me.mnuTry.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTryNew, Me.mnuTryContinue, Me.mnuTrySepa1, Me.mnuToData})
        Me.mnuTry.Name = "mnuTry"
        Me.mnuTry.Size = New System.Drawing.Size(188, 24)
        Me.mnuTry.Tag = "1"
        Me.mnuTry.Text = "コマの割付(&E)"
        '
        'mnuTryNew
        '
        Me.mnuTryNew.Name = "mnuTryNew"
        Me.mnuTryNew.Size = New System.Drawing.Size(200, 24)
        Me.mnuTryNew.Tag = "1"
        Me.mnuTryNew.Text = "新規割付(&S)..."
        '
        'mnuTryContinue
        '
        Me.mnuTryContinue.Name = "mnuTryContinue"
        Me.mnuTryContinue.Size = New System.Drawing.Size(200, 24)
        Me.mnuTryContinue.Tag = "2"
        Me.mnuTryContinue.Text = "継続割付(&C)..."
        '
        'mnuTrySepa1
        '
        Me.mnuTrySepa1.Name = "mnuTrySepa1"
        Me.mnuTrySepa1.Size = New System.Drawing.Size(197, 6)
        Me.mnuTrySepa1.Tag = "3"
        '
        'mnuToData
        '
        Me.mnuToData.Name = "mnuToData"
        Me.mnuToData.Size = New System.Drawing.Size(200, 24)
        Me.mnuToData.Tag = "4"
        Me.mnuToData.Text = "データ入力へ戻る(&D)"
        '
        'mnuMainSepa1
        '
        Me.mnuMainSepa1.Name = "mnuMainSepa1"
        Me.mnuMainSepa1.Size = New System.Drawing.Size(185, 6)
        '
        'mnuJustify
        '
        Me.mnuJustify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJustifyT, Me.mnuJustifyC, Me.mnuJustifyF, Me.mnuJustifyRange, Me.mnuJustifyAuto})
        Me.mnuJustify.Image = CType(resources.GetObject("mnuJustify.Image"), System.Drawing.Image)
        Me.mnuJustify.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuJustify.Name = "mnuJustify"
        Me.mnuJustify.Size = New System.Drawing.Size(188, 24)
        Me.mnuJustify.Tag = "3"
        Me.mnuJustify.Text = "適正化(&J)"
        '
        'mnuJustifyT
        '
        Me.mnuJustifyT.Image = CType(resources.GetObject("mnuJustifyT.Image"), System.Drawing.Image)
        Me.mnuJustifyT.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuJustifyT.Name = "mnuJustifyT"
        Me.mnuJustifyT.Size = New System.Drawing.Size(179, 24)
        Me.mnuJustifyT.Tag = "1"
        Me.mnuJustifyT.Text = "全教師(&T)..."
        '
        'mnuJustifyC
        '
        Me.mnuJustifyC.Image = CType(resources.GetObject("mnuJustifyC.Image"), System.Drawing.Image)
        Me.mnuJustifyC.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuJustifyC.Name = "mnuJustifyC"
        Me.mnuJustifyC.Size = New System.Drawing.Size(179, 24)
        Me.mnuJustifyC.Tag = "2"
        Me.mnuJustifyC.Text = "全クラス(&C)..."
        '
        'mnuJustifyF
        '
        Me.mnuJustifyF.Image = CType(resources.GetObject("mnuJustifyF.Image"), System.Drawing.Image)
        Me.mnuJustifyF.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuJustifyF.Name = "mnuJustifyF"
        Me.mnuJustifyF.Size = New System.Drawing.Size(179, 24)
        Me.mnuJustifyF.Tag = "3"
        Me.mnuJustifyF.Text = "全特別教室(&F)..."
        '
        'mnuJustifyRange
        '
        Me.mnuJustifyRange.Name = "mnuJustifyRange"
        Me.mnuJustifyRange.Size = New System.Drawing.Size(179, 24)
        Me.mnuJustifyRange.Tag = "4"
        Me.mnuJustifyRange.Text = "指定範囲(&S)..."
        '
        'mnuJustifyAuto
        '
        Me.mnuJustifyAuto.Name = "mnuJustifyAuto"
        Me.mnuJustifyAuto.Size = New System.Drawing.Size(179, 24)
        Me.mnuJustifyAuto.Tag = "5"
        Me.mnuJustifyAuto.Text = "自動(&A)..."
        '
        'mnuVerify
        '
        Me.mnuVerify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVerifyT, Me.mnuVerifyC, Me.mnuVerifyF, Me.mnuVerifyRange})
        Me.mnuVerify.Image = CType(resources.GetObject("mnuVerify.Image"), System.Drawing.Image)
        Me.mnuVerify.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuVerify.Name = "mnuVerify"
        Me.mnuVerify.Size = New System.Drawing.Size(188, 24)
        Me.mnuVerify.Tag = "4"
        Me.mnuVerify.Text = "条件確認(&V)"
        '
        'mnuVerifyT
        '
        Me.mnuVerifyT.Image = CType(resources.GetObject("mnuVerifyT.Image"), System.Drawing.Image)
        Me.mnuVerifyT.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuVerifyT.Name = "mnuVerifyT"
        Me.mnuVerifyT.Size = New System.Drawing.Size(179, 24)
        Me.mnuVerifyT.Tag = "1"
        Me.mnuVerifyT.Text = "全教師(&T)..."
        '
        'mnuVerifyC
        '
        Me.mnuVerifyC.Image = CType(resources.GetObject("mnuVerifyC.Image"), System.Drawing.Image)
        Me.mnuVerifyC.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuVerifyC.Name = "mnuVerifyC"
        Me.mnuVerifyC.Size = New System.Drawing.Size(179, 24)
        Me.mnuVerifyC.Tag = "2"
        Me.mnuVerifyC.Text = "全クラス(&C)..."
        '
        'mnuVerifyF
        '
        Me.mnuVerifyF.Image = CType(resources.GetObject("mnuVerifyF.Image"), System.Drawing.Image)
        Me.mnuVerifyF.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuVerifyF.Name = "mnuVerifyF"
        Me.mnuVerifyF.Size = New System.Drawing.Size(179, 24)
        Me.mnuVerifyF.Tag = "3"
        Me.mnuVerifyF.Text = "全特別教室(&F)..."
        '
        'mnuVerifyRange
        '
        Me.mnuVerifyRange.Name = "mnuVerifyRange"
        Me.mnuVerifyRange.Size = New System.Drawing.Size(179, 24)
        Me.mnuVerifyRange.Tag = "4"
        Me.mnuVerifyRange.Text = "指定範囲(&S)..."
        '
        'mnuMainSepa2
        '
        Me.mnuMainSepa2.Name = "mnuMainSepa2"
        Me.mnuMainSepa2.Size = New System.Drawing.Size(185, 6)
        '
        'mnuModify
        '
        Me.mnuModify.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectPara, Me.mnuSetPara, Me.mnuSetMark})
        Me.mnuModify.Name = "mnuModify"
        Me.mnuModify.Size = New System.Drawing.Size(188, 24)
        Me.mnuModify.Tag = "6"
        Me.mnuModify.Text = "時間割の修正(&M)"
        '
        'mnuSelectPara
        '
        Me.mnuSelectPara.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParaModify1, Me.mnuParaModify2, Me.mnuParaModify3, Me.mnuParaModify4, Me.mnuParaModify5, Me.mnuParaModify6, Me.mnuParaModify7, Me.mnuParaModifyAuto})
        Me.mnuSelectPara.Name = "mnuSelectPara"
        Me.mnuSelectPara.Size = New System.Drawing.Size(192, 24)
        Me.mnuSelectPara.Tag = "1"
        Me.mnuSelectPara.Text = "使用割付条件(&S)"
        '
        'mnuParaModify1
        '
        Me.mnuParaModify1.Name = "mnuParaModify1"
        Me.mnuParaModify1.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify1.Tag = "1"
        Me.mnuParaModify1.Text = "①"
        '
        'mnuParaModify2
        '
        Me.mnuParaModify2.Name = "mnuParaModify2"
        Me.mnuParaModify2.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify2.Tag = "2"
        Me.mnuParaModify2.Text = "②"
        '
        'mnuParaModify3
        '
        Me.mnuParaModify3.Name = "mnuParaModify3"
        Me.mnuParaModify3.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify3.Tag = "3"
        Me.mnuParaModify3.Text = "③"
        '
        'mnuParaModify4
        '
        Me.mnuParaModify4.Name = "mnuParaModify4"
        Me.mnuParaModify4.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify4.Tag = "4"
        Me.mnuParaModify4.Text = "④"
        '
        'mnuParaModify5
        '
        Me.mnuParaModify5.Name = "mnuParaModify5"
        Me.mnuParaModify5.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify5.Tag = "5"
        Me.mnuParaModify5.Text = "⑤"
        '
        'mnuParaModify6
        '
        Me.mnuParaModify6.Name = "mnuParaModify6"
        Me.mnuParaModify6.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify6.Tag = "6"
        Me.mnuParaModify6.Text = "⑥"
        '
        'mnuParaModify7
        '
        Me.mnuParaModify7.Name = "mnuParaModify7"
        Me.mnuParaModify7.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify7.Tag = "7"
        Me.mnuParaModify7.Text = "⑦"
        '
        'mnuParaModifyAuto
        '
        Me.mnuParaModifyAuto.Name = "mnuParaModifyAuto"
        Me.mnuParaModifyAuto.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyAuto.Tag = "8"
        Me.mnuParaModifyAuto.Text = "自動"
        '
        'mnuSetPara
        '
        Me.mnuSetPara.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParaModifyR1, Me.mnuParaModifyR2, Me.mnuParaModifyR3, Me.mnuParaModifyR4, Me.mnuParaModifyR5, Me.mnuParaModifyR6, Me.mnuParaModifyR7, Me.mnuParaModifyRAuto})
        Me.mnuSetPara.Image = CType(resources.GetObject("mnuSetPara.Image"), System.Drawing.Image)
        Me.mnuSetPara.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuSetPara.Name = "mnuSetPara"
        Me.mnuSetPara.Size = New System.Drawing.Size(192, 24)
        Me.mnuSetPara.Tag = "2"
        Me.mnuSetPara.Text = "割付条件設定(&W)"
        '
        'mnuParaModifyR1
        '
        Me.mnuParaModifyR1.Name = "mnuParaModifyR1"
        Me.mnuParaModifyR1.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR1.Tag = "1"
        Me.mnuParaModifyR1.Text = "①"
        '
        'mnuParaModifyR2
        '
        Me.mnuParaModifyR2.Name = "mnuParaModifyR2"
        Me.mnuParaModifyR2.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR2.Tag = "2"
        Me.mnuParaModifyR2.Text = "②"
        '
        'mnuParaModifyR3
        '
        Me.mnuParaModifyR3.Name = "mnuParaModifyR3"
        Me.mnuParaModifyR3.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR3.Tag = "3"
        Me.mnuParaModifyR3.Text = "③"
        '
        'mnuParaModifyR4
        '
        Me.mnuParaModifyR4.Name = "mnuParaModifyR4"
        Me.mnuParaModifyR4.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR4.Tag = "4"
        Me.mnuParaModifyR4.Text = "④"
        '
        'mnuParaModifyR5
        '
        Me.mnuParaModifyR5.Name = "mnuParaModifyR5"
        Me.mnuParaModifyR5.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR5.Tag = "5"
        Me.mnuParaModifyR5.Text = "⑤"
        '
        'mnuParaModifyR6
        '
        Me.mnuParaModifyR6.Name = "mnuParaModifyR6"
        Me.mnuParaModifyR6.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR6.Tag = "6"
        Me.mnuParaModifyR6.Text = "⑥"
        '
        'mnuParaModifyR7
        '
        Me.mnuParaModifyR7.Name = "mnuParaModifyR7"
        Me.mnuParaModifyR7.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyR7.Tag = "7"
        Me.mnuParaModifyR7.Text = "⑦"
        '
        'mnuParaModifyRAuto
        '
        Me.mnuParaModifyRAuto.Name = "mnuParaModifyRAuto"
        Me.mnuParaModifyRAuto.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyRAuto.Tag = "8"
        Me.mnuParaModifyRAuto.Text = "自動"
        '
        'mnuSetMark
        '
        Me.mnuSetMark.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMarking1, Me.mnuMarking2, Me.mnuMarking3, Me.mnuMarking4, Me.mnuMarking5, Me.mnuMarking6})
        Me.mnuSetMark.Name = "mnuSetMark"
        Me.mnuSetMark.Size = New System.Drawing.Size(192, 24)
        Me.mnuSetMark.Tag = "3"
        Me.mnuSetMark.Text = "マークの設定(&M)"
        '
        'mnuMarking1
        '
        Me.mnuMarking1.Name = "mnuMarking1"
        Me.mnuMarking1.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking1.Tag = "1"
        Me.mnuMarking1.Text = "◎"
        '
        'mnuMarking2
        '
        Me.mnuMarking2.Name = "mnuMarking2"
        Me.mnuMarking2.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking2.Tag = "2"
        Me.mnuMarking2.Text = "○"
        '
        'mnuMarking3
        '
        Me.mnuMarking3.Name = "mnuMarking3"
        Me.mnuMarking3.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking3.Tag = "3"
        Me.mnuMarking3.Text = "△"
        '
        'mnuMarking4
        '
        Me.mnuMarking4.Name = "mnuMarking4"
        Me.mnuMarking4.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking4.Tag = "4"
        Me.mnuMarking4.Text = "×"
        '
        'mnuMarking5
        '
        Me.mnuMarking5.Name = "mnuMarking5"
        Me.mnuMarking5.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking5.Tag = "5"
        Me.mnuMarking5.Text = "※"
        '
        'mnuMarking6
        '
        Me.mnuMarking6.Name = "mnuMarking6"
        Me.mnuMarking6.Size = New System.Drawing.Size(108, 24)
        Me.mnuMarking6.Tag = "6"
        Me.mnuMarking6.Text = "解除"
        '
        'mnuMainSepa3
        '
        Me.mnuMainSepa3.Name = "mnuMainSepa3"
        Me.mnuMainSepa3.Size = New System.Drawing.Size(185, 6)
        '
        'mnuChangeName
        '
        Me.mnuChangeName.Name = "mnuChangeName"
        Me.mnuChangeName.Size = New System.Drawing.Size(188, 24)
        Me.mnuChangeName.Tag = "8"
        Me.mnuChangeName.Text = "名前の変更(&N)"
        '
        'mnuChangeOrder
        '
        Me.mnuChangeOrder.Name = "mnuChangeOrder"
        Me.mnuChangeOrder.Size = New System.Drawing.Size(188, 24)
        Me.mnuChangeOrder.Tag = "9"
        Me.mnuChangeOrder.Text = "順序の変更(&S)"
        '
        'mnuMainSepa4
        '
        Me.mnuMainSepa4.Name = "mnuMainSepa4"
        Me.mnuMainSepa4.Size = New System.Drawing.Size(185, 6)
        '
        'mnuAddData
        '
        Me.mnuAddData.Name = "mnuAddData"
        Me.mnuAddData.Size = New System.Drawing.Size(188, 24)
        Me.mnuAddData.Tag = "11"
        Me.mnuAddData.Text = "データの追加(&D)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(185, 6)
        '
        'MenuTool
        '
        Me.MenuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetScreenFont, Me.mnuSetLabelLength, Me.mnuSetKoma, Me.mnuChangeDH, Me.mnuToolSepa1, Me.mnuSureLabelLength, Me.mnuSureKomaLength, Me.mnuToolSepa2, Me.mnuChangeCond, Me.mnuGKoma, Me.ToolStripSeparator2, Me.mnuCleanUp, Me.ToolStripSeparator3, Me.mnuDisplayToolBar})
        Me.MenuTool.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuTool.Name = "MenuTool"
        Me.MenuTool.Size = New System.Drawing.Size(72, 24)
        Me.MenuTool.Text = "ツール(&T)"
        '
        'mnuSetScreenFont
        '
        Me.mnuSetScreenFont.Name = "mnuSetScreenFont"
        Me.mnuSetScreenFont.Size = New System.Drawing.Size(231, 24)
        Me.mnuSetScreenFont.Tag = ""
        Me.mnuSetScreenFont.Text = "画面フォントの設定(&F)"
        '
        'mnuSetLabelLength
        '
        Me.mnuSetLabelLength.Name = "mnuSetLabelLength"
        Me.mnuSetLabelLength.Size = New System.Drawing.Size(231, 24)
        Me.mnuSetLabelLength.Tag = ""
        Me.mnuSetLabelLength.Text = "ラベル長の設定(&L)"
        '
        'mnuSetKoma
        '
        Me.mnuSetKoma.Name = "mnuSetKoma"
        Me.mnuSetKoma.Size = New System.Drawing.Size(231, 24)
        Me.mnuSetKoma.Tag = ""
        Me.mnuSetKoma.Text = "コマの設定(&K)"
        '
        'mnuChangeDH
        '
        Me.mnuChangeDH.Name = "mnuChangeDH"
        Me.mnuChangeDH.Size = New System.Drawing.Size(231, 24)
        Me.mnuChangeDH.Tag = ""
        Me.mnuChangeDH.Text = "一覧表の曜日軸変更(&D)"
        '
        'mnuToolSepa1
        '
        Me.mnuToolSepa1.Name = "mnuToolSepa1"
        Me.mnuToolSepa1.Size = New System.Drawing.Size(228, 6)
        '
        'mnuSureLabelLength
        '
        Me.mnuSureLabelLength.Name = "mnuSureLabelLength"
        Me.mnuSureLabelLength.Size = New System.Drawing.Size(231, 24)
        Me.mnuSureLabelLength.Tag = ""
        Me.mnuSureLabelLength.Text = "ラベル長の確認(&N)"
        '
        'mnuSureKomaLength
        '
        Me.mnuSureKomaLength.Name = "mnuSureKomaLength"
        Me.mnuSureKomaLength.Size = New System.Drawing.Size(231, 24)
        Me.mnuSureKomaLength.Tag = ""
        Me.mnuSureKomaLength.Text = "コマ幅の確認(&W)"
        '
        'mnuToolSepa2
        '
        Me.mnuToolSepa2.Name = "mnuToolSepa2"
        Me.mnuToolSepa2.Size = New System.Drawing.Size(228, 6)
        '
        'mnuChangeCond
        '
        Me.mnuChangeCond.Name = "mnuChangeCond"
        Me.mnuChangeCond.Size = New System.Drawing.Size(231, 24)
        Me.mnuChangeCond.Text = "基本条件変更(&A)"
        '
        'mnuGKoma
        '
        Me.mnuGKoma.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGKomaCut, Me.mnuGKomaCopy, Me.mnuGKomaPaste})
        Me.mnuGKoma.Enabled = False
        Me.mnuGKoma.Name = "mnuGKoma"
        Me.mnuGKoma.Size = New System.Drawing.Size(231, 24)
        Me.mnuGKoma.Text = "時限移動(&P)"
        '
        'mnuGKomaCut
        '
        Me.mnuGKomaCut.Name = "mnuGKomaCut"
        Me.mnuGKomaCut.Size = New System.Drawing.Size(157, 24)
        Me.mnuGKomaCut.Tag = "1"
        Me.mnuGKomaCut.Text = "切り取り(&T)..."
        '
        'mnuGKomaCopy
        '
        Me.mnuGKomaCopy.Name = "mnuGKomaCopy"
        Me.mnuGKomaCopy.Size = New System.Drawing.Size(157, 24)
        Me.mnuGKomaCopy.Tag = "2"
        Me.mnuGKomaCopy.Text = "コピー(&C)..."
        '
        'mnuGKomaPaste
        '
        Me.mnuGKomaPaste.Name = "mnuGKomaPaste"
        Me.mnuGKomaPaste.Size = New System.Drawing.Size(157, 24)
        Me.mnuGKomaPaste.Tag = "3"
        Me.mnuGKomaPaste.Text = "貼り付け(&P)..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(228, 6)
        '
        'mnuCleanUp
        '
        Me.mnuCleanUp.Name = "mnuCleanUp"
        Me.mnuCleanUp.Size = New System.Drawing.Size(231, 24)
        Me.mnuCleanUp.Tag = ""
        Me.mnuCleanUp.Text = "データの整理(&C)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(228, 6)
        '
        'mnuDisplayToolBar
        '
        Me.mnuDisplayToolBar.Name = "mnuDisplayToolBar"
        Me.mnuDisplayToolBar.Size = New System.Drawing.Size(231, 24)
        Me.mnuDisplayToolBar.Tag = ""
        Me.mnuDisplayToolBar.Text = "ツールバーの表示(&B)"
        '
        'MenuHelp
        '
        Me.MenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.mnuHomePage, Me.mnuHelpSepa1, Me.mnuHelpVersion, Me.mnuHelpVerUp, Me.mnuHelpStartVerUp, Me.mnuHelpSepa2, Me.mnuHelpResist, Me.mnuHelpRemove})
        Me.MenuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Size = New System.Drawing.Size(77, 24)
        Me.MenuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelp.Tag = ""
        Me.mnuHelp.Text = "使用方法(&U)"
        '
        'mnuHomePage
        '
        Me.mnuHomePage.Name = "mnuHomePage"
        Me.mnuHomePage.Size = New System.Drawing.Size(239, 24)
        Me.mnuHomePage.Tag = ""
        Me.mnuHomePage.Text = "ホームページ(&H)"
        '
        'mnuHelpSepa1
        '
        Me.mnuHelpSepa1.Name = "mnuHelpSepa1"
        Me.mnuHelpSepa1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuHelpVersion
        '
        Me.mnuHelpVersion.Name = "mnuHelpVersion"
        Me.mnuHelpVersion.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpVersion.Tag = ""
        Me.mnuHelpVersion.Text = "バージョン情報(&V)"
        '
        'mnuHelpVerUp
        '
        Me.mnuHelpVerUp.Name = "mnuHelpVerUp"
        Me.mnuHelpVerUp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpVerUp.Text = "最新版の確認と更新(&N)"
        '
        'mnuHelpStartVerUp
        '
        Me.mnuHelpStartVerUp.Name = "mnuHelpStartVerUp"
        Me.mnuHelpStartVerUp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpStartVerUp.Text = "起動時に最新版を確認(&S)"
        '
        'mnuHelpSepa2
        '
        Me.mnuHelpSepa2.Name = "mnuHelpSepa2"
        Me.mnuHelpSepa2.Size = New System.Drawing.Size(236, 6)
        '
        'mnuHelpResist
        '
        Me.mnuHelpResist.Name = "mnuHelpResist"
        Me.mnuHelpResist.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpResist.Tag = ""
        Me.mnuHelpResist.Text = "製品の登録(&R)"
        '
        'mnuHelpRemove
        '
        Me.mnuHelpRemove.Name = "mnuHelpRemove"
        Me.mnuHelpRemove.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpRemove.Text = "製品の取消(&R)"
        '
        'Toolbar1
        '
        Me.Toolbar1.ImageList = Me.ImageList1
        Me.Toolbar1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbFileSave, Me.tsSepaD1, Me.tsbPrintData, Me.tsSepaD2, Me.tsbUndo, Me.tsbRedo, Me.tsSepaD3, Me.tsbKeyRight, Me.tsbKeyDown, Me.tsbKeyStop, Me.tsSepaD4, Me.tsbOrderM, Me.tsbOrderSC, Me.tsbOrderT1, Me.tsbOrderC1, Me.tsSepaD5, Me.tsbSureHour, Me.tsbSureData, Me.tsSepaD6, Me.tsbToMain, Me.tsSepaD7})
        Me.Toolbar1.Location = New System.Drawing.Point(0, 28)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.Size = New System.Drawing.Size(731, 25)
        Me.Toolbar1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        Me.ImageList1.Images.SetKeyName(11, "")
        Me.ImageList1.Images.SetKeyName(12, "")
        Me.ImageList1.Images.SetKeyName(13, "")
        '
        'tsbFileSave
        '
        Me.tsbFileSave.AutoSize = False
        Me.tsbFileSave.ImageIndex = 0
        Me.tsbFileSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbFileSave.Name = "tsbFileSave"
        Me.tsbFileSave.Size = New System.Drawing.Size(24, 22)
        Me.tsbFileSave.Tag = "1"
        Me.tsbFileSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbFileSave.ToolTipText = "上書き保存"
        '
        'tsSepaD1
        '
        Me.tsSepaD1.AutoSize = False
        Me.tsSepaD1.Name = "tsSepaD1"
        Me.tsSepaD1.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD1.Tag = ""
        '
        'tsbPrintData
        '
        Me.tsbPrintData.AutoSize = False
        Me.tsbPrintData.ImageIndex = 1
        Me.tsbPrintData.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrintData.Name = "tsbPrintData"
        Me.tsbPrintData.Size = New System.Drawing.Size(24, 22)
        Me.tsbPrintData.Tag = "2"
        Me.tsbPrintData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbPrintData.ToolTipText = "データの印刷"
        '
        'tsSepaD2
        '
        Me.tsSepaD2.AutoSize = False
        Me.tsSepaD2.Name = "tsSepaD2"
        Me.tsSepaD2.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD2.Tag = " "
        '
        'tsbUndo
        '
        Me.tsbUndo.AutoSize = False
        Me.tsbUndo.ImageIndex = 2
        Me.tsbUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUndo.Name = "tsbUndo"
        Me.tsbUndo.Size = New System.Drawing.Size(24, 22)
        Me.tsbUndo.Tag = "3"
        Me.tsbUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbUndo.ToolTipText = "元に戻す"
        '
        'tsbRedo
        '
        Me.tsbRedo.AutoSize = False
        Me.tsbRedo.ImageIndex = 3
        Me.tsbRedo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRedo.Name = "tsbRedo"
        Me.tsbRedo.Size = New System.Drawing.Size(24, 22)
        Me.tsbRedo.Tag = "4"
        Me.tsbRedo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRedo.ToolTipText = "繰り返す"
        '
        'tsSepaD3
        '
        Me.tsSepaD3.AutoSize = False
        Me.tsSepaD3.Name = "tsSepaD3"
        Me.tsSepaD3.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD3.Tag = " "
        '
        'tsbKeyRight
        '
        Me.tsbKeyRight.AutoSize = False
        Me.tsbKeyRight.ImageIndex = 4
        Me.tsbKeyRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyRight.Name = "tsbKeyRight"
        Me.tsbKeyRight.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyRight.Tag = "5"
        Me.tsbKeyRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyRight.ToolTipText = "移動方向－右"
        '
        'tsbKeyDown
        '
        Me.tsbKeyDown.AutoSize = False
        Me.tsbKeyDown.ImageIndex = 5
        Me.tsbKeyDown.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyDown.Name = "tsbKeyDown"
        Me.tsbKeyDown.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyDown.Tag = "6"
        Me.tsbKeyDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyDown.ToolTipText = "移動方向－下"
        '
        'tsbKeyStop
        '
        Me.tsbKeyStop.AutoSize = False
        Me.tsbKeyStop.ImageIndex = 6
        Me.tsbKeyStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyStop.Name = "tsbKeyStop"
        Me.tsbKeyStop.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyStop.Tag = "7"
        Me.tsbKeyStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyStop.ToolTipText = "移動方向－停止"
        '
        'tsSepaD4
        '
        Me.tsSepaD4.AutoSize = False
        Me.tsSepaD4.Name = "tsSepaD4"
        Me.tsSepaD4.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD4.Tag = " "
        '
        'tsbOrderM
        '
        Me.tsbOrderM.AutoSize = False
        Me.tsbOrderM.ImageIndex = 7
        Me.tsbOrderM.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOrderM.Name = "tsbOrderM"
        Me.tsbOrderM.Size = New System.Drawing.Size(24, 22)
        Me.tsbOrderM.Tag = "8"
        Me.tsbOrderM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOrderM.ToolTipText = "コマデータの並べ替え－割付順"
        '
        'tsbOrderSC
        '
        Me.tsbOrderSC.AutoSize = False
        Me.tsbOrderSC.ImageIndex = 8
        Me.tsbOrderSC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOrderSC.Name = "tsbOrderSC"
        Me.tsbOrderSC.Size = New System.Drawing.Size(24, 22)
        Me.tsbOrderSC.Tag = "9"
        Me.tsbOrderSC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOrderSC.ToolTipText = "コマデータの並べ替え－科目順"
        '
        'tsbOrderT1
        '
        Me.tsbOrderT1.AutoSize = False
        Me.tsbOrderT1.ImageIndex = 9
        Me.tsbOrderT1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOrderT1.Name = "tsbOrderT1"
        Me.tsbOrderT1.Size = New System.Drawing.Size(24, 22)
        Me.tsbOrderT1.Tag = "10"
        Me.tsbOrderT1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOrderT1.ToolTipText = "コマデータの並べ替え－特定教師"
        '
        'tsbOrderC1
        '
        Me.tsbOrderC1.AutoSize = False
        Me.tsbOrderC1.ImageIndex = 10
        Me.tsbOrderC1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbOrderC1.Name = "tsbOrderC1"
        Me.tsbOrderC1.Size = New System.Drawing.Size(24, 22)
        Me.tsbOrderC1.Tag = "11"
        Me.tsbOrderC1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOrderC1.ToolTipText = "コマデータの並べ替え－特定クラス"
        '
        'tsSepaD5
        '
        Me.tsSepaD5.AutoSize = False
        Me.tsSepaD5.Name = "tsSepaD5"
        Me.tsSepaD5.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD5.Tag = " "
        '
        'tsbSureHour
        '
        Me.tsbSureHour.AutoSize = False
        Me.tsbSureHour.ImageIndex = 11
        Me.tsbSureHour.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSureHour.Name = "tsbSureHour"
        Me.tsbSureHour.Size = New System.Drawing.Size(24, 22)
        Me.tsbSureHour.Tag = "12"
        Me.tsbSureHour.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSureHour.ToolTipText = "時数の確認"
        '
        'tsbSureData
        '
        Me.tsbSureData.AutoSize = False
        Me.tsbSureData.ImageIndex = 12
        Me.tsbSureData.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSureData.Name = "tsbSureData"
        Me.tsbSureData.Size = New System.Drawing.Size(24, 22)
        Me.tsbSureData.Tag = "13"
        Me.tsbSureData.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSureData.ToolTipText = "データの確認"
        '
        'tsSepaD6
        '
        Me.tsSepaD6.AutoSize = False
        Me.tsSepaD6.Name = "tsSepaD6"
        Me.tsSepaD6.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD6.Tag = " "
        '
        'tsbToMain
        '
        Me.tsbToMain.AutoSize = False
        Me.tsbToMain.ImageIndex = 13
        Me.tsbToMain.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbToMain.Name = "tsbToMain"
        Me.tsbToMain.Size = New System.Drawing.Size(24, 22)
        Me.tsbToMain.Tag = "14"
        Me.tsbToMain.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbToMain.ToolTipText = "時間割作成へ"
        '
        'tsSepaD7
        '
        Me.tsSepaD7.AutoSize = False
        Me.tsSepaD7.Name = "tsSepaD7"
        Me.tsSepaD7.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaD7.Tag = " "
        '
        'Toolbar2
        '
        Me.Toolbar2.ImageList = Me.ImageList2
        Me.Toolbar2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSaveM, Me.tsSepaM1, Me.tsbPrintM, Me.tsSepaM2, Me.tsbBack, Me.tsbNext, Me.tsSepaM3, Me.tsbBookMark, Me.tsbRestore, Me.tsbReplay, Me.tsSepaM4, Me.tsbJustifyT, Me.tsbJustifyC, Me.tsbJustifyF, Me.tsSepaM5, Me.tsbVerifyT, Me.tsbVerifyC, Me.tsbVerifyF, Me.tsSepaM6, Me.tsbParaModify1, Me.tsbParaModify2, Me.tsbParaModify3, Me.tsbParaModify4, Me.tsbParaModify5, Me.tsbParaModify6, Me.tsbParaModify7, Me.tsbParaModifyAuto, Me.tsSepaM7, Me.tsbSetPara, Me.tsSepaM8})
        Me.Toolbar2.Location = New System.Drawing.Point(0, 24)
        Me.Toolbar2.Name = "Toolbar2"
        Me.Toolbar2.Size = New System.Drawing.Size(731, 25)
        Me.Toolbar2.TabIndex = 2
        Me.Toolbar2.Visible = False
        '
        'ImageList2
        '
        Me.ImageList2.ImageStream = CType(resources.GetObject("ImageList2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList2.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList2.Images.SetKeyName(0, "")
        Me.ImageList2.Images.SetKeyName(1, "")
        Me.ImageList2.Images.SetKeyName(2, "")
        Me.ImageList2.Images.SetKeyName(3, "")
        Me.ImageList2.Images.SetKeyName(4, "")
        Me.ImageList2.Images.SetKeyName(5, "")
        Me.ImageList2.Images.SetKeyName(6, "")
        Me.ImageList2.Images.SetKeyName(7, "")
        Me.ImageList2.Images.SetKeyName(8, "")
        Me.ImageList2.Images.SetKeyName(9, "")
        Me.ImageList2.Images.SetKeyName(10, "")
        Me.ImageList2.Images.SetKeyName(11, "")
        Me.ImageList2.Images.SetKeyName(12, "")
        Me.ImageList2.Images.SetKeyName(13, "")
        Me.ImageList2.Images.SetKeyName(14, "")
        Me.ImageList2.Images.SetKeyName(15, "")
        Me.ImageList2.Images.SetKeyName(16, "")
        Me.ImageList2.Images.SetKeyName(17, "")
        Me.ImageList2.Images.SetKeyName(18, "")
        Me.ImageList2.Images.SetKeyName(19, "")
        Me.ImageList2.Images.SetKeyName(20, "")
        Me.ImageList2.Images.SetKeyName(21, "")
        '
        'tsbSaveM
        '
        Me.tsbSaveM.AutoSize = False
        Me.tsbSaveM.ImageIndex = 0
        Me.tsbSaveM.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSaveM.Name = "tsbSaveM"
        Me.tsbSaveM.Size = New System.Drawing.Size(24, 22)
        Me.tsbSaveM.Tag = "2"
        Me.tsbSaveM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSaveM.ToolTipText = "上書き保存"
        '
        'tsSepaM1
        '
        Me.tsSepaM1.AutoSize = False
        Me.tsSepaM1.Name = "tsSepaM1"
        Me.tsSepaM1.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM1.Tag = "3"
        '
        'tsbPrintM
        '
        Me.tsbPrintM.AutoSize = False
        Me.tsbPrintM.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmPrintTableT, Me.tsmPrintTableC, Me.tsmPrintTableF, Me.tsmPrintSepa1, Me.tsmPrintTableT1, Me.tsmPrintTableC1, Me.tsmPrintTableF1, Me.tsmPrintSepa2, Me.tsmPrintB})
        Me.tsbPrintM.ImageIndex = 1
        Me.tsbPrintM.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrintM.Name = "tsbPrintM"
        Me.tsbPrintM.Size = New System.Drawing.Size(37, 22)
        Me.tsbPrintM.Tag = "4"
        Me.tsbPrintM.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbPrintM.ToolTipText = "時間割の印刷"
        '
        'tsmPrintTableT
        '
        Me.tsmPrintTableT.Name = "tsmPrintTableT"
        Me.tsmPrintTableT.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableT.Tag = "1"
        Me.tsmPrintTableT.Text = "教師一覧表(&T)..."
        '
        'tsmPrintTableC
        '
        Me.tsmPrintTableC.Name = "tsmPrintTableC"
        Me.tsmPrintTableC.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableC.Tag = "2"
        Me.tsmPrintTableC.Text = "クラス一覧表(&C)..."
        '
        'tsmPrintTableF
        '
        Me.tsmPrintTableF.Name = "tsmPrintTableF"
        Me.tsmPrintTableF.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableF.Tag = "3"
        Me.tsmPrintTableF.Text = "特別教室一覧表(&F)..."
        '
        'tsmPrintSepa1
        '
        Me.tsmPrintSepa1.Name = "tsmPrintSepa1"
        Me.tsmPrintSepa1.Size = New System.Drawing.Size(207, 6)
        Me.tsmPrintSepa1.Tag = ""
        '
        'tsmPrintTableT1
        '
        Me.tsmPrintTableT1.Name = "tsmPrintTableT1"
        Me.tsmPrintTableT1.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableT1.Tag = "4"
        Me.tsmPrintTableT1.Text = "教師時間表(&L)..."
        '
        'tsmPrintTableC1
        '
        Me.tsmPrintTableC1.Name = "tsmPrintTableC1"
        Me.tsmPrintTableC1.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableC1.Tag = "5"
        Me.tsmPrintTableC1.Text = "クラス時間表(&K)..."
        '
        'tsmPrintTableF1
        '
        Me.tsmPrintTableF1.Name = "tsmPrintTableF1"
        Me.tsmPrintTableF1.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintTableF1.Tag = "6"
        Me.tsmPrintTableF1.Text = "特別教室時間表(&E)..."
        '
        'tsmPrintSepa2
        '
        Me.tsmPrintSepa2.Name = "tsmPrintSepa2"
        Me.tsmPrintSepa2.Size = New System.Drawing.Size(207, 6)
        Me.tsmPrintSepa2.Tag = ""
        '
        'tsmPrintB
        '
        Me.tsmPrintB.Name = "tsmPrintB"
        Me.tsmPrintB.Size = New System.Drawing.Size(210, 24)
        Me.tsmPrintB.Tag = "7"
        Me.tsmPrintB.Text = "選択科目一覧表(&S)..."
        '
        'tsSepaM2
        '
        Me.tsSepaM2.AutoSize = False
        Me.tsSepaM2.Name = "tsSepaM2"
        Me.tsSepaM2.Size = New System.Drawing.Size(24, 22)
        Me.tsSepaM2.Tag = "5"
        '
        'tsbBack
        '
        Me.tsbBack.AutoSize = False
        Me.tsbBack.ImageIndex = 2
        Me.tsbBack.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBack.Name = "tsbBack"
        Me.tsbBack.Size = New System.Drawing.Size(24, 22)
        Me.tsbBack.Tag = "6"
        Me.tsbBack.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBack.ToolTipText = "前戻る"
        '
        'tsbNext
        '
        Me.tsbNext.AutoSize = False
        Me.tsbNext.ImageIndex = 3
        Me.tsbNext.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbNext.Name = "tsbNext"
        Me.tsbNext.Size = New System.Drawing.Size(24, 22)
        Me.tsbNext.Tag = "7"
        Me.tsbNext.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbNext.ToolTipText = "次進む"
        '
        'tsSepaM3
        '
        Me.tsSepaM3.AutoSize = False
        Me.tsSepaM3.Name = "tsSepaM3"
        Me.tsSepaM3.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM3.Tag = "8"
        '
        'tsbBookMark
        '
        Me.tsbBookMark.AutoSize = False
        Me.tsbBookMark.ImageIndex = 4
        Me.tsbBookMark.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBookMark.Name = "tsbBookMark"
        Me.tsbBookMark.Size = New System.Drawing.Size(24, 22)
        Me.tsbBookMark.Tag = "9"
        Me.tsbBookMark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBookMark.ToolTipText = "しおり設定"
        '
        'tsbRestore
        '
        Me.tsbRestore.AutoSize = False
        Me.tsbRestore.ImageIndex = 5
        Me.tsbRestore.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRestore.Name = "tsbRestore"
        Me.tsbRestore.Size = New System.Drawing.Size(24, 22)
        Me.tsbRestore.Tag = "10"
        Me.tsbRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRestore.ToolTipText = "復元"
        '
        'tsbReplay
        '
        Me.tsbReplay.AutoSize = False
        Me.tsbReplay.ImageIndex = 6
        Me.tsbReplay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbReplay.Name = "tsbReplay"
        Me.tsbReplay.Size = New System.Drawing.Size(24, 22)
        Me.tsbReplay.Tag = "11"
        Me.tsbReplay.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbReplay.ToolTipText = "再生"
        '
        'tsSepaM4
        '
        Me.tsSepaM4.AutoSize = False
        Me.tsSepaM4.Name = "tsSepaM4"
        Me.tsSepaM4.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM4.Tag = "12"
        '
        'tsbJustifyT
        '
        Me.tsbJustifyT.AutoSize = False
        Me.tsbJustifyT.ImageIndex = 7
        Me.tsbJustifyT.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbJustifyT.Name = "tsbJustifyT"
        Me.tsbJustifyT.Size = New System.Drawing.Size(24, 22)
        Me.tsbJustifyT.Tag = "13"
        Me.tsbJustifyT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbJustifyT.ToolTipText = "適正化－全教師"
        '
        'tsbJustifyC
        '
        Me.tsbJustifyC.AutoSize = False
        Me.tsbJustifyC.ImageIndex = 8
        Me.tsbJustifyC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbJustifyC.Name = "tsbJustifyC"
        Me.tsbJustifyC.Size = New System.Drawing.Size(24, 22)
        Me.tsbJustifyC.Tag = "14"
        Me.tsbJustifyC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbJustifyC.ToolTipText = "適正化－全クラス"
        '
        'tsbJustifyF
        '
        Me.tsbJustifyF.AutoSize = False
        Me.tsbJustifyF.ImageIndex = 9
        Me.tsbJustifyF.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbJustifyF.Name = "tsbJustifyF"
        Me.tsbJustifyF.Size = New System.Drawing.Size(24, 22)
        Me.tsbJustifyF.Tag = "15"
        Me.tsbJustifyF.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbJustifyF.ToolTipText = "適正化－全特別教室"
        '
        'tsSepaM5
        '
        Me.tsSepaM5.AutoSize = False
        Me.tsSepaM5.Name = "tsSepaM5"
        Me.tsSepaM5.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM5.Tag = "16"
        '
        'tsbVerifyT
        '
        Me.tsbVerifyT.AutoSize = False
        Me.tsbVerifyT.ImageIndex = 10
        Me.tsbVerifyT.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbVerifyT.Name = "tsbVerifyT"
        Me.tsbVerifyT.Size = New System.Drawing.Size(24, 22)
        Me.tsbVerifyT.Tag = "17"
        Me.tsbVerifyT.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbVerifyT.ToolTipText = "条件確認－全教師"
        '
        'tsbVerifyC
        '
        Me.tsbVerifyC.AutoSize = False
        Me.tsbVerifyC.ImageIndex = 11
        Me.tsbVerifyC.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbVerifyC.Name = "tsbVerifyC"
        Me.tsbVerifyC.Size = New System.Drawing.Size(24, 22)
        Me.tsbVerifyC.Tag = "18"
        Me.tsbVerifyC.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbVerifyC.ToolTipText = "条件確認－全クラス"
        '
        'tsbVerifyF
        '
        Me.tsbVerifyF.AutoSize = False
        Me.tsbVerifyF.ImageIndex = 12
        Me.tsbVerifyF.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbVerifyF.Name = "tsbVerifyF"
        Me.tsbVerifyF.Size = New System.Drawing.Size(24, 22)
        Me.tsbVerifyF.Tag = "19"
        Me.tsbVerifyF.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbVerifyF.ToolTipText = "条件確認－全特別教室"
        '
        'tsSepaM6
        '
        Me.tsSepaM6.AutoSize = False
        Me.tsSepaM6.Name = "tsSepaM6"
        Me.tsSepaM6.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM6.Tag = "20"
        '
        'tsbParaModify1
        '
        Me.tsbParaModify1.AutoSize = False
        Me.tsbParaModify1.ImageIndex = 13
        Me.tsbParaModify1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify1.Name = "tsbParaModify1"
        Me.tsbParaModify1.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify1.Tag = "21"
        Me.tsbParaModify1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify1.ToolTipText = "時間割の修正－使用割付条件－①"
        '
        'tsbParaModify2
        '
        Me.tsbParaModify2.AutoSize = False
        Me.tsbParaModify2.ImageIndex = 14
        Me.tsbParaModify2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify2.Name = "tsbParaModify2"
        Me.tsbParaModify2.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify2.Tag = "22"
        Me.tsbParaModify2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify2.ToolTipText = "時間割の修正－使用割付条件－②"
        '
        'tsbParaModify3
        '
        Me.tsbParaModify3.AutoSize = False
        Me.tsbParaModify3.ImageIndex = 15
        Me.tsbParaModify3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify3.Name = "tsbParaModify3"
        Me.tsbParaModify3.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify3.Tag = "23"
        Me.tsbParaModify3.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify3.ToolTipText = "時間割の修正－使用割付条件－③"
        '
        'tsbParaModify4
        '
        Me.tsbParaModify4.AutoSize = False
        Me.tsbParaModify4.ImageIndex = 16
        Me.tsbParaModify4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify4.Name = "tsbParaModify4"
        Me.tsbParaModify4.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify4.Tag = "24"
        Me.tsbParaModify4.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify4.ToolTipText = "時間割の修正－使用割付条件－④"
        '
        'tsbParaModify5
        '
        Me.tsbParaModify5.AutoSize = False
        Me.tsbParaModify5.ImageIndex = 17
        Me.tsbParaModify5.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify5.Name = "tsbParaModify5"
        Me.tsbParaModify5.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify5.Tag = "25"
        Me.tsbParaModify5.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify5.ToolTipText = "時間割の修正－使用割付条件－⑤"
        '
        'tsbParaModify6
        '
        Me.tsbParaModify6.AutoSize = False
        Me.tsbParaModify6.ImageIndex = 18
        Me.tsbParaModify6.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify6.Name = "tsbParaModify6"
        Me.tsbParaModify6.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify6.Tag = "26"
        Me.tsbParaModify6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify6.ToolTipText = "時間割の修正－使用割付条件－⑥"
        '
        'tsbParaModify7
        '
        Me.tsbParaModify7.AutoSize = False
        Me.tsbParaModify7.ImageIndex = 19
        Me.tsbParaModify7.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModify7.Name = "tsbParaModify7"
        Me.tsbParaModify7.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModify7.Tag = "27"
        Me.tsbParaModify7.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModify7.ToolTipText = "時間割の修正－使用割付条件－⑦"
        '
        'tsbParaModifyAuto
        '
        Me.tsbParaModifyAuto.AutoSize = False
        Me.tsbParaModifyAuto.ImageIndex = 20
        Me.tsbParaModifyAuto.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbParaModifyAuto.Name = "tsbParaModifyAuto"
        Me.tsbParaModifyAuto.Size = New System.Drawing.Size(24, 22)
        Me.tsbParaModifyAuto.Tag = "28"
        Me.tsbParaModifyAuto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbParaModifyAuto.ToolTipText = "時間割の修正－使用割付条件－自動"
        '
        'tsSepaM7
        '
        Me.tsSepaM7.AutoSize = False
        Me.tsSepaM7.Name = "tsSepaM7"
        Me.tsSepaM7.Size = New System.Drawing.Size(24, 22)
        Me.tsSepaM7.Tag = "28"
        '
        'tsbSetPara
        '
        Me.tsbSetPara.AutoSize = False
        Me.tsbSetPara.ImageIndex = 21
        Me.tsbSetPara.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSetPara.Name = "tsbSetPara"
        Me.tsbSetPara.Size = New System.Drawing.Size(24, 22)
        Me.tsbSetPara.Tag = "30"
        Me.tsbSetPara.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSetPara.ToolTipText = "時間割の修正－割付条件設定"
        '
        'tsSepaM8
        '
        Me.tsSepaM8.AutoSize = False
        Me.tsSepaM8.Name = "tsSepaM8"
        Me.tsSepaM8.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM8.Tag = "31"
        '
        'pumMove
        '
        Me.pumMove.Name = "pumMove"
        Me.pumMove.Size = New System.Drawing.Size(174, 24)
        Me.pumMove.Tag = "1"
        Me.pumMove.Text = "移動(&M)..."
        '
        'pumMoveSearch
        '
        Me.pumMoveSearch.Name = "pumMoveSearch"
        Me.pumMoveSearch.Size = New System.Drawing.Size(174, 24)
        Me.pumMoveSearch.Tag = "2"
        Me.pumMoveSearch.Text = "移動候補(&I)..."
        '
        'pumPopUp
        '
        Me.pumPopUp.Name = "pumPopUp"
        Me.pumPopUp.Size = New System.Drawing.Size(174, 24)
        Me.pumPopUp.Tag = "3"
        Me.pumPopUp.Text = "引き抜き(&U)"
        '
        'pumFix
        '
        Me.pumFix.Name = "pumFix"
        Me.pumFix.Size = New System.Drawing.Size(174, 24)
        Me.pumFix.Tag = "4"
        Me.pumFix.Text = "固定(&F)"
        '
        'pumNonFix
        '
        Me.pumNonFix.Name = "pumNonFix"
        Me.pumNonFix.Size = New System.Drawing.Size(174, 24)
        Me.pumNonFix.Tag = "5"
        Me.pumNonFix.Text = "固定解除(&F)"
        '
        'pumFlex
        '
        Me.pumFlex.Name = "pumFlex"
        Me.pumFlex.Size = New System.Drawing.Size(174, 24)
        Me.pumFlex.Tag = "6"
        Me.pumFlex.Text = "半固定(&Q)"
        '
        'pumNonFlex
        '
        Me.pumNonFlex.Name = "pumNonFlex"
        Me.pumNonFlex.Size = New System.Drawing.Size(174, 24)
        Me.pumNonFlex.Tag = "7"
        Me.pumNonFlex.Text = "半固定解除(&Q)"
        '
        'pumSuppress
        '
        Me.pumSuppress.Name = "pumSuppress"
        Me.pumSuppress.Size = New System.Drawing.Size(174, 24)
        Me.pumSuppress.Tag = "8"
        Me.pumSuppress.Text = "禁止(&P)"
        '
        'pumNonSuppress
        '
        Me.pumNonSuppress.Name = "pumNonSuppress"
        Me.pumNonSuppress.Size = New System.Drawing.Size(174, 24)
        Me.pumNonSuppress.Tag = "9"
        Me.pumNonSuppress.Text = "禁止解除(&P)"
        '
        'pumPushDown
        '
        Me.pumPushDown.Name = "pumPushDown"
        Me.pumPushDown.Size = New System.Drawing.Size(174, 24)
        Me.pumPushDown.Tag = "11"
        Me.pumPushDown.Text = "代入(&D)..."
        '
        'pumPushSearch
        '
        Me.pumPushSearch.Name = "pumPushSearch"
        Me.pumPushSearch.Size = New System.Drawing.Size(174, 24)
        Me.pumPushSearch.Tag = "12"
        Me.pumPushSearch.Text = "代入候補(&J)..."
        '
        'pumPushManual
        '
        Me.pumPushManual.Name = "pumPushManual"
        Me.pumPushManual.Size = New System.Drawing.Size(174, 24)
        Me.pumPushManual.Tag = "14"
        Me.pumPushManual.Text = "手代入(&H)..."
        '
        'pumKomaRepair
        '
        Me.pumKomaRepair.Name = "pumKomaRepair"
        Me.pumKomaRepair.Size = New System.Drawing.Size(174, 24)
        Me.pumKomaRepair.Tag = "15"
        Me.pumKomaRepair.Text = "コマ修正(&X)"
        '
        'pumKomaCopy
        '
        Me.pumKomaCopy.Name = "pumKomaCopy"
        Me.pumKomaCopy.Size = New System.Drawing.Size(174, 24)
        Me.pumKomaCopy.Tag = "16"
        Me.pumKomaCopy.Text = "コマ複製(&G)"
        '
        'pumKomaScrap
        '
        Me.pumKomaScrap.Name = "pumKomaScrap"
        Me.pumKomaScrap.Size = New System.Drawing.Size(174, 24)
        Me.pumKomaScrap.Tag = "17"
        Me.pumKomaScrap.Text = "コマ廃棄(&L)"
        '
        'pumUpKomaPush
        '
        Me.pumUpKomaPush.Name = "pumUpKomaPush"
        Me.pumUpKomaPush.Size = New System.Drawing.Size(174, 24)
        Me.pumUpKomaPush.Tag = ""
        Me.pumUpKomaPush.Text = "自動代入(&D)"
        '
        'pumUpKomaRepair
        '
        Me.pumUpKomaRepair.Name = "pumUpKomaRepair"
        Me.pumUpKomaRepair.Size = New System.Drawing.Size(174, 24)
        Me.pumUpKomaRepair.Tag = ""
        Me.pumUpKomaRepair.Text = "コマ修正(&X)"
        '
        'pumUpKomaCopy
        '
        Me.pumUpKomaCopy.Name = "pumUpKomaCopy"
        Me.pumUpKomaCopy.Size = New System.Drawing.Size(174, 24)
        Me.pumUpKomaCopy.Tag = ""
        Me.pumUpKomaCopy.Text = "コマ複製(&G)"
        '
        'pumUpKomaScrap
        '
        Me.pumUpKomaScrap.Name = "pumUpKomaScrap"
        Me.pumUpKomaScrap.Size = New System.Drawing.Size(174, 24)
        Me.pumUpKomaScrap.Tag = ""
        Me.pumUpKomaScrap.Text = "コマ廃棄(&L)"
        '
        'pumTableT
        '
        Me.pumTableT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumTName0})
        Me.pumTableT.Name = "pumTableT"
        Me.pumTableT.Size = New System.Drawing.Size(174, 24)
        Me.pumTableT.Tag = ""
        Me.pumTableT.Text = "教師時間表(&T)"
        '
        'pumTName0
        '
        Me.pumTName0.Name = "pumTName0"
        Me.pumTName0.Size = New System.Drawing.Size(69, 22)
        '
        'pumTableC
        '
        Me.pumTableC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCName0})
        Me.pumTableC.Name = "pumTableC"
        Me.pumTableC.Size = New System.Drawing.Size(174, 24)
        Me.pumTableC.Tag = ""
        Me.pumTableC.Text = "クラス時間表(&C)"
        '
        'pumCName0
        '
        Me.pumCName0.Name = "pumCName0"
        Me.pumCName0.Size = New System.Drawing.Size(69, 22)
        '
        'pumSameKoma
        '
        Me.pumSameKoma.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumSameKomaNo, Me.pumSameKomaS, Me.pumSameKomaK})
        Me.pumSameKoma.Name = "pumSameKoma"
        Me.pumSameKoma.Size = New System.Drawing.Size(174, 24)
        Me.pumSameKoma.Tag = ""
        Me.pumSameKoma.Text = "同種コマ(&S)"
        '
        'pumSameKomaNo
        '
        Me.pumSameKomaNo.Name = "pumSameKomaNo"
        Me.pumSameKomaNo.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaNo.Tag = "1"
        Me.pumSameKomaNo.Text = "コマ番号(&N)"
        '
        'pumSameKomaS
        '
        Me.pumSameKomaS.Name = "pumSameKomaS"
        Me.pumSameKomaS.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaS.Tag = "2"
        Me.pumSameKomaS.Text = "同一科目(&S)"
        '
        'pumSameKomaK
        '
        Me.pumSameKomaK.Name = "pumSameKomaK"
        Me.pumSameKomaK.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaK.Tag = "3"
        Me.pumSameKomaK.Text = "同一教科(&K)"
        '
        'pumKomaData
        '
        Me.pumKomaData.Name = "pumKomaData"
        Me.pumKomaData.Size = New System.Drawing.Size(174, 24)
        Me.pumKomaData.Tag = ""
        Me.pumKomaData.Text = "コマデータ(&Y)"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStripM
        '
        Me.ContextMenuStripM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumMove, Me.pumMoveSearch, Me.pumMoveStrong, Me.pumMoveManual, Me.pumSepaM0, Me.pumPopUp, Me.pumFix, Me.pumNonFix, Me.pumFlex, Me.pumNonFlex, Me.pumSuppress, Me.pumNonSuppress, Me.pumSepaM1, Me.pumPushDown, Me.pumPushSearch, Me.pumPushStrong, Me.pumPushManual, Me.pumSepaM2, Me.pumKomaRepair, Me.pumKomaCopy, Me.pumKomaScrap, Me.pumUpKomaPush, Me.pumSepaM3, Me.pumUpKomaRepair, Me.pumUpKomaCopy, Me.pumUpKomaScrap, Me.pumSepaM4, Me.pumTableT, Me.pumTableC, Me.pumSepaM5, Me.pumSameKoma, Me.pumKomaData})
        Me.ContextMenuStripM.Name = "ContextMenuStrip1"
        Me.ContextMenuStripM.Size = New System.Drawing.Size(175, 664)
        '
        'pumMoveStrong
        '
        Me.pumMoveStrong.Name = "pumMoveStrong"
        Me.pumMoveStrong.Size = New System.Drawing.Size(174, 24)
        Me.pumMoveStrong.Tag = "10"
        Me.pumMoveStrong.Text = "強制移動(&K)..."
        '
        'pumMoveManual
        '
        Me.pumMoveManual.Name = "pumMoveManual"
        Me.pumMoveManual.Size = New System.Drawing.Size(174, 24)
        Me.pumMoveManual.Tag = "21"
        Me.pumMoveManual.Text = "手移動(&H)..."
        '
        'pumSepaM0
        '
        Me.pumSepaM0.Name = "pumSepaM0"
        Me.pumSepaM0.Size = New System.Drawing.Size(171, 6)
        '
        'pumSepaM1
        '
        Me.pumSepaM1.Name = "pumSepaM1"
        Me.pumSepaM1.Size = New System.Drawing.Size(171, 6)
        Me.pumSepaM1.Tag = "10"
        Me.pumSepaM1.Visible = False
        '
        'pumPushStrong
        '
        Me.pumPushStrong.Name = "pumPushStrong"
        Me.pumPushStrong.Size = New System.Drawing.Size(174, 24)
        Me.pumPushStrong.Tag = "13"
        Me.pumPushStrong.Text = "強制代入(&K)..."
        '
        'pumSepaM2
        '
        Me.pumSepaM2.Name = "pumSepaM2"
        Me.pumSepaM2.Size = New System.Drawing.Size(171, 6)
        Me.pumSepaM2.Tag = ""
        '
        'pumSepaM3
        '
        Me.pumSepaM3.Name = "pumSepaM3"
        Me.pumSepaM3.Size = New System.Drawing.Size(171, 6)
        Me.pumSepaM3.Tag = "19"
        '
        'pumSepaM4
        '
        Me.pumSepaM4.Name = "pumSepaM4"
        Me.pumSepaM4.Size = New System.Drawing.Size(171, 6)
        Me.pumSepaM4.Tag = "23"
        '
        'pumSepaM5
        '
        Me.pumSepaM5.Name = "pumSepaM5"
        Me.pumSepaM5.Size = New System.Drawing.Size(171, 6)
        Me.pumSepaM5.Tag = "26"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 543)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(731, 27)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 22)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripStatusLabel2.Text = "中止"
        Me.ToolStripStatusLabel2.Visible = False
        '
        'FormMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(731, 570)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Toolbar1)
        Me.Controls.Add(Me.Toolbar2)
        Me.Controls.Add(Me.MainMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FormMain"
        Me.Text = "時間番"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.Toolbar1.ResumeLayout(False)
        Me.Toolbar1.PerformLayout()
        Me.Toolbar2.ResumeLayout(False)
        Me.Toolbar2.PerformLayout()
        Me.ContextMenuStripM.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub 'InitializeComponent
End Class
