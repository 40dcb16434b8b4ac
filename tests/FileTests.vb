''' <summary>
''' Timetable files: save and open .ttd and .ttm (LoadTTVer8 mirrors SaveTTX), the old *.tt1 data
''' files (LoadTTVer5) and files the loader cannot read.
''' </summary>
Public Class FileTests
    Private Shared Function TempName(ByVal Name As String) As String
        Return System.IO.Path.Combine(System.IO.Path.GetTempPath(), "FileTests_" & Name)
    End Function

    ''' <summary>ファイル > 開く, choosing F in the file dialog (Mono's, filled in as a user does); the
    ''' message boxes that follow get the Replies.</summary>
    Private Shared Sub OpenByMenu(ByVal F As String, ByVal ParamArray Replies() As DialogResult)
        UI.OnFileDialog(UI.Main.OpenFileDialog1, F)
        For Each R As DialogResult In Replies : UI.Reply(R) : Next
        UI.Run(Sub() UI.Main.mnuFileOpen.PerformClick())
    End Sub

    ''' <summary>Opens F from the recent-file list of the ファイル menu.</summary>
    Private Shared Sub OpenRecent(ByVal F As String)
        UI.Run(Sub() UI.Main.MenuFile.DropDownItems("mnuFileName" & Array.IndexOf(UserFileName, F)).PerformClick())
    End Sub

    ''' <summary>A small school with Japanese names on every sheet but the lesson sheet.</summary>
    Private Shared Sub EnterData()
        Dim T(,) As String = {{"山田太郎", "", "", "5", "3", "1"}, {"鈴木花子", "", "12", "", "", ""}}
        Dim C(,) As String = {{"１年１組", "", "1", "", ""}, {"１年２組", "", "1", "", "23"}}
        DNT = 2 : DNC = 2
        For I As Integer = 1 To 2
            For J As Integer = 1 To 6 : DataT(I, J) = T(I - 1, J - 1) : Next
            For J As Integer = 1 To 5 : DataC(I, J) = C(I - 1, J - 1) : Next
        Next
        DNS = 2 : DataS(1, 1) = "国語" : DataS(2, 1) = "数学" : DataS(2, 3) = "理数"
        DNF = 1 : DataF(1, 1) = "理科室" : DataF(1, 2) = "02" : DataF(1, 3) = "61" : DataF(1, 4) = "同分類禁止"
        DNR = 1 : DataR(1, 1) = "選択１" : DataR(1, 2) = "１年１組" : DataR(1, 3) = "１年２組"
        DNL = 1 : DataL(1, 1) = "国語" : DataL(1, 2) = "数学"
        DNB = 1 : DataB(1) = "音楽選択"
        DNH = 1 : DataH(1) = "実験"
        UnitGN = 1 : UnitName(1) = "１年" : UnitS = 2 : UnitG = 1 : UnitD(1, 1) = 4 : UnitD(2, 1) = 3
        HTitle1 = "令和７年度" : HTitle2 = "前期" : HMark = "印"
        HourNameX = "１限,２限,３限,４限,５限,６限"
        ' The lessons are typed into the コマデータ sheet that is open from the start.
        Dim A(,) As String = {{"山田太郎", "国語", "１年１組", "4", "", "", "", ""},
                              {"鈴木花子", "数学", "１年２組", "3", "", "理科室", "実験", ""}}
        With FormDataA(FormNoA)
            For I As Integer = 0 To 1
                For J As Integer = 0 To 7 : .DataGridView1.Rows(I).Cells(J).Value = A(I, J) : Next
            Next
            .ChangeF = True
        End With
    End Sub

    ''' <summary>時間割作成へ, sorting the lessons into assignment order and making no timetable yet.</summary>
    Private Shared Sub ToMain()
        UI.Reply(DialogResult.Yes) 'コマデータが割付順になっていません。…実行してもいいですか？
        UI.Reply(DialogResult.No) '［新規割付］を実行しますか？
        UI.Run(Sub() UI.Main.mnuToMain.PerformClick())
    End Sub

    ''' <summary>Saves the loaded state again under another name: a loader that reads every field
    ''' into its own variable gives the same bytes.</summary>
    Private Shared Sub AssertSavesTheSame(ByVal F As String)
        Dim F2 As String = TempName("again" & System.IO.Path.GetExtension(F))
        Dim Keep As String = FileName
        FileName = F2 : SaveTTX() : FileName = Keep
        Assert.True(OkF)
        Assert.Equal(System.IO.File.ReadAllBytes(F), System.IO.File.ReadAllBytes(F2))
    End Sub

    <Fact>
    Public Sub DataFileComesBackAfterRestartByMenuAndRecentList()
        Dim F As String = TempName("data.ttd")
        UI.Fresh()
        UI.Run(Sub()
                   EnterData()
                   FileName = F
                   UI.Main.mnuFileSave.PerformClick()
                   Assert.False(WriteF)
               End Sub)
        UI.Restart()
        UI.Run(Sub() ClearTT1())
        OpenByMenu(F)
        UI.Run(Sub()
                   Assert.Equal(cModeData, ModeNo)
                   Assert.EndsWith("FileTests_data.ttd", UI.Main.Text)
                   Assert.Equal("鈴木花子", FormDataA(FormNoA).DataGridView1.Rows(1).Cells(0).Value)
                   Assert.Equal("実験", FormDataA(FormNoA).DataGridView1.Rows(1).Cells(6).Value)
                   Assert.Equal("山田太郎", DataT(1, 1))
                   Assert.Equal("1", DataT(1, 6))
                   Assert.Equal("同分類禁止", DataF(1, 4))
                   Assert.Equal("１限", HourName(1))
                   AssertSavesTheSame(F)
                   ClearTT1()
               End Sub)
        OpenRecent(F)
        UI.Run(Sub()
                   Assert.Equal(F, FileName)
                   Assert.Equal("１年２組", DataC(2, 1))
                   Assert.Equal("音楽選択", DataB(1))
                   Assert.Equal(3, UnitD(2, 1))
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub TimetableFileReopensWithItsTablesAndMode()
        Dim F As String = TempName("table.ttm"), F3 As String = TempName("append.ttm")
        UI.Fresh()
        UI.Run(Sub() EnterData())
        ToMain()
        UI.Run(Sub()
                   Assert.Equal(cModeMake, ModeNo)
                   ' What a made and hand-corrected timetable holds. A trial user can't save one
                   ' the engine made in this session, so it is set here: the display order 1..N
                   ' that 新規割付 starts with, lesson 1 fixed on 月２, lesson 2 unplaced.
                   For I As Integer = 1 To 2 : TNo(I) = I : TP(I) = I : CNo(I) = I : CP(I) = I : FNo(I) = I : FP(I) = I : Next
                   TTable(1, 1, 2) = 20001 : CTable(1, 1, 2) = 20001 : FTable(1, 1, 2) = 10000 : ETable(1, 1, 2) = 3
                   NX = 2 : IPause = 1 : NUpKoma = 1 : UpKoma(1) = 2
                   FormLabelA(pLabelT).DoMark(1, 2)
                   FormLabelA(pLabelC).DoMark(2, 5)
                   FormLabelA(pLabelT).DoMoveLabel(2, 2, 1)
                   TSepa(2) = 1 : CSepa(1) = 1
                   FileName = F
                   UI.Main.mnuFileSave.PerformClick()
                   Assert.True(OkF)
                   UI.Main.mnuAddData.PerformClick()
                   Assert.Equal(cModeAppend, ModeNo)
                   FileName = F3
                   UI.Main.mnuFileSave.PerformClick()
                   Assert.True(OkF)
               End Sub)
        OpenByMenu(F)
        UI.Run(Sub()
                   Assert.Equal(cModeMake, ModeNo)
                   Assert.True(ExistTableF)
                   Assert.True(UI.Forms.FormModifyT.LoadF)
                   Assert.Equal("山田太郎", TName(1))
                   Assert.Equal(20001, TTable(1, 1, 2))
                   Assert.Equal(3L, ETable(1, 1, 2))
                   Assert.Equal(1, NUpKoma) : Assert.Equal(2, UpKoma(1))
                   Assert.Equal(2, TMark(1)) : Assert.Equal(5, CMark(2))
                   Assert.Equal(2, TNo(1)) : Assert.Equal(1, TNo(2)) : Assert.Equal(1, TP(2)) : Assert.Equal(2, TP(1))
                   Assert.Equal(0, TSepa(1)) : Assert.Equal(1, TSepa(2)) : Assert.Equal(1, CSepa(1))
                   Assert.Equal(5, TPara(1, 0)) : Assert.Equal(1, BunruiP(1))
                   AssertSavesTheSame(F)
               End Sub)
        UI.Reply(DialogResult.OK) '［データの追加］の途中です。
        OpenRecent(F3)
        UI.Run(Sub()
                   Assert.Equal(cModeAppend, ModeNo)
                   Assert.True(FormDataA(FormNoA).LoadF)
                   AssertSavesTheSame(F3)
               End Sub)
        Assert.Contains(UI.Messages, Function(M) M.Contains("データの追加］の途中です"))
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub OldDataFileOpensAsData()
        ' Fixed-width records in Shift-JIS, as the earlier versions wrote them: names 8 (teacher) or 6
        ' wide, a double-width character counting 2, then a field of NHour (6) per day.
        Dim F As String = TempName("old.tt1")
        System.IO.File.WriteAllText(F, String.Join(vbCrLf, {
            "5", "6", "4", "#FALSE#", "6,6,6,6,5",
            "2", "1-1", "1-2   " & Space(6) & "  *  *",
            "1", "山田    " & "*".PadRight(24) & "     *",
            "2", "国語", "数学",
            "1", "理科室02",
            "2", "山田    国語  1-1   4", "山田    数学  1-2   2 " & Space(6) & "理科室実験11",
            "1", "SenA  1-1   1-2",
            "1", "国語  数学",
            "1", "音楽"}) & vbCrLf, System.Text.Encoding.GetEncoding(932))
        UI.Fresh()
        OpenByMenu(F)
        UI.Run(Sub()
                   Assert.Equal(cModeData, ModeNo)
                   Assert.Equal(TempName("old.ttd"), FileName)
                   Assert.Equal(5, NDay) : Assert.Equal(5, DayHour(5)) : Assert.False(HaisekiF)
                   Assert.Equal("1-2", DataC(2, 1)) : Assert.Equal("2326", DataC(2, 5)) : Assert.Equal("", DataC(1, 5))
                   Assert.Equal("山田", DataT(1, 1)) : Assert.Equal("1156", DataT(1, 3))
                   Assert.Equal("数学", DataS(2, 1))
                   Assert.Equal("理科室", DataF(1, 1)) : Assert.Equal("02", DataF(1, 2))
                   Assert.Equal("数学", FormDataA(FormNoA).DataGridView1.Rows(1).Cells(1).Value)
                   Assert.Equal("1-2", DataA(2, 3)) : Assert.Equal("2", DataA(2, 4)) : Assert.Equal("", DataA(2, 5))
                   Assert.Equal("理科室", DataA(2, 6)) : Assert.Equal("実験", DataA(2, 7)) : Assert.Equal("11", DataA(2, 8))
                   Assert.Equal("1-2", DataR(1, 3)) : Assert.Equal("数学", DataL(1, 2)) : Assert.Equal("音楽", DataB(1))
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub UnreadableFilesGiveTheLoadersMessage()
        Dim F As String = TempName("cut.ttm"), Bad As String = TempName("notes.txt")
        System.IO.File.WriteAllText(Bad, "hello" & vbCrLf)
        UI.Fresh()
        UI.Run(Sub() EnterData())
        ToMain()
        UI.Run(Sub()
                   Assert.Equal(cModeMake, ModeNo)
                   FileName = F
                   UI.Main.mnuFileSave.PerformClick()
               End Sub)
        Dim SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)
        Dim Lines() As String = System.IO.File.ReadAllLines(F, SJIS)
        ReDim Preserve Lines(Lines.Length - 41)
        System.IO.File.WriteAllLines(F, Lines, SJIS)
        OpenByMenu(F, DialogResult.OK)
        UI.Run(Sub()
                   ' The cut-short timetable leaves data mode with the tables cleared.
                   Assert.False(OkF)
                   Assert.Equal(cModeData, ModeNo)
                   Assert.False(ExistTableF)
                   Assert.True(UI.Main.MenuData.Available)
               End Sub)
        Assert.Equal(3, UI.Messages.Count)
        Assert.Empty(UI.Unexpected)
        UI.Fresh() ' (a file dialog answers once per start of the program)
        OpenByMenu(Bad, DialogResult.OK)
        UI.Run(Sub() Assert.False(OkF))
        Assert.Equal(1, UI.Messages.Count)
        Assert.Empty(UI.Unexpected)
        ' An old Ver7 file that ends after its mode is not taken as loaded either.
        Dim Old As String = TempName("cut.tt1")
        System.IO.File.WriteAllText(Old, "7.30,0" & vbCrLf & "1" & vbCrLf, SJIS)
        UI.Fresh()
        OpenByMenu(Old, DialogResult.OK)
        UI.Run(Sub() Assert.False(OkF))
        Assert.Equal(1, UI.Messages.Count)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub FirstStartOpensTheFourSamplesFromTheRecentList()
        UI.Fresh()
        Dim Samples() As String = {"高校サンプル.ttd", "中学サンプル.ttd", "高校サンプル.ttm", "中学サンプル.ttm"}
        ' The program's folder (SysPath) is the test host's here: the build's copies beside TT.exe go there.
        For Each N As String In Samples
            IO.File.Copy(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, N), IO.Path.Combine(UI.Get(Function() SysPath), N), True)
        Next
        For Each N As String In Samples
            Dim F As String = IO.Path.Combine(UI.Get(Function() SysPath), N)
            OpenRecent(F)
            If F.EndsWith(".ttd") Then
                UI.Run(Sub()
                           Assert.Equal({cModeData, 8}, {ModeNo, DNT})
                           Assert.InRange(DNA, 29, 32)
                           Assert.Equal(DataA(1, 1), FormDataA(FormNoA).DataGridView1.Rows(0).Cells(0).Value)
                       End Sub)
            Else
                ' Saved before 新規割付: the program waits in timetable mode with no table windows, also when
                ' the first one's table was open, and 新規割付 places every lesson.
                UI.Run(Sub()
                           Assert.Equal({cModeMake, 8}, {ModeNo, NT})
                           Assert.False(UI.Forms.FormModifyC.LoadF)
                       End Sub)
                UI.OnDialog(Of FormAssignPause)(Sub(D) D.btnOK.PerformClick())
                UI.OnDialog(Of FormPara)(Sub(D) D.btnOK.PerformClick())
                UI.Reply(DialogResult.OK)
                UI.Run(Sub() UI.Main.mnuTryNew.PerformClick())
                Assert.Matches("割付率は (\d+)/\1 コマ", UI.Messages(UI.Messages.Count - 1))
                UI.Run(Sub() WriteF = False)
            End If
        Next
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
