<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignGroup
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optSubject = New System.Windows.Forms.RadioButton()
        Me.optExcept = New System.Windows.Forms.RadioButton()
        Me.cmbSubject = New System.Windows.Forms.ComboBox()
        Me.cmbExcept = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 12)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "（処理範囲）"
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(32, 50)
        Me.optAll.Margin = New System.Windows.Forms.Padding(4)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(81, 19)
        Me.optAll.TabIndex = 0
        Me.optAll.TabStop = True
        Me.optAll.Tag = "0"
        Me.optAll.Text = "（すべて）"
        Me.optAll.UseVisualStyleBackColor = False
        '
        'optSubject
        '
        Me.optSubject.AutoSize = True
        Me.optSubject.Location = New System.Drawing.Point(32, 90)
        Me.optSubject.Margin = New System.Windows.Forms.Padding(4)
        Me.optSubject.Name = "optSubject"
        Me.optSubject.Size = New System.Drawing.Size(89, 19)
        Me.optSubject.TabIndex = 1
        Me.optSubject.TabStop = True
        Me.optSubject.Tag = "1"
        Me.optSubject.Text = "（科目名）"
        Me.optSubject.UseVisualStyleBackColor = False
        '
        'optExcept
        '
        Me.optExcept.AutoSize = True
        Me.optExcept.Location = New System.Drawing.Point(32, 130)
        Me.optExcept.Margin = New System.Windows.Forms.Padding(4)
        Me.optExcept.Name = "optExcept"
        Me.optExcept.Size = New System.Drawing.Size(123, 19)
        Me.optExcept.TabIndex = 3
        Me.optExcept.TabStop = True
        Me.optExcept.Tag = "2"
        Me.optExcept.Text = "（科目名を除く）"
        Me.optExcept.UseVisualStyleBackColor = False
        '
        'cmbSubject
        '
        Me.cmbSubject.Location = New System.Drawing.Point(160, 90)
        Me.cmbSubject.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSubject.Name = "cmbSubject"
        Me.cmbSubject.Size = New System.Drawing.Size(85, 23)
        Me.cmbSubject.TabIndex = 2
        '
        'cmbExcept
        '
        Me.cmbExcept.Location = New System.Drawing.Point(160, 130)
        Me.cmbExcept.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbExcept.Name = "cmbExcept"
        Me.cmbExcept.Size = New System.Drawing.Size(85, 23)
        Me.cmbExcept.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(43, 180)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(181, 180)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FormAssignGroup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(338, 235)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cmbExcept)
        Me.Controls.Add(Me.cmbSubject)
        Me.Controls.Add(Me.optExcept)
        Me.Controls.Add(Me.optSubject)
        Me.Controls.Add(Me.optAll)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignGroup"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 10, 10)
        Me.Text = "一括修正"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents optSubject As System.Windows.Forms.RadioButton
    Friend WithEvents optExcept As System.Windows.Forms.RadioButton
    Friend WithEvents cmbSubject As System.Windows.Forms.ComboBox
    Friend WithEvents cmbExcept As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
