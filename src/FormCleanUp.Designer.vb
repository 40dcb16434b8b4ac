<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCleanUp
#Region "Windows フォーム デザイナーで生成されたコード "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        Try
            If Disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(Disposing)
        End Try
    End Sub
    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents chkT As System.Windows.Forms.CheckBox
    Friend WithEvents chkF As System.Windows.Forms.CheckBox
    Friend WithEvents chkS As System.Windows.Forms.CheckBox
    Friend WithEvents chkB As System.Windows.Forms.CheckBox
    Friend WithEvents chkR As System.Windows.Forms.CheckBox
    Friend WithEvents chkA As System.Windows.Forms.CheckBox
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    '修正には Windows フォーム デザイナーを使用してください。
    '他のコードエディタを使用して修正しないでください。

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkT = New System.Windows.Forms.CheckBox
        Me.chkF = New System.Windows.Forms.CheckBox
        Me.chkS = New System.Windows.Forms.CheckBox
        Me.chkB = New System.Windows.Forms.CheckBox
        Me.chkR = New System.Windows.Forms.CheckBox
        Me.chkA = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkT
        '
        Me.chkT.AutoSize = True
        Me.chkT.Location = New System.Drawing.Point(15, 98)
        Me.chkT.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkT.Name = "chkT"
        Me.chkT.Size = New System.Drawing.Size(74, 19)
        Me.chkT.TabIndex = 1
        Me.chkT.Text = "教師名"
        Me.chkT.UseVisualStyleBackColor = True
        '
        'chkF
        '
        Me.chkF.AutoSize = True
        Me.chkF.Location = New System.Drawing.Point(15, 128)
        Me.chkF.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkF.Name = "chkF"
        Me.chkF.Size = New System.Drawing.Size(104, 19)
        Me.chkF.TabIndex = 2
        Me.chkF.Text = "特別教室名"
        Me.chkF.UseVisualStyleBackColor = True
        '
        'chkS
        '
        Me.chkS.AutoSize = True
        Me.chkS.Location = New System.Drawing.Point(15, 158)
        Me.chkS.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkS.Name = "chkS"
        Me.chkS.Size = New System.Drawing.Size(74, 19)
        Me.chkS.TabIndex = 3
        Me.chkS.Text = "科目名"
        Me.chkS.UseVisualStyleBackColor = True
        '
        'chkB
        '
        Me.chkB.AutoSize = True
        Me.chkB.Location = New System.Drawing.Point(15, 188)
        Me.chkB.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkB.Name = "chkB"
        Me.chkB.Size = New System.Drawing.Size(104, 19)
        Me.chkB.TabIndex = 4
        Me.chkB.Text = "選択科目名"
        Me.chkB.UseVisualStyleBackColor = True
        '
        'chkR
        '
        Me.chkR.AutoSize = True
        Me.chkR.Location = New System.Drawing.Point(15, 218)
        Me.chkR.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkR.Name = "chkR"
        Me.chkR.Size = New System.Drawing.Size(105, 19)
        Me.chkR.TabIndex = 5
        Me.chkR.Text = "選択クラス名"
        Me.chkR.UseVisualStyleBackColor = True
        '
        'chkA
        '
        Me.chkA.AutoSize = True
        Me.chkA.Location = New System.Drawing.Point(16, 68)
        Me.chkA.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.chkA.Name = "chkA"
        Me.chkA.Size = New System.Drawing.Size(84, 19)
        Me.chkA.TabIndex = 0
        Me.chkA.Text = "コマデータ"
        Me.chkA.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(137, 265)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(16, 265)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 9)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(307, 45)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "使用されていないデータを削除します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "データの削除前に時間割を保存しておいてください。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "削除したデータを自動" & _
            "で復元することはできません。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'FormCleanUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(347, 325)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.chkA)
        Me.Controls.Add(Me.chkR)
        Me.Controls.Add(Me.chkB)
        Me.Controls.Add(Me.chkS)
        Me.Controls.Add(Me.chkF)
        Me.Controls.Add(Me.chkT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormCleanUp"
        Me.Text = "データの整理"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
