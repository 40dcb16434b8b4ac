' Declares menu fields for FormMain: menu items and separators held as Public WithEvents fields.
' They hold no logic; any FormMain method with a Handles clause naming one of these fields is
' bound to that item's events whenever the field is assigned. Option Strict Off applies to this
' file only and allows late binding and implicit narrowing conversions, while Option Explicit On
' still requires every variable to be declared.
Option Strict Off
Option Explicit On

Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

#Region "メニュー関連"

    ''' <summary>
    ''' Each field here is WithEvents, so assigning a new item moves any Handles-bound handlers from
    ''' the old item to the new one. Assigning Nothing leaves those handlers attached to no item, so
    ''' its events reach no handler until an item is assigned again.
    ''' </summary>
    Public WithEvents mnuEditSepa4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuKeyRight As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKeyDown As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKeyStop As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDirection As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "   編集"
    Public WithEvents MenuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataIni As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' ToolStripSeparator derives from ToolStripItem, so it only draws a divider in the dropdown,
    ''' yet as a WithEvents field it can still be named in a Handles clause.
    ''' </summary>
    Public WithEvents mnuDataSepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDataT As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataF As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataB As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataG As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataBunrui As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataAux As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDataA As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataAssist As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataGrade As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataUnit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataMake As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataCollect As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataSepa3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuDataNoContinue As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataSepa4 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuOrderM As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOrderTSC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOrderCS As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOrderSC As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOrderT1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuOrderC1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKomaSort As System.Windows.Forms.ToolStripMenuItem

    Public WithEvents mnuAutoAppend As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAutoDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabelSort As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuLabelArrange As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataSepa5 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuSureHour As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSureData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDataSepa6 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuToMain As System.Windows.Forms.ToolStripMenuItem
#End Region

#Region "表示"
    ''' <summary>
    ''' Because these fields are Public, code outside the form can read or replace them. Replacing
    ''' one from outside also rewires its Handles-bound handlers, exactly as an assignment inside
    ''' the form would.
    ''' </summary>
    Public WithEvents MenuData As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuBack As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuNext As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuModifySepa1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuBookmark As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRestore As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuReplay As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEraseProcess As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
