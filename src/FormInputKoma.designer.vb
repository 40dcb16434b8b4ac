<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormInputKoma
#Region "Windows フォーム デザイナで必要です。"
    Inherits System.Windows.Forms.Form
#End Region
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public WithEvents cmbFixH As System.Windows.Forms.ComboBox
    Public WithEvents cmbFixD As System.Windows.Forms.ComboBox
    Public WithEvents chkNoon As System.Windows.Forms.CheckBox
    Public WithEvents chkCont As System.Windows.Forms.CheckBox
    Public WithEvents chkFix As System.Windows.Forms.CheckBox
    Public WithEvents cmbNK As System.Windows.Forms.ComboBox
    Public WithEvents cmbB As System.Windows.Forms.ComboBox
    Public WithEvents cmbR As System.Windows.Forms.ComboBox
    Public WithEvents cmbC As System.Windows.Forms.ComboBox
    Public WithEvents cmbS As System.Windows.Forms.ComboBox
    Public WithEvents cmbT As System.Windows.Forms.ComboBox
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents lblB As System.Windows.Forms.Label
    Public WithEvents lblR As System.Windows.Forms.Label
    Public WithEvents lblC As System.Windows.Forms.Label
    Public WithEvents lblS As System.Windows.Forms.Label
    Public WithEvents lblT As System.Windows.Forms.Label
    Public WithEvents grpData As System.Windows.Forms.GroupBox
    Public WithEvents chkConf As System.Windows.Forms.CheckBox
    Public WithEvents cmbNT As System.Windows.Forms.ComboBox
    Public WithEvents btnMake As System.Windows.Forms.Button
    Public WithEvents lblFix1 As System.Windows.Forms.Label
    Public WithEvents lblNK As System.Windows.Forms.Label
    Public WithEvents lblNT As System.Windows.Forms.Label
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents pumCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents pumInsertLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumDeleteLine As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents lblFix3 As System.Windows.Forms.Label
    Public WithEvents lblFix2 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmbFixH = New System.Windows.Forms.ComboBox()
        Me.cmbFixD = New System.Windows.Forms.ComboBox()
        Me.chkNoon = New System.Windows.Forms.CheckBox()
        Me.chkCont = New System.Windows.Forms.CheckBox()
        Me.chkFix = New System.Windows.Forms.CheckBox()
        Me.cmbNK = New System.Windows.Forms.ComboBox()
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.cmbB = New System.Windows.Forms.ComboBox()
        Me.cmbR = New System.Windows.Forms.ComboBox()
        Me.cmbC = New System.Windows.Forms.ComboBox()
        Me.cmbS = New System.Windows.Forms.ComboBox()
        Me.cmbT = New System.Windows.Forms.ComboBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblR = New System.Windows.Forms.Label()
        Me.lblC = New System.Windows.Forms.Label()
        Me.lblS = New System.Windows.Forms.Label()
        Me.lblT = New System.Windows.Forms.Label()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumSepa1 = New System.Windows.Forms.ToolStripSeparator()
        Me.pumInsertLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumDeleteLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.chkConf = New System.Windows.Forms.CheckBox()
        Me.cmbNT = New System.Windows.Forms.ComboBox()
        Me.btnMake = New System.Windows.Forms.Button()
        Me.lblFix1 = New System.Windows.Forms.Label()
        Me.lblNK = New System.Windows.Forms.Label()
        Me.lblNT = New System.Windows.Forms.Label()
        Me.lblFix3 = New System.Windows.Forms.Label()
        Me.lblFix2 = New System.Windows.Forms.Label()
        Me.grpData.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmbFixH
        '
        Me.cmbFixH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixH.Enabled = False
        Me.cmbFixH.Location = New System.Drawing.Point(128, 105)
        Me.cmbFixH.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFixH.Name = "cmbFixH"
        Me.cmbFixH.Size = New System.Drawing.Size(64, 23)
        Me.cmbFixH.TabIndex = 4
        '
        'cmbFixD
        '
        Me.cmbFixD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixD.Enabled = False
        Me.cmbFixD.Location = New System.Drawing.Point(28, 105)
        Me.cmbFixD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFixD.Name = "cmbFixD"
        Me.cmbFixD.Size = New System.Drawing.Size(64, 23)
        Me.cmbFixD.TabIndex = 3
        '
        'chkNoon
        '
        Me.chkNoon.AutoSize = True
        Me.chkNoon.Enabled = False
        Me.chkNoon.Location = New System.Drawing.Point(32, 170)
        Me.chkNoon.Margin = New System.Windows.Forms.Padding(4)
        Me.chkNoon.Name = "chkNoon"
        Me.chkNoon.Size = New System.Drawing.Size(199, 19)
        Me.chkNoon.TabIndex = 6
        Me.chkNoon.Text = "昼休みをまたがないようにする"
        Me.chkNoon.UseVisualStyleBackColor = False
        '
        'chkCont
        '
        Me.chkCont.AutoSize = True
        Me.chkCont.Location = New System.Drawing.Point(11, 140)
        Me.chkCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCont.Name = "chkCont"
        Me.chkCont.Size = New System.Drawing.Size(80, 19)
        Me.chkCont.TabIndex = 5
        Me.chkCont.Text = "連続コマ"
        Me.chkCont.UseVisualStyleBackColor = False
        '
        'chkFix
        '
        Me.chkFix.AutoSize = True
        Me.chkFix.Location = New System.Drawing.Point(11, 80)
        Me.chkFix.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFix.Name = "chkFix"
        Me.chkFix.Size = New System.Drawing.Size(80, 19)
        Me.chkFix.TabIndex = 2
        Me.chkFix.Text = "固定コマ"
        Me.chkFix.UseVisualStyleBackColor = False
        '
        'cmbNK
        '
        Me.cmbNK.Location = New System.Drawing.Point(161, 37)
        Me.cmbNK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbNK.MaxLength = 2
        Me.cmbNK.Name = "cmbNK"
        Me.cmbNK.Size = New System.Drawing.Size(69, 23)
        Me.cmbNK.TabIndex = 1
        Me.cmbNK.Text = "1"
        '
        'grpData
        '
        Me.grpData.Controls.Add(Me.cmbB)
        Me.grpData.Controls.Add(Me.cmbR)
        Me.grpData.Controls.Add(Me.cmbC)
        Me.grpData.Controls.Add(Me.cmbS)
        Me.grpData.Controls.Add(Me.cmbT)
        Me.grpData.Controls.Add(Me.DataGridView1)
        Me.grpData.Controls.Add(Me.lblB)
        Me.grpData.Controls.Add(Me.lblR)
        Me.grpData.Controls.Add(Me.lblC)
        Me.grpData.Controls.Add(Me.lblS)
        Me.grpData.Controls.Add(Me.lblT)
        Me.grpData.Location = New System.Drawing.Point(395, 10)
        Me.grpData.Margin = New System.Windows.Forms.Padding(4)
        Me.grpData.Name = "grpData"
        Me.grpData.Padding = New System.Windows.Forms.Padding(4)
        Me.grpData.Size = New System.Drawing.Size(343, 311)
        Me.grpData.TabIndex = 8
        Me.grpData.TabStop = False
        Me.grpData.Text = "データ"
        '
        'cmbB
        '
        Me.cmbB.Location = New System.Drawing.Point(128, 137)
        Me.cmbB.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbB.Name = "cmbB"
        Me.cmbB.Size = New System.Drawing.Size(120, 23)
        Me.cmbB.TabIndex = 12
        Me.cmbB.Visible = False
        '
        'cmbR
        '
        Me.cmbR.Location = New System.Drawing.Point(128, 107)
        Me.cmbR.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbR.Name = "cmbR"
        Me.cmbR.Size = New System.Drawing.Size(120, 23)
        Me.cmbR.TabIndex = 11
        Me.cmbR.Visible = False
        '
        'cmbC
        '
        Me.cmbC.Location = New System.Drawing.Point(128, 77)
        Me.cmbC.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbC.Name = "cmbC"
        Me.cmbC.Size = New System.Drawing.Size(120, 23)
        Me.cmbC.TabIndex = 10
        Me.cmbC.Visible = False
        '
        'cmbS
        '
        Me.cmbS.Location = New System.Drawing.Point(128, 47)
        Me.cmbS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbS.Name = "cmbS"
        Me.cmbS.Size = New System.Drawing.Size(120, 23)
        Me.cmbS.TabIndex = 9
        Me.cmbS.Visible = False
        '
        'cmbT
        '
        Me.cmbT.Location = New System.Drawing.Point(128, 17)
        Me.cmbT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbT.Name = "cmbT"
        Me.cmbT.Size = New System.Drawing.Size(120, 23)
        Me.cmbT.TabIndex = 8
        Me.cmbT.Visible = False
        '
        'DataGridView1
        '
        Me.DataGridView1.Location = New System.Drawing.Point(21, 180)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(300, 61)
        Me.DataGridView1.TabIndex = 14
        '
        'lblB
        '
        Me.lblB.AutoSize = True
        Me.lblB.Location = New System.Drawing.Point(21, 140)
        Me.lblB.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblB.Name = "lblB"
        Me.lblB.Size = New System.Drawing.Size(82, 15)
        Me.lblB.TabIndex = 25
        Me.lblB.Text = "選択科目名"
        '
        'lblR
        '
        Me.lblR.AutoSize = True
        Me.lblR.Location = New System.Drawing.Point(21, 110)
        Me.lblR.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblR.Name = "lblR"
        Me.lblR.Size = New System.Drawing.Size(83, 15)
        Me.lblR.TabIndex = 24
        Me.lblR.Text = "選択クラス名"
        '
        'lblC
        '
        Me.lblC.AutoSize = True
        Me.lblC.Location = New System.Drawing.Point(21, 80)
        Me.lblC.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblC.Name = "lblC"
        Me.lblC.Size = New System.Drawing.Size(53, 15)
        Me.lblC.TabIndex = 23
        Me.lblC.Text = "クラス名"
        '
        'lblS
        '
        Me.lblS.AutoSize = True
        Me.lblS.Location = New System.Drawing.Point(21, 50)
        Me.lblS.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblS.Name = "lblS"
        Me.lblS.Size = New System.Drawing.Size(52, 15)
        Me.lblS.TabIndex = 22
        Me.lblS.Text = "科目名"
        '
        'lblT
        '
        Me.lblT.AutoSize = True
        Me.lblT.Location = New System.Drawing.Point(21, 20)
        Me.lblT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblT.Name = "lblT"
        Me.lblT.Size = New System.Drawing.Size(52, 15)
        Me.lblT.TabIndex = 20
        Me.lblT.Text = "教師名"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCut, Me.pumCopy, Me.pumPaste, Me.pumSepa1, Me.pumInsertLine, Me.pumDeleteLine})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(131, 130)
        '
        'pumCut
        '
        Me.pumCut.Name = "pumCut"
        Me.pumCut.Size = New System.Drawing.Size(130, 24)
        Me.pumCut.Tag = "1"
        Me.pumCut.Text = "切り取り"
        '
        'pumCopy
        '
        Me.pumCopy.Name = "pumCopy"
        Me.pumCopy.Size = New System.Drawing.Size(130, 24)
        Me.pumCopy.Tag = "2"
        Me.pumCopy.Text = "コピー"
        '
        'pumPaste
        '
        Me.pumPaste.Name = "pumPaste"
        Me.pumPaste.Size = New System.Drawing.Size(130, 24)
        Me.pumPaste.Tag = "3"
        Me.pumPaste.Text = "貼り付け"
        '
        'pumSepa1
        '
        Me.pumSepa1.Name = "pumSepa1"
        Me.pumSepa1.Size = New System.Drawing.Size(127, 6)
        Me.pumSepa1.Tag = "4"
        '
        'pumInsertLine
        '
        Me.pumInsertLine.Name = "pumInsertLine"
        Me.pumInsertLine.Size = New System.Drawing.Size(130, 24)
        Me.pumInsertLine.Tag = "5"
        Me.pumInsertLine.Text = "行挿入"
        '
        'pumDeleteLine
        '
        Me.pumDeleteLine.Name = "pumDeleteLine"
        Me.pumDeleteLine.Size = New System.Drawing.Size(130, 24)
        Me.pumDeleteLine.Tag = "6"
        Me.pumDeleteLine.Text = "行削除"
        '
        'chkConf
        '
        Me.chkConf.AutoSize = True
        Me.chkConf.Location = New System.Drawing.Point(11, 210)
        Me.chkConf.Margin = New System.Windows.Forms.Padding(4)
        Me.chkConf.Name = "chkConf"
        Me.chkConf.Size = New System.Drawing.Size(215, 19)
        Me.chkConf.TabIndex = 7
        Me.chkConf.Text = "クラスを使用しない会議等のコマ"
        Me.chkConf.UseVisualStyleBackColor = False
        '
        'cmbNT
        '
        Me.cmbNT.Location = New System.Drawing.Point(161, 7)
        Me.cmbNT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbNT.MaxLength = 2
        Me.cmbNT.Name = "cmbNT"
        Me.cmbNT.Size = New System.Drawing.Size(69, 23)
        Me.cmbNT.TabIndex = 0
        Me.cmbNT.Text = "1"
        '
        'btnMake
        '
        Me.btnMake.Location = New System.Drawing.Point(75, 270)
        Me.btnMake.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMake.Name = "btnMake"
        Me.btnMake.Size = New System.Drawing.Size(140, 41)
        Me.btnMake.TabIndex = 15
        Me.btnMake.Text = "コマデータ作成"
        Me.btnMake.UseVisualStyleBackColor = False
        '
        'lblFix1
        '
        Me.lblFix1.AutoSize = True
        Me.lblFix1.Location = New System.Drawing.Point(32, 110)
        Me.lblFix1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFix1.Name = "lblFix1"
        Me.lblFix1.Size = New System.Drawing.Size(207, 15)
        Me.lblFix1.TabIndex = 19
        Me.lblFix1.Text = "　□□□　曜日　□□□　限 ～ "
        '
        'lblNK
        '
        Me.lblNK.AutoSize = True
        Me.lblNK.Location = New System.Drawing.Point(11, 40)
        Me.lblNK.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNK.Name = "lblNK"
        Me.lblNK.Size = New System.Drawing.Size(98, 15)
        Me.lblNK.TabIndex = 18
        Me.lblNK.Text = "コマ数（1～99）"
        '
        'lblNT
        '
        Me.lblNT.AutoSize = True
        Me.lblNT.Location = New System.Drawing.Point(11, 10)
        Me.lblNT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblNT.Name = "lblNT"
        Me.lblNT.Size = New System.Drawing.Size(137, 15)
        Me.lblNT.TabIndex = 16
        Me.lblNT.Text = "担当者人数（1～99）"
        '
        'lblFix3
        '
        Me.lblFix3.AutoSize = True
        Me.lblFix3.Location = New System.Drawing.Point(254, 110)
        Me.lblFix3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFix3.Name = "lblFix3"
        Me.lblFix3.Size = New System.Drawing.Size(64, 15)
        Me.lblFix3.TabIndex = 22
        Me.lblFix3.Text = "限に固定"
        '
        'lblFix2
        '
        Me.lblFix2.AutoSize = True
        Me.lblFix2.Location = New System.Drawing.Point(233, 110)
        Me.lblFix2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFix2.Name = "lblFix2"
        Me.lblFix2.Size = New System.Drawing.Size(22, 15)
        Me.lblFix2.TabIndex = 23
        Me.lblFix2.Text = "□"
        '
        'FormInputKoma
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 341)
        Me.Controls.Add(Me.lblFix2)
        Me.Controls.Add(Me.lblFix3)
        Me.Controls.Add(Me.cmbFixH)
        Me.Controls.Add(Me.cmbFixD)
        Me.Controls.Add(Me.chkNoon)
        Me.Controls.Add(Me.chkCont)
        Me.Controls.Add(Me.chkFix)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.chkConf)
        Me.Controls.Add(Me.cmbNK)
        Me.Controls.Add(Me.btnMake)
        Me.Controls.Add(Me.lblFix1)
        Me.Controls.Add(Me.cmbNT)
        Me.Controls.Add(Me.lblNK)
        Me.Controls.Add(Me.lblNT)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormInputKoma"
        Me.Text = "コマデータ入力補助"
        Me.grpData.ResumeLayout(False)
        Me.grpData.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
