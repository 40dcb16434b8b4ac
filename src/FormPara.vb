' Declares the designer half of a Windows Forms dialog: the constructor builds the controls
' through InitializeComponent, Dispose releases the designer's component container, and the
' control fields are public so other code can reach them. It also holds the form's private state:
' control arrays, index constants, flags and counters, and tables that describe six numbered
' parameter groups and the copy and clipboard buffers for them.
Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FormPara
    Inherits System.Windows.Forms.Form
#Region "Win Designer"
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' The components container is disposed only when Disposing is True, meaning an explicit
    ''' Dispose call rather than finalization; base Form cleanup runs in both cases.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            ' components stays Nothing when the designer created no component that needs the
            ' container, so the check avoids a null call.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents btnBack As System.Windows.Forms.Button
    Public WithEvents cmbParaName2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbPara As System.Windows.Forms.ComboBox
    Public WithEvents btnInit As System.Windows.Forms.Button
    Public WithEvents btnPaste As System.Windows.Forms.Button
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents cmbKX As System.Windows.Forms.ComboBox
    Public WithEvents chkBunrui As System.Windows.Forms.CheckBox
    Public WithEvents grpF As System.Windows.Forms.GroupBox
    Public WithEvents cmbSepaKN As System.Windows.Forms.ComboBox
    Public WithEvents cmbSepaSN As System.Windows.Forms.ComboBox
    Public WithEvents chkLoopS As System.Windows.Forms.CheckBox
    Public WithEvents chkSepaS As System.Windows.Forms.CheckBox
    Public WithEvents chkSameS As System.Windows.Forms.CheckBox
    Public WithEvents chkLoopK As System.Windows.Forms.CheckBox
    Public WithEvents chkSepaK As System.Windows.Forms.CheckBox
    Public WithEvents chkSameK As System.Windows.Forms.CheckBox
    Public WithEvents cmbNSpan As System.Windows.Forms.ComboBox
    Public WithEvents chkCMon As System.Windows.Forms.CheckBox
    Public WithEvents cmbAfterG As System.Windows.Forms.ComboBox
    Public WithEvents chkAfter As System.Windows.Forms.CheckBox
    Public WithEvents cmbCDCont As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ContextMenuStrip2 As System.Windows.Forms.ContextMenuStrip
#End Region 'Win Designer

    ''' <summary>
    ''' VB array bounds are inclusive, so these hold 20 check boxes, 6 grids, 5 combos and 6 combos.
    ''' </summary>
    Private chkPara(19) As System.Windows.Forms.CheckBox
    Private dgvHour(5) As System.Windows.Forms.DataGridView
    Private cmbHour(4) As System.Windows.Forms.ComboBox
    Private cmbHourG(5) As System.Windows.Forms.ComboBox

    Private Const pKX As Integer = 0
    Private Const pCDCont As Integer = 1
    Private Const pSepaSK As Integer = 2
    Private Const pNSpan As Integer = 3
    Private Const pTDMin As Integer = 4

    Private LoadF As Boolean
    Private JP As Integer
    Private IP As Integer
    Private MP As Integer
    Private FormCharHeight As Integer
    Private FormCharWidth As Integer
    Private GridP As Integer
    Private ComboF As Boolean
    Private TextF1 As Boolean
    Private TextF2 As Boolean
    Private KeyF As Boolean
    Private ComboA As System.Windows.Forms.ComboBox
    Private AP As Integer
    Private APC As Integer
    Private ParaBase As Integer
    Private SettingP As Integer
    ''' <summary>
    ''' HourL has six entries, one for each HourH(5) slot; DL has five entries, one for each DH(4)
    ''' slot.
    ''' </summary>
    Private HourL() As Integer = {0, 1, 0, 1, 1, 0}
    Private HourH(5) As Integer
    Private DL() As Integer = {1, 2, 1, 2, 1}
    Private DH(4) As Integer
    Private W() As String = {"", "教師", "クラス", "特別教室"}
    ''' <summary>
    ''' The ParaGroup tables share one index, and slot 0 is a blank or zero placeholder, so the
    ''' groups are numbered 1 to 6.
    ''' </summary>
    Private ParaGroupName() As String = {"", "コマの割付", "適正化", "適正化(自動)", "条件確認", "時間割の修正", "時間割の修正(自動)"}
    Private ParaGroupN() As Integer = {0, 7, 1, 7, 1, 7, 7}
    ''' <summary>
    ''' Each top is the previous top plus the previous group's ParaGroupN: 1+7=8, 8+1=9, 9+7=16,
    ''' 16+1=17, 17+7=24. The last group ends at 24+7-1=30, which is ParaCopy's upper bound, so
    ''' changing one count shifts every later top.
    ''' </summary>
    Private ParaGroupTop() As Integer = {0, 1, 8, 9, 16, 17, 24}
    Private ParaGroupPos() As Integer = {0, 1, 1, 1, 1, 1, 1}
    Private ParaGroupClipNo() As Integer = {0, 1, 3, 2, 3, 3, 1}
    Private ParaCopy(30) As VBMy.ParaType
    ''' <summary>
    ''' Indices 0 to 7 leave room for a seven-entry group stored at 1 to 7.
    ''' </summary>
    Private ClipPara(7) As VBMy.ParaType
    Private ClipN As Integer
    Private ClipNo As Integer
End Class
