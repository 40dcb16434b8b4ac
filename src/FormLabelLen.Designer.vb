Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLabelLen
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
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
    Public WithEvents lblLenT As System.Windows.Forms.Label
    Public WithEvents cmbLenT As System.Windows.Forms.ComboBox
    Public WithEvents lblLenC As System.Windows.Forms.Label
    Public WithEvents cmbLenC As System.Windows.Forms.ComboBox
    Public WithEvents lblLenF As System.Windows.Forms.Label
    Public WithEvents cmbLenF As System.Windows.Forms.ComboBox
    Public WithEvents lblLenS As System.Windows.Forms.Label
    Public WithEvents cmbLenS As System.Windows.Forms.ComboBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnInit As System.Windows.Forms.Button
    Public WithEvents lblNote As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblLenT = New System.Windows.Forms.Label()
        Me.cmbLenT = New System.Windows.Forms.ComboBox()
        Me.lblLenC = New System.Windows.Forms.Label()
        Me.cmbLenC = New System.Windows.Forms.ComboBox()
        Me.lblLenF = New System.Windows.Forms.Label()
        Me.cmbLenF = New System.Windows.Forms.ComboBox()
        Me.lblLenS = New System.Windows.Forms.Label()
        Me.cmbLenS = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLenT
        '
        Me.lblLenT.AutoSize = True
        Me.lblLenT.Location = New System.Drawing.Point(20, 24)
        Me.lblLenT.Name = "lblLenT"
        Me.lblLenT.Size = New System.Drawing.Size(90, 15)
        Me.lblLenT.TabIndex = 10
        Me.lblLenT.Text = "教師名"
        '
        'cmbLenT
        '
        Me.cmbLenT.Location = New System.Drawing.Point(130, 20)
        Me.cmbLenT.MaxLength = 2
        Me.cmbLenT.Name = "cmbLenT"
        Me.cmbLenT.Size = New System.Drawing.Size(60, 23)
        Me.cmbLenT.TabIndex = 0
        '
        'lblLenC
        '
        Me.lblLenC.AutoSize = True
        Me.lblLenC.Location = New System.Drawing.Point(20, 60)
        Me.lblLenC.Name = "lblLenC"
        Me.lblLenC.Size = New System.Drawing.Size(90, 15)
        Me.lblLenC.TabIndex = 11
        Me.lblLenC.Text = "クラス名"
        '
        'cmbLenC
        '
        Me.cmbLenC.Location = New System.Drawing.Point(130, 56)
        Me.cmbLenC.MaxLength = 2
        Me.cmbLenC.Name = "cmbLenC"
        Me.cmbLenC.Size = New System.Drawing.Size(60, 23)
        Me.cmbLenC.TabIndex = 1
        '
        'lblLenF
        '
        Me.lblLenF.AutoSize = True
        Me.lblLenF.Location = New System.Drawing.Point(20, 96)
        Me.lblLenF.Name = "lblLenF"
        Me.lblLenF.Size = New System.Drawing.Size(90, 15)
        Me.lblLenF.TabIndex = 12
        Me.lblLenF.Text = "特別教室名"
        '
        'cmbLenF
        '
        Me.cmbLenF.Location = New System.Drawing.Point(130, 92)
        Me.cmbLenF.MaxLength = 2
        Me.cmbLenF.Name = "cmbLenF"
        Me.cmbLenF.Size = New System.Drawing.Size(60, 23)
        Me.cmbLenF.TabIndex = 2
        '
        'lblLenS
        '
        Me.lblLenS.AutoSize = True
        Me.lblLenS.Location = New System.Drawing.Point(20, 132)
        Me.lblLenS.Name = "lblLenS"
        Me.lblLenS.Size = New System.Drawing.Size(90, 15)
        Me.lblLenS.TabIndex = 13
        Me.lblLenS.Text = "科目名"
        '
        'cmbLenS
        '
        Me.cmbLenS.Location = New System.Drawing.Point(130, 128)
        Me.cmbLenS.MaxLength = 2
        Me.cmbLenS.Name = "cmbLenS"
        Me.cmbLenS.Size = New System.Drawing.Size(60, 23)
        Me.cmbLenS.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(260, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 36)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(260, 62)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 36)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(260, 108)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(108, 36)
        Me.btnInit.TabIndex = 6
        Me.btnInit.Text = "初期値"
        Me.btnInit.UseVisualStyleBackColor = False
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.Location = New System.Drawing.Point(20, 168)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(300, 15)
        Me.lblNote.TabIndex = 14
        Me.lblNote.Text = "半角の文字数（全角は２文字）、4～12"
        '
        'FormLabelLen
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(388, 200)
        Me.Controls.Add(Me.lblLenT)
        Me.Controls.Add(Me.cmbLenT)
        Me.Controls.Add(Me.lblLenC)
        Me.Controls.Add(Me.cmbLenC)
        Me.Controls.Add(Me.lblLenF)
        Me.Controls.Add(Me.cmbLenF)
        Me.Controls.Add(Me.lblLenS)
        Me.Controls.Add(Me.cmbLenS)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnInit)
        Me.Controls.Add(Me.lblNote)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLabelLen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ラベル長の設定"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
