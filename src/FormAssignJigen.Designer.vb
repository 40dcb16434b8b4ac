Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignJigen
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
    Public WithEvents lblDay As System.Windows.Forms.Label
    Public WithEvents cmbDay As System.Windows.Forms.ComboBox
    Public WithEvents lblHour As System.Windows.Forms.Label
    Public WithEvents cmbHourS As System.Windows.Forms.ComboBox
    Public WithEvents lblTo As System.Windows.Forms.Label
    Public WithEvents cmbHourE As System.Windows.Forms.ComboBox
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblDay = New System.Windows.Forms.Label()
        Me.cmbDay = New System.Windows.Forms.ComboBox()
        Me.lblHour = New System.Windows.Forms.Label()
        Me.cmbHourS = New System.Windows.Forms.ComboBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.cmbHourE = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblDay
        '
        Me.lblDay.AutoSize = True
        Me.lblDay.Location = New System.Drawing.Point(20, 24)
        Me.lblDay.Name = "lblDay"
        Me.lblDay.Size = New System.Drawing.Size(60, 15)
        Me.lblDay.TabIndex = 10
        Me.lblDay.Text = "曜日"
        '
        'cmbDay
        '
        Me.cmbDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDay.Location = New System.Drawing.Point(90, 20)
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.Size = New System.Drawing.Size(70, 23)
        Me.cmbDay.TabIndex = 0
        '
        'lblHour
        '
        Me.lblHour.AutoSize = True
        Me.lblHour.Location = New System.Drawing.Point(20, 64)
        Me.lblHour.Name = "lblHour"
        Me.lblHour.Size = New System.Drawing.Size(60, 15)
        Me.lblHour.TabIndex = 12
        Me.lblHour.Text = "時限"
        '
        'cmbHourS
        '
        Me.cmbHourS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourS.Location = New System.Drawing.Point(90, 60)
        Me.cmbHourS.Name = "cmbHourS"
        Me.cmbHourS.Size = New System.Drawing.Size(70, 23)
        Me.cmbHourS.TabIndex = 1
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(166, 64)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 15)
        Me.lblTo.TabIndex = 14
        Me.lblTo.Text = "～"
        '
        'cmbHourE
        '
        Me.cmbHourE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourE.Location = New System.Drawing.Point(196, 60)
        Me.cmbHourE.Name = "cmbHourE"
        Me.cmbHourE.Size = New System.Drawing.Size(70, 23)
        Me.cmbHourE.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(300, 16)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 36)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(300, 62)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 36)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'FormAssignJigen
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(428, 116)
        Me.Controls.Add(Me.lblDay)
        Me.Controls.Add(Me.cmbDay)
        Me.Controls.Add(Me.lblHour)
        Me.Controls.Add(Me.cmbHourS)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.cmbHourE)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignJigen"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "時限移動"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
