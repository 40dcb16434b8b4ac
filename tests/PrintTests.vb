''' <summary>
''' データの印刷 and 時間割の印刷. Printing goes to the CUPS PDF printer (README), whose
''' files land in ~/PDF; the timetable tables sit behind the registration check, so they are
''' reached through TTP's own print routines only.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Opens a data sheet through its menu, deletes what it holds and pastes the rows (comma
    ''' separated cells) at its first row. 
    ''' </summary>
    Private Shared Sub Paste(ByVal No As Integer, ByVal Rows As String())
        ' Each sheet is opened once per program run: under Mono a sheet activated again does not
        ' tell ActiveFormDataNo.
        UI.Run(Sub()
                   ' Each of the five sheet numbers clicks its own data menu item; any other
                   ' number clicks nothing, and the wait below then runs its full 60 rounds before
                   ' the sheet is cleared and pasted anyway.
                   Select Case No
                       Case FormNoT : UI.Main.mnuDataT.PerformClick()
                       Case FormNoC : UI.Main.mnuDataC.PerformClick()
                       Case FormNoF : UI.Main.mnuDataF.PerformClick()
                       Case FormNoS : UI.Main.mnuDataS.PerformClick()
                       Case FormNoA : UI.Main.mnuDataA.PerformClick()
                   End Select
               End Sub)
        ' Polls up to 60 times at 50 ms, about three seconds, for the sheet to report itself as
        ' ActiveFormDataNo; if it never does, the loop simply ends and FormDataA(No) is used
        ' regardless.
        For K = 1 To 60
            If UI.Get(Function() ActiveFormDataNo) = No Then Exit For
            Threading.Thread.Sleep(50)
        Next
        UI.Run(Sub()
                   With FormDataA(No)
                       ' The selection made here is what mnuDelete empties. The current cell is
                       ' then put on row .IB - 1, a zero-based index, so that the paste starts at
                       ' the sheet's first row instead of wherever the cursor stood.
                       SetSelectCells(.DataGridView1, .IB, 1, .MMax, .JN)
                       UI.Main.mnuDelete.PerformClick()
                       .DataGridView1.CurrentCell = .DataGridView1.Rows(.IB - 1).Cells(0)
                   End With
                   ' Commas become tabs, and a closing CRLF ends the last row. For example,
                   ' {"田中,6", "鈴木,5"} goes to the clipboard as 田中 TAB 6 CRLF 鈴木 TAB 5 CRLF.
                   Clipboard.SetText(String.Join(vbCrLf, Rows).Replace(","c, vbTab) & vbCrLf)
                   UI.Main.mnuPaste.PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Makes N rows with zero-padded names. Teachers(3) gives "教師001,10", "教師002,10" and
    ''' "教師003,10", and Teachers(100) ends with "教師100,10".
    ''' </summary>
    Private Shared Sub Teachers(ByVal N As Integer)
        Dim Rows(N - 1) As String
        For I = 1 To N
            Rows(I - 1) = "教師" & I.ToString("000") & ",10"
        Next
        Paste(FormNoT, Rows)
    End Sub

    ''' <summary>
    ''' Two classes, three teachers, a room, three subjects, 15 lessons; 時間割作成へ, then 新規割付 with
    ''' its dialogs as they come.
    ''' </summary>
    Private Shared Sub MakeTimetable()
        UI.Fresh()
        Paste(FormNoA, {"田中,国語,1-1,4", "鈴木,数学,1-1,3", "佐藤,英語,1-2,4,,LL教室", "田中,国語,1-2,2", "鈴木,数学,1-2,2"})
        Paste(FormNoT, {"田中,6", "鈴木,5", "佐藤,4"})
        Paste(FormNoC, {"1-1,7", "1-2,8"})
        Paste(FormNoF, {"LL教室"})
        Paste(FormNoS, {"国語", "数学", "英語"})
        ' These answers and dialog handlers are all set up before mnuToMain is clicked, because
        ' its click raises the questions while it runs; the answers follow the order of the
        ' questions named beside them.
        UI.Reply(DialogResult.No)   ' データを保存しますか？
        UI.Reply(DialogResult.Yes)  ' 割付順に並べ替え
        UI.Reply(DialogResult.Yes)  ' 新規割付を実行しますか？
        UI.OnDialog(Of FormAssignPause)(Sub(F) F.btnOK.PerformClick())
        UI.OnDialog(Of FormPara)(Sub(F) F.btnOK.PerformClick())
        UI.Reply(DialogResult.OK)   ' 割付率
        UI.Run(Sub() UI.Main.mnuToMain.PerformClick())
        ' The last message is the result of the run. 15/15 is the sum of the lesson counts pasted
        ' above (4 + 3 + 4 + 2 + 2), so every lesson must have been placed.
        Assert.StartsWith("終了しました。" & vbCrLf & "割付率は 15/15", UI.Messages(UI.Messages.Count - 1))
        UI.Reset()
    End Sub

    ''' <summary>A print item of the file menu as the user chooses it (the file menu enables them as it opens).</summary>
    Private Shared Sub FileMenu(ByVal Item As Func(Of ToolStripItem))
        UI.Run(Sub()
                   ' Opening and closing the drop-down lets the file menu enable its print items.
                   ' ToolStripItem.PerformClick does nothing on a disabled item, so without this
                   ' step the click below could be silently lost.
                   UI.Main.MenuFile.ShowDropDown()
                   UI.Main.MenuFile.HideDropDown()
                   Item().PerformClick()
               End Sub)
    End Sub

    Private Shared Sub PrintDataMenu()
        FileMenu(Function() UI.Main.mnuPrintData)
    End Sub

    ''' <summary>Sets FormPrintD's header, paper (A4 portrait) and margins (10 mm).</summary>
    Private Shared Sub Pick(ByVal F As FormPrintD, ByVal Title As String)
        ' Only title, date and page are turned on. The preview test relies on this when it expects
        ' HText to be the title, a full-width space and the date, with no name or time.
        F.chkTitle.Checked = True : F.txtTitle.Text = Title
        F.chkName.Checked = False : F.chkDate.Checked = True : F.chkTime.Checked = False : F.chkPage.Checked = True
        ' If no paper size is named "A4", the combo box keeps whatever it had selected before.
        For Each PS As System.Drawing.Printing.PaperSize In F.cmbPaperSize.Items
            If PS.PaperName = "A4" Then F.cmbPaperSize.SelectedItem = PS
        Next
        F.optPort.Checked = True
        For Each T In {F.txtMarginTop, F.txtMarginBottom, F.txtMarginLeft, F.txtMarginRight}
            T.Text = "10"
        Next
    End Sub

    ''' <summary>The files the PDF printer has written so far.</summary>
    Private Shared Function PdfFiles() As List(Of String)
        ' Reads the ~/PDF folder. When the folder does not exist the list is empty, so a Before
        ' taken then counts every later PDF as new.
        Dim D = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Return If(IO.Directory.Exists(D), New List(Of String)(IO.Directory.GetFiles(D, "*.pdf")), New List(Of String))
    End Function

    ''' <summary>The text of the one PDF that is new since Before, pages separated by form feeds.</summary>
    Private Shared Function PrintedText(ByVal Before As List(Of String)) As String
        ' Polls every 300 ms for up to 30 seconds. A new file on which pdftotext exits non-zero is
        ' not given up on; it is tried again in the next round until the time limit throws.
        Dim Limit = Now.AddSeconds(30)
        Do
            Threading.Thread.Sleep(300)
            For Each F In PdfFiles()
                If Before.Contains(F) Then Continue For
                Dim P As New Diagnostics.Process
                ' -layout keeps cells on one line separated by spaces, which is what the " +"
                ' patterns in the tests match. The final "-" sends the text to standard output,
                ' where it is read back as UTF-8.
                P.StartInfo = New Diagnostics.ProcessStartInfo("pdftotext", "-layout -enc UTF-8 """ & F & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Text.Encoding.UTF8}
                P.Start()
                ' Standard output is read to its end before WaitForExit, so a full pipe cannot
                ' stall the child process while the test waits on it.
                Dim S = P.StandardOutput.ReadToEnd()
                P.WaitForExit()
                If P.ExitCode = 0 Then Return S
            Next
        Loop While Now < Limit
        Throw New TimeoutException("the PDF printer wrote no file")
    End Function

    Private Shared Function PageCount(ByVal Text As String) As Integer
        ' pdftotext ends each page with a form feed. Trimming the trailing ones before splitting
        ' keeps an empty last piece from being counted: "a FF b FF" becomes "a FF b", which splits
        ' into 2 pages.
        Return Text.TrimEnd(ChrW(12)).Split(ChrW(12)).Length
    End Function

    <Fact>
    Public Sub DataSheetPreviewShowsItsPagesWithTheHeaderAndPrintsThem()
        UI.Fresh()
        Teachers(100)
        Dim Before = PdfFiles()
        Dim Done As Integer
        Dim PageLabel As String = Nothing
        UI.OnDialog(Of FormPrintD)(Sub(F)
                                       ' Done counts finished print runs. The preview handler
                                       ' waits on it, so lblPageN is read only after the document
                                       ' has been laid out at least once.
                                       AddHandler F.PrintDocument1.EndPrint, Sub() Done += 1
                                       Pick(F, "教師名一覧")
                                       ' BeginInvoke posts the preview click to run after this
                                       ' handler returns, rather than running it from inside the
                                       ' handler.
                                       F.BeginInvoke(New Action(AddressOf F.btnPreview.PerformClick))
                                   End Sub)
        UI.OnDialog(Of FormPreview)(Sub(P)
                                        Dim Limit = Now.AddSeconds(20)
                                        ' Application.DoEvents keeps this thread's messages
                                        ' flowing while it waits, up to 20 seconds. A plain Sleep
                                        ' here would block the printing the loop is waiting for.
                                        Do While Done = 0 And Now < Limit
                                            Application.DoEvents()
                                        Loop
                                        PageLabel = P.lblPageN.Text
                                        P.BeginInvoke(New Action(AddressOf P.btnPrint.PerformClick))
                                    End Sub)
        PrintDataMenu()
        ' 100 teacher rows at A4 portrait with 10 mm margins are expected to take two pages.
        ' PageLabel is still Nothing, and this check fails, if the preview never opened.
        Assert.Equal("/ 2", PageLabel)
        UI.Run(Sub()
                   Assert.Equal(2, PageN)
                   Assert.Equal("教師名一覧　" & Format(Now, "yyyy/MM/dd"), HText)
                   Assert.True(HeaderF)
                   ' FormPrintD is expected to be closed once printing has been started from the
                   ' preview.
                   Assert.False(UI.Forms.FormPrintD.Visible)
               End Sub)
        Dim Text = PrintedText(Before)
        Assert.Equal(2, PageCount(Text))
        Assert.Contains("教師名一覧", Text)
        Assert.Contains(Format(Now, "yyyy/MM/dd"), Text)
        ' The row numbers come out in the PDF as Type 3 glyphs with the IPA fonts, which
        ' pdftotext can't read back.
        Assert.Matches("教師001 +10", Text)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub OnlyTheSelectedRowsArePrinted()
        UI.Fresh()
        Teachers(5)
        ' Selecting rows 2 and 3 should make the print dialog open with optSelect already checked.
        ' Only 教師002 and 教師003 may then reach the PDF.
        UI.Run(Sub() SetSelectRows(FormDataA(FormNoT).DataGridView1, 2, 3))
        Dim Before = PdfFiles()
        Dim Selected As Boolean
        UI.OnDialog(Of FormPrintD)(Sub(F)
                                       Selected = F.optSelect.Checked
                                       Pick(F, "選択部分")
                                       F.BeginInvoke(New Action(AddressOf F.btnPrint.PerformClick))
                                   End Sub)
        PrintDataMenu()
        Assert.True(Selected)
        Dim Text = PrintedText(Before)
        Assert.Contains("教師002", Text)
        Assert.Contains("教師003", Text)
        Assert.DoesNotContain("教師001", Text)
        Assert.DoesNotContain("教師004", Text)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub TheHoursCheckListIsPrinted()
        UI.Fresh()
        Paste(FormNoA, {"田中,国語,1-1,3"})
        Paste(FormNoT, {"田中,5"})
        Paste(FormNoC, {"1-1,3"})
        Paste(FormNoS, {"国語"})
        UI.Run(Sub() UI.Main.mnuSureHour.PerformClick())
        For K = 1 To 60
            ' Waits, like Paste does, up to about three seconds for the hours window to be the
            ' active one before printing from it.
            If UI.Get(Function() ActiveFormHoursNo) = 1 Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Dim Before = PdfFiles()
        UI.OnDialog(Of FormPrintD)(Sub(F)
                                       Pick(F, "時数")
                                       F.BeginInvoke(New Action(AddressOf F.btnPrint.PerformClick))
                                   End Sub)
        PrintDataMenu()
        Dim Text = PrintedText(Before)
        Assert.Contains("時数の確認", Text)
        ' The teacher row holds 5 and the assignment row holds 3 for 田中, so the printed check list
        ' is expected to show -2 beside the name.
        Assert.Matches("田中 +-2", Text)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub AMarginOutOfRangeIsRefused()
        UI.Fresh()
        Teachers(1)
        Dim Margin As String = Nothing
        UI.OnDialog(Of FormPrintD)(Sub(F)
                                       F.BeginInvoke(New Action(
                                           Sub()
                                               F.txtMarginLeft.Text = "150"
                                               ' Control.OnLeave is protected, so it is called
                                               ' through reflection. This runs the field's leave
                                               ' check without moving focus away from the field.
                                               GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(F.txtMarginLeft, New Object() {EventArgs.Empty})
                                               Margin = F.txtMarginLeft.Text
                                               F.btnCancel.PerformClick()
                                           End Sub))
                                   End Sub)
        UI.Reply(DialogResult.OK)
        PrintDataMenu()
        ' The out-of-range 150 is expected to be replaced by 100, with ErrOutNum as the only
        ' message; the OK reply above answers that message.
        Assert.Equal("100", Margin)
        Assert.Equal(New String() {ErrOutNum}, UI.Messages.ToArray)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub TimetablePrintingIsRefusedToAnUnregisteredUser()
        MakeTimetable()
        Dim Buttons As New List(Of Boolean)
        UI.OnDialog(Of FormPrintM)(Sub(F)
                                       Buttons.AddRange({F.btnPrint.Enabled, F.btnPreview.Enabled, F.btnPrinter.Enabled})
                                       ' chkClip is checked before btnClip is read, so the test
                                       ' shows that btnClip stays disabled even with its box
                                       ' ticked.
                                       F.chkClip.Checked = True
                                       Buttons.Add(F.btnClip.Enabled)
                                       ' Ctrl+F (to a file) does nothing either: no save dialog opens.
                                       UI.Press(F, Keys.Control Or Keys.F)
                                       F.btnCancel.PerformClick()
                                   End Sub)
        FileMenu(Function() UI.Main.mnuPrintTableT)
        Assert.False(UI.Get(Function() UsableA))
        ' Print, preview, printer and clipboard buttons must all be disabled while UsableA is
        ' false.
        Assert.Equal({False, False, False, False}, Buttons.ToArray)
        Assert.Empty(UI.Unexpected)
    End Sub

    <Fact>
    Public Sub SeparatorsAreSetFromTheOverviewPrintDialog()
        MakeTimetable()
        UI.OnDialog(Of FormPrintM)(Sub(F) F.BeginInvoke(New Action(
                                       Sub()
                                           F.btnSepa.PerformClick()
                                           F.btnCancel.PerformClick()
                                       End Sub)))
        Dim Names As New List(Of String)
        UI.OnDialog(Of FormSepaLabel)(Sub(F)
                                          For Each Item In F.List1.Items
                                              Names.Add(Item.ToString)
                                          Next
                                          ' Index 1 of the list is 鈴木. That makes the second
                                          ' teacher's separator flag 1, so TSepa(0..3) is expected
                                          ' to read 0, 0, 1, 0.
                                          F.List1.SetItemChecked(1, True)
                                          F.btnOK.PerformClick()
                                      End Sub)
        ' WriteF is cleared first, so the later True can only come from setting the separators.
        UI.Run(Sub() WriteF = False)
        FileMenu(Function() UI.Main.mnuPrintTableT)
        Assert.Equal({"田中", "鈴木", "佐藤"}, Names.ToArray)
        UI.Run(Sub()
                   Assert.Equal({0, 0, 1, 0}, {TSepa(0), TSepa(1), TSepa(2), TSepa(3)})
                   Assert.True(WriteF)
                   Assert.True(OkF)
               End Sub)
        Assert.Empty(UI.Unexpected)
    End Sub

    ''' <summary>
    ''' The seven tables through TTP's print routines as FormPrintM's PrintPage runs them (its
    ''' buttons are closed to an unregistered user), days down and across: each previews the pages
    ''' it counts. On A5 no two days fit across, so the teacher overview takes one page per day.
    ''' Teachers across on a page exactly as tall as their days get the hours line on a strip of its
    ''' own; the elective list of a school without elective groups prints its titles alone.
    ''' </summary>
    <Fact>
    Public Sub TheSevenTablesPreviewThroughTheirPrintRoutines()
        MakeTimetable()
        Dim Before = PdfFiles()
        Dim Rows As Integer
        UI.Run(Sub()
                   Dim Doc As New System.Drawing.Printing.PrintDocument
                   For Each PS As System.Drawing.Printing.PaperSize In Doc.PrinterSettings.PaperSizes
                       ' If no A5 size is offered by the printer, PaperSize keeps its earlier
                       ' value.
                       If PS.PaperName = "A5" Then PaperSize = PS
                   Next
                   PrinterName = Doc.PrinterSettings.PrinterName
                   Landscape = False
                   MarginTopM = 10 : MarginBottomM = 10 : MarginLeftM = 10 : MarginRightM = 10
                   SetPage()
                   Doc.DefaultPageSettings = PageSetting
                   ' PageNo goes back to 1 at the start of every Doc.Print, so each table counts
                   ' its pages from the first one.
                   AddHandler Doc.BeginPrint, Sub() PageNo = 1
                   AddHandler Doc.PrintPage, Sub(S, E)
                                                 PrinterObject = E
                                                 SetPrint(Doc, True)
                                                 ' PrintRowN is overridden only while Rows is above
                                                 ' zero, that is, for the one print set up further
                                                 ' down.
                                                 If Rows > 0 Then PrintRowN = Rows
                                                 PrintTTM()
                                             End Sub
                   OutPutNo = 1
                   PrintOutF = True
                   HTitleF = True : HPageF = True
                   Dim Pages As New List(Of Integer)
                   For M = 1 To 7
                       ' Tables 1 to 6 print with WeekVF both False and True, and table 7 only
                       ' with False, giving 6 × 2 + 1 = 13 prints in Pages.
                       For Each W In If(M < 7, {False, True}, {False})
                           MenuNo = M
                           WeekVF(M) = W
                           PA = 1
                           ' For tables 1 to 6, Choose cycles through NT, NC and NF: 1 and 4 take
                           ' NT, 2 and 5 take NC, 3 and 6 take NF. Table 7 takes NC.
                           PB = If(M = 7, NC, Choose((M - 1) Mod 3 + 1, NT, NC, NF))
                           For I = 1 To PB : PP(I) = I : Next
                           HTitle = "表" & M
                           GetHeader()
                           Dim PC As New System.Drawing.Printing.PreviewPrintController
                           Doc.PrintController = PC
                           Doc.Print()
                           ' The page count worked out by the print routines must match the number
                           ' of pages the preview actually received.
                           Assert.Equal(PageN, PC.GetPreviewPageInfo().Length)
                           Pages.Add(PageN)
                       Next
                   Next
                   Assert.Equal(6, Pages(0))
                   Assert.All(Pages, Sub(N) Assert.True(N > 0))
                   MenuNo = 1 : WeekVF(1) = True : TNameVF(1) = False
                   PB = NT
                   For I = 1 To PB : PP(I) = I : Next
                   Rows = 1
                   ' Rows is one more than the sum over all days of DayHour(D) × TKomaN(1), giving
                   ' a page exactly as tall as the days. That pushes the hours line onto its own
                   ' strip, and the expected count becomes 2.
                   For D = 1 To NDay : Rows += DayHour(D) * TKomaN(1) : Next
                   Doc.PrintController = New System.Drawing.Printing.PreviewPrintController
                   Doc.Print()
                   Assert.Equal(2, PageN)
                   Rows = 0
                   MenuNo = 7 : PB = NC
                   For I = 1 To PB : PP(I) = I : Next
                   ' Only this last print goes through StandardPrintController to the printer. The
                   ' earlier ones were previews, so the one new PDF holds table 7 alone.
                   Doc.PrintController = New System.Drawing.Printing.StandardPrintController
                   Doc.Print()
               End Sub)
        Dim Text = PrintedText(Before)
        ' The number of pieces minus one is the number of full-width colons. Exactly one is
        ' expected in table 7's output.
        Assert.Equal(1, Text.Split("："c).Length - 1)
        Assert.Empty(UI.Unexpected)
    End Sub

    ''' <summary>
    ''' 教師一覧表 to the clipboard through TTP: a row per teacher, one cell per period holding
    ''' subject and class on two lines (quoted), the hours at the end.
    ''' </summary>
    <Fact>
    Public Sub ATableIsCopiedToTheClipboard()
        MakeTimetable()
        UI.Reply(DialogResult.OK)
        Dim Clip = UI.Get(Function()
                              MenuNo = 1
                              WeekVF(1) = False
                              ' Two lines per cell, the cTKomaS item and then the cTKomaC item,
                              ' give the quoted "国語 LF 1-" cells counted below.
                              TKomaN(1) = 2 : TKomaL(1, 1) = cTKomaS : TKomaL(1, 2) = cTKomaC
                              PA = 1 : PB = NT
                              For I = 1 To PB : PP(I) = I : Next
                              PrintOutF = False
                              OutPutNo = 2
                              PrintTTM()
                              Return Clipboard.GetText()
                          End Function)
        Assert.Equal({"クリップボードにデータをコピーしました。"}, UI.Messages.ToArray)
        Dim Lines = Clip.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal(6, Lines.Length)  ' days, periods, three teachers, the empty end
        Assert.StartsWith(vbTab & "月" & vbTab, Lines(0))
        Dim Tanaka = Lines(2).Split(vbTab)
        Assert.Equal("田中", Tanaka(0))
        ' 38 cells per row: the name at index 0, the hours at index 37 and the periods in between.
        ' 田中's hours of 6 are the 4 lessons in 1-1 plus the 2 in 1-2.
        Assert.Equal(38, Tanaka.Length)
        Assert.Equal("6", Tanaka(37))
        Dim N As Integer
        For Each C In Tanaka
            If C.StartsWith("""国語" & vbLf & "1-") Then N += 1
        Next
        ' Each of 田中's six lessons fills one period cell, so six cells must start with 国語 and a
        ' class name.
        Assert.Equal(6, N)
        Assert.Empty(UI.Unexpected)
    End Sub

    ''' <summary>
    ''' Ctrl+F in 教師一覧表 behind the registration (set by the test itself): the table goes to the
    ''' file named in the save dialog, in Shift-JIS, as the rows the clipboard output copies.
    ''' </summary>
    <Fact>
    Public Sub CtrlFWritesTheTableToTheNamedFile()
        MakeTimetable()
        Dim Name As String = IO.Path.Combine(IO.Path.GetTempPath(), "PrintTests_table.txt")
        ' Any file left from an earlier run is removed first, so only this test's write can pass
        ' the comparison. File.Delete does not throw when the file is missing.
        IO.File.Delete(Name)
        ' UsableA is raised only for this test; the Finally block lowers it again even if an
        ' assertion fails.
        UI.Run(Sub() UsableA = True)
        Try
            UI.OnDialog(Of FormPrintM)(Sub(F) UI.Press(F, Keys.Control Or Keys.F))
            UI.OnFileDialog(UI.Main.SaveFileDialog1, Name)
            UI.Reply(DialogResult.OK)
            FileMenu(Function() UI.Main.mnuPrintTableT)
            ' A second OK is given because two messages come in turn: the one after the file is
            ' written, and then the one from the clipboard copy below.
            UI.Reply(DialogResult.OK)
            Dim Clip = UI.Get(Function()
                                  OutPutNo = 2
                                  PrintTTM()
                                  Return Clipboard.GetText()
                              End Function)
            ' The file is decoded as Shift-JIS and must equal the clipboard text exactly, line
            ' breaks included.
            Assert.Equal(Clip, IO.File.ReadAllText(Name, Text.Encoding.GetEncoding("shift_jis")))
            Assert.StartsWith(vbTab & "月" & vbTab, Clip)
        Finally
            UI.Run(Sub() UsableA = False)
        End Try
        Assert.Equal({"ファイルにデータを書き込みました。", "クリップボードにデータをコピーしました。"}, UI.Messages.ToArray)
        Assert.Empty(UI.Unexpected)
    End Sub
End Class
