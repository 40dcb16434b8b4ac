' Holds the shared state of the timetable program as public module-level constants, arrays and
' flags, plus the routines that save, load and name its files. Forms and other modules read and
' write these globals directly, so the M constants limit every table, and flags such as OkF and
' WriteF carry results from one call to the next. SaveTTX writes a sequential text stream with no
' tags that begins with a marker line. LoadTTX picks a reader either by that marker or, for older
' formats, by a leading version string. Smaller helpers split the day and hour name lists, keep a
' most-recent-files list, and draw text and boxes on the shared Graphics object.
Option Strict Off
Option Explicit On

Module VBMy
    '定数
    Public Const AppName As String = "時間番"
    Public Const FileVer As String = "8.13"
    Public Const VerMajor As String = "8"
    Public Const ProjectName As String = "Jikanban"
    Public Const ProductID As String = "0108-5173"
    Public Const ProjectNo As Integer = 1 'Project NO
    Public Const cTTM As Integer = 1
    Public Const cTTN As Integer = 2
    ''' <summary>
    ''' The M constants are upper bounds for the arrays below. A VB declaration gives the upper
    ''' bound, so each array also has index 0, although most loops here start at 1. For example,
    ''' DataT(MT, 6) has rows 0 to 200 and fields 0 to 6.
    ''' </summary>
    Public Const MT As Integer = 200 'Maxデータ数
    Public Const MC As Integer = 100
    Public Const MF As Integer = 100
    Public Const MS As Integer = 300
    Public Const MB As Integer = 200
    Public Const MR As Integer = 200
    Public Const MA As Integer = 3000
    Public Const ML As Integer = 50
    Public Const MG As Integer = 30
    Public Const MH As Integer = 50
    Public Const MFH As Integer = 50
    Public Const MFE As Integer = 9
    Public Const MCR As Integer = 1100
    Public Const MX As Integer = 300
    Public Const MTable As Integer = 400
    Public Const MDoD As Integer = 10
    Public Const MDoM As Integer = 100
    Public Const MUpKoma As Integer = 2000
    Public Const MFile As Integer = 7

    Public Const MError As Integer = 1000
    Public Const MDay As Integer = 7 '７日
    Public Const MHour As Integer = 10
    Public Const MHours As Integer = 70
    Public Const MDH As Integer = 10
    Public Const MSpan As Integer = 10
    Public Const MCopyKoma As Integer = 2000
    ''' <summary>
    ''' These are the default comma-separated day and hour name lists. LoadTTX copies them into
    ''' DayNameX and HourNameX before reading a file, and SetDayName and SetHourName split them into
    ''' DayName and HourName.
    ''' </summary>
    Public Const DayNameA As String = "月,火,水,木,金,土,日"
    Public Const HourNameA As String = "１,２,３,４,５,６,７,８,９,10"
    ''' <summary>
    ''' MenuLabel, Mode and FileExt leave element 0 empty, so 1-based codes index them directly.
    ''' </summary>
    Public MenuLabel() As String = {"", "教師", "クラス", "特別教室"}
    Public DayNameX As String = DayNameA
    Public HourNameX As String = HourNameA
    Public DayName(MDay) As String
    Public HourName(MHour) As String
    ''' <summary>
    ''' NDay and NHour are the counts in use. They must stay within MDay and MHour because the day
    ''' and hour loops index the fixed-size tables with them.
    ''' </summary>
    Public NDay, NHour As Integer
    Public DayHour(MDay) As Integer
    Public LunchP As Integer
    Public HaisekiF As Boolean
    Public MenuNo As Integer
    Public PA, PB As Integer
    Public OkF As Boolean
    Public WriteF As Boolean
    Public TitleA As String
    Public LenT, LenC, LenF, LenS As Integer
    Public LenDT, LenDC, LenDF, LenDS As Integer
    Public LenA(8) As Integer 'テキスト出力
    Public LenK As Integer
    Public KomaL As Integer

    Public Const Spp As Integer = -1
    Public Const Crs As Integer = -2
    Public Const RBase As Integer = 1000
    Public Const SppM As String = "********"
    Public Const CrsM As String = " ＊ "
    Public Const ErrOverNum As String = "の数が多過ぎます。"
    Public Const ErrOutNum As String = "入力した値が範囲外です。"
    Public Const Demo As String = "本製品は体験版に付き、作成した時間割の印刷と保存はできません。"
    Public Const NoPrint As String = "印刷できるものはありません。"
    Public Const NoOut As String = "出力できるものはありません。"
    Public Const ErrPrinter As String = "プリンターを接続し、プリンターの設定を行ってください。"

    '時間番
    Public ModeNo As Integer
    ''' <summary>
    ''' The mode numbers index Mode and FileExt. Both timetable modes (2 and 3) map to ".ttm" and
    ''' the same label, while data mode 1 maps to ".ttd". SaveTTX writes the timetable-state section
    ''' only when ModeNo is above cModeData.
    ''' </summary>
    Public Const cModeData As Integer = 1
    Public Const cModeMake As Integer = 2
    Public Const cModeAppend As Integer = 3
    Public Mode() As String = {"", "データ", "時間割", "時間割"}
    Public FileExt() As String = {"", ".ttd", ".ttm", ".ttm"}
    Public Const MinLenLabel As Integer = 4
    Public Const MaxLenLabel As Integer = 12
    Public Const iLenT As Integer = 8
    Public Const iLenC As Integer = 6
    Public Const iLenF As Integer = 6
    Public Const iLenS As Integer = 6
    Public Const iLenK As Integer = 6

    'File操作
    Public FileName As String
    ''' <summary>
    ''' NFile counts the filled entries of UserFileName, which SetFileName keeps in
    ''' most-recent-first order. Entries 1 to MFile are used and index 0 is not.
    ''' </summary>
    Public NFile As Integer
    Public UserFileName(MFile) As String
    Public ToolbarF As Boolean
    Public ToolbarNo As Integer
    Public Const tbData As Integer = 1
    Public Const tbMake As Integer = 2

    'ScreenFont SubSub
    Public ScreenFontName As String
    Public ScreenFontSize As Single
    Public ScreenFont As New Font("ＭＳ ゴシック", 9)
    Public ScreenFontH As New Font("ＭＳ ゴシック", 4.5)
    Public LineLeft As Integer
    ''' <summary>
    ''' These values map character cells to pixels in PrintD: the pixel X is CharLeft + column ×
    ''' CharWidth, and Y is worked out the same way with CharTop and CharHeight.
    ''' </summary>
    Public CharLeft As Integer
    Public CharTop As Integer
    Public LineTop As Integer
    Public CharHeight As Integer
    Public CharWidth As Integer
    Public AData As String
    Public KeyDirection As Integer
    Public CheckOrderF As Boolean
    Public AuxIniF As Boolean
    Public SelectF(MS) As Boolean
    Public NError As Integer
    Public DataError(MError, 2) As Integer

    'Data
    Public DNT, DNC, DNF, DNS, DNB, DNR, DNA, DNL, DNCR, DNH, DNFH As Integer
    Public UNT, UNC, UNF, UNS, UNB, UNR, UNA, UNL, UNCR, UNH, UNFH As Integer
    Public VNT, VNC, VNF, VNS, VNB, VNR, VNA, VNL, VNCR, VNH, VNFH As Integer
    ''' <summary>
    ''' The Data arrays hold text records with 1-based field columns. Their widths match the JN
    ''' constants: DataT 6, DataC 5, DataF 4, DataS 3, DataR 14, DataA 8, DataL 2.
    ''' </summary>
    Public DataT(MT, 6), DataC(MC, 5), DataF(MF, 4), DataS(MS, 3), DataB(MB) As String
    Public DataR(MR, 14), DataA(MA, 8), DataL(ML, 2) As String
    Public DataH(MH) As String
    Public UnitG, UnitS, UnitGN As Integer
    Public UnitName(MG) As String
    Public UnitD(MS, MG) As Integer

    'FormData SubSub
    Public Const NFormData As Integer = 11
    ''' <summary>
    ''' FormDataA slots 1 to 11 are addressed by the pData constants. LoadTTX clears ChangeF on each
    ''' of them after a successful load.
    ''' </summary>
    Public FormDataA(NFormData) As FormData
    Public ActiveFormDataNo As Integer
    Public Const pDataT As Integer = 1
    Public Const pDataC As Integer = 2
    Public Const pDataF As Integer = 3
    Public Const pDataS As Integer = 4
    Public Const pDataB As Integer = 5
    Public Const pDataR As Integer = 6
    Public Const pDataA As Integer = 7
    Public Const pDataL As Integer = 8
    Public Const pDataG As Integer = 9
    Public Const pDataU As Integer = 10
    Public Const pDataH As Integer = 11
    Public Const pDataHour As Integer = 21
    Public ActiveFormHoursNo As Integer
    Public Const pHours As Integer = 1

    'DoYouWant SubSub
    Public Const JNT As Integer = 6
    Public Const JNC As Integer = 5
    Public Const JNF As Integer = 4
    Public Const JNS As Integer = 3
    Public Const JNB As Integer = 1
    Public Const JNR As Integer = 14
    Public Const JNA As Integer = 8
    Public Const JNL As Integer = 2
    Public Const JNG As Integer = 1
    Public Const JNU As Integer = 1
    Public Const JNH As Integer = 1
    Public Const tdT As Integer = 1
    Public Const tdS As Integer = 2
    Public Const tdC As Integer = 3
    Public Const tdU As Integer = 4
    Public Const tdB As Integer = 5
    Public Const tdF As Integer = 6
    Public Const tdH As Integer = 7
    Public Const tdA As Integer = 8
    Public DoIndex As Integer
    ''' <summary>
    ''' The Do arrays run in parallel, each with MDoD + 1 slots, so one index addresses a whole
    ''' record across them.
    ''' </summary>
    Public DoMenu(MDoD) As Integer
    Public DoIS(MDoD), DoIE(MDoD) As Integer
    Public DoJS(MDoD), DoJE(MDoD) As Integer
    Public DoA(MDoD), DoB(MDoD) As String
    Public DoFormNo(MDoD) As Integer
    Public DoTopRow(MDoD) As Integer
    Public DoLeftCol(MDoD) As Integer
    Public DoRowF(MDoD) As Boolean

    'Find SubMain,SubSub,Replace SubMain,SubSub
    Public ClipT As String
    Public ClipCN, ClipRN As Integer
    Public StartFormNo As Integer
    Public CurrentFormNo As Integer
    Public SearchNo As Integer
    Public VNX As Integer
    Public FoundF As Boolean
    Public ReplaceF As Boolean
    Public optSelectF As Boolean
    Public FindW(11, 2, 8) As String
    Public ReplaceP As Integer
    Public Const cSearchNext As Integer = 1
    Public Const cReplaceAndSearch As Integer = 2
    Public Const cReplaceAll As Integer = 3

    'UpKoma
    Public NX As Integer
    Public PauseKomaNo As Integer
    Public IPause As Integer
    Public UpKomaCols As Integer
    Public PosT, PosC, PosF, FixTop As Integer
    Public KomaNo, LabelNo As Integer
    Public ParaModifyNo As Integer
    Public ParaP, UsedParaP As Integer
    Public SettingKoma As Integer
    Public ExistTableF As Boolean
    Public SettingF, SuggestedF, SureF As Boolean
    Public TTAOkF As Boolean
    Public MakedF As Boolean
    Public ExecutingF As Boolean
    Public PauseF As Boolean
    Public ChangedSBLF As Boolean
    Public DrawPosF As Boolean = True
    Public ParaCopyF As Boolean = False
    Public DHYokoF As Boolean = True
    Public DHChangeF As Boolean
    Public GKomaEnableF As Boolean = True
    Public SBName1, SBName2 As String
    Public MessW As String
    Public HelpW As String
    Public SDateTime As DateTime
    Public EDateTime As DateTime

    'UpKoma2
    Public NT, NC, NF, NS, NB, NR, NA, NL, NCR, NH, NFH As Integer
    ''' <summary>
    ''' These 23 arrays are parallel per-item columns sized MA. SaveTTX writes all 23 for items 1 to
    ''' NA, in a fixed order, as one block per item.
    ''' </summary>
    Public DAT(MA), DAS(MA), DAC(MA), DAC1(MA), DAC2(MA), DAF(MA), DAE(MA) As Integer
    Public DDS(MA), DSC1(MA), DSC2(MA), DDK(MA), DKC1(MA), DKC2(MA) As Integer
    Public DBQ(MA), DBS(MA), DBH(MA), DBX(MA), DBC1(MA), DBC2(MA), DLN(MA), DLQ(MA), DLH(MA), DLU(MA) As Integer
    Public DS1(ML), DS2(ML) As Integer
    ''' <summary>
    ''' The tables are indexed by item, day and hour, with day and hour bounds MDay and MHour.
    ''' ETable is Long while the others are Integer.
    ''' </summary>
    Public TTable(MT, MDay, MHour), CTable(MC, MDay, MHour), FTable(MC, MDay, MHour) As Integer
    Public ETable(MC, MDay, MHour) As Long
    Public NCS(MC, MS, MDay), NCK(MC, MS, MDay) As Integer
    Public GC(MCR) As Integer
    Public CourseP(MC), CourseN(MC) As Integer
    Public FKyoyou(MF) As Integer
    Public SDS(MS), SDK(MS) As Integer
    Public HFNo(MFH), HHNo(MFH) As Integer
    Public DRC(MR, 14) As Integer
    Public RC1(MR), RC2(MR) As Integer
    Public KomaRank(MA) As Integer

    ''' <summary>
    ''' LName has two columns, 0 and 1, and SaveTTX writes both for each entry.
    ''' </summary>
    Public TName(MT), CName(MC), FName(MF), SName(MS), BName(MB), RName(MR), LName(ML, 1), HName(MH) As String
    Public TNo(MT), CNo(MC), FNo(MF) As Integer
    Public TP(MT), CP(MC), FP(MF) As Integer
    Public DoP As Integer
    Public DoNo(MDoM) As Integer
    Public DoW(MDoM) As String
    Public Shiori(MDoM) As Boolean

    '★ParaType　移動
    Public UseParaN As Integer
    Public UseParaP(7) As Integer
    Public UseParaNo(7) As Integer

    'System   一般
    Public NUpKoma As Integer
    Public UpKomaS, UpKomaE As Integer
    Public UpKomaF As Boolean
    Public UpKoma(MUpKoma) As Integer
    Public MovedF(MDay, MHour) As Integer
    Public TableB(MDay, MHour) As Integer
    Public NMoved As Integer
    Public MovedW(400) As Integer
    Public MovedP(400) As Integer
    Public NChecked As Integer
    Public CheckedW(400) As Integer
    Public CheckedP(400) As Integer

    ''' <summary>
    ''' Element 0 of each label array is unused or blank. MarkW(0) is a full-width space, so an
    ''' unmarked entry still prints at the same width as a mark.
    ''' </summary>
    Public MoveW() As String = {"", "移動", "強制移動", "手移動"}
    Public DownW() As String = {"", "代入", "強制代入", "手代入"}
    Public TMark(MT), CMark(MC), FMark(MF) As Integer
    Public MarkedW As String
    Public MarkW() As String = {"　", "◎", "○", "△", "×", "※"}
    Public Const cNormalKoma As Integer = 0
    Public Const cMovedKoma As Integer = 1
    Public Const cPosKoma As Integer = 2
    Public Const cMarkedKoma As Integer = 3

    '1.FormModify
    Public ActiveFormModifyNo As Integer
    Public Const cFormModifyT As Integer = 1
    Public Const cFormModifyC As Integer = 2
    Public Const cFormModifyF As Integer = 3
    Public Const cFormModifyMT As Integer = 4
    Public Const cFormModifyMC As Integer = 5
    Public Const cFormUpKoma As Integer = 6
    Public Const cFormKomaData As Integer = 7

    ''' <summary>
    ''' cFormLabelBase has the same value as cFormKomaData (7). FormLabelA slots 1 to 6 are
    ''' addressed by the pLabel constants.
    ''' </summary>
    Public Const cFormLabelBase As Integer = 7
    Public Const NFormLabel As Integer = 6
    Public FormLabelA(NFormLabel) As FormLabel
    Public ActiveFormLabelNo As Integer
    Public Const pLabelT As Integer = 1
    Public Const pLabelC As Integer = 2
    Public Const pLabelF As Integer = 3
    Public Const pLabelS As Integer = 4
    Public Const pLabelB As Integer = 5
    Public Const pLabelR As Integer = 6

    Public Const MPara As Integer = 30
    Public CancelP As Integer

    ''' <summary>
    ''' The array fields of ParaType are Nothing until Initialize runs, so every instance (the Para
    ''' entries, ParaIni, ParaCopy1) must be initialized before CopyParaType or SaveTTX uses its
    ''' arrays. CheckF holds 20 flags indexed by the pTDTotF to pBunruiF constants. TDTot and TDCont
    ''' are per day, TPTot, TPCont and CPUnder are per hour, and SAfter has MSpan + 1 slots of which
    ''' NSpan are saved.
    ''' </summary>
    Structure ParaType
        Public Name As String
        Public KX As Integer
        Public CheckF() As Boolean
        Public TDTot() As Integer
        Public TDCont() As Integer
        Public TPTot() As Integer
        Public TPCont() As Integer
        Public TDMin As Integer
        Public SAfter() As Integer
        Public NSpan As Integer
        Public CDCont As Integer
        Public CLoopF As Boolean
        Public SepaSN As Integer
        Public LoopSF As Boolean
        Public SepaKN As Integer
        Public LoopKF As Boolean
        Public TDContPlusF As Boolean
        Public TDContPlus As Integer
        Public TParaF As Boolean
        Public CPUnder() As Integer

        ''' <summary>
        ''' Allocates all seven arrays at their fixed bounds. Because ReDim runs without Preserve,
        ''' calling it again clears any previous contents.
        ''' </summary>
        Public Sub Initialize()
            ReDim CheckF(19)
            ReDim TDTot(MDay)
            ReDim TDCont(MDay)
            ReDim TPTot(MHour)
            ReDim TPCont(MHour)
            ReDim SAfter(MSpan)
            ReDim CPUnder(MHour)
        End Sub
    End Structure

    ''' <summary>
    ''' Para slots 1 to MPara are used, and SaveTTX writes all 30 whether or not they hold settings.
    ''' </summary>
    Public Para(MPara) As ParaType
    Public ParaIni As ParaType
    Public ParaCopy1 As ParaType
    ''' <summary>
    ''' The offsets chain into slot numbers: pParaTry = 1, pParaJustify = 8, pParaJustifyAuto = 9,
    ''' pParaVerify = 16, pParaModify = 17 and pParaModifyAuto = 24. The last group of seven
    ''' therefore ends at 24 + 6 = 30, which is MPara.
    ''' </summary>
    Public Const pParaTry As Integer = 1
    Public Const pParaJustify As Integer = pParaTry + 7
    Public Const pParaJustifyAuto As Integer = pParaJustify + 1
    Public Const pParaVerify As Integer = pParaJustifyAuto + 7
    Public Const pParaModify As Integer = pParaVerify + 1
    Public Const pParaModifyAuto As Integer = pParaModify + 7
    Public Const NchkParaOld As Integer = 19
    Public Const NchkPara As Integer = NchkParaOld
    ''' <summary>
    ''' These are indexes into ParaType.CheckF. They run from 0 to 19, matching NchkPara and the
    ''' ReDim CheckF(19) in Initialize.
    ''' </summary>
    Public Const pTDTotF As Integer = 0
    Public Const pTDContF As Integer = 1
    Public Const pTPTotF As Integer = 2
    Public Const pTPContF As Integer = 3
    Public Const pCDContF As Integer = 4
    Public Const pCPUnderF As Integer = 5
    Public Const pCDivideF As Integer = 6
    Public Const pCPContF As Integer = 7
    Public Const pContF As Integer = 8
    Public Const pKibouF As Integer = 9
    Public Const pFlexFreeF As Integer = 10
    Public Const pCAfterF As Integer = 11
    Public Const pCMonF As Integer = 12
    Public Const pTDMinF As Integer = 13
    Public Const pSameKF As Integer = 14
    Public Const pSepaKF As Integer = 15
    Public Const pSameSF As Integer = 16
    Public Const pSepaSF As Integer = 17
    Public Const pKyoyouF As Integer = 18
    Public Const pBunruiF As Integer = 19

    ''' <summary>
    ''' These codes are negative, so none of them can equal a Para slot number from 1 to MPara.
    ''' </summary>
    Public Const pPassPara As Integer = -1
    Public Const pPassKoma As Integer = -2
    Public Const pPause As Integer = -3

    Public TableNo As Integer
    Public Const cTableT As Integer = 1
    Public Const cTableC As Integer = 2

    Public ActivePictureNo As Integer
    Public Const cPicture1 As Integer = 1
    Public Const cPicture2 As Integer = 2

    Public ExeNo As Integer
    Public Const cExeTry As Integer = 1
    Public Const cExeJustify As Integer = 2
    Public Const cExeJustifyAuto As Integer = 3
    Public Const cExeVerify As Integer = 4
    Public Const cExeModify As Integer = 5
    Public Const cExeModifyAuto As Integer = 6

    Public JustifyNo As Integer
    Public Const cJustify As Integer = 1
    Public Const cVerify As Integer = 2
    Public Const cMarking As Integer = 3

    Public ModifyNo As Integer
    Public Const cModifyMove As Integer = 1
    Public Const cModifyPush As Integer = 2

    Public SettingNo As Integer
    Public Const cSettingNon As Integer = 0
    Public Const cSettingMove As Integer = 1
    Public Const cSettingPush As Integer = 2
    Public Const cSettingSuggest As Integer = 3
    Public Const cSettingSuggesting As Integer = 4

    Public GroupW As Integer
    Public Const gAll As Integer = 0
    Public Const gSubject As Integer = 1
    Public Const gExcept As Integer = 2

    Public OutPutNo As Integer
    Public Const cPrint As Integer = 1
    Public Const cClip As Integer = 2
    Public Const cFile As Integer = 3

    ''' <summary>
    ''' The TPara columns are addressed by cTParaTot, cTParaCont and cTParaContPlus (0 to 2).
    ''' SaveTTX writes all three columns for each of the NT rows.
    ''' </summary>
    Public TPara(MT, 2) As Integer
    Public Const cTParaTot As Integer = 0
    Public Const cTParaCont As Integer = 1
    Public Const cTParaContPlus As Integer = 2
    ''' <summary>
    ''' BunruiP holds one value per F entry and is the last item SaveTTX writes in timetable modes.
    ''' </summary>
    Public BunruiP(MF) As Integer
    Public Bunrui() As String = {"", "同分類禁止", "異分類禁止", "同日同分類", "前後同分類"}

    'System Graphics
    Public GDay, GHourS, GHourE, GHourN, GKomaN As Integer
    Public GraphicsA As Drawing.Graphics

    'System Color
    Public FreeForeColor As Integer
    Public FreeForeColor2 As Integer
    Public FreeBackColor As Integer
    Public FixForeColor As Integer
    Public FixForeColor2 As Integer
    Public FixBackColor As Integer
    Public FlexForeColor As Integer
    Public FlexForeColor2 As Integer
    Public FlexBackColor As Integer
    Public MarkForeColor As Integer
    Public MarkForeColor2 As Integer
    Public MarkBackColor As Integer
    Public MovedForeColor As Integer
    Public MovedForeColor2 As Integer
    Public MovedBackColor As Integer
    Public PicForeColor As Integer
    Public PicBackColor As Integer
    Public TitleColor As Integer
    Public LineColor As Integer
    Public PosColor As Integer

    Public Const DotX1 As Integer = 1
    Public Const DotX2 As Integer = 2
    Public Const DotX3 As Integer = 3
    Public Const DotX4 As Integer = 4
    Public Const DotX5 As Integer = 5
    Public Const DotX6 As Integer = 6
    Public Const DotX7 As Integer = 7
    Public Const DotY1 As Integer = 1
    Public Const DotY2 As Integer = 2
    Public Const DotY3 As Integer = 3
    Public Const DotY4 As Integer = 4
    Public Const DotY5 As Integer = 5
    Public Const DotY6 As Integer = 6
    Public Const DotY7 As Integer = 7

    'Print   一般
    Public PrinterObject As Printing.PrintPageEventArgs
    Public PageSetting As New Printing.PageSettings
    Public PrinterFontName As String
    Public PrinterFontSize As Single
    Public PaperKind As String
    Public Landscape As Boolean
    Public MarginTopM, MarginBottomM, MarginLeftM, MarginRightM As Integer
    Public MarginTop, MarginBottom, MarginLeft, MarginRight, MarginHead As Single
    Public PrintCharW, PrintCharH As Single
    Public PrintRowN, PrintColN As Integer

    'Print1
    Public TitleFontName As String
    Public TitleFontSize As Single
    Public TitleHeight As Single

    Public HPageF, HDateF, HTitleF, HNameF, HTimeF, HMarkF, HeaderF As Boolean 'Headerを印刷する、ページ、日付、、
    Public PageN As Integer
    Public PageNo As Integer
    Public HMark As String
    Public HTitle As String
    Public HTitle1 As String
    Public HTitle2 As String
    Public HText As String

    'Print1_2   ユーザー
    Public KeisenF As Boolean                    'クラス別の罫線を描く

    Public WeekVF(MDay) As Boolean
    Public TNameVF(MDay) As Boolean
    Public TNameF(MDay) As Boolean
    Public FNameF(MDay) As Boolean
    Public SNameF(MDay) As Boolean
    Public ItemAllF(MDay) As Boolean
    Public SppPrintF(MDay) As Boolean

    'Print1_3
    Public PrintOutF As Boolean
    Public AllPrintMF(3) As Boolean

    'Print2_3
    Public SelectedN(3) As Integer
    Public SelectedNo(3, MS) As Integer
    Public PP(MS) As Integer

    ''' <summary>
    ''' In the saved file, TSepa, CSepa and FSepa are not stored on their own; each is folded into
    ''' the sign of the matching TNo, CNo or FNo (see SaveTTX).
    ''' </summary>
    Public TSepa(MT), CSepa(MC), FSepa(MF) As Integer
    Public TKomaN(MDay) As Integer
    Public TKomaL(MDay, 3) As Integer
    Public Const cTKomaS As Integer = 1
    Public Const cTKomaC As Integer = 2
    Public Const cTKomaF As Integer = 3

