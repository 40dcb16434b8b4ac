Public Class MainTests
    <Fact>
    Public Sub BasicConditionsSetDaysAndPeriodsAndRefuseADayWithTooManyPeriods()
        UI.Reset()
        Dim Saved = UI.Get(Function() New Integer() {NDay, NHour, LunchP})
        ' One period a day is fewer than the six each day has: refused, and キャンセル keeps all.
        UI.OnDialog(Of FormCond)(Sub(F)
                                     F.cmbHour.SelectedIndex = 0
                                     F.btnOK.PerformClick()
                                     Assert.True(F.Visible)
                                     F.btnCancel.PerformClick()
                                 End Sub)
        UI.Run(Sub() UI.Main.mnuDataIni.PerformClick())
        Assert.Equal(New String() {"月曜日の授業時数が範囲外です。"}, UI.Messages.ToArray)
        UI.OnDialog(Of FormCond)(Sub(F)
                                     F.cmbDay.SelectedIndex = 4
                                     F.cmbHour.SelectedIndex = 6
                                     F.cmbLunch.SelectedIndex = 2
                                     F.btnOK.PerformClick()
                                 End Sub)
        UI.Run(Sub()
                   Assert.Equal(6, NHour)
                   UI.Main.mnuDataIni.PerformClick()
                   Assert.Equal(5, NDay)
                   Assert.Equal(7, NHour)
                   Assert.Equal(3, LunchP)
                   Assert.True(UI.Forms.FormCond.ChangedF)
                   NDay = Saved(0) : NHour = Saved(1) : LunchP = Saved(2)
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
