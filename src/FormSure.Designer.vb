<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSure
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnMark1 As System.Windows.Forms.Button
    Public WithEvents btnMark2 As System.Windows.Forms.Button
    Public WithEvents btnMark3 As System.Windows.Forms.Button
    Public WithEvents btnMark4 As System.Windows.Forms.Button
    Public WithEvents btnMark5 As System.Windows.Forms.Button
    Public WithEvents btnMark6 As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnMark1 = New System.Windows.Forms.Button()
        Me.btnMark2 = New System.Windows.Forms.Button()
        Me.btnMark3 = New System.Windows.Forms.Button()
        Me.btnMark4 = New System.Windows.Forms.Button()
        Me.btnMark5 = New System.Windows.Forms.Button()
        Me.btnMark6 = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(4)
        Me.Label1.Size = New System.Drawing.Size(284, 40)
        Me.Label1.TabIndex = 0
        '
        'DataGridView1
        '
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 40)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(284, 161)
        Me.DataGridView1.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnMark1)
        Me.Panel1.Controls.Add(Me.btnMark2)
        Me.Panel1.Controls.Add(Me.btnMark3)
        Me.Panel1.Controls.Add(Me.btnMark4)
        Me.Panel1.Controls.Add(Me.btnMark5)
        Me.Panel1.Controls.Add(Me.btnMark6)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 201)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(284, 80)
        Me.Panel1.TabIndex = 2
        '
        'btnMark1
        '
        Me.btnMark1.Location = New System.Drawing.Point(8, 8)
        Me.btnMark1.Name = "btnMark1"
        Me.btnMark1.Size = New System.Drawing.Size(40, 25)
        Me.btnMark1.TabIndex = 3
        Me.btnMark1.Tag = "1"
        Me.btnMark1.Text = "◎"
        Me.btnMark1.UseVisualStyleBackColor = False
        '
        'btnMark2
        '
        Me.btnMark2.Location = New System.Drawing.Point(52, 8)
        Me.btnMark2.Name = "btnMark2"
        Me.btnMark2.Size = New System.Drawing.Size(40, 25)
        Me.btnMark2.TabIndex = 4
        Me.btnMark2.Tag = "2"
        Me.btnMark2.Text = "○"
        Me.btnMark2.UseVisualStyleBackColor = False
        '
        'btnMark3
        '
        Me.btnMark3.Location = New System.Drawing.Point(96, 8)
        Me.btnMark3.Name = "btnMark3"
        Me.btnMark3.Size = New System.Drawing.Size(40, 25)
        Me.btnMark3.TabIndex = 5
        Me.btnMark3.Tag = "3"
        Me.btnMark3.Text = "△"
        Me.btnMark3.UseVisualStyleBackColor = False
        '
        'btnMark4
        '
        Me.btnMark4.Location = New System.Drawing.Point(140, 8)
        Me.btnMark4.Name = "btnMark4"
        Me.btnMark4.Size = New System.Drawing.Size(40, 25)
        Me.btnMark4.TabIndex = 6
        Me.btnMark4.Tag = "4"
        Me.btnMark4.Text = "×"
        Me.btnMark4.UseVisualStyleBackColor = False
        '
        'btnMark5
        '
        Me.btnMark5.Location = New System.Drawing.Point(184, 8)
        Me.btnMark5.Name = "btnMark5"
        Me.btnMark5.Size = New System.Drawing.Size(40, 25)
        Me.btnMark5.TabIndex = 7
        Me.btnMark5.Tag = "5"
        Me.btnMark5.Text = "※"
        Me.btnMark5.UseVisualStyleBackColor = False
        '
        'btnMark6
        '
        Me.btnMark6.Location = New System.Drawing.Point(228, 8)
        Me.btnMark6.Name = "btnMark6"
        Me.btnMark6.Size = New System.Drawing.Size(48, 25)
        Me.btnMark6.TabIndex = 8
        Me.btnMark6.Tag = "6"
        Me.btnMark6.Text = "解除"
        Me.btnMark6.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(120, 44)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(201, 44)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FormSure
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 281)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSure"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "確認"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