#Region "ParaType"
    '時限数、文字種類等によって、大きさが変わるので、
    '全てをフィールドにして、"byRef"にせざるを得ない

    Public Sub CopyParaType(ByVal A As ParaType, ByRef B As ParaType)

        B.Name = A.Name
        B.KX = A.KX
        For I As Integer = 0 To 19
            B.CheckF(I) = A.CheckF(I)
        Next
        For I As Integer = 0 To MDay
            B.TDTot(I) = A.TDTot(I)
            B.TDCont(I) = A.TDCont(I)
        Next
        For I As Integer = 0 To MHour
            B.TPTot(I) = A.TPTot(I)
            B.TPCont(I) = A.TPCont(I)
            B.CPUnder(I) = A.CPUnder(I)
        Next
        B.TDMin = A.TDMin
        For I As Integer = 0 To MSpan
            B.SAfter(I) = A.SAfter(I)
        Next
        B.NSpan = A.NSpan
        B.CDCont = A.CDCont
        B.CLoopF = A.CLoopF
        B.SepaSN = A.SepaSN
        B.LoopSF = A.LoopSF
        B.SepaKN = A.SepaKN
        B.LoopKF = A.LoopKF
        B.TDContPlusF = A.TDContPlusF
        B.TDContPlus = A.TDContPlus
        B.TParaF = A.TParaF

    End Sub
