<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignPause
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents optLast As System.Windows.Forms.RadioButton
	Public WithEvents txtPauseNo As System.Windows.Forms.TextBox
	Public WithEvents optPauseNo As System.Windows.Forms.RadioButton
	Public WithEvents optPauseKoma As System.Windows.Forms.RadioButton
	Public WithEvents btnCancel As System.Windows.Forms.Button
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.optPauseKoma = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.optLast = New System.Windows.Forms.RadioButton()
        Me.txtPauseNo = New System.Windows.Forms.TextBox()
        Me.optPauseNo = New System.Windows.Forms.RadioButton()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkPassKoma = New System.Windows.Forms.CheckBox()
        Me.chkSentaku = New System.Windows.Forms.CheckBox()
        Me.chkTokubetu = New System.Windows.Forms.CheckBox()
        Me.chkRenzoku = New System.Windows.Forms.CheckBox()
        Me.chkKotei = New System.Windows.Forms.CheckBox()
        Me.chkRenketu = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'optPauseKoma
        '
        Me.optPauseKoma.AutoSize = True
        Me.optPauseKoma.Location = New System.Drawing.Point(16, 22)
        Me.optPauseKoma.Margin = New System.Windows.Forms.Padding(4)
        Me.optPauseKoma.Name = "optPauseKoma"
        Me.optPauseKoma.Size = New System.Drawing.Size(368, 19)
        Me.optPauseKoma.TabIndex = 2
        Me.optPauseKoma.TabStop = True
        Me.optPauseKoma.Text = "次のいづれかの条件を満たすコマまで割付したら中断する。"
        Me.ToolTip1.SetToolTip(Me.optPauseKoma, "条件は『または』です。")
        Me.optPauseKoma.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(49, 257)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 41)
        Me.btnOK.TabIndex = 0
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'optLast
        '
        Me.optLast.AutoSize = True
        Me.optLast.Checked = True
        Me.optLast.Location = New System.Drawing.Point(16, 131)
        Me.optLast.Margin = New System.Windows.Forms.Padding(4)
        Me.optLast.Name = "optLast"
        Me.optLast.Size = New System.Drawing.Size(145, 19)
        Me.optLast.TabIndex = 5
        Me.optLast.TabStop = True
        Me.optLast.Text = "最後まで割付する。"
        Me.optLast.UseVisualStyleBackColor = False
        '
        'txtPauseNo
        '
        Me.txtPauseNo.AcceptsReturn = True
        Me.txtPauseNo.Location = New System.Drawing.Point(92, 87)
        Me.txtPauseNo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtPauseNo.MaxLength = 4
        Me.txtPauseNo.Name = "txtPauseNo"
        Me.txtPauseNo.Size = New System.Drawing.Size(53, 22)
        Me.txtPauseNo.TabIndex = 4
        Me.txtPauseNo.Text = "Text1"
        '
        'optPauseNo
        '
        Me.optPauseNo.AutoSize = True
        Me.optPauseNo.Location = New System.Drawing.Point(16, 88)
        Me.optPauseNo.Margin = New System.Windows.Forms.Padding(4)
        Me.optPauseNo.Name = "optPauseNo"
        Me.optPauseNo.Size = New System.Drawing.Size(294, 19)
        Me.optPauseNo.TabIndex = 3
        Me.optPauseNo.TabStop = True
        Me.optPauseNo.Text = "コマ番号　□□□　まで割付したら中断する。"
        Me.optPauseNo.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(193, 257)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 41)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'chkPassKoma
        '
        Me.chkPassKoma.AutoSize = True
        Me.chkPassKoma.Location = New System.Drawing.Point(28, 211)
        Me.chkPassKoma.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPassKoma.Name = "chkPassKoma"
        Me.chkPassKoma.Size = New System.Drawing.Size(228, 19)
        Me.chkPassKoma.TabIndex = 3
        Me.chkPassKoma.Text = "未代入コマの発生時に中断する。"
        Me.chkPassKoma.UseVisualStyleBackColor = False
        '
        'chkSentaku
        '
        Me.chkSentaku.AutoSize = True
        Me.chkSentaku.Checked = True
        Me.chkSentaku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSentaku.Location = New System.Drawing.Point(37, 50)
        Me.chkSentaku.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSentaku.Name = "chkSentaku"
        Me.chkSentaku.Size = New System.Drawing.Size(80, 19)
        Me.chkSentaku.TabIndex = 7
        Me.chkSentaku.Text = "選択コマ"
        Me.chkSentaku.UseVisualStyleBackColor = False
        '
        'chkTokubetu
        '
        Me.chkTokubetu.AutoSize = True
        Me.chkTokubetu.Checked = True
        Me.chkTokubetu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTokubetu.Location = New System.Drawing.Point(132, 50)
        Me.chkTokubetu.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTokubetu.Name = "chkTokubetu"
        Me.chkTokubetu.Size = New System.Drawing.Size(175, 19)
        Me.chkTokubetu.TabIndex = 8
        Me.chkTokubetu.Tag = ""
        Me.chkTokubetu.Text = "特別教室を使用するコマ"
        Me.chkTokubetu.UseVisualStyleBackColor = False
        '
        'chkRenzoku
        '
        Me.chkRenzoku.AutoSize = True
        Me.chkRenzoku.Checked = True
        Me.chkRenzoku.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRenzoku.Location = New System.Drawing.Point(328, 50)
        Me.chkRenzoku.Margin = New System.Windows.Forms.Padding(4)
        Me.chkRenzoku.Name = "chkRenzoku"
        Me.chkRenzoku.Size = New System.Drawing.Size(118, 19)
        Me.chkRenzoku.TabIndex = 9
        Me.chkRenzoku.Tag = ""
        Me.chkRenzoku.Text = "時間続きのコマ"
        Me.chkRenzoku.UseVisualStyleBackColor = False
        '
        'chkKotei
        '
        Me.chkKotei.AutoSize = True
        Me.chkKotei.Checked = True
        Me.chkKotei.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKotei.Location = New System.Drawing.Point(558, 50)
        Me.chkKotei.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKotei.Name = "chkKotei"
        Me.chkKotei.Size = New System.Drawing.Size(80, 19)
        Me.chkKotei.TabIndex = 10
        Me.chkKotei.Text = "固定コマ"
        Me.chkKotei.UseVisualStyleBackColor = False
        '
        'chkRenketu
        '
        Me.chkRenketu.AutoSize = True
        Me.chkRenketu.Checked = True
        Me.chkRenketu.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRenketu.Location = New System.Drawing.Point(464, 50)
        Me.chkRenketu.Margin = New System.Windows.Forms.Padding(4)
        Me.chkRenketu.Name = "chkRenketu"
        Me.chkRenketu.Size = New System.Drawing.Size(80, 19)
        Me.chkRenketu.TabIndex = 11
        Me.chkRenketu.Text = "連結コマ"
        Me.chkRenketu.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtPauseNo)
        Me.GroupBox1.Controls.Add(Me.optPauseKoma)
        Me.GroupBox1.Controls.Add(Me.optPauseNo)
        Me.GroupBox1.Controls.Add(Me.chkRenketu)
        Me.GroupBox1.Controls.Add(Me.chkKotei)
        Me.GroupBox1.Controls.Add(Me.optLast)
        Me.GroupBox1.Controls.Add(Me.chkRenzoku)
        Me.GroupBox1.Controls.Add(Me.chkSentaku)
        Me.GroupBox1.Controls.Add(Me.chkTokubetu)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(666, 173)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "コマ番号による中断"
        '
        'FormAssignPause
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(694, 313)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.chkPassKoma)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignPause"
        Me.Text = "割付の中断設定"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkPassKoma As System.Windows.Forms.CheckBox
    Friend WithEvents chkSentaku As System.Windows.Forms.CheckBox
    Friend WithEvents chkTokubetu As System.Windows.Forms.CheckBox
    Friend WithEvents chkRenzoku As System.Windows.Forms.CheckBox
    Friend WithEvents chkKotei As System.Windows.Forms.CheckBox
    Friend WithEvents chkRenketu As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
#End Region 
End Class
