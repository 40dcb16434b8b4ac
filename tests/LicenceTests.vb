''' <summary>
''' Registration, trial and version check (issue 10) as an unregistered user. Tests only set the
''' stored first-start date and the update location, and put them back; none makes the program
''' registered.
''' </summary>
Public Class LicenceTests
    Private Shared ReadOnly DayText As Func(Of Integer, String) = Function(N) Today.AddDays(N).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)

    ' Runs Act on the UI thread with a stored setting replaced, then puts the old value back.
    Private Shared Sub WithSetting(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal Act As Action)
        Dim Old As String = GetSetting(ProjectSubFolder, Section, Key, vbNullChar)
        SaveSetting(ProjectSubFolder, Section, Key, Value)
        Try
            UI.Run(Act)
        Finally
            If Old = vbNullChar Then DeleteSetting(ProjectSubFolder, Section, Key) Else SaveSetting(ProjectSubFolder, Section, Key, Old)
            UI.Run(Sub() GetID())
        End Try
    End Sub

    ' The next dialog is an InputBox: type S and press OK.
    Private Shared Sub Type(ByVal S As String)
        UI.OnDialog(Of Form)(
            Sub(F)
                For Each C As Control In F.Controls
                    If TypeOf C Is TextBox Then C.Text = S
                Next
                For Each C As Control In F.Controls
                    If TypeOf C Is Button AndAlso C.Text = "OK" Then CType(C, Button).PerformClick()
                Next
            End Sub)
    End Sub

    Private Shared Sub Begin()
        UI.Start()
        UI.Reset()
    End Sub

    Private Shared Function VersionFile(ByVal V As String) As String
        Dim P As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(P, V & vbCrLf)
        Return New Uri(P).AbsoluteUri
    End Function

    <Fact>
    Public Sub CaptionAndVersionShowTheUnregisteredUser()
        Begin()
        WithSetting("User", "FirstDate", DayText(0),
            Sub()
                GetID()
                Assert.False(RightUserF Or UsableA Or ServerF)
                Assert.True(UsableB)
                Assert.Equal("未登録ユーザー", UserName)
                Assert.Contains("【未登録ユーザー様】", UI.Main.Text)
                UI.Reply(DialogResult.OK)
                UI.Main.mnuHelpVersion.PerformClick()
            End Sub)
        Assert.Single(UI.Messages)
        Assert.Contains("時間番  Ver" & FileVer, UI.Messages(0))
        Assert.Contains("未登録ユーザー 様", UI.Messages(0))
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedByTheLicenceServerAndEmptyFieldsAreCaught()
        Begin()
        Type("") : UI.Reply(DialogResult.OK)
        Type("山田太郎") : Type("") : UI.Reply(DialogResult.OK)
        Type("山田太郎") : Type("ABCD-EFGH-1234") : UI.Reply(DialogResult.OK)
        UI.Run(Sub()
                   For i = 1 To 3 : UI.Main.mnuHelpResist.PerformClick() : Next
               End Sub)
        Assert.Empty(UI.Unexpected)
        Assert.Equal({"ユーザー名が入力されていません。", "製品キーが入力されていません。"}, UI.Messages.GetRange(0, 2))
        Assert.StartsWith("製品の登録ができませんでした。", UI.Messages(2))
        Assert.Contains("受け付けません", UI.Messages(2))
        Assert.False(UI.Get(Function() RightUserF Or UsableA))
        Assert.Contains("【未登録ユーザー様】", UI.Get(Function() UI.Main.Text))
        Assert.Equal("", GetSetting(ProjectSubFolder, "User", "Name", ""))
    End Sub

    <Fact>
    Public Sub AStoredNameAndKeyDoNotRegisterWithoutTheLicenceServer()
        Begin()
        WithSetting("User", "Key", "ABCD-EFGH-1234",
            Sub()
                SaveSetting(ProjectSubFolder, "User", "Name", "山田太郎")
                GetID()
                SaveSetting(ProjectSubFolder, "User", "Name", "")
                Assert.False(RightUserF Or UsableA)
                Assert.Equal("未登録ユーザー", UserName)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewAssignmentIsAllowedInTheTrialAndRefusedAfterIt()
        Begin()
        ' 新規割付 as its menu item runs it; the first day past the trial is day 30.
        Dim TryNew = Sub()
                         GetID()
                         GetType(FormMain).GetMethod("MenuMTry_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(UI.Main, {UI.Main.mnuTryNew, EventArgs.Empty})
                     End Sub
        Dim Shown As Boolean
        UI.OnDialog(Of FormAssignPause)(Sub(F)
                                            Shown = True
                                            F.DialogResult = DialogResult.Cancel
                                        End Sub)
        WithSetting("User", "FirstDate", DayText(-29), TryNew)
        Assert.True(Shown)
        Assert.Empty(UI.Messages)
        UI.Reply(DialogResult.OK)
        WithSetting("User", "FirstDate", DayText(-30), TryNew)
        Assert.Equal({"試用期間を過ぎたため、コマの新規割付はできません。"}, UI.Messages)
        ' A first-start date in the future or unreadable is no trial either.
        For Each S In {DayText(1), "abc"}
            WithSetting("User", "FirstDate", S, Sub()
                                                    GetID()
                                                    Assert.False(UsableB Or UsableA)
                                                End Sub)
        Next
    End Sub

    <Fact>
    Public Sub VersionCheckReportsTheNewestVersionOrThatThereIsNone()
        Begin()
        Dim Stub As String = New Uri(IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "TTVersion.txt"))).AbsoluteUri
        UI.Reply(DialogResult.No)
        WithSetting("VerUp", "VerUpURL", VersionFile("9.99"), AddressOf UI.Main.mnuHelpVerUp.PerformClick)
        Assert.Equal("最新版 Ver9.99 があります（お使いのバージョンは Ver" & FileVer & "）。" & vbCrLf & "ホームページを開きますか？", UI.Messages.Single)
        UI.Reset() : UI.Reply(DialogResult.OK)
        WithSetting("VerUp", "VerUpURL", Stub, AddressOf UI.Main.mnuHelpVerUp.PerformClick)
        Assert.Equal("最新版は Ver8.13 です。" & vbCrLf & "お使いのバージョン（Ver" & FileVer & "）は最新です。", UI.Messages.Single)
        UI.Reset() : UI.Reply(DialogResult.OK)
        WithSetting("VerUp", "VerUpURL", Stub & ".none", AddressOf UI.Main.mnuHelpVerUp.PerformClick)
        Assert.StartsWith("最新版の情報を取得できませんでした。", UI.Messages.Single)
        ' The start check stays silent when nothing is new or the source can't be read.
        UI.Reset()
        WithSetting("VerUp", "VerUpURL", Stub, Sub() VerUp(True))
        WithSetting("VerUp", "VerUpURL", Stub & ".none", Sub() VerUp(True))
        Assert.Empty(UI.Messages)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub StartCheckRunsOnlyWhenItsMenuItemIsChecked()
        Begin()
        Dim Was As String = GetSetting(ProjectSubFolder, "VerUp", "StartVerUpF", "True")
        ' Two clicks of 起動時に最新版を確認 go through both states, each saved at once.
        WithSetting("VerUp", "VerUpURL", VersionFile("9.99"),
            Sub()
                For i = 1 To 2
                    Dim N As Integer = UI.Messages.Count
                    UI.Main.mnuHelpStartVerUp.PerformClick()
                    Dim C As Boolean = UI.Main.mnuHelpStartVerUp.Checked
                    Assert.Equal(C.ToString, GetSetting(ProjectSubFolder, "VerUp", "StartVerUpF", ""))
                    If C Then UI.Reply(DialogResult.No)
                    StartVerUp()
                    Assert.Equal(If(C, 1, 0), UI.Messages.Count - N)
                Next
            End Sub)
        SaveSetting(ProjectSubFolder, "VerUp", "StartVerUpF", Was)
        UI.Run(Sub() UI.Main.mnuHelpStartVerUp.Checked = CBool(Was))
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
