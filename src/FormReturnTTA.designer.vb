<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormReturnTTA
#Region "Windows フォーム デザイナによって生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents optCancel As System.Windows.Forms.RadioButton
	Public WithEvents optOK As System.Windows.Forms.RadioButton
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更してください。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.optCancel = New System.Windows.Forms.RadioButton
		Me.optOK = New System.Windows.Forms.RadioButton
		Me.SuspendLayout()
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(149, 100)
		Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(108, 41)
		Me.btnCancel.TabIndex = 3
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		Me.btnOK.Location = New System.Drawing.Point(11, 100)
		Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(108, 41)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		Me.optCancel.AutoSize = True
		Me.optCancel.Location = New System.Drawing.Point(11, 50)
		Me.optCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.optCancel.Name = "optCancel"
		Me.optCancel.Size = New System.Drawing.Size(202, 19)
		Me.optCancel.TabIndex = 1
		Me.optCancel.TabStop = True
		Me.optCancel.Tag = "2"
		Me.optCancel.Text = "入力したデータを無効にする。"
		Me.optCancel.UseVisualStyleBackColor = False
		Me.optOK.AutoSize = True
		Me.optOK.Checked = True
		Me.optOK.Location = New System.Drawing.Point(11, 10)
		Me.optOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.optOK.Name = "optOK"
		Me.optOK.Size = New System.Drawing.Size(190, 19)
		Me.optOK.TabIndex = 0
		Me.optOK.TabStop = True
		Me.optOK.Tag = "1"
		Me.optOK.Text = "入力したデータを確定する。"
		Me.optOK.UseVisualStyleBackColor = False
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(291, 161)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.optCancel)
		Me.Controls.Add(Me.optOK)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormReturnTTA"
		Me.Text = "入力データの確認"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
