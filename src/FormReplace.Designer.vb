<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormReplace
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents btnClear As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnAll As System.Windows.Forms.Button
    Public WithEvents btnReplace As System.Windows.Forms.Button
    Public WithEvents btnNext As System.Windows.Forms.Button
    Public WithEvents optTop As System.Windows.Forms.RadioButton
    Public WithEvents optCurrent As System.Windows.Forms.RadioButton
    Public WithEvents optSelect As System.Windows.Forms.RadioButton
    Public WithEvents grpRange As System.Windows.Forms.GroupBox
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnReplace = New System.Windows.Forms.Button()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.grpRange = New System.Windows.Forms.GroupBox()
        Me.optTop = New System.Windows.Forms.RadioButton()
        Me.optCurrent = New System.Windows.Forms.RadioButton()
        Me.optSelect = New System.Windows.Forms.RadioButton()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        Me.grpRange.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnClear)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnAll)
        Me.Panel1.Controls.Add(Me.btnReplace)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.grpRange)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 145)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(788, 131)
        Me.Panel1.TabIndex = 3
        '
        'btnClear
        '
        Me.btnClear.Location = New System.Drawing.Point(651, 10)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(119, 31)
        Me.btnClear.TabIndex = 12
        Me.btnClear.Text = "初期化(&C)"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(651, 90)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(119, 31)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnAll
        '
        Me.btnAll.Location = New System.Drawing.Point(512, 90)
        Me.btnAll.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(119, 31)
        Me.btnAll.TabIndex = 10
        Me.btnAll.Text = "すべて置換(&A)"
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'btnReplace
        '
        Me.btnReplace.Enabled = False
        Me.btnReplace.Location = New System.Drawing.Point(373, 90)
        Me.btnReplace.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(119, 31)
        Me.btnReplace.TabIndex = 9
        Me.btnReplace.Text = "置換(&R)"
        Me.btnReplace.UseVisualStyleBackColor = False
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(235, 90)
        Me.btnNext.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(119, 31)
        Me.btnNext.TabIndex = 8
        Me.btnNext.Text = "次を検索(&N)"
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.optTop)
        Me.grpRange.Controls.Add(Me.optCurrent)
        Me.grpRange.Controls.Add(Me.optSelect)
        Me.grpRange.Location = New System.Drawing.Point(21, 10)
        Me.grpRange.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.grpRange.Size = New System.Drawing.Size(172, 111)
        Me.grpRange.TabIndex = 7
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "検索範囲"
        '
        'optTop
        '
        Me.optTop.AutoSize = True
        Me.optTop.Location = New System.Drawing.Point(11, 20)
        Me.optTop.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optTop.Name = "optTop"
        Me.optTop.Size = New System.Drawing.Size(110, 19)
        Me.optTop.TabIndex = 5
        Me.optTop.TabStop = True
        Me.optTop.Text = "先頭位置から"
        Me.optTop.UseVisualStyleBackColor = False
        '
        'optCurrent
        '
        Me.optCurrent.AutoSize = True
        Me.optCurrent.Checked = True
        Me.optCurrent.Location = New System.Drawing.Point(11, 50)
        Me.optCurrent.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optCurrent.Name = "optCurrent"
        Me.optCurrent.Size = New System.Drawing.Size(126, 19)
        Me.optCurrent.TabIndex = 4
        Me.optCurrent.TabStop = True
        Me.optCurrent.Text = "カーソル位置から"
        Me.optCurrent.UseVisualStyleBackColor = False
        '
        'optSelect
        '
        Me.optSelect.AutoSize = True
        Me.optSelect.Location = New System.Drawing.Point(11, 80)
        Me.optSelect.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optSelect.Name = "optSelect"
        Me.optSelect.Size = New System.Drawing.Size(88, 19)
        Me.optSelect.TabIndex = 6
        Me.optSelect.TabStop = True
        Me.optSelect.Text = "選択部分"
        Me.optSelect.UseVisualStyleBackColor = False
        '
        'DataGridView1
        '
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView1.Size = New System.Drawing.Size(788, 145)
        Me.DataGridView1.TabIndex = 2
        '
        'FormReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(788, 276)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormReplace"
        Me.Text = "検索と置換"
        Me.Panel1.ResumeLayout(False)
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
