Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDesignKoma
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
    Public WithEvents lblColor As System.Windows.Forms.Label
    Public WithEvents lstColor As System.Windows.Forms.ListBox
    Public WithEvents btnColor As System.Windows.Forms.Button
    Public WithEvents lblLenK As System.Windows.Forms.Label
    Public WithEvents cmbLenK As System.Windows.Forms.ComboBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents lblSample As System.Windows.Forms.Label
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.lstColor = New System.Windows.Forms.ListBox()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.lblLenK = New System.Windows.Forms.Label()
        Me.cmbLenK = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblSample = New System.Windows.Forms.Label()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Location = New System.Drawing.Point(12, 12)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(60, 15)
        Me.lblColor.TabIndex = 10
        Me.lblColor.Text = "色"
        '
        'lstColor
        '
        Me.lstColor.IntegralHeight = False
        Me.lstColor.ItemHeight = 15
        Me.lstColor.Location = New System.Drawing.Point(12, 32)
        Me.lstColor.Name = "lstColor"
        Me.lstColor.Size = New System.Drawing.Size(200, 199)
        Me.lstColor.TabIndex = 0
        '
        'btnColor
        '
        Me.btnColor.Location = New System.Drawing.Point(224, 32)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(108, 36)
        Me.btnColor.TabIndex = 1
        Me.btnColor.Text = "色の変更..."
        Me.btnColor.UseVisualStyleBackColor = False
        '
        'lblLenK
        '
        Me.lblLenK.AutoSize = True
        Me.lblLenK.Location = New System.Drawing.Point(224, 90)
        Me.lblLenK.Name = "lblLenK"
        Me.lblLenK.Size = New System.Drawing.Size(60, 15)
        Me.lblLenK.TabIndex = 13
        Me.lblLenK.Text = "コマ幅"
        '
        'cmbLenK
        '
        Me.cmbLenK.MaxLength = 2
        Me.cmbLenK.Location = New System.Drawing.Point(290, 86)
        Me.cmbLenK.Name = "cmbLenK"
        Me.cmbLenK.Size = New System.Drawing.Size(60, 23)
        Me.cmbLenK.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(364, 32)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 36)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(364, 78)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 36)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'lblSample
        '
        Me.lblSample.AutoSize = True
        Me.lblSample.Location = New System.Drawing.Point(12, 244)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(60, 15)
        Me.lblSample.TabIndex = 17
        Me.lblSample.Text = "見本"
        '
        'Picture1
        '
        Me.Picture1.Location = New System.Drawing.Point(12, 264)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(460, 50)
        Me.Picture1.TabIndex = 18
        Me.Picture1.TabStop = False
        '
        'FormDesignKoma
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 326)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.lstColor)
        Me.Controls.Add(Me.btnColor)
        Me.Controls.Add(Me.lblLenK)
        Me.Controls.Add(Me.cmbLenK)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblSample)
        Me.Controls.Add(Me.Picture1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormDesignKoma"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 12, 12)
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "コマの設定"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
