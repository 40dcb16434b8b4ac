' Declares part of the main window form: its component container, the menu and pop-up items with
' their separators, and a fixed maximum plus a running count of what is displayed. The items are
' declared WithEvents so that Handles clauses in this class can attach handlers to their events.
Option Explicit On
Imports System.Math
Imports System.Drawing.Printing
Imports System.Security

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Standard container for components the form owns; being Private, only this class can reach
    ''' it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each item reachable from anywhere in the same assembly, not only from this
    ''' form.
    ''' </summary>
    Friend WithEvents mnuHelpStartVerUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSepa2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTableMC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuChangeDH As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuPushStrong As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumPushStrong As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveStrong As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumMoveStrong As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeCond As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGKoma As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGKomaCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGKomaCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGKomaPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMoveManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModifySepa6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pumMoveManual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumSepaM0 As System.Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Being a Const, this cap is fixed at compile time, so raising it means editing this value.
    ''' </summary>
    Private Const MForm As Integer = 10                                                 '最大表示数
    ''' <summary>
    ''' A class-level Dim declares a Private Integer field, which starts at zero.
    ''' </summary>
    Dim NForm As Integer                                                                '表示してる数
End Class
