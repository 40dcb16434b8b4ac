Partial Class FormPara
    Inherits System.Windows.Forms.Form

    Public WithEvents chkCont As System.Windows.Forms.CheckBox
    Public WithEvents chkCPCont As System.Windows.Forms.CheckBox
    Public WithEvents chkCDivide As System.Windows.Forms.CheckBox
    Public WithEvents chkCPUnder As System.Windows.Forms.CheckBox
    Public WithEvents chkCLoop As System.Windows.Forms.CheckBox
    Public WithEvents chkCDCont As System.Windows.Forms.CheckBox
    Public WithEvents dgvAfter As System.Windows.Forms.DataGridView
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblNSpan As System.Windows.Forms.Label
    Public WithEvents grpC As System.Windows.Forms.GroupBox
    Public WithEvents cmbTDMin As System.Windows.Forms.ComboBox
    Public WithEvents chkTDMin As System.Windows.Forms.CheckBox
    Public WithEvents cmbTPContG As System.Windows.Forms.ComboBox
    Public WithEvents cmbTPTotG As System.Windows.Forms.ComboBox
    Public WithEvents cmbTPCont As System.Windows.Forms.ComboBox
    Public WithEvents cmbTPTot As System.Windows.Forms.ComboBox
    Public WithEvents cmbTDCont As System.Windows.Forms.ComboBox
    Public WithEvents cmbTDTot As System.Windows.Forms.ComboBox
    Public WithEvents cmbTDContG As System.Windows.Forms.ComboBox
    Public WithEvents cmbTDTotG As System.Windows.Forms.ComboBox
    Public WithEvents chkTPCont As System.Windows.Forms.CheckBox
    Public WithEvents chkTPTot As System.Windows.Forms.CheckBox
    Public WithEvents chkTDCont As System.Windows.Forms.CheckBox
    Public WithEvents chkTDTot As System.Windows.Forms.CheckBox
    Public WithEvents dgvTDTot As System.Windows.Forms.DataGridView
    Public WithEvents dgvTPCont As System.Windows.Forms.DataGridView
    Public WithEvents dgvTDCont As System.Windows.Forms.DataGridView
    Public WithEvents dgvTPTot As System.Windows.Forms.DataGridView
    Public WithEvents grpT As System.Windows.Forms.GroupBox
    Public WithEvents chkFlexFree As System.Windows.Forms.CheckBox
    Public WithEvents LabelKX As System.Windows.Forms.Label
    Public WithEvents grpM As System.Windows.Forms.GroupBox
    Public WithEvents cmbParaName1 As System.Windows.Forms.ComboBox
    Public WithEvents dgvParaName As System.Windows.Forms.DataGridView
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents LabelH As System.Windows.Forms.Label
    Public WithEvents LabelHelp As System.Windows.Forms.Label
End Class
