''' <summary>
''' Checks behaviour that must hold across quits and fresh starts. Stored settings come back after a
''' restart, and their defaults return once the settings file is gone. A closed data sheet's bounds
''' and column width return with it. The input-assist dialog lines its boxes up with the caption and
''' keeps its number box in range. Both timetable extensions open with the program.
''' </summary>
Public Class VBAllTests
    Private Shared Sub Leave(ByVal C As Control)
        ' OnLeave is protected, so reflection calls it to run the control's Leave handlers, as
        ' when focus moves away; the number box is checked there.
        GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(C, New Object() {EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub SettingsSurviveARestartAndDefaultsApplyWithoutTheSettingsFile()
        UI.Fresh()
        UI.Run(Sub()
                   LenT = 5
               End Sub)
        UI.Restart()
        UI.Run(Sub()
                   Assert.Equal(5, LenT)
                   ' LenDT is expected to come back equal to the LenT stored before the quit.
                   Assert.Equal(5, LenDT)
               End Sub)
        ' With the settings file deleted between quit and start, LenT falls back to its default of
        ' 8.
        UI.Restart(Sub() IO.File.Delete(IO.Path.Combine(LocalAppDataPath, "TT.dat")))
        UI.Run(Sub()
                   Assert.Equal(8, LenT)
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub ADataSheetComesBackInItsPlaceAfterARestart()
        UI.Fresh()
        UI.Run(Sub()
                   UI.Main.mnuDataT.PerformClick()
                   With FormDataA(FormNoT)
                       .Bounds = New Rectangle(37, 23, 301, 222)
                       .DataGridView1.Columns(0).Width = 111
                       ' Close only hides the sheet here, so the quit can still store its bounds
                       ' and column width.
                       .Close()
                       Assert.False(.Visible)
                   End With
               End Sub)
        UI.Restart()
        UI.Run(Sub()
                   UI.Main.mnuDataT.PerformClick()
                   With FormDataA(FormNoT)
                       Assert.Equal(New Rectangle(37, 23, 301, 222), .Bounds)
                       Assert.Equal(111, .DataGridView1.Columns(0).Width)
                   End With
               End Sub)
    End Sub

    <Fact>
    Public Sub InputAssistPlacesItsBoxesOverThePlaceholdersAndKeepsNumbersInRange()
        UI.Fresh()
        UI.Run(Sub()
                   UI.Main.mnuDataAssist.PerformClick()
                   With UI.Forms.FormInputKoma
                       ' Both day and period boxes sit on the caption's line, in the order of its runs.
                       Assert.InRange(.cmbFixD.Left, .lblFix1.Left + 1, .cmbFixH.Left - 1)
                       Assert.InRange(.cmbFixH.Left, .cmbFixD.Left + 1, .lblFix1.Right)
                       ' The day box's vertical centre must be within one pixel of the caption's.
                       Assert.InRange(.cmbFixD.Top + .cmbFixD.Height \ 2 - (.lblFix1.Top + .lblFix1.Height \ 2), -1, 1)
                       ' The entry 150 clamps to 99 and 0 clamps to 1, each with a message. An
                       ' empty entry becomes 99 without one.
                       .cmbNT.Text = "150" : Leave(.cmbNT)
                       Assert.Equal("99", .cmbNT.Text)
                       .cmbNT.Text = "0" : Leave(.cmbNT)
                       Assert.Equal("1", .cmbNT.Text)
                       .cmbNT.Text = "" : Leave(.cmbNT)
                       Assert.Equal("99", .cmbNT.Text)
                       .Close()
                   End With
               End Sub)
        ' Messages keeps each message box's text in order, so exactly two out-of-range messages
        ' were shown.
        Assert.Equal(New String() {ErrOutNum, ErrOutNum}, UI.Messages.ToArray)
    End Sub

    <Fact>
    Public Sub TimetableFilesAreAssociatedWithTheProgram()
        UI.Fresh()
        For Each Ext In {".ttd", ".ttm"}
            ' The extension's default value names the ProgID. Its open command must pass the
            ' chosen file, quoted, to TT.exe.
            Dim ProgID = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\" & Ext).GetValue("")
            Dim Command = CStr(Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\" & ProgID & "\shell\open\command").GetValue(""))
            Assert.Contains("TT.exe"" ""%1""", Command)
        Next
    End Sub
End Class
