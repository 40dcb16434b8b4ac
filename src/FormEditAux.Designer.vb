<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormEditAux
#Region "Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents chkCont As System.Windows.Forms.CheckBox
    Public WithEvents lblFix As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        cmbFixH = New System.Windows.Forms.ComboBox
        cmbFixD = New System.Windows.Forms.ComboBox
        chkCont = New System.Windows.Forms.CheckBox
        lblFix = New System.Windows.Forms.Label
        btnOK = New System.Windows.Forms.Button
        btnCancel = New System.Windows.Forms.Button
        optFix = New System.Windows.Forms.RadioButton
        optCont = New System.Windows.Forms.RadioButton
        optLink = New System.Windows.Forms.RadioButton
        optFree = New System.Windows.Forms.RadioButton
        cmbContH = New System.Windows.Forms.ComboBox
        cmbLinkH = New System.Windows.Forms.ComboBox
        chkLink = New System.Windows.Forms.CheckBox
        Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmbFixH
        '
        Me.cmbFixH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixH.Location = New System.Drawing.Point(140, 40)
        Me.cmbFixH.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFixH.Name = "cmbFixH"
        Me.cmbFixH.Size = New System.Drawing.Size(65, 23)
        Me.cmbFixH.TabIndex = 5
        '
        'cmbFixD
        '
        Me.cmbFixD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFixD.Location = New System.Drawing.Point(40, 40)
        Me.cmbFixD.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFixD.Name = "cmbFixD"
        Me.cmbFixD.Size = New System.Drawing.Size(65, 23)
        Me.cmbFixD.TabIndex = 4
        '
        'chkCont
        '
        Me.chkCont.AutoSize = True
        Me.chkCont.Enabled = False
        Me.chkCont.Location = New System.Drawing.Point(40, 126)
        Me.chkCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCont.Name = "chkCont"
        Me.chkCont.Size = New System.Drawing.Size(290, 19)
        Me.chkCont.TabIndex = 6
        Me.chkCont.Text = "　□□□　限と次時限をまたがないようにする"
        Me.chkCont.UseVisualStyleBackColor = False
        '
        'lblFix
        '
        Me.lblFix.AutoSize = True
        Me.lblFix.Location = New System.Drawing.Point(40, 45)
        Me.lblFix.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFix.Name = "lblFix"
        Me.lblFix.Size = New System.Drawing.Size(253, 15)
        Me.lblFix.TabIndex = 19
        Me.lblFix.Text = "　□□□　曜日　□□□　 限に固定する"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(95, 276)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 41)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(231, 276)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 41)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'optFix
        '
        Me.optFix.AutoSize = True
        Me.optFix.Checked = True
        Me.optFix.Location = New System.Drawing.Point(16, 12)
        Me.optFix.Margin = New System.Windows.Forms.Padding(4)
        Me.optFix.Name = "optFix"
        Me.optFix.Size = New System.Drawing.Size(79, 19)
        Me.optFix.TabIndex = 0
        Me.optFix.TabStop = True
        Me.optFix.Text = "固定コマ"
        Me.optFix.UseVisualStyleBackColor = True
        '
        'optCont
        '
        Me.optCont.AutoSize = True
        Me.optCont.Location = New System.Drawing.Point(16, 99)
        Me.optCont.Margin = New System.Windows.Forms.Padding(4)
        Me.optCont.Name = "optCont"
        Me.optCont.Size = New System.Drawing.Size(79, 19)
        Me.optCont.TabIndex = 1
        Me.optCont.Text = "連続コマ"
        Me.optCont.UseVisualStyleBackColor = True
        '
        'optLink
        '
        Me.optLink.AutoSize = True
        Me.optLink.Location = New System.Drawing.Point(16, 166)
        Me.optLink.Margin = New System.Windows.Forms.Padding(4)
        Me.optLink.Name = "optLink"
        Me.optLink.Size = New System.Drawing.Size(79, 19)
        Me.optLink.TabIndex = 2
        Me.optLink.Text = "連結コマ"
        Me.optLink.UseVisualStyleBackColor = True
        '
        'optFree
        '
        Me.optFree.AutoSize = True
        Me.optFree.Location = New System.Drawing.Point(16, 234)
        Me.optFree.Margin = New System.Windows.Forms.Padding(4)
        Me.optFree.Name = "optFree"
        Me.optFree.Size = New System.Drawing.Size(82, 19)
        Me.optFree.TabIndex = 3
        Me.optFree.Text = "指定なし"
        Me.optFree.UseVisualStyleBackColor = True
        '
        'cmbContH
        '
        Me.cmbContH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContH.Enabled = False
        Me.cmbContH.Location = New System.Drawing.Point(59, 122)
        Me.cmbContH.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbContH.Name = "cmbContH"
        Me.cmbContH.Size = New System.Drawing.Size(64, 23)
        Me.cmbContH.TabIndex = 7
        '
        'cmbLinkH
        '
        Me.cmbLinkH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLinkH.Enabled = False
        Me.cmbLinkH.Location = New System.Drawing.Point(59, 190)
        Me.cmbLinkH.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLinkH.Name = "cmbLinkH"
        Me.cmbLinkH.Size = New System.Drawing.Size(64, 23)
        Me.cmbLinkH.TabIndex = 9
        '
        'chkLink
        '
        Me.chkLink.AutoSize = True
        Me.chkLink.Enabled = False
        Me.chkLink.Location = New System.Drawing.Point(40, 194)
        Me.chkLink.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLink.Name = "chkLink"
        Me.chkLink.Size = New System.Drawing.Size(290, 19)
        Me.chkLink.TabIndex = 8
        Me.chkLink.Text = "　□□□　限と次時限をまたがないようにする"
        Me.chkLink.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(27, 66)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(292, 15)
        Me.Label1.TabIndex = 32
        Me.Label1.Text = "（時数が2以上の時はこの時限からの連続となる）"
        '
        'FormEditAux
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(375, 330)
        Me.Controls.Add(Label1)
        Me.Controls.Add(cmbLinkH)
        Me.Controls.Add(chkLink)
        Me.Controls.Add(cmbContH)
        Me.Controls.Add(optFree)
        Me.Controls.Add(optLink)
        Me.Controls.Add(optCont)
        Me.Controls.Add(optFix)
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        Me.Controls.Add(cmbFixH)
        Me.Controls.Add(cmbFixD)
        Me.Controls.Add(chkCont)
        Me.Controls.Add(lblFix)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormEditAux"
        Me.Text = "指定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnOK As Button
    Public WithEvents btnCancel As Button
    Friend WithEvents optFix As RadioButton
    Friend WithEvents optCont As RadioButton
    Friend WithEvents optLink As RadioButton
    Friend WithEvents optFree As RadioButton
    Public WithEvents cmbContH As ComboBox
    Public WithEvents cmbLinkH As ComboBox
    Public WithEvents chkLink As CheckBox
    Friend WithEvents Label1 As Label
#End Region
End Class
