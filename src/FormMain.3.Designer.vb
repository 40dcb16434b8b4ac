Partial Class FormMain
    Inherits System.Windows.Forms.Form

    Public WithEvents tsbParaModify5 As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbParaModify6 As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbParaModify7 As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbParaModifyAuto As System.Windows.Forms.ToolStripButton
    Public WithEvents tsSepaM7 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents tsbSetPara As System.Windows.Forms.ToolStripButton
    Public WithEvents tsSepaM8 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents Toolbar2 As System.Windows.Forms.ToolStrip
    Public WithEvents ImageList2 As System.Windows.Forms.ImageList

End Class
