Option Strict Off
Option Explicit On

Partial Module VBAll
    Public TextF As Boolean
    Public SysPath As String
    Public LocalAppDataPath As String
    Public LocalUserDataPath As String
    Public ProjectSubFolder As String = AppName
    Public HelpFile As String
    Public VersionLast As String
    Public LoadIniF As Boolean

    Public Sub MsgOkE(ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AppName)
    End Sub

    Public Sub MsgOkI(ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, AppName)
    End Sub

    Public Function MsgYesNo(ByVal Msg As String) As MsgBoxResult
        Return MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AppName)
    End Function

    Public Function IVal(ByVal X As Object) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function UInt(ByVal V As Integer, ByVal W As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function UStr(ByVal S As String, ByVal W As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Sub Swap(Of T)(ByRef A As T, ByRef B As T)
        Dim C As T = A
        A = B
        B = C
    End Sub

    Public Function ReadStr(ByRef S As String) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetStringSample(ByVal L As Integer, ByVal N As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Sub GetAppPath()
        Throw New NotImplementedException()
    End Sub

    Public Sub CheckExt(ByVal Ext As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub LoadForm(ByVal F As Form, Optional ByVal Key As String = Nothing)
        Throw New NotImplementedException()
    End Sub

    Public Sub SaveForm(ByVal F As Form, Optional ByVal Key As String = Nothing)
        Throw New NotImplementedException()
    End Sub

    Public Function GetKeyInt(ByVal Key As String, ByVal Name As String, ByVal DefaultV As Integer) As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub SetKeyInt(ByVal Key As String, ByVal Name As String, ByVal V As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GetFormWidth(ByVal D As DataGridView) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetCellWidth(ByVal Header As String, ByVal Chars As Integer) As Integer
        Throw New NotImplementedException()
    End Function

    Public Sub AdjustControl(ByVal C1 As Control, ByVal C2 As Control, ByRef N As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub CheckTextLeave(ByRef Text As String, ByVal Min As Integer, ByVal Max As Integer, ByRef V As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub swOpen(ByVal FileName As String, ByVal AppendF As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub swWriteData(ByVal X As Object)
        Throw New NotImplementedException()
    End Sub

    Public Sub swWriteLine(ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub swClose()
        Throw New NotImplementedException()
    End Sub

    Public Sub srOpen(ByVal FileName As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadData(ByRef X As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadData(ByRef X As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadData(ByRef X As Long)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadData(ByRef X As Single)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadData(ByRef X As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub srReadLine(ByRef S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub srClose()
        Throw New NotImplementedException()
    End Sub
End Module
