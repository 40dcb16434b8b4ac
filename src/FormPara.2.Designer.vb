Partial Class FormPara
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmbPara = New System.Windows.Forms.ComboBox()
        Me.LabelKX = New System.Windows.Forms.Label()
        Me.btnParaT = New System.Windows.Forms.Button()
        Me.btnParaF = New System.Windows.Forms.Button()
        Me.btnParaS = New System.Windows.Forms.Button()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.cmbParaName2 = New System.Windows.Forms.ComboBox()
        Me.grpM = New System.Windows.Forms.GroupBox()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.cmbKX = New System.Windows.Forms.ComboBox()
        Me.grpF = New System.Windows.Forms.GroupBox()
        Me.chkKyoyou = New System.Windows.Forms.CheckBox()
        Me.chkKibou = New System.Windows.Forms.CheckBox()
        Me.chkBunrui = New System.Windows.Forms.CheckBox()
        Me.grpC = New System.Windows.Forms.GroupBox()
        Me.btnParaL = New System.Windows.Forms.Button()
        Me.cmbCPUnder = New System.Windows.Forms.ComboBox()
        Me.cmbCPUnderG = New System.Windows.Forms.ComboBox()
        Me.dgvCPUnder = New System.Windows.Forms.DataGridView()
        Me.cmbCDCont = New System.Windows.Forms.ComboBox()
        Me.cmbSepaKN = New System.Windows.Forms.ComboBox()
        Me.cmbSepaSN = New System.Windows.Forms.ComboBox()
        Me.chkLoopS = New System.Windows.Forms.CheckBox()
        Me.chkSepaS = New System.Windows.Forms.CheckBox()
        Me.chkSameS = New System.Windows.Forms.CheckBox()
        Me.chkLoopK = New System.Windows.Forms.CheckBox()
        Me.chkSepaK = New System.Windows.Forms.CheckBox()
        Me.chkSameK = New System.Windows.Forms.CheckBox()
        Me.cmbNSpan = New System.Windows.Forms.ComboBox()
        Me.chkCMon = New System.Windows.Forms.CheckBox()
        Me.cmbAfterG = New System.Windows.Forms.ComboBox()
        Me.chkAfter = New System.Windows.Forms.CheckBox()
        Me.chkCont = New System.Windows.Forms.CheckBox()
        Me.chkCPCont = New System.Windows.Forms.CheckBox()
        Me.chkCDivide = New System.Windows.Forms.CheckBox()
        Me.chkCPUnder = New System.Windows.Forms.CheckBox()
        Me.chkCLoop = New System.Windows.Forms.CheckBox()
        Me.chkCDCont = New System.Windows.Forms.CheckBox()
        Me.dgvAfter = New System.Windows.Forms.DataGridView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblNSpan = New System.Windows.Forms.Label()
        Me.grpT = New System.Windows.Forms.GroupBox()
        Me.chkTPara = New System.Windows.Forms.CheckBox()
        Me.cmbTDContPLus = New System.Windows.Forms.ComboBox()
        Me.cmbTDMin = New System.Windows.Forms.ComboBox()
        Me.chkTDContPlus = New System.Windows.Forms.CheckBox()
        Me.chkTDMin = New System.Windows.Forms.CheckBox()
        Me.cmbTPContG = New System.Windows.Forms.ComboBox()
        Me.cmbTPTotG = New System.Windows.Forms.ComboBox()
        Me.cmbTPCont = New System.Windows.Forms.ComboBox()
        Me.cmbTPTot = New System.Windows.Forms.ComboBox()
        Me.cmbTDCont = New System.Windows.Forms.ComboBox()
        Me.cmbTDTot = New System.Windows.Forms.ComboBox()
        Me.cmbTDContG = New System.Windows.Forms.ComboBox()
        Me.cmbTDTotG = New System.Windows.Forms.ComboBox()
        Me.chkTPCont = New System.Windows.Forms.CheckBox()
        Me.chkTPTot = New System.Windows.Forms.CheckBox()
        Me.chkTDCont = New System.Windows.Forms.CheckBox()
        Me.chkTDTot = New System.Windows.Forms.CheckBox()
        Me.dgvTDTot = New System.Windows.Forms.DataGridView()
        Me.dgvTPCont = New System.Windows.Forms.DataGridView()
        Me.dgvTDCont = New System.Windows.Forms.DataGridView()
        Me.dgvTPTot = New System.Windows.Forms.DataGridView()
        Me.chkFlexFree = New System.Windows.Forms.CheckBox()
        Me.cmbParaName1 = New System.Windows.Forms.ComboBox()
        Me.dgvParaName = New System.Windows.Forms.DataGridView()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.LabelH = New System.Windows.Forms.Label()
        Me.LabelHelp = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumParaCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaPasteName = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaPasteCond = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaPasteBoth = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaSepa1 = New System.Windows.Forms.ToolStripSeparator()
        Me.pumParaInsert = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumParaDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumParaFill = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpM.SuspendLayout()
        Me.grpF.SuspendLayout()
        Me.grpC.SuspendLayout()
        CType(Me.dgvCPUnder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvAfter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpT.SuspendLayout()
        CType(Me.dgvTDTot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTPCont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTDCont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvTPTot, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvParaName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbPara
        '
        Me.cmbPara.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPara.Location = New System.Drawing.Point(11, 40)
        Me.cmbPara.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPara.Name = "cmbPara"
        Me.cmbPara.Size = New System.Drawing.Size(171, 23)
        Me.cmbPara.TabIndex = 41
        Me.ToolTip1.SetToolTip(Me.cmbPara, "他の割付条件を見たいときに使用します。")
        '
        'LabelKX
        '
        Me.LabelKX.AutoSize = True
        Me.LabelKX.Location = New System.Drawing.Point(21, 20)
        Me.LabelKX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelKX.Name = "LabelKX"
        Me.LabelKX.Size = New System.Drawing.Size(155, 15)
        Me.LabelKX.TabIndex = 25
        Me.LabelKX.Text = "コマの移動回数（1～50）"
        Me.ToolTip1.SetToolTip(Me.LabelKX, "コマの割付や移動を行うときに何手先まで考えるかと言う数値です。")
        '
        'btnParaT
        '
        Me.btnParaT.Location = New System.Drawing.Point(117, 201)
        Me.btnParaT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaT.Name = "btnParaT"
        Me.btnParaT.Size = New System.Drawing.Size(105, 31)
        Me.btnParaT.TabIndex = 12
        Me.btnParaT.Tag = "1"
        Me.btnParaT.Text = "教師別時数"
        Me.ToolTip1.SetToolTip(Me.btnParaT, "時数の無い部分に対しては上記時数が適用されます。")
        Me.btnParaT.UseVisualStyleBackColor = False
        '
        'btnParaF
        '
        Me.btnParaF.Location = New System.Drawing.Point(32, 63)
        Me.btnParaF.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaF.Name = "btnParaF"
        Me.btnParaF.Size = New System.Drawing.Size(76, 31)
        Me.btnParaF.TabIndex = 4
        Me.btnParaF.Tag = "1"
        Me.btnParaF.Text = "分類条件"
        Me.btnParaF.UseVisualStyleBackColor = False
        '
        'btnParaS
        '
        Me.btnParaS.Location = New System.Drawing.Point(279, 139)
        Me.btnParaS.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaS.Name = "btnParaS"
        Me.btnParaS.Size = New System.Drawing.Size(163, 31)
        Me.btnParaS.TabIndex = 9
        Me.btnParaS.Tag = "1"
        Me.btnParaS.Text = "同一科目・同一教科"
        Me.btnParaS.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Location = New System.Drawing.Point(191, 40)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(47, 25)
        Me.btnBack.TabIndex = 34
        Me.btnBack.Text = "戻る"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'cmbParaName2
        '
        Me.cmbParaName2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParaName2.Location = New System.Drawing.Point(64, 160)
        Me.cmbParaName2.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbParaName2.Name = "cmbParaName2"
        Me.cmbParaName2.Size = New System.Drawing.Size(96, 23)
        Me.cmbParaName2.TabIndex = 43
        Me.cmbParaName2.Tag = "1"
        Me.cmbParaName2.Visible = False
        '
        'grpM
        '
        Me.grpM.Controls.Add(Me.btnInit)
        Me.grpM.Controls.Add(Me.btnPaste)
        Me.grpM.Controls.Add(Me.btnCopy)
        Me.grpM.Controls.Add(Me.cmbKX)
        Me.grpM.Controls.Add(Me.grpF)
        Me.grpM.Controls.Add(Me.grpC)
        Me.grpM.Controls.Add(Me.grpT)
        Me.grpM.Controls.Add(Me.chkFlexFree)
        Me.grpM.Controls.Add(Me.LabelKX)
        Me.grpM.Location = New System.Drawing.Point(259, 8)
        Me.grpM.Margin = New System.Windows.Forms.Padding(4)
        Me.grpM.Name = "grpM"
        Me.grpM.Padding = New System.Windows.Forms.Padding(4)
        Me.grpM.Size = New System.Drawing.Size(924, 668)
        Me.grpM.TabIndex = 28
        Me.grpM.TabStop = False
        Me.grpM.Text = "割付条件"
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(832, 20)
        Me.btnInit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(76, 31)
        Me.btnInit.TabIndex = 58
        Me.btnInit.Tag = "3"
        Me.btnInit.Text = "初期化"
        Me.btnInit.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(747, 20)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(76, 31)
        Me.btnPaste.TabIndex = 57
        Me.btnPaste.Tag = "2"
        Me.btnPaste.Text = "貼り付け"
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'btnCopy
        '
        Me.btnCopy.AutoSize = True
        Me.btnCopy.Location = New System.Drawing.Point(661, 20)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(76, 31)
        Me.btnCopy.TabIndex = 56
        Me.btnCopy.Tag = "1"
        Me.btnCopy.Text = "コピー"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'cmbKX
        '
        Me.cmbKX.Location = New System.Drawing.Point(213, 18)
        Me.cmbKX.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbKX.MaxLength = 2
        Me.cmbKX.Name = "cmbKX"
        Me.cmbKX.Size = New System.Drawing.Size(64, 23)
        Me.cmbKX.TabIndex = 0
        Me.cmbKX.Text = "Combo3"
        '
        'grpF
        '
        Me.grpF.Controls.Add(Me.btnParaF)
        Me.grpF.Controls.Add(Me.chkKyoyou)
        Me.grpF.Controls.Add(Me.chkKibou)
        Me.grpF.Controls.Add(Me.chkBunrui)
        Me.grpF.Location = New System.Drawing.Point(11, 510)
        Me.grpF.Margin = New System.Windows.Forms.Padding(4)
        Me.grpF.Name = "grpF"
        Me.grpF.Padding = New System.Windows.Forms.Padding(4)
        Me.grpF.Size = New System.Drawing.Size(432, 108)
        Me.grpF.TabIndex = 28
        Me.grpF.TabStop = False
        Me.grpF.Text = "特別教室時間表"
        '
        'chkKyoyou
        '
        Me.chkKyoyou.AutoSize = True
        Me.chkKyoyou.Location = New System.Drawing.Point(11, 20)
        Me.chkKyoyou.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKyoyou.Name = "chkKyoyou"
        Me.chkKyoyou.Size = New System.Drawing.Size(226, 19)
        Me.chkKyoyou.TabIndex = 1
        Me.chkKyoyou.Text = "使用数を最大許容数以下にする"
        Me.chkKyoyou.UseVisualStyleBackColor = False
        '
        'chkKibou
        '
        Me.chkKibou.AutoSize = True
        Me.chkKibou.Location = New System.Drawing.Point(11, 45)
        Me.chkKibou.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKibou.Name = "chkKibou"
        Me.chkKibou.Size = New System.Drawing.Size(253, 19)
        Me.chkKibou.TabIndex = 2
        Me.chkKibou.Text = "使用数を各時間の許容数以下にする"
        Me.chkKibou.UseVisualStyleBackColor = False
        '
        'chkBunrui
        '
        Me.chkBunrui.AutoSize = True
        Me.chkBunrui.Location = New System.Drawing.Point(11, 70)
        Me.chkBunrui.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBunrui.Name = "chkBunrui"
        Me.chkBunrui.Size = New System.Drawing.Size(186, 19)
        Me.chkBunrui.TabIndex = 3
        Me.chkBunrui.Text = "　□□□□　を有効にする"
        Me.chkBunrui.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkBunrui.UseVisualStyleBackColor = False
        '
        'grpC
        '
        Me.grpC.Controls.Add(Me.btnParaL)
        Me.grpC.Controls.Add(Me.btnParaS)
        Me.grpC.Controls.Add(Me.cmbCPUnder)
        Me.grpC.Controls.Add(Me.cmbCPUnderG)
        Me.grpC.Controls.Add(Me.dgvCPUnder)
        Me.grpC.Controls.Add(Me.cmbCDCont)
        Me.grpC.Controls.Add(Me.cmbSepaKN)
        Me.grpC.Controls.Add(Me.cmbSepaSN)
        Me.grpC.Controls.Add(Me.chkLoopS)
        Me.grpC.Controls.Add(Me.chkSepaS)
        Me.grpC.Controls.Add(Me.chkSameS)
        Me.grpC.Controls.Add(Me.chkLoopK)
        Me.grpC.Controls.Add(Me.chkSepaK)
        Me.grpC.Controls.Add(Me.chkSameK)
        Me.grpC.Controls.Add(Me.cmbNSpan)
        Me.grpC.Controls.Add(Me.chkCMon)
        Me.grpC.Controls.Add(Me.cmbAfterG)
        Me.grpC.Controls.Add(Me.chkAfter)
        Me.grpC.Controls.Add(Me.chkCont)
        Me.grpC.Controls.Add(Me.chkCPCont)
        Me.grpC.Controls.Add(Me.chkCDivide)
        Me.grpC.Controls.Add(Me.chkCPUnder)
        Me.grpC.Controls.Add(Me.chkCLoop)
        Me.grpC.Controls.Add(Me.chkCDCont)
        Me.grpC.Controls.Add(Me.dgvAfter)
        Me.grpC.Controls.Add(Me.Label2)
        Me.grpC.Controls.Add(Me.lblNSpan)
        Me.grpC.Location = New System.Drawing.Point(459, 50)
        Me.grpC.Margin = New System.Windows.Forms.Padding(4)
        Me.grpC.Name = "grpC"
        Me.grpC.Padding = New System.Windows.Forms.Padding(4)
        Me.grpC.Size = New System.Drawing.Size(457, 568)
        Me.grpC.TabIndex = 27
        Me.grpC.TabStop = False
        Me.grpC.Text = "クラス時間表"
        '
        'btnParaL
        '
        Me.btnParaL.Location = New System.Drawing.Point(32, 310)
        Me.btnParaL.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaL.Name = "btnParaL"
        Me.btnParaL.Size = New System.Drawing.Size(112, 31)
        Me.btnParaL.TabIndex = 32
        Me.btnParaL.Tag = "1"
        Me.btnParaL.Text = "連続禁止科目"
        Me.btnParaL.UseVisualStyleBackColor = False
        '
        'cmbCPUnder
        '
        Me.cmbCPUnder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCPUnder.Location = New System.Drawing.Point(220, 471)
        Me.cmbCPUnder.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCPUnder.Name = "cmbCPUnder"
        Me.cmbCPUnder.Size = New System.Drawing.Size(64, 23)
        Me.cmbCPUnder.TabIndex = 39
        Me.cmbCPUnder.Tag = "4"
        '
        'cmbCPUnderG
        '
        Me.cmbCPUnderG.Location = New System.Drawing.Point(120, 501)
        Me.cmbCPUnderG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCPUnderG.MaxLength = 1
        Me.cmbCPUnderG.Name = "cmbCPUnderG"
        Me.cmbCPUnderG.Size = New System.Drawing.Size(96, 23)
        Me.cmbCPUnderG.TabIndex = 40
        Me.cmbCPUnderG.Tag = "4"
        Me.cmbCPUnderG.Visible = False
        '
        'dgvCPUnder
        '
        Me.dgvCPUnder.Location = New System.Drawing.Point(32, 499)
        Me.dgvCPUnder.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvCPUnder.Name = "dgvCPUnder"
        Me.dgvCPUnder.RowTemplate.Height = 21
        Me.dgvCPUnder.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvCPUnder.Size = New System.Drawing.Size(236, 50)
        Me.dgvCPUnder.TabIndex = 41
        Me.dgvCPUnder.Tag = "4"
        '
        'cmbCDCont
        '
        Me.cmbCDCont.Location = New System.Drawing.Point(112, 84)
        Me.cmbCDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbCDCont.MaxLength = 1
        Me.cmbCDCont.Name = "cmbCDCont"
        Me.cmbCDCont.Size = New System.Drawing.Size(53, 23)
        Me.cmbCDCont.TabIndex = 6
        '
        'cmbSepaKN
        '
        Me.cmbSepaKN.Location = New System.Drawing.Point(112, 189)
        Me.cmbSepaKN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSepaKN.MaxLength = 2
        Me.cmbSepaKN.Name = "cmbSepaKN"
        Me.cmbSepaKN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSepaKN.TabIndex = 13
        Me.cmbSepaKN.Tag = "1"
        '
        'cmbSepaSN
        '
        Me.cmbSepaSN.Location = New System.Drawing.Point(112, 39)
        Me.cmbSepaSN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSepaSN.MaxLength = 2
        Me.cmbSepaSN.Name = "cmbSepaSN"
        Me.cmbSepaSN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSepaSN.TabIndex = 3
        Me.cmbSepaSN.Tag = "0"
        '
        'chkLoopS
        '
        Me.chkLoopS.AutoSize = True
        Me.chkLoopS.Location = New System.Drawing.Point(32, 65)
        Me.chkLoopS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLoopS.Name = "chkLoopS"
        Me.chkLoopS.Size = New System.Drawing.Size(316, 19)
        Me.chkLoopS.TabIndex = 4
        Me.chkLoopS.Text = "週初日～週末日～週初日の順にループとみなす"
        Me.chkLoopS.UseVisualStyleBackColor = False
        '
        'chkSepaS
        '
        Me.chkSepaS.AutoSize = True
        Me.chkSepaS.Location = New System.Drawing.Point(11, 42)
        Me.chkSepaS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSepaS.Name = "chkSepaS"
        Me.chkSepaS.Size = New System.Drawing.Size(318, 19)
        Me.chkSepaS.TabIndex = 2
        Me.chkSepaS.Text = "同一科目を　□□□　時間以上空けて配置する"
        Me.chkSepaS.UseVisualStyleBackColor = False
        '
        'chkSameS
        '
        Me.chkSameS.AutoSize = True
        Me.chkSameS.Location = New System.Drawing.Point(11, 20)
        Me.chkSameS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSameS.Name = "chkSameS"
        Me.chkSameS.Size = New System.Drawing.Size(254, 19)
        Me.chkSameS.TabIndex = 1
        Me.chkSameS.Text = "同一科目を最大限別な日に配置する"
        Me.chkSameS.UseVisualStyleBackColor = False
        '
        'chkLoopK
        '
        Me.chkLoopK.AutoSize = True
        Me.chkLoopK.Location = New System.Drawing.Point(32, 215)
        Me.chkLoopK.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLoopK.Name = "chkLoopK"
        Me.chkLoopK.Size = New System.Drawing.Size(316, 19)
        Me.chkLoopK.TabIndex = 14
        Me.chkLoopK.Text = "週初日～週末日～週初日の順にループとみなす"
        Me.chkLoopK.UseVisualStyleBackColor = False
        '
        'chkSepaK
        '
        Me.chkSepaK.AutoSize = True
        Me.chkSepaK.Location = New System.Drawing.Point(11, 192)
        Me.chkSepaK.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSepaK.Name = "chkSepaK"
        Me.chkSepaK.Size = New System.Drawing.Size(318, 19)
        Me.chkSepaK.TabIndex = 12
        Me.chkSepaK.Text = "同一教科を　□□□　時間以上空けて配置する"
        Me.chkSepaK.UseVisualStyleBackColor = False
        '
        'chkSameK
        '
        Me.chkSameK.AutoSize = True
        Me.chkSameK.Location = New System.Drawing.Point(11, 170)
        Me.chkSameK.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSameK.Name = "chkSameK"
        Me.chkSameK.Size = New System.Drawing.Size(254, 19)
        Me.chkSameK.TabIndex = 11
        Me.chkSameK.Text = "同一教科を最大限別な日に配置する"
        Me.chkSameK.UseVisualStyleBackColor = False
        '
        'cmbNSpan
        '
        Me.cmbNSpan.Location = New System.Drawing.Point(152, 442)
        Me.cmbNSpan.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbNSpan.MaxLength = 2
        Me.cmbNSpan.Name = "cmbNSpan"
        Me.cmbNSpan.Size = New System.Drawing.Size(64, 23)
        Me.cmbNSpan.TabIndex = 37
        '
        'chkCMon
        '
        Me.chkCMon.AutoSize = True
        Me.chkCMon.Location = New System.Drawing.Point(11, 132)
        Me.chkCMon.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCMon.Name = "chkCMon"
        Me.chkCMon.Size = New System.Drawing.Size(218, 19)
        Me.chkCMon.TabIndex = 8
        Me.chkCMon.Text = "同一科目を週初日のみにしない"
        Me.chkCMon.UseVisualStyleBackColor = False
        '
        'cmbAfterG
        '
        Me.cmbAfterG.Location = New System.Drawing.Point(117, 401)
        Me.cmbAfterG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbAfterG.MaxLength = 2
        Me.cmbAfterG.Name = "cmbAfterG"
        Me.cmbAfterG.Size = New System.Drawing.Size(96, 23)
        Me.cmbAfterG.TabIndex = 35
        Me.cmbAfterG.Tag = "5"
        Me.cmbAfterG.Visible = False
        '
        'chkAfter
        '
        Me.chkAfter.AutoSize = True
        Me.chkAfter.Location = New System.Drawing.Point(11, 366)
        Me.chkAfter.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAfter.Name = "chkAfter"
        Me.chkAfter.Size = New System.Drawing.Size(336, 19)
        Me.chkAfter.TabIndex = 34
        Me.chkAfter.Text = "同じ科目の午後の授業時数を下記時間以下にする"
        Me.chkAfter.UseVisualStyleBackColor = False
        '
        'chkCont
        '
        Me.chkCont.AutoSize = True
        Me.chkCont.Location = New System.Drawing.Point(11, 252)
        Me.chkCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCont.Name = "chkCont"
        Me.chkCont.Size = New System.Drawing.Size(352, 19)
        Me.chkCont.TabIndex = 15
        Me.chkCont.Text = "時間続きのコマが指定された時限をまたがないようにする"
        Me.chkCont.UseVisualStyleBackColor = False
        '
        'chkCPCont
        '
        Me.chkCPCont.AutoSize = True
        Me.chkCPCont.Location = New System.Drawing.Point(11, 316)
        Me.chkCPCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCPCont.Name = "chkCPCont"
        Me.chkCPCont.Size = New System.Drawing.Size(393, 19)
        Me.chkCPCont.TabIndex = 31
        Me.chkCPCont.Text = "　□□□□□□　を午前または午後の時限間で連続させない"
        Me.chkCPCont.UseVisualStyleBackColor = False
        '
        'chkCDivide
        '
        Me.chkCDivide.AutoSize = True
        Me.chkCDivide.Location = New System.Drawing.Point(11, 344)
        Me.chkCDivide.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCDivide.Name = "chkCDivide"
        Me.chkCDivide.Size = New System.Drawing.Size(231, 19)
        Me.chkCDivide.TabIndex = 33
        Me.chkCDivide.Text = "同じ科目を午前と午後に配置する"
        Me.chkCDivide.UseVisualStyleBackColor = False
        '
        'chkCPUnder
        '
        Me.chkCPUnder.AutoSize = True
        Me.chkCPUnder.Location = New System.Drawing.Point(11, 475)
        Me.chkCPUnder.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCPUnder.Name = "chkCPUnder"
        Me.chkCPUnder.Size = New System.Drawing.Size(386, 19)
        Me.chkCPUnder.TabIndex = 38
        Me.chkCPUnder.Text = "同じ科目の時限の授業時数を　□□□□　時間以下にする"
        Me.chkCPUnder.UseVisualStyleBackColor = False
        '
        'chkCLoop
        '
        Me.chkCLoop.AutoSize = True
        Me.chkCLoop.Location = New System.Drawing.Point(32, 110)
        Me.chkCLoop.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCLoop.Name = "chkCLoop"
        Me.chkCLoop.Size = New System.Drawing.Size(217, 19)
        Me.chkCLoop.TabIndex = 7
        Me.chkCLoop.Text = "週末日と週初日を連続とみなす"
        Me.chkCLoop.UseVisualStyleBackColor = False
        '
        'chkCDCont
        '
        Me.chkCDCont.AutoSize = True
        Me.chkCDCont.Location = New System.Drawing.Point(11, 88)
        Me.chkCDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCDCont.Name = "chkCDCont"
        Me.chkCDCont.Size = New System.Drawing.Size(325, 19)
        Me.chkCDCont.TabIndex = 5
        Me.chkCDCont.Text = "同一科目を　□□□　日以内の連続のみにしない"
        Me.chkCDCont.UseVisualStyleBackColor = False
        '
        'dgvAfter
        '
        Me.dgvAfter.Location = New System.Drawing.Point(32, 390)
        Me.dgvAfter.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvAfter.Name = "dgvAfter"
        Me.dgvAfter.RowTemplate.Height = 21
        Me.dgvAfter.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvAfter.Size = New System.Drawing.Size(396, 50)
        Me.dgvAfter.TabIndex = 36
        Me.dgvAfter.Tag = "5"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 292)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(344, 15)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "以下、科目とはクラス時間表の科目（選択）名のことである"
        '
        'lblNSpan
        '
        Me.lblNSpan.AutoSize = True
        Me.lblNSpan.Location = New System.Drawing.Point(43, 446)
        Me.lblNSpan.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNSpan.Name = "lblNSpan"
        Me.lblNSpan.Size = New System.Drawing.Size(349, 15)
        Me.lblNSpan.TabIndex = 44
        Me.lblNSpan.Text = "ただし、週時数が　□□□□　時間を超えた分は繰り返す"
        '
        'grpT
        '
        Me.grpT.Controls.Add(Me.btnParaT)
        Me.grpT.Controls.Add(Me.chkTPara)
        Me.grpT.Controls.Add(Me.cmbTDContPLus)
        Me.grpT.Controls.Add(Me.cmbTDMin)
        Me.grpT.Controls.Add(Me.chkTDContPlus)
        Me.grpT.Controls.Add(Me.chkTDMin)
        Me.grpT.Controls.Add(Me.cmbTPContG)
        Me.grpT.Controls.Add(Me.cmbTPTotG)
        Me.grpT.Controls.Add(Me.cmbTPCont)
        Me.grpT.Controls.Add(Me.cmbTPTot)
        Me.grpT.Controls.Add(Me.cmbTDCont)
        Me.grpT.Controls.Add(Me.cmbTDTot)
        Me.grpT.Controls.Add(Me.cmbTDContG)
        Me.grpT.Controls.Add(Me.cmbTDTotG)
        Me.grpT.Controls.Add(Me.chkTPCont)
        Me.grpT.Controls.Add(Me.chkTPTot)
        Me.grpT.Controls.Add(Me.chkTDCont)
        Me.grpT.Controls.Add(Me.chkTDTot)
        Me.grpT.Controls.Add(Me.dgvTDTot)
        Me.grpT.Controls.Add(Me.dgvTPCont)
        Me.grpT.Controls.Add(Me.dgvTDCont)
        Me.grpT.Controls.Add(Me.dgvTPTot)
        Me.grpT.Location = New System.Drawing.Point(11, 50)
        Me.grpT.Margin = New System.Windows.Forms.Padding(4)
        Me.grpT.Name = "grpT"
        Me.grpT.Padding = New System.Windows.Forms.Padding(4)
        Me.grpT.Size = New System.Drawing.Size(432, 446)
        Me.grpT.TabIndex = 26
        Me.grpT.TabStop = False
        Me.grpT.Text = "教師時間表"
        '
        'chkTPara
        '
        Me.chkTPara.AutoSize = True
        Me.chkTPara.Enabled = False
        Me.chkTPara.Location = New System.Drawing.Point(11, 209)
        Me.chkTPara.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTPara.Name = "chkTPara"
        Me.chkTPara.Size = New System.Drawing.Size(284, 19)
        Me.chkTPara.TabIndex = 11
        Me.chkTPara.Text = "上記時数より　□□□□□□　を優先する"
        Me.chkTPara.UseVisualStyleBackColor = False
        '
        'cmbTDContPLus
        '
        Me.cmbTDContPLus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDContPLus.Location = New System.Drawing.Point(203, 176)
        Me.cmbTDContPLus.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDContPLus.Name = "cmbTDContPLus"
        Me.cmbTDContPLus.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDContPLus.TabIndex = 10
        Me.cmbTDContPLus.Tag = "0"
        '
        'cmbTDMin
        '
        Me.cmbTDMin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDMin.Location = New System.Drawing.Point(145, 402)
        Me.cmbTDMin.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDMin.Name = "cmbTDMin"
        Me.cmbTDMin.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDMin.TabIndex = 32
        '
        'chkTDContPlus
        '
        Me.chkTDContPlus.AutoSize = True
        Me.chkTDContPlus.Enabled = False
        Me.chkTDContPlus.Location = New System.Drawing.Point(32, 180)
        Me.chkTDContPlus.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDContPlus.Name = "chkTDContPlus"
        Me.chkTDContPlus.Size = New System.Drawing.Size(329, 19)
        Me.chkTDContPlus.TabIndex = 9
        Me.chkTDContPlus.Text = "昼休みを挟む場合は＋　□□□□　時間まで許す"
        Me.chkTDContPlus.UseVisualStyleBackColor = False
        '
        'chkTDMin
        '
        Me.chkTDMin.AutoSize = True
        Me.chkTDMin.Location = New System.Drawing.Point(11, 408)
        Me.chkTDMin.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDMin.Name = "chkTDMin"
        Me.chkTDMin.Size = New System.Drawing.Size(313, 19)
        Me.chkTDMin.TabIndex = 31
        Me.chkTDMin.Text = "１日の授業時数を　□□□□　時間以上にする"
        Me.chkTDMin.UseVisualStyleBackColor = False
        '
        'cmbTPContG
        '
        Me.cmbTPContG.Location = New System.Drawing.Point(117, 345)
        Me.cmbTPContG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTPContG.MaxLength = 1
        Me.cmbTPContG.Name = "cmbTPContG"
        Me.cmbTPContG.Size = New System.Drawing.Size(96, 23)
        Me.cmbTPContG.TabIndex = 27
        Me.cmbTPContG.Tag = "3"
        Me.cmbTPContG.Visible = False
        '
        'cmbTPTotG
        '
        Me.cmbTPTotG.Location = New System.Drawing.Point(117, 270)
        Me.cmbTPTotG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTPTotG.MaxLength = 1
        Me.cmbTPTotG.Name = "cmbTPTotG"
        Me.cmbTPTotG.Size = New System.Drawing.Size(96, 23)
        Me.cmbTPTotG.TabIndex = 23
        Me.cmbTPTotG.Tag = "2"
        Me.cmbTPTotG.Visible = False
        '
        'cmbTPCont
        '
        Me.cmbTPCont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTPCont.Location = New System.Drawing.Point(205, 314)
        Me.cmbTPCont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTPCont.Name = "cmbTPCont"
        Me.cmbTPCont.Size = New System.Drawing.Size(64, 23)
        Me.cmbTPCont.TabIndex = 26
        Me.cmbTPCont.Tag = "3"
        '
        'cmbTPTot
        '
        Me.cmbTPTot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTPTot.Location = New System.Drawing.Point(175, 234)
        Me.cmbTPTot.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTPTot.Name = "cmbTPTot"
        Me.cmbTPTot.Size = New System.Drawing.Size(64, 23)
        Me.cmbTPTot.TabIndex = 22
        Me.cmbTPTot.Tag = "2"
        '
        'cmbTDCont
        '
        Me.cmbTDCont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDCont.Location = New System.Drawing.Point(175, 96)
        Me.cmbTDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDCont.Name = "cmbTDCont"
        Me.cmbTDCont.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDCont.TabIndex = 6
        Me.cmbTDCont.Tag = "1"
        '
        'cmbTDTot
        '
        Me.cmbTDTot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDTot.Location = New System.Drawing.Point(145, 16)
        Me.cmbTDTot.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDTot.Name = "cmbTDTot"
        Me.cmbTDTot.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDTot.TabIndex = 2
        Me.cmbTDTot.Tag = "0"
        '
        'cmbTDContG
        '
        Me.cmbTDContG.Location = New System.Drawing.Point(117, 132)
        Me.cmbTDContG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDContG.MaxLength = 1
        Me.cmbTDContG.Name = "cmbTDContG"
        Me.cmbTDContG.Size = New System.Drawing.Size(96, 23)
        Me.cmbTDContG.TabIndex = 7
        Me.cmbTDContG.Tag = "1"
        Me.cmbTDContG.Visible = False
        '
        'cmbTDTotG
        '
        Me.cmbTDTotG.Location = New System.Drawing.Point(117, 56)
        Me.cmbTDTotG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDTotG.MaxLength = 1
        Me.cmbTDTotG.Name = "cmbTDTotG"
        Me.cmbTDTotG.Size = New System.Drawing.Size(96, 23)
        Me.cmbTDTotG.TabIndex = 3
        Me.cmbTDTotG.Tag = "0"
        Me.cmbTDTotG.Visible = False
        '
        'chkTPCont
        '
        Me.chkTPCont.AutoSize = True
        Me.chkTPCont.Location = New System.Drawing.Point(11, 322)
        Me.chkTPCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTPCont.Name = "chkTPCont"
        Me.chkTPCont.Size = New System.Drawing.Size(374, 19)
        Me.chkTPCont.TabIndex = 25
        Me.chkTPCont.Text = "同じ時限の連続授業時数を　□□□□　時間以下にする"
        Me.chkTPCont.UseVisualStyleBackColor = False
        '
        'chkTPTot
        '
        Me.chkTPTot.AutoSize = True
        Me.chkTPTot.Location = New System.Drawing.Point(11, 242)
        Me.chkTPTot.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTPTot.Name = "chkTPTot"
        Me.chkTPTot.Size = New System.Drawing.Size(344, 19)
        Me.chkTPTot.TabIndex = 21
        Me.chkTPTot.Text = "同じ時限の授業時数を　□□□□　時間以下にする"
        Me.chkTPTot.UseVisualStyleBackColor = False
        '
        'chkTDCont
        '
        Me.chkTDCont.AutoSize = True
        Me.chkTDCont.Location = New System.Drawing.Point(11, 100)
        Me.chkTDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDCont.Name = "chkTDCont"
        Me.chkTDCont.Size = New System.Drawing.Size(343, 19)
        Me.chkTDCont.TabIndex = 5
        Me.chkTDCont.Text = "１日の連続授業時数を　□□□□　時間以下にする"
        Me.chkTDCont.UseVisualStyleBackColor = False
        '
        'chkTDTot
        '
        Me.chkTDTot.AutoSize = True
        Me.chkTDTot.Location = New System.Drawing.Point(11, 20)
        Me.chkTDTot.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDTot.Name = "chkTDTot"
        Me.chkTDTot.Size = New System.Drawing.Size(313, 19)
        Me.chkTDTot.TabIndex = 1
        Me.chkTDTot.Text = "１日の授業時数を　□□□□　時間以下にする"
        Me.chkTDTot.UseVisualStyleBackColor = False
        '
        'dgvTDTot
        '
        Me.dgvTDTot.Location = New System.Drawing.Point(32, 44)
        Me.dgvTDTot.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTDTot.Name = "dgvTDTot"
        Me.dgvTDTot.RowTemplate.Height = 21
        Me.dgvTDTot.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvTDTot.Size = New System.Drawing.Size(236, 50)
        Me.dgvTDTot.TabIndex = 4
        Me.dgvTDTot.Tag = "0"
        '
        'dgvTPCont
        '
        Me.dgvTPCont.Location = New System.Drawing.Point(32, 346)
        Me.dgvTPCont.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTPCont.Name = "dgvTPCont"
        Me.dgvTPCont.RowTemplate.Height = 21
        Me.dgvTPCont.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvTPCont.Size = New System.Drawing.Size(236, 50)
        Me.dgvTPCont.TabIndex = 28
        Me.dgvTPCont.Tag = "3"
        '
        'dgvTDCont
        '
        Me.dgvTDCont.Location = New System.Drawing.Point(32, 124)
        Me.dgvTDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTDCont.Name = "dgvTDCont"
        Me.dgvTDCont.RowTemplate.Height = 21
        Me.dgvTDCont.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvTDCont.Size = New System.Drawing.Size(236, 50)
        Me.dgvTDCont.TabIndex = 8
        Me.dgvTDCont.Tag = "1"
        '
        'dgvTPTot
        '
        Me.dgvTPTot.Location = New System.Drawing.Point(32, 266)
        Me.dgvTPTot.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvTPTot.Name = "dgvTPTot"
        Me.dgvTPTot.RowTemplate.Height = 21
        Me.dgvTPTot.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvTPTot.Size = New System.Drawing.Size(236, 50)
        Me.dgvTPTot.TabIndex = 24
        Me.dgvTPTot.Tag = "2"
        '
        'chkFlexFree
        '
        Me.chkFlexFree.AutoSize = True
        Me.chkFlexFree.Location = New System.Drawing.Point(24, 636)
        Me.chkFlexFree.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFlexFree.Name = "chkFlexFree"
        Me.chkFlexFree.Size = New System.Drawing.Size(199, 19)
        Me.chkFlexFree.TabIndex = 40
        Me.chkFlexFree.Text = "半固定コマを移動対象とする"
        Me.chkFlexFree.UseVisualStyleBackColor = False
        '
        'cmbParaName1
        '
        Me.cmbParaName1.Location = New System.Drawing.Point(64, 120)
        Me.cmbParaName1.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbParaName1.Name = "cmbParaName1"
        Me.cmbParaName1.Size = New System.Drawing.Size(96, 23)
        Me.cmbParaName1.TabIndex = 42
        Me.cmbParaName1.Tag = "0"
        Me.cmbParaName1.Visible = False
        '
        'dgvParaName
        '
        Me.dgvParaName.Location = New System.Drawing.Point(11, 80)
        Me.dgvParaName.Margin = New System.Windows.Forms.Padding(4)
        Me.dgvParaName.Name = "dgvParaName"
        Me.dgvParaName.RowTemplate.Height = 21
        Me.dgvParaName.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.dgvParaName.Size = New System.Drawing.Size(227, 151)
        Me.dgvParaName.TabIndex = 44
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(64, 556)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(119, 41)
        Me.btnCancel.TabIndex = 46
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(64, 499)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(119, 41)
        Me.btnOK.TabIndex = 45
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'LabelH
        '
        Me.LabelH.AutoSize = True
        Me.LabelH.Location = New System.Drawing.Point(11, 10)
        Me.LabelH.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelH.Name = "LabelH"
        Me.LabelH.Size = New System.Drawing.Size(154, 15)
        Me.LabelH.TabIndex = 59
        Me.LabelH.Text = "現在表示中の割付条件"
        '
        'LabelHelp
        '
        Me.LabelHelp.Location = New System.Drawing.Point(11, 250)
        Me.LabelHelp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelHelp.Name = "LabelHelp"
        Me.LabelHelp.Size = New System.Drawing.Size(227, 185)
        Me.LabelHelp.TabIndex = 29
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumParaCopy, Me.pumParaPaste, Me.pumParaSepa1, Me.pumParaInsert, Me.pumParaDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(131, 106)
        '
        'pumParaCopy
        '
        Me.pumParaCopy.Name = "pumParaCopy"
        Me.pumParaCopy.Size = New System.Drawing.Size(130, 24)
        Me.pumParaCopy.Tag = "1"
        Me.pumParaCopy.Text = "コピー"
        '
        'pumParaPaste
        '
        Me.pumParaPaste.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumParaPasteName, Me.pumParaPasteCond, Me.pumParaPasteBoth})
        Me.pumParaPaste.Name = "pumParaPaste"
        Me.pumParaPaste.Size = New System.Drawing.Size(130, 24)
        Me.pumParaPaste.Tag = "2"
        Me.pumParaPaste.Text = "貼り付け"
        '
        'pumParaPasteName
        '
        Me.pumParaPasteName.Name = "pumParaPasteName"
        Me.pumParaPasteName.Size = New System.Drawing.Size(178, 24)
        Me.pumParaPasteName.Tag = "1"
        Me.pumParaPasteName.Text = "割付条件名のみ"
        '
        'pumParaPasteCond
        '
        Me.pumParaPasteCond.Name = "pumParaPasteCond"
        Me.pumParaPasteCond.Size = New System.Drawing.Size(178, 24)
        Me.pumParaPasteCond.Tag = "2"
        Me.pumParaPasteCond.Text = "割付条件のみ"
        '
        'pumParaPasteBoth
        '
        Me.pumParaPasteBoth.Name = "pumParaPasteBoth"
        Me.pumParaPasteBoth.Size = New System.Drawing.Size(178, 24)
        Me.pumParaPasteBoth.Tag = "3"
        Me.pumParaPasteBoth.Text = "両方"
        '
        'pumParaSepa1
        '
        Me.pumParaSepa1.Name = "pumParaSepa1"
        Me.pumParaSepa1.Size = New System.Drawing.Size(127, 6)
        Me.pumParaSepa1.Tag = "3"
        '
        'pumParaInsert
        '
        Me.pumParaInsert.Name = "pumParaInsert"
        Me.pumParaInsert.Size = New System.Drawing.Size(130, 24)
        Me.pumParaInsert.Tag = "4"
        Me.pumParaInsert.Text = "行挿入"
        '
        'pumParaDelete
        '
        Me.pumParaDelete.Name = "pumParaDelete"
        Me.pumParaDelete.Size = New System.Drawing.Size(130, 24)
        Me.pumParaDelete.Tag = "5"
        Me.pumParaDelete.Text = "行削除"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumParaFill})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(136, 28)
        '
        'pumParaFill
        '
        Me.pumParaFill.Name = "pumParaFill"
        Me.pumParaFill.Size = New System.Drawing.Size(135, 24)
        Me.pumParaFill.Tag = "1"
        Me.pumParaFill.Text = "右へ複写"
        '
        'FormPara
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(1192, 687)
        Me.Controls.Add(Me.cmbParaName2)
        Me.Controls.Add(Me.cmbPara)
        Me.Controls.Add(Me.cmbParaName1)
        Me.Controls.Add(Me.dgvParaName)
        Me.Controls.Add(Me.btnBack)
        Me.Controls.Add(Me.LabelH)
        Me.Controls.Add(Me.LabelHelp)
        Me.Controls.Add(Me.grpM)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPara"
        Me.Text = "割付条件の設定"
        Me.grpM.ResumeLayout(False)
        Me.grpM.PerformLayout()
        Me.grpF.ResumeLayout(False)
        Me.grpF.PerformLayout()
        Me.grpC.ResumeLayout(False)
        Me.grpC.PerformLayout()
        CType(Me.dgvCPUnder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvAfter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpT.ResumeLayout(False)
        Me.grpT.PerformLayout()
        CType(Me.dgvTDTot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTPCont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTDCont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvTPTot, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvParaName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
