<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModifyF
	Inherits System.Windows.Forms.Form
	
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = My.Forms.FormMain
		My.Forms.FormMain.Show()
	End Sub
	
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
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents Text2 As System.Windows.Forms.TextBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents Combo1 As System.Windows.Forms.ComboBox
	Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォームデザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.Text2 = New System.Windows.Forms.TextBox()
		Me.Picture1 = New System.Windows.Forms.PictureBox()
		Me.Combo1 = New System.Windows.Forms.ComboBox()
		Me.VScroll1 = New System.Windows.Forms.VScrollBar()
		Me.Picture2 = New System.Windows.Forms.PictureBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		DirectCast(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		DirectCast(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Text1
		'
		Me.Text1.Location = New System.Drawing.Point(332, 0)
		Me.Text1.MaxLength = 2
		Me.Text1.Name = "Text1"
		Me.Text1.Size = New System.Drawing.Size(41, 19)
		Me.Text1.TabIndex = 3
		Me.Text1.Text = "Text1"
		'
		'Text2
		'
		Me.Text2.Location = New System.Drawing.Point(288, 112)
		Me.Text2.MaxLength = 2
		Me.Text2.Name = "Text2"
		Me.Text2.Size = New System.Drawing.Size(33, 19)
		Me.Text2.TabIndex = 4
		Me.Text2.Text = "Text2"
		Me.Text2.Visible = False
		'
		'Picture1
		'
		Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture1.Location = New System.Drawing.Point(0, 16)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.Size = New System.Drawing.Size(177, 185)
		Me.Picture1.TabIndex = 0
		Me.Picture1.TabStop = False
		'
		'Combo1
		'
		Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.Combo1.Location = New System.Drawing.Point(0, 0)
		Me.Combo1.Name = "Combo1"
		Me.Combo1.Size = New System.Drawing.Size(121, 20)
		Me.Combo1.TabIndex = 0
		'
		'VScroll1
		'
		Me.VScroll1.LargeChange = 1
		Me.VScroll1.Location = New System.Drawing.Point(184, 16)
		Me.VScroll1.Maximum = 32767
		Me.VScroll1.Minimum = 1
		Me.VScroll1.Name = "VScroll1"
		Me.VScroll1.Size = New System.Drawing.Size(17, 185)
		Me.VScroll1.TabIndex = 2
		Me.VScroll1.Value = 1
		'
		'Picture2
		'
		Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.Picture2.Location = New System.Drawing.Point(220, 16)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.Size = New System.Drawing.Size(177, 121)
		Me.Picture2.TabIndex = 3
		Me.Picture2.TabStop = False
		'
		'Label1
		'
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(224, 3)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(107, 12)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "最大許容数（1～99）"
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(224, 152)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(141, 12)
		Me.Label2.TabIndex = 10
		Me.Label2.Text = "▲各時間の許容数（0～99）"
		'
		'FormModifyF
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(440, 213)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Text2)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Combo1)
		Me.Controls.Add(Me.VScroll1)
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.Label1)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormModifyF"
		Me.Text = "特別教室時間表"
		DirectCast(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		DirectCast(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Label2 As System.Windows.Forms.Label
End Class
