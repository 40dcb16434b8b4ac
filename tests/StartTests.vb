''' <summary>
''' After a fresh start, checks on the UI thread that the program is in data mode, with sheet
''' FormNoA loaded and active and the main window's title prefix.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub StartsInDataModeWithTheLessonSheet()
        UI.Fresh()
        UI.Run(Sub()
                   Assert.Equal(cModeData, ModeNo)
                   Assert.True(FormDataA(FormNoA).LoadF)
                   Assert.Same(FormDataA(FormNoA), UI.Main.ActiveMdiChild)
                   Assert.StartsWith("時間番【", UI.Main.Text)
               End Sub)
    End Sub
End Class