#End Region

#Region "File"
    ''' <summary>
    ''' Shows the open dialog in LocalUserDataPath with F's file name preselected. On OK it writes
    ''' the chosen path back to F, remembers its folder for the next dialog and sets OkF True.
    ''' Otherwise F stays unchanged and OkF is False. The first filter accepts both the data and the
    ''' timetable extensions.
    ''' </summary>
    Public Sub InputOpenFileName(ByRef F As String)
        With FormMain.OpenFileDialog1
            .InitialDirectory = LocalUserDataPath
            .FileName = IO.Path.GetFileName(F)
            .CheckFileExists = True
            .CheckPathExists = True
            .ShowReadOnly = False
            .Filter = "データ・時間割ファイル(*.ttd;*.ttm)|*.ttd;*.ttm|データファイル(*.ttd)|*.ttd|" & _
            "時間割ファイル(*.ttm)|*.ttm|旧データファイル(*.tt1)|*.tt1|すべてのファイル(*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = ""
            If .ShowDialog() = DialogResult.OK Then F = .FileName : LocalUserDataPath = IO.Path.GetDirectoryName(F) : OkF = True Else OkF = False
        End With
    End Sub

    ''' <summary>
    ''' When FE is empty, the filter label and the extension come from ModeNo, and FE is set to that
    ''' extension for the caller; for example, ModeNo = cModeMake gives ".ttm". Any other FE is used
    ''' as given, under a text-file label. The result comes back through F, LocalUserDataPath and
    ''' OkF, as in InputOpenFileName.
    ''' </summary>
    Public Sub InputSaveFileName(ByRef F As String, ByRef FE As String)
        Dim FilterW As String
        If FE = "" Then
            FilterW = Mode(ModeNo)
            FE = FileExt(ModeNo)
        Else
            FilterW = "テキスト"
        End If
        With FormMain.SaveFileDialog1
            .InitialDirectory = LocalUserDataPath
            .FileName = IO.Path.GetFileName(F)
            .CheckPathExists = True
            .OverwritePrompt = True
            .SupportMultiDottedExtensions = False
            .Filter = FilterW & "ファイル(*" & FE & ")|*" & FE & "|すべてのファイル(*.*)|*.*"
            .FilterIndex = 1
            .DefaultExt = FE
            If .ShowDialog() = DialogResult.OK Then F = .FileName : LocalUserDataPath = IO.Path.GetDirectoryName(F) : OkF = True Else OkF = False
            'DefaultExt:Ext=""の時、拡張子指定されていなければ、自動で追加される
        End With
    End Sub

    ''' <summary>
    ''' Prompts only when WriteF shows unsaved changes, and reports through OkF whether the caller
    ''' may continue. Yes saves through OverWriteTTX, which sets OkF from the outcome. No sets OkF
    ''' True and Cancel sets it False. M, when given, names the operation about to run and adds a
    ''' warning that it cannot be undone. With no changes, OkF becomes True without a prompt.
    ''' </summary>
    Public Sub QuerySaveTTX(Optional ByRef M As String = Nothing)
        Dim Ans As Integer
        Dim ConfirmT As String
        If IsNothing(M) Then ConfirmT = "" Else ConfirmT = M & "を実行すると、時間割を元の状態に戻せなくなります。" & vbCrLf
        If WriteF Then
            ConfirmT = Mode(ModeNo) & "が変更されています。" & vbCrLf & ConfirmT & Mode(ModeNo) & "を保存しますか？"
            Ans = MsgBox(ConfirmT, vbExclamation + vbYesNoCancel, AppName)
            Select Case Ans
                Case vbYes : OverWriteTTX()
                Case vbNo : OkF = True
                Case vbCancel : OkF = False   'キャンセル
            End Select
        Else
            OkF = True
        End If
    End Sub

    ''' <summary>
    ''' Asks for a name only when FileName is empty; cancelling there returns with OkF False and
    ''' nothing saved. Otherwise SaveTTX sets OkF, and the caption is refreshed after the save
    ''' attempt whether or not it succeeded.
    ''' </summary>
    Public Sub OverWriteTTX()
        If FileName = "" Then
            InputSaveFileName(FileName, "")
            If OkF = False Then Exit Sub
        End If
        SaveTTX()
        SetMainCaption()
    End Sub

    ''' <summary>
    ''' Writes the whole state through the sw helpers as a sequence of values with no tags. A reader
    ''' therefore depends on this exact order and on each count written before its items. The data
    ''' section is written in every mode, the timetable section only above data mode. If any step
    ''' throws, the writer is closed, the error is shown and OkF is False.
    ''' </summary>
    Public Sub SaveTTX()
        Dim I, ID, IDN, II As Integer
        ' In modes other than cModeMake, GetDataAll runs before anything is written.
        If ModeNo <> cModeMake Then GetDataAll()
        ' When UsableA is False and MakedF is set, the save is refused before the file is opened,
        ' so the existing file is left untouched.
        If (Not UsableA) And (MakedF) Then
            MsgOkI("体験版のため、時間割作成後のデータは保存できません。") : OkF = False
            Exit Sub
        End If
        Try
            swOpen(FileName, False)
            ' LoadTTX checks this marker line to choose the current-format reader. The file
            ' version and the application version joined with UserName come next.
            swWriteLine("mmTT")
            swWriteData(FileVer)
            swWriteData(My.Application.Info.Version.ToString & UserName)
            swWriteData(ModeNo)
            swWriteLine(HTitle1)
            swWriteLine(HTitle2)
            swWriteLine(HMark)
            swWriteData(NDay)
            swWriteData(NHour)
            swWriteData(LunchP)
            swWriteData(HaisekiF)
            For I = 1 To NDay : swWriteData(DayHour(I)) : Next
            swWriteData(DNC)
            For I = 1 To DNC
                For ID = 1 To 5 : swWriteLine(DataC(I, ID)) : Next
            Next
            ' Only fields 1 to 3 of DataT and DataF are written here. DataT fields 4 to 6 and
            ' DataF field 4 are written in the trailing block near the end of the file.
            swWriteData(DNT)
            For I = 1 To DNT
                For ID = 1 To 3 : swWriteLine(DataT(I, ID)) : Next
            Next
            swWriteData(DNS)
            For I = 1 To DNS
                For ID = 1 To 3 : swWriteLine(DataS(I, ID)) : Next
            Next
            swWriteData(DNF)
            For I = 1 To DNF
                For ID = 1 To 3 : swWriteLine(DataF(I, ID)) : Next
            Next
            swWriteData(DNA)
            For I = 1 To DNA
                For ID = 1 To 8 : swWriteLine(DataA(I, ID)) : Next
            Next
            swWriteData(DNR)
            For I = 1 To DNR
                For ID = 1 To 14 : swWriteLine(DataR(I, ID)) : Next
            Next
            swWriteData(DNL)
            For I = 1 To DNL
                For ID = 1 To 2 : swWriteLine(DataL(I, ID)) : Next
            Next
            swWriteData(UnitGN)
            For ID = 1 To UnitGN : swWriteLine(UnitName(ID)) : Next
            swWriteData(UnitS)
            swWriteData(UnitG)
            For I = 1 To UnitS
                For ID = 1 To UnitG : swWriteData(UnitD(I, ID)) : Next
            Next
            swWriteData(DNB)
            For I = 1 To DNB : swWriteLine(DataB(I)) : Next

            swWriteData(DNH)
            For I = 1 To DNH : swWriteLine(DataH(I)) : Next

            ' Timetable state follows only in modes 2 and 3. A file saved in data mode goes
            ' straight from DataH to the day and hour names.
            If ModeNo > cModeData Then
                swWriteData(UNT)
                swWriteData(UNC)
                swWriteData(UNF)
                swWriteData(UNR)
                swWriteData(UNS)
                swWriteData(UNB)
                swWriteData(UNA)
                swWriteData(UNL)
                swWriteData(UNCR)
                swWriteData(UNH)
                swWriteData(UNFH)
                swWriteData(VNT)
                swWriteData(VNC)
                swWriteData(VNF)
                swWriteData(VNR)
                swWriteData(VNS)
                swWriteData(VNB)
                swWriteData(VNA)
                swWriteData(VNL)
                swWriteData(VNCR)
                swWriteData(VNH)
                swWriteData(VNFH)
                swWriteData(NA)
                For I = 1 To NA
                    swWriteData(DAT(I))
                    swWriteData(DAS(I))
                    swWriteData(DAC(I))
                    swWriteData(DAC1(I))
                    swWriteData(DAC2(I))
                    swWriteData(DAF(I))
                    swWriteData(DAE(I))
                    swWriteData(DDS(I))
                    swWriteData(DSC1(I))
                    swWriteData(DSC2(I))
                    swWriteData(DDK(I))
                    swWriteData(DKC1(I))
                    swWriteData(DKC2(I))
                    swWriteData(DBQ(I))
                    swWriteData(DBS(I))
                    swWriteData(DBH(I))
                    swWriteData(DBX(I))
                    swWriteData(DBC1(I))
                    swWriteData(DBC2(I))
                    swWriteData(DLN(I))
                    swWriteData(DLQ(I))
                    swWriteData(DLH(I))
                    swWriteData(DLU(I))
                Next
                swWriteData(NCR)
                For I = 1 To NCR
                    swWriteData(GC(I))
                Next
                swWriteData(NC)
                For I = 1 To NC
                    swWriteData(CourseP(I))
                    swWriteData(CourseN(I))
                    swWriteLine(CName(I))
                    For ID = 1 To NDay
                        For II = 1 To NHour : swWriteData(CTable(I, ID, II)) : Next
                    Next
                Next
                swWriteData(NT)
                For I = 1 To NT
                    swWriteLine(TName(I))
                    ' TTable starts at index 0 for both day and hour, so each teacher takes (NDay
                    ' + 1) × (NHour + 1) values, for example 36 for 5 days and 5 hours. CTable and
                    ' FTable start at 1 and take NDay × NHour values, 25 in the same case.
                    For ID = 0 To NDay
                        For II = 0 To NHour : swWriteData(TTable(I, ID, II)) : Next
                    Next
                Next
                swWriteData(NF)
                For I = 1 To NF
                    ' Each F entry writes its FKyoyou value before its name, then FTable and
                    ' ETable interleaved cell by cell.
                    swWriteData(FKyoyou(I)) : swWriteLine(FName(I))
                    For ID = 1 To NDay
                        For II = 1 To NHour
                            swWriteData(FTable(I, ID, II))
                            swWriteData(ETable(I, ID, II))
                        Next
                    Next
                Next
                swWriteData(NH)
                For I = 1 To NH : swWriteLine(HName(I)) : Next
                swWriteData(NS)
                For I = 1 To NS : swWriteLine(SName(I)) : swWriteData(SDS(I)) : swWriteData(SDK(I)) : Next
                swWriteData(NB)
                For I = 1 To NB : swWriteLine(BName(I)) : Next
                swWriteData(NR)
                For I = 1 To NR
                    swWriteLine(RName(I))
                    swWriteData(RC1(I))
                    swWriteData(RC2(I))
                    ' DRC(I, 0) holds the number of entries in that row and is written before
                    ' entries 1 to that number.
                    swWriteData(DRC(I, 0))
                    For ID = 1 To DRC(I, 0) : swWriteData(DRC(I, ID)) : Next
                Next
                For I = 1 To NC
                    For II = 1 To NS
                        For IDN = 1 To NDay
                            swWriteData(NCK(I, II, IDN))
                            swWriteData(NCS(I, II, IDN))
                        Next
                    Next
                Next
                swWriteData(NUpKoma)
                For I = 1 To NUpKoma : swWriteData(UpKoma(I)) : Next
                swWriteData(IPause)
                swWriteData(NX)
                swWriteData(NL)
                For I = 1 To NL
                    swWriteLine(LName(I, 0))
                    swWriteLine(LName(I, 1))
                Next
                swWriteData(NFH)
                For I = 1 To NFH
                    swWriteData(HFNo(I))
                    swWriteData(HHNo(I))
                Next
                For I = 1 To NT
                    swWriteData(TMark(I))
                    ' The separation flag is carried in the sign. TNo 5 is written as 5 when TSepa
                    ' is 0 and as -5 otherwise. Classes and F entries below follow the same rule.
                    If TSepa(I) = 0 Then II = TNo(I) Else II = -TNo(I)
                    swWriteData(II)
                Next
                For I = 1 To NC
                    swWriteData(CMark(I))
                    If CSepa(I) = 0 Then II = CNo(I) Else II = -CNo(I)
                    swWriteData(II)
                Next
                For I = 1 To NF
                    swWriteData(FMark(I))
                    If FSepa(I) = 0 Then II = FNo(I) Else II = -FNo(I)
                    swWriteData(II)
                Next

                ' All MPara records are written. CheckF always takes 20 values (0 to NchkPara),
                ' but the day and hour arrays go only up to NDay and NHour and SAfter only up to
                ' NSpan, so the record length depends on the current settings.
                For I = 1 To MPara
                    With Para(I)
                        swWriteLine(.Name)
                        swWriteData(.KX)
                        For II = 0 To NchkPara
                            swWriteData(.CheckF(II))
                        Next
                        For II = 0 To NDay
                            swWriteData(.TDTot(II)) '別途 1時間
                        Next
                        For II = 0 To NDay
                            swWriteData(.TDCont(II)) '別途 1時間
                        Next
                        For II = 0 To NHour
                            swWriteData(.TPTot(II)) '別途 1時限合計
                        Next
                        For II = 0 To NHour
                            swWriteData(.TPCont(II)) '別途 1時限始め
                        Next
                        swWriteData(.TDMin) '1日の授業時間数の最小
                        swWriteData(.NSpan)
                        For II = 1 To .NSpan
                            swWriteData(.SAfter(II))
                        Next
                        swWriteData(.CDCont)
                        swWriteData(.CLoopF) '連続コマの隣接は禁止
                        swWriteData(.SepaKN) '教師のコマの間隔をあける。
                        swWriteData(.LoopKF)
                        swWriteData(.SepaSN) 'HHは、同じクラスの間隔を開ける
                        swWriteData(.LoopSF)
                        ' A constant 0 ends each record, and a reader must consume it to stay
                        ' aligned.
                        swWriteData(0)
                    End With
                Next

                ' More ParaType fields are written in a second pass, after all 30 base records
                ' rather than inside them, so a reader needs the same two-pass layout.
                For I = 1 To MPara
                    With Para(I)
                        swWriteData(.TDContPlusF)
                        swWriteData(.TDContPlus)
                        swWriteData(.TParaF)
                        For II = 0 To NHour : swWriteData(.CPUnder(II)) : Next
                    End With
                Next

                For I = 1 To NT
                    For II = 0 To cTParaContPlus
                        swWriteData(TPara(I, II))
                    Next
                Next

            End If  '●ModeNo>cModeData

            '　下に移動して来た
            swWriteLine(DayNameX)
            swWriteLine(HourNameX)
            ' This trailing block is written in every mode. It holds a count, a field count (3 for
            ' DataT fields 4 to 6, 1 for DataF field 4), the fields themselves, and then runs of
            ' constant zeros that a reader must consume.
            swWriteData(DNT)
            swWriteData(3)
            For I = 1 To DNT : swWriteLine(DataT(I, 4)) : swWriteLine(DataT(I, 5)) : swWriteLine(DataT(I, 6)) : Next
            swWriteData(0)
            swWriteData(0)
            swWriteData(DNF)
            swWriteData(1)
            For I = 1 To DNF : swWriteLine(DataF(I, 4)) : Next
            swWriteData(0)
            swWriteData(0)
            swWriteData(0)
            swWriteData(0)
            swWriteData(0)
            swWriteData(0)

            If ModeNo > cModeData Then
                For I = 1 To NF
                    swWriteData(BunruiP(I))
                Next
            End If

            swClose()
            ' Only after a complete write is the name moved to the front of the recent-file list
            ' and WriteF cleared.
            SetFileName()
            WriteF = False : OkF = True
        Catch
            swClose()
            MsgOkE(ErrorToString())
            OkF = False
        End Try
    End Sub

    ''' <summary>
    ''' Chooses a reader from the first line: mmTT selects LoadTTVer8. Otherwise the file is
    ''' reopened on channel 1 and its first value is read as a version string. Each older-format
    ''' route sets ModeNo to data mode and gives FileName the data extension, so a later
    ''' overwrite-save targets that name. A failure in any reader closes both kinds of handle, shows
    ''' the error and returns with OkF False before the follow-up steps run.
    ''' </summary>
    Public Sub LoadTTX()
        Dim I As Integer
        Dim WS As String = ""
        ' The defaults are restored first, so a file that supplies no day or hour names ends up
        ' with the standard ones.
        DayNameX = DayNameA : HourNameX = HourNameA
        Try
            srOpen(FileName)
            srReadLine(WS)
            If WS = "mmTT" Then
                LoadTTVer8()
            Else
                srClose()
                FileOpen(1, FileName, OpenMode.Input)
                Input(1, WS)
                ' A value containing a dot is compared as a string. Above "7.60" the file is
                ' refused, "7.00" to "7.60" goes to LoadTTVer7 and lower values go to LoadTTVer6.
                ' A value with no dot goes to LoadTTVer5 after channel 1 is closed.
                If InStr(WS, ".") > 0 Then
                    If WS > "7.60" Then
                        FileClose()
                        MsgOkE(FileName & " は開発途中のバージョンのため、Ver8.0で読み込んでください。") : OkF = False
                        Exit Sub
                    ElseIf WS >= "7.00" Then
                        ' For files above "7.11", the next value replaces WS, and that value is
                        ' the one LoadTTVer7 compares against.
                        If WS > "7.11" Then Input(1, WS)
                        LoadTTVer7(WS)
                        ModeNo = cModeData
                    Else
                        LoadTTVer6(WS)
                        ModeNo = cModeData
                    End If
                Else
                    FileClose()
                    LoadTTVer5()
                    ModeNo = cModeData
                End If
                ChangeFileExt()
            End If
        Catch
            srClose()
            FileClose()
            MsgOkE(ErrorToString())
            OkF = False
            Exit Sub
        End Try

        ' Reached only after a successful read. The change flags are cleared, the day and hour
        ' names applied, and the caption and recent list updated. For timetable files,
        ' TTM.SetRank(1) and TTM.SetSBL follow.
        For I = 1 To NFormData : FormDataA(I).ChangeF = False : Next
        SetDayName(DayNameX)
        SetHourName(HourNameX)
        SetMainCaption()
        SetFileName()
        If ModeNo > cModeData Then TTM.SetRank(1) : TTM.SetSBL()
        WriteF = False : OkF = True
    End Sub

    ''' <summary>
    ''' Reads from channel 1, which the caller has opened and positioned after the version value or
    ''' values. State is cleared first with ClearTT1, ClearTT3 and ClearParaTFL, then fields are
    ''' read in the same order SaveTTX uses for its data section. The ModeNo read here is replaced
    ''' by data mode in the caller. On error the channel is closed and the exception rethrown, so
    ''' LoadTTX reports it.
    ''' </summary>
    Private Sub LoadTTVer7(ByVal Ver1 As String)
        Dim I, ID As Integer
        Dim II As Integer
        Dim WS As String = ""
        Try
            ClearTT1()
            ClearTT3()
            ClearParaTFL()
            Input(1, ModeNo)
            Input(1, HTitle1)
            Input(1, HTitle2)
            Input(1, HMark)
            Input(1, NDay)
            Input(1, NHour)
            Input(1, LunchP)
            Input(1, HaisekiF)
            For I = 1 To NDay : Input(1, DayHour(I)) : Next
            Input(1, DNC)
            For I = 1 To DNC
                For ID = 1 To 5 : DataC(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNT)
            For I = 1 To DNT
                For ID = 1 To 3 : DataT(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNS)
            ' DataS fields 2 and 3 exist only from "7.30" on; earlier files give field 1 alone.
            If Ver1 >= "7.30" Then
                For I = 1 To DNS
                    For ID = 1 To 3 : DataS(I, ID) = LineInput(1) : Next
                Next
            Else
                For I = 1 To DNS : DataS(I, 1) = LineInput(1) : Next
            End If
            Input(1, DNF)
            For I = 1 To DNF
                For ID = 1 To 3 : DataF(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNA)
            For I = 1 To DNA
                ' After the first loop ID is 6, so the next two lines are read into DataA(I, 6)
                ' and then overwritten by the 6-to-8 loop. In effect those two lines are consumed
                ' and dropped.
                For ID = 1 To 5 : DataA(I, ID) = LineInput(1) : Next
                DataA(I, ID) = LineInput(1)
                DataA(I, ID) = LineInput(1)
                For ID = 6 To 8 : DataA(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNR)
            For I = 1 To DNR
                For ID = 1 To 14 : DataR(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNL)
            For I = 1 To DNL
                For ID = 1 To 2 : DataL(I, ID) = LineInput(1) : Next
            Next
            Input(1, UnitGN)
            For ID = 1 To UnitGN : UnitName(ID) = LineInput(1) : Next
            Input(1, UnitS)
            Input(1, UnitG)
            For I = 1 To UnitS
                For ID = 1 To UnitG : Input(1, UnitD(I, ID)) : Next
            Next
            ' Two counted blocks of lines are read and discarded to keep the read position
            ' aligned.
            Input(1, II)
            For I = 1 To II : WS = LineInput(1) : Next
            Input(1, II)
            For I = 1 To II : WS = LineInput(1) : Next
            Input(1, DNB)
            For I = 1 To DNB : DataB(I) = LineInput(1) : Next
            If Ver1 > "6.90" Then
                Input(1, DNH)
                For I = 1 To DNH : DataH(I) = LineInput(1) : Next
            End If

            FileClose()
        Catch
            FileClose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the older layout, which has no mode, titles or DataH. DataC field 2, DataT field 2 and
    ''' DataS fields 2 and 3 are not read and keep their cleared values. Like LoadTTVer7, it closes
    ''' channel 1 and rethrows on error.
    ''' </summary>
    Private Sub LoadTTVer6(ByVal Ver1 As String)
        Dim I, ID As Integer
        Dim II As Integer
        Dim WS As String = ""
        Try
            ClearTT1()
            ClearTT3()
            ClearParaTFL()
            Input(1, NDay)
            Input(1, NHour)
            Input(1, LunchP)
            Input(1, HaisekiF)
            For I = 1 To NDay : Input(1, DayHour(I)) : Next

            Input(1, DNC)
            For I = 1 To DNC
                DataC(I, 1) = LineInput(1)
                For ID = 3 To 5 : DataC(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNT) : For I = 1 To DNT : DataT(I, 1) = LineInput(1) : DataT(I, 3) = LineInput(1) : Next
            Input(1, DNS) : For I = 1 To DNS : DataS(I, 1) = (LineInput(1)) : Next
            Input(1, DNF)
            For I = 1 To DNF
                For ID = 1 To 3 : DataF(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNA)
            For I = 1 To DNA
                For ID = 1 To 5 : DataA(I, ID) = LineInput(1) : Next
                ' Two extra lines per item are skipped.
                WS = LineInput(1)
                WS = LineInput(1)
                For ID = 6 To 8 : DataA(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNR)
            For I = 1 To DNR
                For ID = 1 To 14 : DataR(I, ID) = LineInput(1) : Next
            Next
            Input(1, DNL)
            For I = 1 To DNL
                For ID = 1 To 2 : DataL(I, ID) = LineInput(1) : Next
            Next
            Input(1, UnitGN)
            ' UnitS and UnitG follow each unit name in this layout, so only the pair after the
            ' last name remains when UnitD is read.
            For ID = 1 To UnitGN
                UnitName(ID) = LineInput(1) : Input(1, UnitS) : Input(1, UnitG)
            Next
            For I = 1 To UnitS
                For ID = 1 To UnitG : Input(1, UnitD(I, ID)) : Next
            Next
            Input(1, II)
            For I = 1 To II : WS = LineInput(1) : Next
            Input(1, II)
            For I = 1 To II : WS = LineInput(1) : Next
            Input(1, DNB)
            For I = 1 To DNB : DataB(I) = LineInput(1) : Next
            FileClose()
        Catch
            FileClose()
            Throw
        End Try
    End Sub

    Private Function SepaTT5(ByVal I As Integer, ByVal DtB(,) As String) As String
        Dim K1, K2 As Integer
        Dim SW As String = ""
        SepaTT5 = ""
        For K1 = 1 To NDay
            SW = DtB(I, K1 + 1)
            K2 = 1
            Do While K2 <> 0
                K2 = InStr(K2, SW, "*")
                If K2 <> 0 Then SepaTT5 = SepaTT5 & Chr(K1 + 48) & Chr(K2 + 48) : K2 += 1
            Loop
        Next
    End Function

    ''' <summary>
    ''' Moves from A into B the longest prefix that fits in L display columns. A character whose Asc
    ''' value is not negative counts as one column, any other as two. A keeps the remainder and B is
    ''' right-trimmed. Example: with A = "AB漢C", L = 3, and 漢 counting as two columns, B becomes
    ''' "AB" and A is left as "漢C".
    ''' </summary>
    Private Sub GetData1(ByRef A As String, ByRef L As Integer, ByRef B As String)
        Dim I, LN, LA As Integer
        Dim W As String
        LN = Len(A) : LA = 0 : B = ""
        For I = 1 To LN
            W = Left(A, 1)
            If Asc(W) >= 0 Then LA = LA + 1 Else LA += 2
            If LA > L Then Exit For
            A = Mid(A, 2)
            B = B & W
        Next
        B = RTrim(B)
    End Sub
