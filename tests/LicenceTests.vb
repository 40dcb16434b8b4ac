''' <summary>
''' Registration, trial and version check as an unregistered user. Tests only set the
''' stored first-start date and the update location, and put them back; none makes the program
''' registered.
''' </summary>
Public Class LicenceTests
    Private Shared Function DayText(ByVal N As Integer) As String
        Return Today.AddDays(N).ToString("yyyy/MM/dd", Globalization.CultureInfo.InvariantCulture)
    End Function

    ' Runs Act with a stored setting replaced, then puts the old value back and reads it anew.
    Private Shared Sub WithSetting(ByVal Section As String, ByVal Key As String, ByVal Value As String, ByVal Act As Action)
        Dim Old As String = GetSetting(ProjectSubFolder, Section, Key, vbNullChar)
        SaveSetting(ProjectSubFolder, Section, Key, Value)
        Try
            Act()
        Finally
            If Old = vbNullChar Then DeleteSetting(ProjectSubFolder, Section, Key) Else SaveSetting(ProjectSubFolder, Section, Key, Old)
            UI.Run(Sub() GetID())
        End Try
    End Sub

    ' UI.Start returns once FormMain is visible, which under Mono is before its Load has ended;
    ' a call through the UI thread waits for that end.
    Private Shared Sub Begin()
        UI.Fresh()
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

    Private Shared Function VersionFile(ByVal V As String) As String
        Dim P As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(P, V & vbCrLf)
        Return New Uri(P).AbsoluteUri
    End Function

    Private Shared Sub Click(ByVal M As ToolStripMenuItem)
        UI.Run(Sub() M.PerformClick())
    End Sub

    <Fact>
    Public Sub CaptionAndVersionShowTheUnregisteredUser()
        Begin()
        Assert.Contains("【未登録ユーザー様】", UI.Get(Function() UI.Main.Text))
        Assert.False(UI.Get(Function() RightUserF Or UsableA Or ServerF))
        UI.Reply(DialogResult.OK)
        Click(UI.Main.mnuHelpVersion)
        Assert.Equal("時間番  Ver" & FileVer & vbCrLf & vbCrLf & "未登録ユーザー 様", UI.Messages.Single)
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedByTheLicenceServerAndEmptyFieldsAreCaught()
        Begin()
        Type("") : UI.Reply(DialogResult.OK)
        Type("山田太郎") : Type("") : UI.Reply(DialogResult.OK)
        Type("山田太郎") : Type("ABCD-EFGH-1234") : UI.Reply(DialogResult.OK)
        For i = 1 To 3 : Click(UI.Main.mnuHelpResist) : Next
        Assert.Empty(UI.Unexpected)
        Assert.Equal({"ユーザー名が入力されていません。", "製品キーが入力されていません。"}, UI.Messages.GetRange(0, 2))
        Assert.Equal("製品の登録ができませんでした。" & vbCrLf & "ライセンスサーバー（代替）は登録を受け付けません。", UI.Messages(2))
        Assert.False(UI.Get(Function() RightUserF Or UsableA))
        Assert.Contains("【未登録ユーザー様】", UI.Get(Function() UI.Main.Text))
        Assert.Equal("", GetSetting(ProjectSubFolder, "User", "Name", ""))
    End Sub

    <Fact>
    Public Sub AStoredNameAndKeyDoNotRegisterWithoutTheLicenceServer()
        Begin()
        WithSetting("User", "Name", "山田太郎",
            Sub()
                WithSetting("User", "Key", "ABCD-EFGH-1234",
                    Sub()
                        UI.Restart()
                        Assert.False(UI.Get(Function() RightUserF Or UsableA))
                        Assert.Contains("【未登録ユーザー様】", UI.Get(Function() UI.Main.Text))
                    End Sub)
            End Sub)
    End Sub

    <Fact>
    Public Sub NewAssignmentIsAllowedInTheTrialAndRefusedAfterIt()
        Begin()
        ' 新規割付 as its menu item runs it, after a start on the given first-start date.
        Dim TryNew = Sub()
                         UI.Restart()
                         UI.Run(Sub() GetType(FormMain).GetMethod("MenuMTry_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(UI.Main, {UI.Main.mnuTryNew, EventArgs.Empty}))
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
        Assert.Empty(UI.Unexpected)
        ' A first-start date in the future or unreadable is no trial either.
        For Each S In {DayText(1), "abc"}
            WithSetting("User", "FirstDate", S, Sub() Assert.False(UI.Get(Function()
                                                                              GetID()
                                                                              Return UsableB Or UsableA
                                                                          End Function)))
        Next
    End Sub

    <Fact>
    Public Sub VersionCheckReportsTheNewestVersionOrThatThereIsNone()
        Begin()
        Dim Stub As String = New Uri(IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "stubs", "TTVersion.txt"))).AbsoluteUri
        UI.Reply(DialogResult.No)
        ' Versions are compared as numbers: 10.00 is newer than 8.13.
        WithSetting("VerUp", "VerUpURL", VersionFile("10.00"), Sub() Click(UI.Main.mnuHelpVerUp))
        Assert.Equal("最新版 Ver10.00 があります（お使いのバージョンは Ver" & FileVer & "）。" & vbCrLf & "ホームページを開きますか？", UI.Messages.Single)
        UI.Reset() : UI.Reply(DialogResult.OK)
        WithSetting("VerUp", "VerUpURL", Stub, Sub() Click(UI.Main.mnuHelpVerUp))
        Assert.Equal("最新版は Ver8.13 です。" & vbCrLf & "お使いのバージョン（Ver" & FileVer & "）は最新です。", UI.Messages.Single)
        UI.Reset() : UI.Reply(DialogResult.OK)
        WithSetting("VerUp", "VerUpURL", Stub & ".none", Sub() Click(UI.Main.mnuHelpVerUp))
        Assert.StartsWith("最新版の情報を取得できませんでした。", UI.Messages.Single)
        ' The start check stays silent when nothing is new or the source can't be read.
        UI.Reset()
        WithSetting("VerUp", "VerUpURL", Stub, Sub() UI.Run(Sub() VerUp(True)))
        WithSetting("VerUp", "VerUpURL", Stub & ".none", Sub() UI.Run(Sub() VerUp(True)))
        Assert.Empty(UI.Messages)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub StartCheckRunsOnlyWhenItsMenuItemIsChecked()
        Begin()
        WithSetting("VerUp", "StartVerUpF", "True",
            Sub()
                WithSetting("VerUp", "VerUpURL", VersionFile("9.99"),
                    Sub()
                        UI.Restart(Sub() UI.Reply(DialogResult.No))
                        Dim Limit As Date = Now.AddSeconds(20)
                        Do While UI.Messages.Count = 0 And Now < Limit : Threading.Thread.Sleep(50) : Loop
                        Assert.StartsWith("最新版 Ver9.99 があります", UI.Messages.Single)
                        ' Unchecking 起動時に最新版を確認 is kept, and the next start does not check.
                        Click(UI.Main.mnuHelpStartVerUp)
                        UI.Restart()
                        Assert.False(UI.Get(Function() UI.Main.mnuHelpStartVerUp.Checked))
                        Assert.Single(UI.Messages)
                    End Sub)
            End Sub)
        UI.Restart()
        UI.Run(Sub() Application.DoEvents())
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
