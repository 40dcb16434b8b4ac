Option Strict Off
Option Explicit On

Partial Module VBAll
    ''' <summary>
    ''' UsableA holds only for a confirmed registration, while UsableB also holds during the trial.
    ''' Both are set in SetUsable.
    ''' </summary>
    Public UsableA As Boolean
    Public UsableB As Boolean
    Public RightUserF As Boolean
    Public ServerF As Boolean
    Public UserName As String

    ' 試用期間（初回起動日から）
    Private Const TrialDays As Integer = 30
    Private Const DateForm As String = "yyyy/MM/dd"

    ' 起動時: 登録と初回起動日を読み、使用できる範囲を決める
    ' A stored registration counts only when the licence server confirms it.
    Public Sub GetID()
        Dim N As String = GetSetting(ProjectSubFolder, "User", "Name", "")
        Dim K As String = GetSetting(ProjectSubFolder, "User", "Key", "")
        Dim Msg As String = Nothing
        ServerF = False
        ' AndAlso skips the server call when no name is stored. The server's message is not shown
        ' at start-up.
        RightUserF = N <> "" AndAlso LicenceServer.Check(ProductID, N, K, Msg)
        SetUsable(N)
    End Sub

    Private Sub SetUsable(ByVal N As String)
        UserName = If(RightUserF, N, "未登録ユーザー")
        UsableA = RightUserF
        ' OrElse skips InTrial for registered users, so FirstDate is never written for them.
        UsableB = RightUserF OrElse InTrial()
    End Sub

    ' The first start stores today; an unreadable or future date is outside the trial.
    Private Function InTrial() As Boolean
        Dim S As String = GetSetting(ProjectSubFolder, "User", "FirstDate", "")
        Dim D As Date
        ' The first call stores today's date in invariant "yyyy/MM/dd", and later calls count from
        ' that stored day.
        If S = "" Then
            S = Today.ToString(DateForm, Globalization.CultureInfo.InvariantCulture)
            SaveSetting(ProjectSubFolder, "User", "FirstDate", S)
        End If
        If Not Date.TryParseExact(S, DateForm, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, D) Then Return False
        Dim Days As Integer = (Today - D).Days
        ' Days 0 to 29 are inside the trial. On the 30th day after the first start, Days=30, which
        ' is outside. A stored date after today gives negative Days, which is also outside.
        Return Days >= 0 And Days < TrialDays
    End Function

    ' 製品の登録: ユーザー名と製品キーをライセンスサーバーに送る
    Public Sub InputProduct()
        Dim N As String = Trim(InputBox("ユーザー名を入力してください。", "製品の登録"))
        ' Cancelling the InputBox returns "", so it is treated the same as an empty entry.
        If N = "" Then MsgOkE("ユーザー名が入力されていません。") : Exit Sub
        Dim K As String = Trim(InputBox("製品キーを入力してください。", "製品の登録"))
        If K = "" Then MsgOkE("製品キーが入力されていません。") : Exit Sub
        Dim Msg As String = Nothing
        ' Name and key are saved only after the server accepts them. A refusal leaves the stored
        ' registration as it was.
        If Not LicenceServer.Check(ProductID, N, K, Msg) Then
            MsgOkE("製品の登録ができませんでした。" & vbCrLf & Msg)
            Exit Sub
        End If
        SaveSetting(ProjectSubFolder, "User", "Name", N)
        SaveSetting(ProjectSubFolder, "User", "Key", K)
        RightUserF = True
        SetUsable(N)
        MsgOkI("製品の登録が完了しました。")
    End Sub

    ' 製品の取消
    Public Sub InputRemoveNo()
        If MsgYesNo("製品の登録を取り消しますか？") <> vbYes Then Exit Sub
        ' FirstDate is kept, so SetUsable("") falls back to the trial counted from the original
        ' first start; clearing the registration does not restart the trial.
        SaveSetting(ProjectSubFolder, "User", "Name", "")
        SaveSetting(ProjectSubFolder, "User", "Key", "")
        RightUserF = False
        SetUsable("")
    End Sub

    Public Sub DisplayVersion()
        MsgOkI(AppName & "  Ver" & FileVer & vbCrLf & vbCrLf & UserName & " 様")
    End Sub

    ' 最新版の確認: 設定 VerUp/VerUpURL の場所から最新版の番号を読む（既定はプログラムの横の TTVersion.txt）
    ' F = True (start check): silent unless a newer version is found.
    Public Sub VerUp(ByVal F As Boolean)
        Dim NewVer As String = ""
        Try
            ' Without a VerUpURL setting, the default is the file URI of TTVersion.txt in the
            ' program folder, which WebClient reads like a web address.
            Dim URL As String = GetSetting(ProjectSubFolder, "VerUp", "VerUpURL", New Uri(IO.Path.Combine(SysPath, "TTVersion.txt")).AbsoluteUri)
            Using WC As New Net.WebClient
                ' The first line that is neither blank nor a ' comment holds the version.
                For Each L As String In WC.DownloadString(URL).Split(New Char() {vbCr, vbLf})
                    L = Trim(L)
                    If L <> "" And Not L.StartsWith("'") Then NewVer = L : Exit For
                Next
            End Using
            ' Throwing sends an empty version file to the same Catch as a failed download. With F
            ' set, both are silent.
            If NewVer = "" Then Throw New FormatException("バージョン番号がありません。")
        Catch ex As Exception
            If Not F Then MsgOkE("最新版の情報を取得できませんでした。" & vbCrLf & ex.Message)
            Exit Sub
        End Try
        ' Val reads the leading number of each string, so the comparison is numeric: "9.1" counts
        ' as newer than "8.12". An equal version counts as up to date.
        If Val(NewVer) > Val(FileVer) Then
            If MsgYesNo("最新版 Ver" & NewVer & " があります（お使いのバージョンは Ver" & FileVer & "）。" & vbCrLf & "ホームページを開きますか？") = vbYes Then
                ' Without a browser on the host the start would end here, so the failure is only told.
                Try
                    FormMain.mnuHomePage.PerformClick()
                Catch ex As Exception
                    MsgOkE("ホームページを開けませんでした。" & vbCrLf & ex.Message)
                End Try
            End If
        ElseIf Not F Then
            MsgOkI("最新版は Ver" & NewVer & " です。" & vbCrLf & "お使いのバージョン（Ver" & FileVer & "）は最新です。")
        End If
    End Sub

    ' 起動時に最新版を確認（メニューのチェックに従う）
    Public Sub StartVerUp()
        ' VerUp(True) reports only a newer version, so a failed check at start-up shows nothing.
        If FormMain.mnuHelpStartVerUp.Checked Then VerUp(True)
    End Sub
End Module