#End Region

    ''' <summary>
    ''' Splits a comma list into DayName(1) to DayName(7) and blanks the unused slots. The appended
    ''' comma lets the last name be found like the others. For "月,火,水" the loop fills slots 1 to 3,
    ''' stops when SP0 passes the end, and slots 4 to 7 become empty. Names after the seventh are
    ''' ignored.
    ''' </summary>
    Public Sub SetDayName(ByVal W As String)
        Dim I, LN, SP, SP0 As Integer
        W = W & ","
        LN = Len(W)
        SP0 = 1
        I = 0
        Do
            SP = InStr(SP0, W, ",")
            I += 1
            DayName(I) = Mid(W, SP0, SP - SP0)
            SP0 = SP + 1
        Loop Until I = 7 Or SP0 > LN
        For I = I + 1 To 7 : DayName(I) = "" : Next
    End Sub

    ''' <summary>
    ''' Same split as SetDayName, but for HourName and with a limit of ten, which matches MHour.
    ''' </summary>
    Public Sub SetHourName(ByVal W As String)
        Dim I, LN, SP, SP0 As Integer
        W = W & ","
        LN = Len(W)
        SP0 = 1
        I = 0
        Do
            SP = InStr(SP0, W, ",")
            I += 1
            HourName(I) = Mid(W, SP0, SP - SP0)
            SP0 = SP + 1
        Loop Until I = 10 Or SP0 > LN
        For I = I + 1 To 10 : HourName(I) = "" : Next
    End Sub

    ''' <summary>
    ''' Keeps UserFileName in most-recent-first order. If FileName is already at position I, entries
    ''' 1 to I - 1 shift down one place, it moves to the front, and the count stays the same.
    ''' Otherwise NFile grows up to MFile, every entry shifts down, the last one falls off and
    ''' FileName goes first. Example: with A, B, C listed and B reopened, the list becomes B, A, C.
    ''' </summary>
    Private Sub SetFileName()
        Dim I, K As Integer
        For I = 1 To NFile
            If UserFileName(I) = FileName Then
                For K = I - 1 To 1 Step -1 : UserFileName(K + 1) = UserFileName(K) : Next
                UserFileName(1) = FileName
                FormMain.SetMenuFile() : Exit Sub
            End If
        Next
        If NFile < MFile Then NFile += 1
        For I = MFile - 1 To 1 Step -1 : UserFileName(I + 1) = UserFileName(I) : Next
        UserFileName(1) = FileName
        FormMain.SetMenuFile()
    End Sub

    ''' <summary>
    ''' Replaces the extension of a non-empty FileName with FileExt(ModeNo) and keeps its folder.
    ''' For example, a .tt1 name in data mode gets the same base name with .ttd.
    ''' </summary>
    Public Sub ChangeFileExt()
        If FileName > "" Then
            Dim ST As String = IO.Path.GetDirectoryName(FileName)
            Dim nameW As String = IO.Path.GetFileNameWithoutExtension(FileName) & FileExt(ModeNo)
            FileName = IO.Path.Combine(ST, nameW)
        End If
    End Sub

    ''' <summary>
    ''' Builds the window title from UserName and, when a file is set, the file name without its
    ''' folder.
    ''' </summary>
    Public Sub SetMainCaption()
        Dim W As String = "時間番【" & UserName & "様】"
        If FileName > "" Then W &= "－" & IO.Path.GetFileName(FileName)
        FormMain.Text = W
    End Sub

    ''' <summary>
    ''' Each display width is raised to a floor and otherwise kept. The floors are 4 for teachers
    ''' and subjects, 6 for classes and 8 for F; for example, LenC = 3 gives LenDC = 6, while LenC =
    ''' 9 stays 9.
    ''' </summary>
    Public Sub SetLabelLen()
        LenDT = LenT : If LenT < MinLenLabel Then LenDT = MinLenLabel
        LenDC = LenC : If LenC < MinLenLabel + 2 Then LenDC = MinLenLabel + 2
        LenDF = LenF : If LenF < MinLenLabel + 4 Then LenDF = MinLenLabel + 4
        LenDS = LenS : If LenS < MinLenLabel Then LenDS = MinLenLabel
    End Sub

    ''' <summary>
    ''' Draws A in ScreenFont at character cell (X, Y) with a brush made from the OLE color integer
    ''' and disposed after the call. GraphicsA must already be set. With CharLeft 10 and CharWidth
    ''' 8, X = 3 starts the text at pixel 34.
    ''' </summary>
    Public Sub PrintD(ByVal X As Integer, ByVal Y As Integer, ByVal Color1 As Integer, ByVal A As String)
        Dim B As New SolidBrush(System.Drawing.ColorTranslator.FromOle(Color1))
        GraphicsA.DrawString(A, ScreenFont, B, CharLeft + X * CharWidth, CharTop + Y * CharHeight)
        B.Dispose()
    End Sub

    ''' <summary>
    ''' Both corner points lie inside the filled area, so 1 is added to the width and the height:
    ''' (10, 10) to (19, 14) fills 10 by 5 pixels.
    ''' </summary>
    Public Sub FillBox(ByVal GX1 As Integer, ByVal GY1 As Integer, ByVal GX2 As Integer, ByVal GY2 As Integer, ByVal Color1 As Integer)
        Dim B As New SolidBrush(System.Drawing.ColorTranslator.FromOle(Color1))
        GraphicsA.FillRectangle(B, GX1, GY1, GX2 - GX1 + 1, GY2 - GY1 + 1)
        B.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the circled numeral for A from 1 to 7. Mid gives an empty string for A above 7 and
    ''' throws for A below 1.
    ''' </summary>
    Public Function KNum(ByVal A As Integer) As String
        KNum = Mid("①②③④⑤⑥⑦", A, 1)
    End Function
End Module
