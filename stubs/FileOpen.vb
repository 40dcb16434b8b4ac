Option Strict Off
Option Explicit On

' Stand-in for one member of Visual Basic's run-time library: FileOpen.
' On Windows FileOpen reads an input file in the system code page (Shift-JIS on Japanese Windows),
' as the earlier versions wrote the old data files (LoadTTX, LoadTTVer7/6/5). Mono's run-time
' library decodes every input file as UTF-8, whatever the locale, so their names come out garbled.
' Under Mono, in Input mode, this reads the file in the system code page and hands the library's
' FileOpen a UTF-8 copy of it; every other call goes on to the library unchanged. Input, LineInput
' and FileClose stay the library's own.
Friend Module FileOpenStandIn
    Public Sub FileOpen(ByVal FileNumber As Integer, ByVal FileName As String, ByVal Mode As OpenMode)
        If Mode <> OpenMode.Input OrElse Type.GetType("Mono.Runtime") Is Nothing Then
            Microsoft.VisualBasic.FileSystem.FileOpen(FileNumber, FileName, Mode)
            Exit Sub
        End If
        Dim Copy As String = System.IO.Path.GetTempFileName()
        Try
            System.IO.File.WriteAllText(Copy, System.IO.File.ReadAllText(FileName, System.Text.Encoding.Default), New System.Text.UTF8Encoding(False))
            Microsoft.VisualBasic.FileSystem.FileOpen(FileNumber, Copy, Mode)
        Finally
            ' The library holds the copy open; its data stays readable until FileClose.
            System.IO.File.Delete(Copy)
        End Try
    End Sub
End Module
