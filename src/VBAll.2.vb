Option Strict Off
Option Explicit On

Partial Module VBAll
    Public Const FormNoT As Integer = 1
    Public Const FormNoC As Integer = 2
    Public Const FormNoF As Integer = 3
    Public Const FormNoS As Integer = 4
    Public Const FormNoB As Integer = 5
    Public Const FormNoR As Integer = 6
    Public Const FormNoA As Integer = 7
    Public Const FormNoP As Integer = 8
    Public Const FormNoY As Integer = 9
    Public Const FormNoG As Integer = 10
    Public Const FormNoH As Integer = 11

    Public Sub SetDGVStyle(ByVal D As DataGridView)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetSelectCells(ByVal D As DataGridView, ByRef R1 As Integer, ByRef C1 As Integer, ByRef R2 As Integer, ByRef C2 As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSelectCells(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetSelectRows(ByVal D As DataGridView, ByRef R1 As Integer, ByRef R2 As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSelectRows(ByVal D As DataGridView, ByVal R1 As Integer, ByVal R2 As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetSelectColumns(ByVal D As DataGridView, ByRef C1 As Integer, ByRef C2 As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetSelectDGV(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal RowF As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function CheckSelectRow(ByVal D As DataGridView) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub SetTopRow(ByVal D As DataGridView, ByVal Row As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub SetCellPos(ByVal D As DataGridView, ByVal X As Integer, ByVal Y As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GetBlockData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Sub SetBlockData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub FillData(ByVal D As DataGridView, ByVal R1 As Integer, ByVal C1 As Integer, ByVal R2 As Integer, ByVal C2 As Integer, ByVal S As String)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddNullData(ByRef S As String, ByVal N As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub GetClipData()
        Throw New NotImplementedException()
    End Sub

    Public Sub SetClipData()
        Throw New NotImplementedException()
    End Sub
End Module
