' Removes entries that nothing references from several global tables, then renumbers the survivors
' contiguously and rewrites every reference to match. On load, a checkbox is enabled only when its
' table is non-empty. The OK handler confirms, snapshots the counts, runs each checked Clean
' routine and reports how many rows each one removed. CleanA runs first, so the later routines
' flag only indexes that the surviving DAT, DAF, DAS, DBS and DAC entries still use. Each Clean
' routine builds an old-to-new map, shifts the kept rows down, remaps the references and sets all
' four count variants to the new total.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Public Class FormCleanUp
    Inherits System.Windows.Forms.Form

    Private Sub FormCleanUp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Call SetCheckBox(NA, chkA)
        Call SetCheckBox(NT, chkT)
        Call SetCheckBox(NF, chkF)
        Call SetCheckBox(NS, chkS)
        Call SetCheckBox(NB, chkB)
        Call SetCheckBox(NR, chkR)
    End Sub
    ''' <summary>
    ''' A count of zero or less disables the box and also clears it, so cmdOk_Click never runs a
    ''' cleanup on an empty table.
    ''' </summary>
    Private Sub SetCheckBox(ByVal N As Integer, ByRef chk As System.Windows.Forms.CheckBox)
        If N > 0 Then
            chk.Enabled = True
        Else
            chk.Enabled = False
            chk.Checked = False
        End If
    End Sub
    Private Sub FormCleanUp_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            ' F1 opens the help topic whose file name is the form caption plus ".htm", with
            ' FormMain as the owner window.
            System.Windows.Forms.Help.ShowHelp(My.Forms.FormMain, HelpFile, System.Windows.Forms.HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim s As String
        Dim n As Integer
        s = ""
        ' If no box is checked, no confirmation is shown and the dialog just closes.
        If chkA.Checked Or chkT.Checked Or chkF.Checked Or chkS.Checked Or chkB.Checked Or chkR.Checked Then
            n = MsgYesNo("未使用データを削除してもよろしいですか？")
            If n = vbYes Then
                ' The counts are saved before cleaning so each removed total is old minus new; for
                ' example, NT going from 12 to 9 reports 3.
                Dim NTD As Integer : NTD = NT
                Dim NFD As Integer : NFD = NF
                Dim NSD As Integer : NSD = NS
                Dim NBD As Integer : NBD = NB
                Dim NRD As Integer : NRD = NR
                Dim NAD As Integer : NAD = NA
                If chkA.Checked Then
                    Call CleanA()
                    If NA < NAD Then s = s & "　コマデータ　：" & (NAD - NA).ToString & vbCrLf
                End If
                If chkT.Checked Then
                    Call CleanT()
                    If NT < NTD Then s = s & "　教師名　　　：" & (NTD - NT).ToString & vbCrLf
                End If
                If chkF.Checked Then
                    Call CleanF()
                    If NF < NFD Then s = s & "　特別教室名　：" & (NFD - NF).ToString & vbCrLf
                End If
                If chkS.Checked Then
                    Call CleanS()
                    If NS < NSD Then
                        s = s & "　科目名　　　：" & (NSD - NS).ToString & vbCrLf
                        ' NCR is saved in DNCR before SetDKS and SetKS rebuild from the shrunken
                        ' subject table, then restored and copied to VNCR.
                        DNCR = NCR
                        SetDKS(0, 0)
                        SetKS()
                        NCR = DNCR
                        VNCR = NCR
                        ChangedSBLF = True
                    End If
                End If
                If chkB.Checked Then
                    Call CleanB()
                    If NB < NBD Then
                        s = s & "　選択科目名　：" & (NBD - NB).ToString & vbCrLf
                        ChangedSBLF = True
                    End If
                End If
                If chkR.Checked Then
                    Call CleanR()
                    If NR < NRD Then s = s & "　選択クラス名：" & (NRD - NR).ToString & vbCrLf
                End If
                ' s stays empty only when every checked cleanup removed nothing.
                If s > "" Then
                    s = "下記のデータ数を削除しました。" & vbCrLf & s
                    Call MsgOkI(s)
                    ' Once a table has become empty, any open editor for it is closed.
                    If NT = 0 Then
                        If FormModifyT.LoadF Then FormModifyT.Close()
                        If FormModifyMT.LoadF Then FormModifyMT.Close()
                    End If
                    If NF = 0 Then
                        If FormModifyF.LoadF Then FormModifyF.Close()
                    End If
                    ' Refresh, WriteF and ResetDoM run only when some data was actually removed.
                    Call RefreshFormAll() : WriteF = True : Call ResetDoM()
                Else
                    Call MsgOkI("削除するデータはありませんでした。")
                End If
            End If
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub CleanT()
        Dim i, j, k, n, f As Integer
        Dim TRV(200) As Integer
        Dim FlagT(200) As Boolean
        ' Each index that DAT uses is marked as in use; every index must stay within the array
        ' bound of 200.
        For i = 1 To NA
            FlagT(DAT(i)) = True
        Next
        ' The loop runs downward so i always matches the original numbering. For TNo {2,3,5,6}
        ' with 3 and 5 unused, i=5 gives {2,3,0,5} and i=3 gives {2,0,0,4}, which compacts to
        ' {2,4}.
        For i = NT To 1 Step -1
            If FlagT(i) = False Then
                For j = 1 To NT
                    If TNo(j) = i Then TNo(j) = 0 Else If TNo(j) > i Then TNo(j) -= 1
                Next
            End If
        Next
        ' This removes the zeroed entries from TNo, and TP then becomes its inverse: for each new
        ' index, its position in TNo.
        k = 0
        For i = 1 To NT
            If TNo(i) > 0 Then
                k += 1 : TNo(k) = TNo(i)
            End If
        Next
        For j = 1 To k
            TP(TNo(j)) = j
        Next
        ' The kept rows are copied down in place, which works because the target k never passes
        ' the source i; TRV records each old-to-new mapping.
        k = 0
        For i = 1 To NT
            If FlagT(i) Then
                k += 1 : TRV(i) = k
                For j = 1 To 6 : DataT(k, j) = DataT(i, j) : Next
                TName(k) = TName(i)
                TSepa(k) = TSepa(i)
                For j = 0 To 2 : TPara(k, j) = TPara(i, j) : Next
                For n = 0 To NDay
                    For f = 0 To NHour
                        TTable(k, n, f) = TTable(i, n, f)
                    Next
                Next
            End If
        Next
        ' All DAT values were marked as used above, so each one maps to a non-zero new index.
        For i = 1 To NA : DAT(i) = TRV(DAT(i)) : Next
        UNT = k : VNT = k : DNT = k : NT = k
    End Sub
    Private Sub CleanF()
        Dim i, j, k, n, f As Integer
        Dim FRV(100) As Integer
        Dim FlagF(100) As Boolean
        ' This follows the same pattern as CleanT, applied to DAF and the FNo/FP order list, with
        ' room for 100 entries.
        For i = 1 To NA
            FlagF(DAF(i)) = True
        Next
        For i = NF To 1 Step -1
            If FlagF(i) = False Then
                For j = 1 To NF
                    If FNo(j) = i Then FNo(j) = 0 Else If FNo(j) > i Then FNo(j) -= 1
                Next
            End If
        Next
        k = 0
        For i = 1 To NF
            If FNo(i) > 0 Then
                k += 1 : FNo(k) = FNo(i)
            End If
        Next
        For j = 1 To k
            FP(FNo(j)) = j
        Next
        k = 0
        For i = 1 To NF
            If FlagF(i) Then
                k += 1 : FRV(i) = k
                For j = 1 To 4 : DataF(k, j) = DataF(i, j) : Next
                FName(k) = FName(i)
                FKyoyou(k) = FKyoyou(i)
                FSepa(k) = FSepa(i)
                BunruiP(k) = BunruiP(i)
                ' The timetable copy covers days and hours from 1, unlike CleanT, which starts at
                ' 0.
                For n = 1 To NDay
                    For f = 1 To NHour
                        FTable(k, n, f) = FTable(i, n, f)
                        ETable(k, n, f) = ETable(i, n, f)
                    Next
                Next
            End If
        Next
        For i = 1 To NA : DAF(i) = FRV(DAF(i)) : Next
        UNF = k : VNF = k : DNF = k : NF = k
    End Sub
    Private Sub CleanS()
        Dim i, k, j As Integer
        Dim SRV(300) As Integer
        Dim FlagS(300) As Boolean
        ' There is no order list here; unused rows are dropped and DAS is remapped through SRV.
        For i = 1 To NA
            FlagS(DAS(i)) = True
        Next
        j = 0
        For i = 1 To NS
            If FlagS(i) Then
                j += 1 : SRV(i) = j
                For k = 1 To 3 : DataS(j, k) = DataS(i, k) : Next
                SName(j) = SName(i)
            End If
        Next
        For i = 1 To NA : DAS(i) = SRV(DAS(i)) : Next
        UNS = j : VNS = j : DNS = j : NS = j
    End Sub
    Private Sub CleanB()
        Dim i, j As Integer
        Dim BRV(200) As Integer
        Dim FlagB(200) As Boolean
        ' Same compaction as CleanS, driven by DBS, with room for 200 entries.
        For i = 1 To NA
            FlagB(DBS(i)) = True
        Next
        j = 0
        For i = 1 To NB
            If FlagB(i) Then
                j += 1 : BRV(i) = j
                DataB(j) = DataB(i)
                BName(j) = BName(i)
            End If
        Next
        For i = 1 To NA : DBS(i) = BRV(DBS(i)) : Next
        UNB = j : VNB = j : DNB = j : NB = j
    End Sub
    Private Sub CleanR()
        Dim i, j, k As Integer
        Dim RRV(200) As Integer
        Dim FlagR(200) As Boolean
        For i = 1 To NA
            ' Only DAC values above 1000 refer to this table, as index plus 1000. Smaller values
            ' are neither flagged nor changed.
            If DAC(i) > 1000 Then FlagR(DAC(i) - 1000) = True
        Next
        j = 0
        For i = 1 To NR
            If FlagR(i) Then
                j += 1 : RRV(i) = j
                For k = 1 To 14 : DataR(j, k) = DataR(i, k) : Next
                RName(j) = RName(i)
                RC1(j) = RC1(i) : RC2(j) = RC2(i)
            End If
        Next
        For i = 1 To NA
            ' For example, DAC 1003 with RRV(3)=2 becomes 1002.
            If DAC(i) > 1000 Then DAC(i) = RRV(DAC(i) - 1000) + 1000
        Next
        UNR = j : VNR = j : DNR = j : NR = j
    End Sub
    Private Sub CleanA()
        Dim i, k, j, c, f, n, m As Integer
        Dim RV(3000) As Integer
        Dim FlagA(3000) As Boolean
        k = 0
        ' Entries come in groups: DLQ(i) holds how many entries follow the group head i. A group
        ' is kept when DLU(i) Mod 100 is non-zero, and i then skips past the group. For example,
        ' DLQ(4)=2 with DLU(4)=105 flags entries 4, 5 and 6, then moves on to entry 7.
        For i = 1 To DNA
            m = DLQ(i)
            If DLU(i) Mod 100 > 0 Then
                For j = 0 To m
                    FlagA(i + j) = True
                Next
                k += m + 1
            End If
            i += m
        Next
        ' When every group is kept, the tables are left untouched.
        If DNA = k Then Exit Sub
        k = 0
        ' The compaction runs over VNA entries, while flagging ran over DNA; RV maps old positions
        ' to new ones.
        For j = 1 To VNA
            If FlagA(j) Then
                k += 1 : RV(j) = k
                DAT(k) = DAT(j) : DAS(k) = DAS(j) : DAC(k) = DAC(j)
                DAC1(k) = DAC1(j) : DAC2(k) = DAC2(j)
                DAF(k) = DAF(j) : DAE(k) = DAE(j)
                DDS(k) = DDS(j) : DSC1(k) = DSC1(j) : DSC2(k) = DSC2(j)
                DDK(k) = DDK(j)
                DKC1(k) = DKC1(j) : DKC2(k) = DKC2(j)
                DBQ(k) = DBQ(j) : DBS(k) = DBS(j) : DBH(k) = DBH(j) : DBX(k) = DBX(j)
                DBC1(k) = DBC1(j) : DBC2(k) = DBC2(j)
                DLN(k) = DLN(j) : DLQ(k) = DLQ(j) : DLH(k) = DLH(j) : DLU(k) = DLU(j)
                For n = 1 To 8 : DataA(k, n) = DataA(j, n) : Next
            End If
        Next
        For m = 1 To NT
            For c = 1 To NDay
                For f = 1 To DayHour(c)
                    i = TTable(m, c, f)
                    If i > 0 Then
                        ' The low four digits of a cell hold the entry index, and the higher part
                        ' is kept. For example, 20037 with RV(37)=30 becomes 20030, while an index
                        ' that was dropped maps to 0.
                        j = i Mod 10000 : TTable(m, c, f) = i - j + RV(j)
                    End If
                Next
            Next
        Next
        For m = 1 To NC
            For c = 1 To NDay
                For f = 1 To DayHour(c)
                    i = CTable(m, c, f)
                    If i > 0 Then
                        j = i Mod 10000 : CTable(m, c, f) = i - j + RV(j)
                    End If
                Next
            Next
        Next
        ' UpKoma holds plain entry indexes, so it is remapped directly.
        For i = 1 To NUpKoma : UpKoma(i) = RV(UpKoma(i)) : Next
        UNA = k : VNA = k : DNA = k : NA = k
    End Sub
End Class
