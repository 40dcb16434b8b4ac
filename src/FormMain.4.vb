' Declares, as one part of the partial FormMain form class, the fields for its menu bar and a
' toolbar button: menu items, separators, a MenuStrip and a ToolStripButton. Each field is Public
' and WithEvents, so other parts of the class can attach handlers through Handles clauses, and any
' code holding the form can reach the controls directly. Option Strict Off lets this class use
' late binding and implicit narrowing conversions.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class FormMain
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	
	''' <summary>
	''' With WithEvents, assigning a new object to the field moves any Handles-clause wiring to that
	''' object and detaches it from the one it replaces.
	''' </summary>
	Public WithEvents mnuJustifyC As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuJustifyF As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuJustifyRange As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuJustifyAuto As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuJustify As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuVerifyT As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuVerifyC As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuVerifyF As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuVerifyRange As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuVerify As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' Separators are declared WithEvents like the items, although a separator is not clicked like
	''' a menu command.
	''' </summary>
	Public WithEvents mnuMainSepa2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuParaModify1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify2 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify3 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify4 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify5 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify6 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModify7 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuParaModifyAuto As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSelectPara As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSetPara As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking1 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking2 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking3 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking4 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking5 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMarking6 As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSetMark As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuModify As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMainSepa3 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuChangeName As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuChangeOrder As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuMainSepa4 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuAddData As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' MenuMain is a ToolStripMenuItem, not the strip itself. The strip is MainMenu below, so these
	''' two similar names refer to different control types.
	''' </summary>
	Public WithEvents MenuMain As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSetScreenFont As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSetLabelLength As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSetKoma As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuToolSepa1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuSureLabelLength As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSureKomaLength As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuToolSepa2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuDisplayToolBar As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MenuTool As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHomePage As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelpVersion As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MenuHelp As System.Windows.Forms.ToolStripMenuItem
	''' <summary>
	''' This is the only MenuStrip among these fields. A menu item appears on screen only after it
	''' is added to a strip's or a parent item's collection, and none is added here.
	''' </summary>
	Public WithEvents MainMenu As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' Unlike the fields above, this field is a ToolStripButton and not a menu item, so it shows as
    ''' a button when a tool strip hosts it.
    ''' </summary>
    Public WithEvents tsbFileSave As System.Windows.Forms.ToolStripButton
    Public WithEvents tsSepaD1 As System.Windows.Forms.ToolStripSeparator
#End Region 
End Class
