<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormCond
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
    Public WithEvents cmbHour1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbDay As System.Windows.Forms.ComboBox
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents cmbLunch As System.Windows.Forms.ComboBox
    Public WithEvents cmbHour As System.Windows.Forms.ComboBox
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.cmbHour1 = New System.Windows.Forms.ComboBox
        Me.cmbDay = New System.Windows.Forms.ComboBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cmbLunch = New System.Windows.Forms.ComboBox
        Me.cmbHour = New System.Windows.Forms.ComboBox
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.txtDay = New System.Windows.Forms.TextBox
        Me.txtHour = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbHour1
        '
        Me.cmbHour1.Location = New System.Drawing.Point(53, 271)
        Me.cmbHour1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHour1.MaxLength = 2
        Me.cmbHour1.Name = "cmbHour1"
        Me.cmbHour1.Size = New System.Drawing.Size(85, 23)
        Me.cmbHour1.TabIndex = 6
        Me.cmbHour1.Visible = False
        '
        'cmbDay
        '
        Me.cmbDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDay.Location = New System.Drawing.Point(165, 6)
        Me.cmbDay.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbDay.MaxLength = 1
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.Size = New System.Drawing.Size(63, 23)
        Me.cmbDay.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(243, 326)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cmbLunch
        '
        Me.cmbLunch.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLunch.Location = New System.Drawing.Point(165, 136)
        Me.cmbLunch.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbLunch.MaxLength = 2
        Me.cmbLunch.Name = "cmbLunch"
        Me.cmbLunch.Size = New System.Drawing.Size(63, 23)
        Me.cmbLunch.TabIndex = 4
        '
        'cmbHour
        '
        Me.cmbHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHour.Location = New System.Drawing.Point(165, 71)
        Me.cmbHour.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHour.MaxLength = 2
        Me.cmbHour.Name = "cmbHour"
        Me.cmbHour.Size = New System.Drawing.Size(63, 23)
        Me.cmbHour.TabIndex = 2
        '
        'DataGridView1
        '
        Me.DataGridView1.Location = New System.Drawing.Point(32, 200)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView1.Size = New System.Drawing.Size(119, 170)
        Me.DataGridView1.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 175)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(124, 15)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "各曜日の授業時数"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 10)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(119, 15)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "１週間の授業日数"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 140)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 15)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "昼休み前の時限"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 75)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "１日の最大授業時数"
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(243, 271)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 8
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'txtDay
        '
        Me.txtDay.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtDay.Location = New System.Drawing.Point(165, 39)
        Me.txtDay.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New System.Drawing.Size(173, 22)
        Me.txtDay.TabIndex = 1
        Me.txtDay.Text = "月,火,水,木,金,土"
        '
        'txtHour
        '
        Me.txtHour.ForeColor = System.Drawing.SystemColors.GrayText
        Me.txtHour.Location = New System.Drawing.Point(165, 104)
        Me.txtHour.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtHour.Name = "txtHour"
        Me.txtHour.Size = New System.Drawing.Size(173, 22)
        Me.txtHour.TabIndex = 3
        Me.txtHour.Text = "１,２,３,４,５,６,７,８,９"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(76, 42)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(52, 15)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "曜日名"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(76, 108)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 15)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "時限名"
        '
        'FormCond
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(360, 382)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtHour)
        Me.Controls.Add(Me.txtDay)
        Me.Controls.Add(Me.cmbHour1)
        Me.Controls.Add(Me.cmbDay)
        Me.Controls.Add(Me.cmbLunch)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbHour)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCond"
        Me.Text = "基本条件"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents txtHour As System.Windows.Forms.TextBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
#End Region 
End Class
