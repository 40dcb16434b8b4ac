' Enables the print, justify and verify menus from the loaded item counts, builds the T and C
' popup submenus from the data slots of one cell, and saves or loads settings in TT.dat as one
' sequential stream. SaveTimeData writes fields in exactly the order LoadTimeData reads them for
' files whose stored version is "8.13" or later; older files take other read paths chosen by
' comparing version strings. LoadTimeData always ends by setting LoadIniF, and SaveTimeData writes
' nothing until that flag is set. SetMenuTC and SetMenuF number the submenu items from 0 in their
' Tag and fill TPos and CPos with the matching item numbers, so a position can be mapped back to
' an entry.
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System
Imports System.IO
Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    '共通印刷メニュー (Popup Menu)

    Public Sub SetMenuM()

        ' Every item starts disabled, so an item that was enabled for a previous file stays off
        ' unless its count below is positive.
        tsmPrintTableT.Enabled = False
        tsmPrintTableC.Enabled = False
        tsmPrintTableF.Enabled = False
        tsmPrintTableT1.Enabled = False
        tsmPrintTableC1.Enabled = False
        tsmPrintTableF1.Enabled = False
        tsmPrintB.Enabled = False
        tsbJustifyT.Enabled = False
        tsbJustifyC.Enabled = False
        tsbJustifyF.Enabled = False
        tsbVerifyT.Enabled = False
        tsbVerifyC.Enabled = False
        tsbVerifyF.Enabled = False

        ' When ExistTableF is false, only tsbPrintM changes here; the other items keep the
        ' disabled state set above.
        If ExistTableF Then
            tsbPrintM.Enabled = True        'toolbar button
            If NT > 0 Then
                tsmPrintTableT.Enabled = True
                tsmPrintTableT1.Enabled = True
                tsbJustifyT.Enabled = True
                tsbVerifyT.Enabled = True
            End If
            If NC > 0 Then
                tsmPrintTableC.Enabled = True
                tsmPrintTableC1.Enabled = True
                ' tsmPrintB depends on NC, not on a count of its own.
                tsmPrintB.Enabled = True
                tsbJustifyC.Enabled = True
                tsbVerifyC.Enabled = True
            End If
            If NF > 0 Then
                tsmPrintTableF.Enabled = True
                tsmPrintTableF1.Enabled = True
                tsbJustifyF.Enabled = True
                tsbVerifyF.Enabled = True
            End If

        Else
            'ファイルなし
            tsbPrintM.Enabled = False
        End If

    End Sub

    Public Sub SetMenuTC(ByVal I As Integer)

        Dim D As Integer

        ' Flags are indexed by the item numbers themselves, so DAT values must stay within 0..200
        ' and GC values within 0..100.
        Dim MenuT(200) As ToolStripMenuItem
        Dim MenuC(100) As ToolStripMenuItem

        Dim GCk(100) As Integer
        Dim TNk(200) As Integer

        KomaNo = I
        Dim Dnx As Integer = I

        ' Walks DLN(I)+1 consecutive blocks starting at slot I, where each block holds DBQ(Dnx)+1
        ' slots; for example, with I=10 and DBQ(10)=2, slots 10, 11 and 12 are marked and the next
        ' block starts at 13.
        For D = 0 To DLN(I)
            '教室制限

            '授業制限
            For J As Integer = 0 To DBQ(Dnx)
                ' A flag is only ever set to 1, so an item found in several slots still gets one
                ' menu entry.
                TNk(DAT(Dnx + J)) = 1
            Next J

            '共通科目
            For J As Integer = DBC1(Dnx) To DBC2(Dnx)
                ' The C range is taken once per block from DBC1/DBC2; the loop body is skipped
                ' when DBC1 is greater than DBC2.
                GCk(GC(J)) = 1
            Next J

            Dnx = Dnx + DBQ(Dnx) + 1

        Next D

        Dim TNC, TNK1 As Integer

        ' Clearing first drops the old items along with their handlers before the new ones are
        ' attached.
        pumTableT.DropDownItems.Clear()
        ' Starting at -1 makes the first added item position 0, and Tag and TPos share that
        ' position; if only items 3 and 7 are flagged, they get Tags 0 and 1, with TPos(0)=3 and
        ' TPos(1)=7.
        TNC = -1
        For TNK1 = 1 To NT
            If TNk(TNK1) > 0 Then
                TNC = TNC + 1
                MenuT(TNC) = CType(pumTableT.DropDownItems.Add(TName(TNK1)), ToolStripMenuItem)
                MenuT(TNC).Tag = TNC
                AddHandler MenuT(TNC).Click, AddressOf MenuT_Click
                TPos(TNC) = TNK1
            End If
        Next

        pumTableC.DropDownItems.Clear()
        TNC = -1
        For TNK1 = 1 To NC
            If GCk(TNK1) > 0 Then
                TNC = TNC + 1
                MenuC(TNC) = CType(pumTableC.DropDownItems.Add(CName(TNK1)), ToolStripMenuItem)
                MenuC(TNC).Tag = TNC
                AddHandler MenuC(TNC).Click, AddressOf MenuC_Click
                CPos(TNC) = TNK1
            End If
        Next
        ' The C submenu is hidden when nothing was flagged; nothing in this sub makes it visible
        ' again, and pumTableT is not hidden when it is empty.
        If TNC < 0 Then pumTableC.Visible = False

    End Sub

    ''' <summary>
    ''' Marks items from every C entry's cell at day D and hour H, keeping only slots whose DAF
    ''' equals F; the ByRef arguments are read but never changed.
    ''' </summary>
    Public Sub SetMenuF(ByRef F As Integer, ByRef D As Integer, ByRef H As Integer)

        Dim MenuT(200) As ToolStripMenuItem
        Dim MenuC(100) As ToolStripMenuItem

        Dim GCk(100) As Integer
        Dim TNk(200) As Integer

        For GC1 As Integer = 1 To NC

            Dim K As Integer = CTable(GC1, D, H)
            If K > 0 Then
                ' A positive CTable value carries the slot index in its last four digits, so
                ' K=30125 gives Dnx=125; zero or negative means the cell is empty.
                Dim Dnx As Integer = K Mod 10000
                For N As Integer = 0 To DBQ(Dnx)
                    Dim Dnx1 As Integer = Dnx + N
                    If F = DAF(Dnx1) Then
                        TNk(DAT(Dnx1)) = 1

                        ' The C range comes from each matching slot (DAC1/DAC2), unlike SetMenuTC,
                        ' which uses the block-level DBC1/DBC2.
                        For GCx As Integer = DAC1(Dnx1) To DAC2(Dnx1)
                            GCk(GC(GCx)) = 1
                        Next

                    End If
                Next
            End If
        Next

        Dim TNC, TNK1 As Integer

        pumTableT.DropDownItems.Clear()
        TNC = -1
        For TNK1 = 1 To NT
            If TNk(TNK1) > 0 Then
                TNC = TNC + 1
                MenuT(TNC) = CType(pumTableT.DropDownItems.Add(TName(TNK1)), ToolStripMenuItem)
                MenuT(TNC).Tag = TNC
                AddHandler MenuT(TNC).Click, AddressOf MenuT_Click
                TPos(TNC) = TNK1
            End If

        Next

        pumTableC.DropDownItems.Clear()
        TNC = -1
        ' This uses the same 0-based numbering as SetMenuTC, so CPos(n) holds the C entry number
        ' shown at position n.
        For GC1 As Integer = 1 To NC
            If GCk(GC1) > 0 Then
                TNC = TNC + 1
                MenuC(TNC) = CType(pumTableC.DropDownItems.Add(CName(GC1)), ToolStripMenuItem)
                MenuC(TNC).Tag = TNC
                AddHandler MenuC(TNC).Click, AddressOf MenuC_Click
                CPos(TNC) = GC1
            End If
        Next
        If TNC < 0 Then pumTableC.Visible = False

    End Sub

    ''' <summary>
    ''' Hides every context-menu item; callers must make the items they want visible again
    ''' afterwards.
    ''' </summary>
    Public Sub PopUpMenuMClear()
        For I As Integer = 0 To ContextMenuStripM.Items.Count - 1
            ContextMenuStripM.Items(I).Visible = False
        Next
    End Sub

    Private Sub SaveTimeData()
        Dim F1 As String
        Dim D, H As Integer

        F1 = Path.Combine(LocalAppDataPath, "TT.dat")
        ' This check comes before the file is opened, so TT.dat is not touched until LoadTimeData
        ' has run.
        If Not LoadIniF Then Exit Sub

        Try
            swOpen(F1, False)

            '1.ツール
            swWriteData(VersionLast)                'index = 2 LOAD属性用
            ' The write order is the file format; any field added here must be read at the same
            ' point in LoadTimeData.
            swWriteData(LocalUserDataPath)
            swWriteData(ToolbarF)

            '1-印刷設定
            swWriteData(ScreenFontName)
            swWriteData(ScreenFontSize)
            swWriteData(TitleFontName)
            swWriteData(TitleFontSize)
            swWriteData(PrinterFontName)
            swWriteData(PrinterFontSize)

            swWriteData(PaperKind)
            swWriteData(Landscape)
            swWriteData(MarginTopM)
            swWriteData(MarginBottomM)
            swWriteData(MarginLeftM)
            swWriteData(MarginRightM)

            '1-表示色

            swWriteData(FreeForeColor)
            swWriteData(FreeForeColor2)
            swWriteData(FreeBackColor)
            swWriteData(FixForeColor)
            swWriteData(FixForeColor2)
            swWriteData(FixBackColor)
            swWriteData(FlexForeColor)
            swWriteData(FlexForeColor2)
            swWriteData(FlexBackColor)
            swWriteData(MarkForeColor)
            swWriteData(MarkForeColor2)
            swWriteData(MarkBackColor)
            swWriteData(MovedForeColor)
            swWriteData(MovedForeColor2)
            swWriteData(MovedBackColor)

            swWriteData(PicForeColor)
            swWriteData(PicBackColor)

            swWriteData(TitleColor)
            swWriteData(LineColor)
            swWriteData(PosColor)

            swWriteData(LenC)
            swWriteData(LenT)
            swWriteData(LenS)
            swWriteData(LenF)
            swWriteData(LenK)

            '1-表表示設定
            swWriteData(DHYokoF)

            '2.ユーザファイル
            swWriteData(NFile)
            ' The count is written before the names so that the reader knows how many entries to
            ' read.
            For D = 1 To NFile
                swWriteData(UserFileName(D))
            Next D
            For D = 1 To 6
                swWriteData(WeekVF(D))
                swWriteData(TNameF(D))
                swWriteData(FNameF(D))
                swWriteData(SNameF(D))
                swWriteData(ItemAllF(D))
                swWriteData(SppPrintF(D))
            Next D
            ' Only index 1 of TNameVF is stored, and LoadTimeData reads only that index.
            swWriteData(TNameVF(1))

            swWriteData(TKomaN(1))
            swWriteData(TKomaN(4))
            For H = 1 To 3
                swWriteData(TKomaL(1, H))
                swWriteData(TKomaL(4, H))
            Next

            '2-登録
            swWriteData(NDay)
            swWriteData(NHour)

            ' There are always 30 Para records; their per-day and per-hour arrays are sized by the
            ' NDay and NHour written just above, which the loader reads first to bound its loops.
            For D = 1 To 30
                With Para(D)
                    ' Name is written as a whole line and read back with srReadLine, unlike the
                    ' other fields.
                    swWriteLine(.Name)
                    swWriteData(.KX)

                    For H = 0 To 19
                        swWriteData(.CheckF(H))
                    Next H
                    For H = 0 To NDay
                        swWriteData(.TDTot(H))
                    Next H
                    For H = 0 To NDay
                        swWriteData(.TDCont(H))
                    Next H

                    For H = 0 To NHour
                        swWriteData(.TPTot(H))
                    Next H
                    For H = 0 To NHour
                        swWriteData(.TPCont(H))
                    Next H

                    swWriteData(.TDMin)
                    swWriteData(.NSpan)
                    ' NSpan comes before SAfter so the reader knows how many SAfter values follow.
                    For H = 1 To .NSpan
                        swWriteData(.SAfter(H))
                    Next H
                    '2.0
                    swWriteData(.CDCont)
                    swWriteData(.CLoopF)
                    swWriteData(.SepaKN)
                    swWriteData(.LoopKF)  'GRAY(10%)
                    swWriteData(.SepaSN)
                    swWriteData(.LoopSF)
                    ' This constant 0 keeps the field position; the loader reads it into Dummy and
                    ' discards it.
                    swWriteData(0)    'GRAY(10%)

                    '3.0
                    swWriteData(.TDContPlusF)
                    swWriteData(.TDContPlus)

                    '6.0
                    swWriteData(.TParaF)

                    For H = 0 To NHour
                        swWriteData(.CPUnder(H))
                    Next H
                End With

            Next D

            swClose()

        Catch
            ' Any write error is caught, and the stream is only closed; a partly written file can
            ' remain.
            swClose()
        End Try

    End Sub
    Private Sub LoadTimeData()

        Dim Dummy, NDay8, NHour8 As Integer
        Dim F1 As String
        ' VerX receives the version written by the last save and selects the layout used for the
        ' rest of the file.
        Dim VerX As String = ""


        F1 = Path.Combine(LocalAppDataPath, "TT.dat")

        Try
            Dim D, H As Integer

            srOpen(F1)

            '1.ツール
            srReadData(VerX)
            srReadData(LocalUserDataPath)
            srReadData(ToolbarF)

            '1-印刷設定
            srReadData(ScreenFontName)
            srReadData(ScreenFontSize)

            srReadData(TitleFontName)
            srReadData(TitleFontSize)
            srReadData(PrinterFontName)
            srReadData(PrinterFontSize)

            srReadData(PaperKind)
            srReadData(Landscape)
            srReadData(MarginTopM)
            srReadData(MarginBottomM)
            srReadData(MarginLeftM)
            srReadData(MarginRightM)

            srReadData(FreeForeColor)
            srReadData(FreeForeColor2)
            srReadData(FreeBackColor)
            srReadData(FixForeColor)
            srReadData(FixForeColor2)
            srReadData(FixBackColor)
            srReadData(FlexForeColor)
            srReadData(FlexForeColor2)
            srReadData(FlexBackColor)
            srReadData(MarkForeColor)
            srReadData(MarkForeColor2)
            srReadData(MarkBackColor)
            srReadData(MovedForeColor)
            srReadData(MovedForeColor2)
            srReadData(MovedBackColor)

            srReadData(PicForeColor)
            srReadData(PicBackColor)
            srReadData(TitleColor)
            srReadData(LineColor)
            srReadData(PosColor)

            srReadData(LenC)
            srReadData(LenT)
            srReadData(LenS)
            srReadData(LenF)
            srReadData(LenK)

            '1-表印刷設定
            If VerX >= "8.12" Then
                srReadData(DHYokoF)

                '2.ユーザファイル
                srReadData(NFile)
                For D = 1 To NFile
                    srReadData(UserFileName(D))
                Next D
                For D = 1 To 6
                    srReadData(WeekVF(D))
                    srReadData(TNameF(D))
                    srReadData(FNameF(D))
                    srReadData(SNameF(D))
                    srReadData(ItemAllF(D))
                    srReadData(SppPrintF(D))
                Next D
                srReadData(TNameVF(1))

                srReadData(TKomaN(1))
                srReadData(TKomaN(4))
                For H = 1 To 3
                    srReadData(TKomaL(1, H))
                    srReadData(TKomaL(4, H))
                Next

                ' A file from 8.12 up to but not including 8.13 ends after TKomaL, so Para keeps
                ' whatever values it already had.
                If VerX >= "8.13" Then
                    '2-登録
                    srReadData(NDay8)
                    srReadData(NHour8)

                    For D = 1 To 30
                        With Para(D)
                            srReadLine(.Name)
                            srReadData(.KX)

                            For H = 0 To 19
                                srReadData(.CheckF(H))
                            Next H
                            For H = 0 To NDay8
                                srReadData(.TDTot(H))
                            Next H
                            For H = 0 To NDay8
                                srReadData(.TDCont(H))
                            Next H

                            For H = 0 To NHour8
                                srReadData(.TPTot(H))
                            Next H
                            For H = 0 To NHour8
                                srReadData(.TPCont(H))
                            Next H

                            srReadData(.TDMin)

                            srReadData(.NSpan)
                            For H = 1 To .NSpan
                                srReadData(.SAfter(H))
                            Next H
                            ' A stored NSpan of 0 reads no SAfter values and is then replaced by
                            ' 7.
                            If .NSpan = 0 Then
                                .NSpan = 7
                            End If

                            '2.0
                            srReadData(.CDCont)
                            srReadData(.CLoopF)
                            srReadData(.SepaKN)
                            srReadData(.LoopKF)  'GRAY(10%)
                            srReadData(.SepaSN)
                            srReadData(.LoopSF)
                            srReadData(Dummy)    'GRAY(10%)

                            '7.0
                            srReadData(.TDContPlusF)
                            srReadData(.TDContPlus)

                            '6.0
                            srReadData(.TParaF)

                            For H = 0 To NHour8
                                srReadData(.CPUnder(H))
                            Next H
                        End With

                    Next D
                End If

            Else

                '2-登録
                srReadData(NDay8)
                srReadData(NHour8)

                For D = 1 To 30
                    With Para(D)
                        srReadLine(.Name)
                        srReadData(.KX)

                        For H = 0 To 19
                            srReadData(.CheckF(H))
                        Next H
                        For H = 0 To NDay8
                            srReadData(.TDTot(H))
                        Next H
                        For H = 0 To NDay8
                            srReadData(.TDCont(H))
                        Next H

                        For H = 0 To NHour8
                            srReadData(.TPTot(H))
                        Next H
                        For H = 0 To NHour8
                            srReadData(.TPCont(H))
                        Next H

                        srReadData(.TDMin)

                        srReadData(.NSpan)
                        For H = 1 To .NSpan
                            srReadData(.SAfter(H))
                        Next H
                        If .NSpan = 0 Then
                            .NSpan = 7
                        End If

                        '2.0
                        srReadData(.CDCont)
                        srReadData(.CLoopF)
                        srReadData(.SepaKN)
                        srReadData(.LoopKF)    'GRAY(10%)
                        srReadData(.SepaSN)
                        srReadData(.LoopSF)
                        srReadData(Dummy)    'GRAY(10%)

                    End With

                Next D

                '2.ユーザファイル
                For D = 1 To 6
                    srReadData(WeekVF(D))
                Next D
                srReadData(TNameVF(1))

                ' Only the indices listed here are stored in this layout; the other TNameF,
                ' FNameF, ItemAllF and SppPrintF entries keep their current values.
                srReadData(TNameF(5))
                srReadData(TNameF(6))
                srReadData(ItemAllF(5))
                srReadData(FNameF(5))
                srReadData(SppPrintF(1))

                srReadData(NFile)
                For D = 1 To NFile
                    srReadData(UserFileName(D))
                Next D

                ' Each later field is read only if the file's version is new enough to contain it.
                If VerX >= "8.04" Then
                    srReadData(DHYokoF)
                End If
                If VerX >= "8.05" Then
                    srReadData(TKomaN(1))
                    srReadData(TKomaN(4))
                    For H = 1 To 3
                        srReadData(TKomaL(1, H))
                        srReadData(TKomaL(4, H))
                    Next
                End If
            End If

            srClose()

            ' For files older than 8.13, the saved Width values for forms 1 and 3 are removed from
            ' the registry after reading.
            If VerX < "8.13" Then
                DeleteKey(1)
                DeleteKey(3)
            End If

        Catch ex As Exception
            ' Any failure, including a missing file or a short read, closes the reader and calls
            ' SetIni instead.
            srClose()
            SetIni()

        End Try

        ' These calls run whether the load succeeded or failed.
        CheckTKoma(1)
        CheckTKoma(4)

        ' This is set on every path, including after an error, which is what allows SaveTimeData
        ' to write later.
        LoadIniF = True

    End Sub

    Private Sub DeleteKey(ByVal FormNo As Integer)
        ' Str gives a non-negative number a leading space, which Mid(...,2) removes; FormNo 1
        ' gives " 1", then "1", so the key ends in "FormData1".
        Dim RegKey As String = "Software\" & ProjectSubFolder & "\FormData" & Mid(Str(FormNo), 2)
        Dim Regsubkey As Microsoft.Win32.RegistryKey
        ' The key is opened writable; a missing key returns Nothing and is skipped, and
        ' DeleteValue with False does not throw if "Width" is absent.
        Regsubkey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegKey, True)
        If Regsubkey IsNot Nothing Then
            Regsubkey.DeleteValue("Width", False)
            Regsubkey.Close()
        End If

    End Sub


End Class
