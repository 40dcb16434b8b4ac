' Checks the timetable's data tables and turns them into the numeric arrays that the rest of the
' program reads: teachers, classes, special rooms, subjects, elective subjects, elective class
' groups, category names and koma rows. TransTTD is the main path. It can first reorder koma with
' OrderTTD, then runs CheckName and SetCGroup, walks the koma rows group by group filling the DA*,
' DB* and DL* arrays, links courses, and on success copies the D* counts into N* and VN*. A koma
' group is one row with a non-empty hours column plus the rows after it whose hours column is
' blank. A "+" in column 8 chains a group onto the one before it. Problems are collected through
' SetError into NError and shown by ErrorShow, while hard limits throw through RaiseErr. The
' module flag array CF is shared scratch space that DisplayHours, TransTTD, SetCGroup and SetDKS
' fill and SetGC reads, so it is cleared before each use.
Option Strict On
Option Explicit On

Module TTD
    '*******************************************************
    '　　メニュー「データ」関連の作成プログラム　(VB2010)
    '
    '   Public Sub SetTTD()
    '
    '   Public Sub DisplayHours()
    '   Public Sub OrderTTD()
    '   Public Sub ArrangeTTD()
    '
    '   Public Sub TransTTD(DataCheckF As Boolean, ByRef SureDataF As Boolean)
    '   Public Sub SuppT(I As Integer, W As String)
    '   Public Sub SuppC(I As Integer, W As String)
    '   Public Sub SuppF(I As Integer, W As String)
    '   Public Sub UseF(I As Integer, W As String)
    '   Public Sub GetDH(ByRef W As String, ByRef D As Integer, ByRef H As Integer)
    '   Public Sub GetDHA(ByRef W As String, ByRef D As Integer, ByRef H As Integer, ByRef A As Integer)
    '   Public Sub ChangeDHVal(W As String, ByRef D As Integer, ByRef H As Integer)
    '   Public Function DHVal(W As String) As Integer
    '   Public Function ChangeDHString(D As Integer, H As Integer) As String
    '   Public Function DHString(A As Integer) As String

    '   Private Sub SetCGroup()
    '   Public Sub SetDKS(VNS As Integer, VNA As Integer)
    '   Private Sub CheckDDS(IA As Integer, IB As Integer, IPause As Integer, CA As Integer)
    '   Private Sub CheckDDK(IA As Integer, IB As Integer, IPause As Integer, CA As Integer)

    '   Public Sub RecoverTTD()

    '   Public Sub ClearTT1()
    '   Public Sub SetDataAll()
    '   Public Sub GetDataAll()

    '   Private Sub CheckName()

    '   Private Function AppendF(A As String) As Integer
    '   Private Function AppendH(A As String) As Integer
    '   Private Function AppendS(A As String) As Integer
    '   Private Function AppendB(A As String) As Integer

    '   Private Sub SearchGC(I As Integer, ByRef C As Integer, ByRef CA As Integer, ByRef CB As Integer)

    '   Public Function SearchC(A As String) As Integer
    '   Public Function SearchF(A As String) As Integer
    '   Public Function SearchH(A As String) As Integer
    '   Public Function SearchR(A As String) As Integer
    '   Public Function SearchS(A As String) As Integer
    '   Public Function SearchB(A As String) As Integer
    '   Public Function SearchT(A As String) As Integer

    '   Private Function GetT(I As Integer) As Integer
    '   Private Function GetQ(I As Integer) As Integer
    '   Private Function GetLQ(I As Integer) As Integer
    '   Private Function GetU(I As Integer) As Integer
    '   Private Function GetX(I As Integer) As Integer

    '   Private Function SearchSenC(A As String) As Integer

    '   Private Sub ErrorClear()
    '   Private Sub SetError(QW As Integer, I As Integer, J As Integer, ErrorW As String)
    '   Private Sub ErrorShow()
    '   Private Sub RaiseErr(W As String)

    '*******************************************************

    '   定数設定

    Private Const erNon As String = "名前が未登録です。"
    ''' <summary>
    ''' Error texts handed to SetError; each one is appended to an error-list line after the table
    ''' name, row number, column header and cell value.
    ''' </summary>
    Private Const erNull As String = "未入力です。"
    Private Const erDbl As String = "同じ名前があります。"
    Private Const erDblT As String = "コマ内に同じ教師名があります。"
    Private Const erOut As String = "値が範囲外です。"
    Private Const erPos As String = "コマの位置が不適当です。"
    Private Const erDblC As String = "選択クラス名に同じ名前があります。"
    Private Const erDblR As String = "クラス名に同じ名前があります。"
    Private Const erDblRC As String = "同じクラス名があります。"
    Private Const erRevers As String = "昇順になっていません。"
    Private Const erNG As String = "無効です。"
    Private Const erCrs As String = "コース設定ができません。"
    Private Const erTTA As String = "『データの追加』ではコマの位置は指定できません。"
    Private Const erTop As String = "先頭コマは連結できません。"
    Private Const erLink As String = "時数の異なるコマは連結できません。"
    Private Const erOver As String = "連結時数が多過ぎます。"

    ''' <summary>
    ''' Shared by MsgOrder and by the fixed-koma prompt in TransTTD, so both questions end with the
    ''' same request to run the allocation-order sort.
    ''' </summary>
    Private Const MessOrder As String = "［データ］-［コマデータの並べ替え］-［割付順］を実行してもいいですか？"

    'クラスの使用状況用
    Private CF(101) As Boolean

    '時間割定数設定
    '　③時間割の初期値設定

    Public Sub SetTTD()

        ' One length per table kind, entries 1 to 8; entries 4, 7 and 8 are fixed numbers, and the
        ' others copy length constants kept elsewhere.
        LenA(1) = LenT
        LenA(2) = LenS
        LenA(3) = LenC
        LenA(4) = 2
        LenA(5) = LenS
        LenA(6) = LenF
        LenA(7) = 4
        LenA(8) = 2

        ' With every VN* counter at zero, the loops here that start at VNx + 1 treat every row of
        ' every table as new.
        VNT = 0
        VNC = 0
        VNF = 0
        VNR = 0
        VNS = 0
        VNB = 0
        VNA = 0
        VNL = 0
        VNCR = 0
        VNH = 0
        VNFH = 0

    End Sub

    ''' <summary>
    ''' Adds up hours per teacher (ToKu) and per class (Kakuju) over all new koma groups. When
    ''' ModeNo is 1 it lists only names whose total differs from the declared hours; in the other
    ''' modes it lists every non-zero total in FormHours.
    ''' </summary>
    Public Sub DisplayHours()

        'データの時数を求め、クラスの時数のズレをリストで示す

        Dim I, D, H, J, Q, C1, C2, WN, K, L, TN, CN, F, DD As Integer
        ' Fixed capacities: 100 classes, 200 teachers and 300 list lines; larger tables would
        ' index past these arrays.
        Dim Kakuju(100) As Integer
        Dim ToKu(200) As Integer
        Dim NameWW(300) As String
        Dim HourW(300) As Integer
        Dim W As String
        Dim WC As Integer
        Dim WM As Integer

        Dim FormHoursW As FormHours

        '≪設定≫
        If FormHours.LoadF Then

            '表示中のときは削除する
            FormHours.Close()

        End If

        ' SetCGroup must run before SearchGC, because SearchGC reads the RC1/RC2 ranges that
        ' SetCGroup builds; errors from both are checked only after the summing loop.
        ErrorClear()
        SetCGroup()

        'コマデータ登録

        I = VNA + 1

        ' Each pass consumes one koma group, which is the leader row plus the Q rows after it
        ' whose hours column is empty.
        Do While I <= DNA

            ' Cleared per group so that a class named in several rows of the same group is counted
            ' once for that group.
            Array.Clear(CF, 0, CF.Length)

            ' Q and the hours WM come from the leader row only, so every row of the group is
            ' credited with the leader's hours.
            Q = GetQ(I)
            WM = GetU(I)    '連結時数

            ' C1 = 0 and C2 = -1 make the class loop empty and the teacher test false until a row
            ' supplies a class; a row with a blank class keeps the previous row's C1 and C2.
            C1 = 0
            C2 = -1

            Do

                If DataA(I, 3) > "" Then

                    ' K receives the class number but is immediately reused as the loop counter;
                    ' only the GC range C1..C2 matters here.
                    SearchGC(I, K, C1, C2)
                    For K = C1 To C2
                        CF(GC(K)) = True
                    Next K

                End If

                ' The teacher is credited only when the row's class range ends above 0; a "*"
                ' class gives C2 = -1 and credits nobody. Example: a 2-hour group of two rows with
                ' teachers A and B and class X on the first row adds 2 to A, 2 to B and 2 to X.
                If C2 > 0 Then

                    L = GetT(I)
                    ToKu(L) += WM

                End If

                Q -= 1
                I += 1

            Loop While Not Q < 0

            'クラス合計時数の計算

            For K = 1 To DNC

                ' A class gets the group's hours once, however many rows name it.
                If CF(K) Then Kakuju(K) += WM

            Next K

        Loop

        ' Any lookup error stops the method before a window is opened.
        If NError > 0 Then

            ErrorShow()

            Exit Sub
        End If

        WN = 0

        ' ModeNo 1 compares against the declared hours; the other modes just list totals.
        If ModeNo = 1 Then

            '教師

            For I = 1 To DNT

                ' Positive WC means more hours were entered than declared in the teacher's second
                ' column; negative means fewer.
                WC = ToKu(I) - IVal(DataT(I, 2))

                If WC <> 0 Then

                    WN += 1
                    NameWW(WN) = DataT(I, 1)
                    HourW(WN) = WC

                End If

            Next I

            'クラス

            For I = 1 To DNC

                WC = Kakuju(I) - IVal(DataC(I, 2))

                If WC <> 0 Then

                    WN += 1
                    NameWW(WN) = DataC(I, 1)
                    HourW(WN) = WC

                End If

            Next I

            If WN = 0 Then

                MsgOkI("教師時数、クラス時数ともすべて一致しました。")

            Else

                '＜＜学科別合計時数リスト＞＞

                FormHoursW = FormHours

                '表示

                FormHoursW.Show()

                'データ数設定

                FormHoursW.NE = WN
                FormHoursW.DataGridView1.RowCount = WN

                '内容表示

                For I = 1 To WN

                    WC = HourW(I)
                    ' Str puts a leading space before a positive number, which Mid strips before
                    ' "+" is added, so 3 shows as "+3"; a negative number already carries "-", as
                    ' in "-2".
                    If WC > 0 Then

                        W = "+" & Mid(Str(WC), 2)

                    Else

                        W = Str(WC)

                    End If

                    ' Grid rows are zero-based while the lists here start at 1.
                    FormHoursW.DataGridView1.Rows(I - 1).HeaderCell.Value = NameWW(I)
                    FormHoursW.DataGridView1.Rows(I - 1).Cells(0).Value = W

                Next I

                FormHoursW.Activate()
                FormHoursW = Nothing

            End If

        Else

            '教師

            For I = 1 To DNT

                ' Teachers and classes with zero hours are left out of the plain listing.
                If ToKu(I) > 0 Then

                    WN += 1
                    NameWW(WN) = DataT(I, 1)
                    HourW(WN) = ToKu(I)

                End If

            Next I

            'クラス

            For I = 1 To DNC

                If Kakuju(I) > 0 Then

                    WN += 1
                    NameWW(WN) = DataC(I, 1)
                    HourW(WN) = Kakuju(I)

                End If

            Next I

            '＜＜学科別合計時数リスト＞＞

            FormHoursW = FormHours

            '表示

            FormHoursW.Show()

            'データ数設定

            FormHoursW.NE = WN
            FormHoursW.DataGridView1.RowCount = WN

            '内容表示

            For I = 1 To WN

                FormHoursW.DataGridView1.Rows(I - 1).HeaderCell.Value = NameWW(I)
                FormHoursW.DataGridView1.Rows(I - 1).Cells(0).Value = HourW(I).ToString()

            Next I

            FormHoursW = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Sorts koma chains into allocation order by a descending numeric key and rewrites DataA for
    ''' rows VNA + 1 to DNA. With CheckOrderF set it first tests whether the rows are already in
    ''' that order and asks before changing anything; OkF reports whether the caller may go on.
    ''' </summary>
    Public Sub OrderTTD()

        '割付順チェック・ソート

        '　ToKuOrder ( )     順序ー＞コマデータの番号

        Dim D, H, GC, I, J, JJ, K, KK, L, WC, WN, WR, W, WK1, WK2 As Integer
        Dim Q, LQ, WQ As Integer
        Dim DataAW(3000, 8) As String
        Dim ToKuOrder(3000) As Integer
        Dim ToKuOrderH(3000) As Integer

        ' ErrorClear also closes the error window; only SetCGroup errors are checked here.
        ErrorClear()        'エラーデータはすでに調べてあるものとする

        SetCGroup()

        If NError > 0 Then

            ErrorShow()
            OkF = False
            Exit Sub
        End If

        'コマデータの分類名と時数の取り出し（基本分類）

        I = VNA + 1

        ' WN counts rows placed so far in ToKuOrder; a whole chain of LQ + 1 rows is placed at
        ' once.
        WN = 0

        Do

            ' Q counts the leader's own simultaneous rows; LQ also counts rows of "+" groups
            ' chained after it, so LQ is never below Q.
            Q = GetQ(I)
            LQ = GetLQ(I)

            'コマデータの分類名と時数の取り出し（追加分類）

            ChangeDHVal(DataA(I, 8), D, H)

            ' The category ranks chains. 5: column 8 holds a valid day/hour. 4: "+" groups follow.
            ' 3: only simultaneous rows follow. 2: column 8 starts with "*". 1: column 6 is
            ' filled. 0: anything else. A "+" or "*" first character decodes below 1, so it never
            ' counts as a day.
            If D > 0 Then                       '指定日時あり

                WC = 5

            ElseIf LQ > Q Then                  '連続コマ順序間違いあり

                WC = 4

            ElseIf LQ > 0 Then                  '連続コマあり

                WC = 3

            ElseIf Left(DataA(I, 8), 1) = "*" Then          'Xあり

                WC = 2

            ElseIf DataA(I, 6) > "" Then        '追加分類名あり

                WC = 1

            Else

                WC = 0

            End If

            ' Class order is the class number, or for an elective class group the first class
            ' listed in that group; unknown names give 0.
            GC = GetClassOrder(DataA(I, 3))
            WQ = IVal(DataA(I, 4))
            If WQ > 99 Then WQ = 99

            ' Example: a fixed koma of class 3 lasting 2 hours gives 5 * 100000 + 3 * 100 + 2 =
            ' 500302. Hours are capped at 99 so they cannot spill into the class digits.
            WC = WC * 100000 + GC * 100 + WQ

            ' Finds the first placed entry with a smaller key. Because the test is strict, chains
            ' with equal keys keep their input order, and when no smaller key exists J ends at WN
            ' + 1 and the chain is appended.
            For J = 1 To WN

                If ToKuOrderH(J) < WC Then

                    ' Shifts from the top down by the whole chain length so that no entry is
                    ' overwritten before it is moved.
                    For KK = WN To J Step -1

                        ToKuOrder(KK + LQ + 1) = ToKuOrder(KK)
                        ToKuOrderH(KK + LQ + 1) = ToKuOrderH(KK)

                    Next KK

                    Exit For

                End If

            Next J

            '＜新規挿入＞

            For K = J To J + LQ

                ToKuOrder(K) = I
                ToKuOrderH(K) = WC

                I += 1

            Next K

            WN += LQ + 1

        Loop While I <= DNA

        ' The new order matches the current one only if position K holds row VNA + K for every K.
        If CheckOrderF Then      '調べる場合

            '割付順に並んでいるか調べる

            WC = 0

            I = VNA

            For K = 1 To WN

                I += 1

                If ToKuOrder(K) <> I Then WC = 1

            Next K

            If WC = 0 Then      '順番通りの場合

                OkF = True
                Exit Sub

            End If

            '『コマデータが割付順になっていません。
            '　　［データ］-[コマデータの並べ替え］-［割付順］を実行してもいいですか？』

            WC = MsgOrder()

            ' Cancel stops the caller (OkF False); No accepts the current order unchanged (OkF
            ' True); Yes falls through to the rewrite.
            Select Case WC

                Case vbCancel

                    OkF = False
                    Exit Sub

                Case vbNo

                    OkF = True

                    Exit Sub

            End Select

        End If

        ' Rows are copied into DataAW in the new order and then back, so DataA is never read and
        ' written at the same index in one pass.
        I = VNA

        For K = 1 To WN

            I += 1

            For J = 1 To 8

                DataAW(I, J) = DataA(ToKuOrder(K), J)

            Next J

        Next K

        For I = VNA + 1 To DNA

            For J = 1 To 8

                DataA(I, J) = DataAW(I, J)

            Next J

        Next I

        '整理用のデータを作成

        DoOrder(7, VNA + 1, DNA)

        OkF = True

    End Sub

    ''' <summary>
    ''' Maps a class or elective-class name to the class number used as the middle part of the
    ''' OrderTTD key.
    ''' </summary>
    Private Function GetClassOrder(W As String) As Integer

        Dim WC As Integer

        WC = SearchC(W)
        If WC = 0 Then

            WC = SearchR(W)
            If WC > 0 Then WC = DRC(WC, 2)

        End If

        Return WC

    End Function

    ''' <summary>
    ''' Returns the pressed button's value, which OrderTTD compares with vbCancel and vbNo.
    ''' </summary>
    Private Function MsgOrder() As Integer

        Return CInt(MsgBox("コマデータが割付順になっていません。" & vbCrLf & MessOrder, MsgBoxStyle.Information Or MsgBoxStyle.YesNoCancel, "時間番"))

        '　変換結果

        '　　vbAbort  3
        '　　vbRetry  4
        '　　vbIgnore  5

        '　　vbOK    　  1
        '　　vbCancel    　2

        '　　vbYes   　  6
        '　　vbNo   　   7

    End Function

    ''' <summary>
    ''' Reorders koma chains by keys chosen from MenuNo and rewrites DataA for the new rows. AppendS
    ''' and AppendB are used to get subject and elective-subject numbers, so subject or elective
    ''' names not yet in their tables are added to them along the way.
    ''' </summary>
    Public Sub ArrangeTTD()

        '整理用のデータを作成する

        Dim HN As Integer

        Dim DataAW(3000, 8) As String
        Dim Numb(3000) As Integer
        Dim TT2(3000) As Integer
        Dim TZ2(3000) As Integer
        Dim WW(3000) As Integer

        Dim I, J, K, Z, W1, W2, Q, LQ, WK1, C1, C2 As Integer

        Dim II, JJ, KK As Integer

        Dim WC As String
        Dim WS As Integer
        Dim HHN As Integer

        '整理方法の選択

        '-----------以下、整理用の共通処理---------------------------

        If MenuNo > 4 Then

            ' For menus above 4, FormSelectLabel must leave OkF True or nothing is changed;
            ' SelectF is read in cases 5 and 6.
            FormSelectLabel.ShowDialog()

            If Not OkF Then

                Exit Sub
            End If

            ' Case 6 needs the RC1/RC2 ranges that SetCGroup builds, because SearchGC reads them.
            If MenuNo = 6 Then

                SetCGroup()

            End If

        End If

        '整理用キーの設定
        '＜コマデータを整理用キーの順序に並べる＞

        '　NumB( )       順序---> コマデータ（テーブル要素）番号
        '　TT2( )        順序---> 整理用数値１
        '　TZ2( )        順序---> 整理用数値２

        ErrorClear()

        ' JJ counts chains, not rows; Numb and WW keep each chain's first row and its extra row
        ' count.
        I = VNA + 1
        JJ = 0

        Do

            Q = GetQ(I)         'コマ数

            WS = 0

            ' Base key part: 0 for a single-row koma keyed by class and subject, 1000 for a
            ' multi-row group keyed by class or elective-class group (500 + group number) and by
            ' the elective subject in column 5.
            If Q = 0 Then

                HHN = 0
                HN = SearchC(DataA(I, 3))
                WC = DataA(I, 2)

                If WC > "" Then WS = AppendS(WC)

            Else

                HHN = 1000
                HN = SearchSenC(DataA(I, 3))
                WC = DataA(I, 5)

                If WC > "" Then WS = AppendB(WC)

            End If

            ' The offsets push chains with unknown classes (+2000) and chains with "+" groups
            ' (+4000) behind ordinary ones.
            If HN = 0 Then HHN += 2000

            LQ = GetLQ(I)

            If LQ > Q Then HHN += 4000

            JJ += 1

            Numb(JJ) = I

            WW(JJ) = LQ

            ' TT2 is the main key and TZ2 breaks ties. Example for case 2: a single-row koma with
            ' teacher 5, subject 12 and class 3 gets TT2 = 5 and TZ2 = 1203.
            Select Case MenuNo

                Case 2

                    If LQ = 0 Then
                        W2 = GetT(I)

                        TT2(JJ) = HHN + W2
                        TZ2(JJ) = WS * 100 + HN

                    Else

                        TT2(JJ) = HHN + WS
                        TZ2(JJ) = HN

                    End If

                Case 3      '＜科目（選択科目）（→分類）＞

                    TT2(JJ) = HHN + HN
                    TZ2(JJ) = WS

                Case 4      '＜分類（→科目（選択科目））＞

                    TT2(JJ) = HHN + WS
                    TZ2(JJ) = HN

                Case 5      '＜先生（→科目（選択科目））＞

                    ' The key is the first teacher in the chain marked by SelectF; 8000 sorts
                    ' chains with no selected teacher last.
                    W1 = 8000

                    For J = I To I + LQ

                        W2 = GetT(J)

                        If SelectF(W2) Then

                            W1 = W2
                            Exit For

                        End If

                    Next J

                    TT2(JJ) = HHN + W1

                    TZ2(JJ) = WS * 100 + HN

                Case 6      '＜クラス（→科目（選択科目））＞

                    ' HN is saved in WK1 because the inner loop reuses HN as its counter; setting
                    ' J to I + LQ ends the outer loop once a selected class is found.
                    WK1 = HN
                    W1 = 8000

                    For J = I To I + LQ

                        If DataA(J, 3) > "" Then

                            SearchGC(J, HN, C1, C2)

                            For HN = C1 To C2

                                If SelectF(GC(HN)) Then

                                    W1 = WK1
                                    J = I + LQ

                                    Exit For

                                End If

                            Next HN

                        End If

                    Next J

                    TT2(JJ) = HHN + W1
                    TZ2(JJ) = WS

            End Select

            I += LQ + 1

        Loop While I <= DNA

        If NError > 0 Then

            ErrorShow()
            Exit Sub

        End If


        'コマデータを整理用キー順に並べ替える

        I = VNA

        ' Selection sort on (TT2, TZ2); after each pass the chosen chain's rows are copied
        ' straight into DataAW, so the output is built in sorted order.
        For J = 1 To JJ

            K = J
            For II = J + 1 To JJ

                If TT2(K) < TT2(II) Then Continue For

                If TT2(K) > TT2(II) Then

                    K = II

                ElseIf TZ2(K) > TZ2(II) Then

                    K = II

                End If

            Next II

            Swap(Numb(J), Numb(K))
            Swap(WW(J), WW(K))
            Swap(TT2(J), TT2(K))
            Swap(TZ2(J), TZ2(K))

            ' WW(J) is the chain's extra row count, so all LQ + 1 rows of the chain move together.
            For II = Numb(J) To Numb(J) + WW(J)

                I += 1

                For KK = 1 To 8

                    DataAW(I, KK) = DataA(II, KK)

                Next KK

            Next II

        Next J

        For I = VNA + 1 To DNA

            For J = 1 To 8

                DataA(I, J) = DataAW(I, J)

            Next J

        Next I

        '整理用のデータを作成

        DoOrder(7, VNA + 1, DNA)

    End Sub


    ''' <summary>
    ''' Checks all new rows and, unless DataCheckF is set, commits them into the working arrays and
    ''' counters. On errors OkF is False and the error list is shown. SureDataF is set when the user
    ''' chooses to review names that were added automatically, and in that case nothing is
    ''' committed.
    ''' </summary>
    Public Sub TransTTD(DataCheckF As Boolean, ByRef SureDataF As Boolean)

        Dim I, J, K, WT, Q, WC, WL, WH, WM, A1, HN, HXW, HHN As Integer
        Dim C1, C2, WCC, WK, IA, IB As Integer

        Dim FNumW(100) As Integer
        Dim FTableW(50) As Integer
        Dim CourseMM(100) As Integer
        Dim CourseNN(100) As Integer

        Dim W As String
        Dim WA, WM1, WM3, WM4, WM5, WM7, WM8, WM9, WM10 As Integer
        Dim WC1 As String = ""
        Dim WC2 As String = ""

        ' Counts are saved so that names added by AppendF, AppendS, AppendB and AppendH during
        ' this pass can be reported afterwards.
        SureDataF = False

        WM7 = DNF
        WM8 = DNS
        WM9 = DNB
        WM10 = DNH

        ' Before a real commit in ModeNo 1, chains with a fixed day/hour in column 8 must come
        ' before all other chains; A1 records that a non-fixed chain has been seen.
        If ModeNo = 1 And Not DataCheckF Then

            '     ＜割付可能のカクニン＞

            'コマデータ登録

            I = VNA + 1
            A1 = 0
            WK = 0

            Do While I <= DNA

                ChangeDHVal(DataA(I, 8), WC, WL)  '時間割データ

                If WC > 0 Then      '固定コマの場合

                    ' A fixed chain found after a non-fixed one needs a reorder. Yes runs OrderTTD
                    ' unconditionally (CheckOrderF False); No cancels the whole transfer.
                    If A1 = 1 Then

                        WK = MsgBox("固定コマは先頭になければなりません。" & vbCrLf & MessOrder, MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, "時間番")

                        If WK = vbYes Then

                            CheckOrderF = False
                            OrderTTD()

                            If Not OkF Then

                                Exit Sub
                            End If

                            ' WK = 1 skips the second OrderTTD call below.
                            WK = 1                  '修正したことを示す

                            Exit Do

                        Else

                            OkF = False

                            Exit Sub
                        End If

                    End If

                Else

                    A1 = 1

                End If

                I += GetLQ(I) + 1

            Loop

            ' When no forced reorder was needed, OrderTTD still checks allocation order and asks
            ' before sorting.
            If WK = 0 Then    '並び換えていない場合

                CheckOrderF = True
                OrderTTD()

                If Not OkF Then

                    Exit Sub
                End If

            End If

            '＜時間設定の初期化＞

            ClearParaTFL()

        End If

        ErrorClear()            'エラーデータの消去

        ' CheckName, GetTPara, GetBunrui and SetCGroup run before the row loop; SetCGroup must
        ' come before SearchGC is called there.
        CheckName()

        GetTPara(VNT + 1, DNT)
        GetBunrui(VNF + 1, DNF)
        SetCGroup()

        ' Rebuilds per-room counts of committed room/category pairs so that new pairs continue the
        ' numbering. Example: rooms 2, 5, 2 give FNumW(2) = 2, FNumW(5) = 1 and FTableW = 1, 1, 2.
        If ModeNo = 3 Then
            For I = 1 To VNFH

                HN = HFNo(I)

                FNumW(HN) += 1
                FTableW(I) = FNumW(HN)

            Next I
        End If

        ' New room/category pairs are appended after the committed ones.
        DNFH = VNFH

        'コマデータ登録

        I = VNA + 1
        A1 = 0

        ' Each pass handles one group, the leader plus Q simultaneous rows, and ends with I = IB +
        ' 1.
        Do While I <= DNA
            '*****************************************************************************
            'コマの基本

            Q = GetQ(I)
            W = DataA(I, 8)

            ' A leader without "+" starts a new chain; DLN counts the groups linked onto it and
            ' DLQ is the row span after it.
            If Left(W, 1) <> "+" Then

                DLN(I) = 0
                DLQ(I) = Q

                WM4 = GetU(I)
                ' Empty column 8: A1 = 0 marks a chain of unfixed komas, and DLU holds the hours,
                ' which later become the number of entries in the unplaced list.
                If Len(W) = 0 Then

                    WM3 = 1
                    A1 = 0
                    WM5 = WM4
                    DLH(I) = 0
                    DLU(I) = WM4
                    DBH(I) = 0
                    DBX(I) = 0

                Else

                    ' Non-empty column 8: the chain is measured in hours (WM3) and DLU counts one
                    ' koma; a leading "*" reads an extra category through GetX.
                    WM3 = WM4
                    A1 = 1
                    WM5 = 1
                    DLH(I) = WM4 - 1
                    DLU(I) = 1
                    DBH(I) = WM4 - 1
                    DBX(I) = 0

                    If Left(W, 1) = "*" Then 'Xのある場合
                        DBX(I) = GetX(I)

                    ElseIf ModeNo = 3 Then

                        SetError(7, I, 8, erTTA)
                    Else

                        ' A fixed position must be exactly two characters that decode to a valid
                        ' day and hour.
                        If Len(W) <> 2 Then

                            SetError(7, I, 8, erOut)

                        Else

                            ChangeDHVal(W, WC, WL) '時間割データ

                            If WC = 0 Then      'データ誤り

                                SetError(7, I, 8, erOut)

                            Else

                                ' The koma must end within the day. With NHour = 6, starting at
                                ' hour 5 with 3 hours gives 8 > 7, an error, while starting at
                                ' hour 4 gives 7 and fits.
                                If WL + WM4 > NHour + 1 Then

                                    SetError(7, I, 8, erPos)

                                Else

                                    ' Packs day, hour and a count of 1. Example: day 2, hour 3
                                    ' gives 20301; later code reads the hour as DLU \ 100 Mod 100
                                    ' and the count as DLU Mod 100.
                                    DLU(I) = WC * 10000 + WL * 100 + 1

                                End If

                            End If

                        End If
                    End If
                End If
            Else
                '同時限の場合（時間割データの並びは正しいものとする

                If I = VNA + 1 Then

                    SetError(7, I, 8, erTop)
                Else

                    ' Steps back to the chain head. A negative DBQ on the previous row leads from
                    ' a simultaneous row to its group leader, and a negative DLQ then leads from a
                    ' linked group to the chain head. Example: a head at row 10 with one follower
                    ' at 11 and "+" at 12 gives WM1 = 11 and then 10.
                    WM1 = I - 1

                    If DBQ(WM1) < 0 Then WM1 += DBQ(WM1)
                    If DLQ(WM1) < 0 Then WM1 += DLQ(WM1)

                    ' The head's span now reaches past this group; in the example DLQ(10) goes
                    ' from 1 to 2.
                    DLN(WM1) += 1
                    DLQ(WM1) += Q + 1

                    ' The linked leader stores its negative ordinal and a negative offset back to
                    ' the head, which is what the backward steps above follow.
                    DLN(I) = -DLN(WM1)
                    DLQ(I) = WM1 - I
                    DLH(I) = -WM3
                    DLU(I) = 0

                    WM4 = GetU(I)

                    ' A1 and WM3 still hold the values set at the chain head, so a "+" row is only
                    ' valid right after its chain.
                    If A1 = 0 Then

                        If DLU(WM1) <> WM4 Then

                            SetError(7, I, 8, erLink)

                        End If

                        ' For an unfixed chain, WM3 counts linked komas, and all of them must have
                        ' the head's hours.
                        WM3 += 1                            '連結コマの長さ(時間)
                        If WM3 > NHour Then SetError(7, I, 8, erOver)

                        DLH(WM1) += 1
                        DBH(I) = 0
                        DBX(I) = 0
                    Else

                        ' For a fixed chain, the start hour plus the accumulated hours must still
                        ' fit in the day.
                        WL = DLU(WM1) \ 100 Mod 100
                        WM3 += WM4

                        If WL + WM3 > NHour + 1 Then

                            SetError(7, I, 8, erOver)
                        End If

                        DLH(WM1) += WM4
                        DBH(I) = WM4 - 1
                        DBX(I) = GetX(I)
                    End If
                End If
            End If
            '*****************************************************************************
            '科目、クラス、教師、特別教室

            IA = I
            IB = I + Q

            For WCC = 0 To Q        '同時限の場合

                W = DataA(I, 1)               '教師

                If W = "" Then
                    SetError(7, I, 1, erNull)
                    WT = 0
                Else
                    WT = SearchT(W)

                    If WT = 0 Then
                        SetError(7, I, 1, erNon)
                    Else

                        '同じ教師はないか？
                        For J = IA To I - 1

                            ' The same teacher twice in one simultaneous group is an error; the
                            ' first duplicate found is reported.
                            If DataA(J, 1) = W Then
                                SetError(7, I, 1, erDblT)
                                Exit For
                            End If

                        Next J

                    End If
                End If

                W = DataA(I, 2)               '科目

                If W = "" Then

                    SetError(7, I, 2, erNull)

                Else

                    WA = AppendS(W)

                End If

                W = DataA(I, 3)               'クラス

                ' The leader must name a class. A follower may leave it blank, and then it keeps
                ' the previous row's WH, C1 and C2.
                If WCC = 0 Then

                    If W = "" Then

                        SetError(7, I, 3, erNull)
                        C1 = 0
                        C2 = 0

                    Else

                        SearchGC(I, WH, C1, C2)

                    End If

                Else

                    If W > "" Then

                        SearchGC(I, WH, C1, C2)

                    End If

                End If

                W = DataA(I, 5)               '選択クラス

                HHN = 0

                ' The elective subject in column 5 is required on the leader of a multi-row group
                ' whose class range is real (C1 > 0), and it must be empty everywhere else.
                If Q > 0 And WCC = 0 Then

                    If W = "" Then

                        If C1 > 0 Then SetError(7, I, 5, erNull)

                    Else

                        HHN = AppendB(W)

                    End If

                Else

                    If W > "" Then SetError(7, I, 5, erNG)

                End If

                W = DataA(I, 6)               '特別教室名

                HXW = 0

                ' A category in column 7 is allowed only together with a special room in column 6.
                If W = "" Then

                    HN = 0

                    If DataA(I, 7) > "" Then SetError(7, I, 7, erNG)

                Else

                    HN = AppendF(W)

                    W = DataA(I, 7)               '分類名

                    If W > "" Then

                        WL = AppendH(W)

                        ' A room/category pair already registered reuses its per-room ordinal;
                        ' otherwise a new pair is added, with at most 50 pairs in total and 9 per
                        ' room, and RaiseErr throws past either limit.
                        For K = 1 To DNFH

                            If HFNo(K) = HN And HHNo(K) = WL Then Exit For

                        Next K

                        If K <= DNFH Then

                            HXW = FTableW(K)

                        Else

                            If DNFH >= 50 Then RaiseErr("特別教室全体で使用している分類名の数が多過ぎます。")
                            If FNumW(HN) >= 9 Then RaiseErr(DataA(I, 6) & "で使用している分類名の数が多過ぎます。")

                            DNFH += 1
                            HFNo(DNFH) = HN
                            HHNo(DNFH) = WL
                            FNumW(HN) += 1
                            HXW = FNumW(HN)
                            FTableW(DNFH) = HXW

                        End If

                    End If

                End If


                '****************************************************************************************
                'コマデータを表示する内容に変換する

                DAT(I) = WT
                ' DAC holds a class number, or 1000 + group number for an elective class;
                ' DAC1..DAC2 is the matching range in GC.
                DAS(I) = WA
                DAC(I) = WH
                DAC1(I) = C1
                DAC2(I) = C2
                DAF(I) = HN
                DAE(I) = HXW

                ' Only the leader keeps Q and the link data; a follower stores -WCC as its offset
                ' back to the leader and must have an empty column 8.
                If WCC = 0 Then

                    DBQ(I) = Q
                    DBS(I) = HHN

                Else

                    If DataA(I, 8) > "" Then SetError(7, I, 8, erNG)

                    DBQ(I) = -WCC
                    DBS(I) = HHN

                    DBH(I) = 0
                    DBX(I) = 0

                    DBC1(I) = 0
                    DBC2(I) = 0

                    DLN(I) = 0
                    DLQ(I) = 0
                    DLH(I) = 0
                    DLU(I) = 0

                End If

                I += 1

            Next WCC

            ' CF is set to the union of classes over every row of the group; SetGC then finds or
            ' creates a matching GC range for the leader.
            Array.Clear(CF, 0, CF.Length)

            For I = IA To IB

                For WH = DAC1(I) To DAC2(I)

                    CF(GC(WH)) = True

                Next WH

            Next I

            SetGC(DBC1(IA), DBC2(IA))

            I = IB + 1

        Loop

        ' コースデータ

        For I = VNC + 1 To DNC

            ' A course value starting with "*" points to another class's course value. Both runs
            ' of consecutive classes get linked: every class in one run receives the other run's
            ' start in CourseMM, and each run start receives its run length - 1 in CourseNN.
            W = DataC(I, 4)

            If Left(W, 1) = "*" Then

                W = Mid(W, 2)

                If W = "" Then

                    Exit For

                End If

                ' J becomes the first class whose column 4 equals the text after "*".
                For J = 1 To DNC

                    If W <> DataC(J, 4) Then Continue For

                    Exit For

                Next J

                If J > DNC Then

                    Exit For

                End If

                ' A target run that is already linked, an empty reference or a missing target ends
                ' the scan; classes not yet linked are then reported below.
                If CourseMM(J) > 0 Then

                    Exit For

                End If

                W = DataC(J, 4)

                WM1 = 0

                For K = J To DNC

                    If W = DataC(K, 4) Then

                        CourseMM(K) = I
                        WM1 += 1

                    Else

                        Exit For

                    End If

                Next K

                CourseNN(J) = WM1 - 1

                W = DataC(I, 4)

                WM1 = 0

                For K = I To DNC

                    If W = DataC(K, 4) Then

                        CourseMM(K) = J
                        WM1 += 1

                    Else

                        Exit For

                    End If

                Next K

                CourseNN(I) = WM1 - 1

                ' Skips the rest of this run. Example: classes 3 and 4 hold "A" and classes 7 and
                ' 8 hold "*A", so 3 and 4 point to 7, 7 and 8 point to 3, both CourseNN values are
                ' 1, and the scan continues at 9.
                I = I + WM1 - 1

            End If

        Next I

        For I = VNC + 1 To DNC

            ' Any class with a course value that ended up unlinked is an error.
            If DataC(I, 4) > "" And CourseMM(I) = 0 Then

                SetError(2, I, 4, erCrs)

            End If

        Next I


        If NError > 0 Then

            ErrorShow()

            OkF = False
            Exit Sub

        End If

        ' Check-only mode stops here without committing anything.
        If DataCheckF Then

            MsgOkI("データにエラーはありませんでした。")
            Exit Sub

        End If

        '＜データの設定＞

        'まず、設定した項目名の数を調べる

        W = ""

        ' Only tables that grew during this pass are listed, each with the number of names added.
        If DNF > WM7 Then W = W & "    特別教室名：" & Str(DNF - WM7) & vbCrLf
        If DNS > WM8 Then W = W & "    科  目  名：" & Str(DNS - WM8) & vbCrLf
        If DNB > WM9 Then W = W & "    選択科目名：" & Str(DNB - WM9) & vbCrLf
        If DNH > WM10 Then W = W & "    分  類  名：" & Str(DNH - WM10) & vbCrLf

        If Len(W) > 0 Then

            SetDataAll()
            WriteF = True

            W = "下記のデータを追加しました。" & vbCrLf & W _
                 & "データを確認しますか？"

            WK = MsgBox(W, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "時間番")

            ' Choosing to review stops before anything is committed; OkF False together with
            ' SureDataF True tells the caller why.
            If WK = vbYes Then

                SureDataF = True
                OkF = False

                Exit Sub
            End If

        End If

        ' Every cell of the new rooms starts at 10000; UseF and SuppF then overwrite the cells
        ' their column text names.
        For I = VNF + 1 To DNF

            For WM = 1 To NDay

                For WT = 1 To NHour

                    FTable(I, WM, WT) = 10000

                Next

            Next

        Next

        'クラス

        For I = VNC + 1 To DNC

            ' New classes map to themselves in GC, which keeps the range check in SetGC working
            ' for plain classes.
            GC(I) = I
            CourseP(I) = CourseMM(I)
            CourseN(I) = CourseNN(I)
            CName(I) = DataC(I, 1)

            SuppC(I, DataC(I, 5))

        Next I

        '教師

        For I = VNT + 1 To DNT

            TName(I) = DataT(I, 1)

            SuppT(I, DataT(I, 3))

        Next

        '科目名

        For I = VNS + 1 To DNS

            SName(I) = DataS(I, 1)

        Next

        '選択科目名

        For I = VNB + 1 To DNB

            BName(I) = DataB(I)

        Next

        '特別教室名

        For I = VNF + 1 To DNF

            FName(I) = DataF(I, 1)

            W = DataF(I, 2)
            ' The first two characters of the room's second column give FKyoyou, where 0 or
            ' non-numeric text gives 1; the rest goes to UseF as 4-character entries.
            WM = IVal(Left(W, 2))

            If WM = 0 Then

                FKyoyou(I) = 1

            Else

                FKyoyou(I) = WM

            End If

            W = Mid(W, 3)

            UseF(I, W)

            SuppF(I, DataF(I, 3))

        Next

        '選択クラス

        For I = VNR + 1 To DNR

            RName(I) = DataR(I, 1)

        Next

        '分類名

        For I = VNH + 1 To DNH

            HName(I) = DataH(I)

        Next

        ' Derived subject and class links are needed for all new koma before ranking.
        SetDKS(VNS, VNA)

        ' ModeNo 1 copies every D* count into U*; the other modes update the unplaced-koma list
        ' instead.
        If ModeNo = 1 Then

            '固定コマ

            For I = 1 To DNL

                LName(I, 0) = DataL(I, 1)
                LName(I, 1) = DataL(I, 2)

            Next I

            UNT = DNT
            UNC = DNC
            UNF = DNF
            UNR = DNR
            UNS = DNS
            UNB = DNB
            UNA = DNA
            UNL = DNL
            UNCR = DNCR
            UNH = DNH
            UNFH = DNFH

        Else

            '未代入コマの数のカクニン
            If UpKomaF Then

                ' WT is the size of the earlier added range UpKomaS..UpKomaE that this pass
                ' replaces.
                WT = UpKomaE - UpKomaS + 1

            Else

                WT = 0

            End If

            WM1 = 0         '記録した未代入コマデータの数

            For I = VNA + 1 To DNA

                Q = DLU(I) Mod 100
                WM1 += Q

                WC = DLQ(I)

                I += WC

            Next I

            ' The list holds at most 2000 entries after the old range is removed and the new
            ' entries are added.
            If NUpKoma - WT + WM1 > 2000 Then

                '　   保存できる数を超えました。
                MsgOkE("未代入コマの数が多過ぎます。")

                OkF = False
                Exit Sub

            End If

            ' The old range is first saved into WC1 for the record and then removed by shifting
            ' the later entries down by WT.
            If UpKomaF Then

                WC1 = ""

                For I = UpKomaS To UpKomaE

                    WC1 = WC1 & SetInt(UpKoma(I))

                Next I

                For I = UpKomaE + 1 To NUpKoma

                    UpKoma(I - WT) = UpKoma(I)

                Next I

                NUpKoma = NUpKoma - WT

            End If

            WC2 = ""
            I = VNA + 1

            While I <= DNA

                Q = DLU(I) Mod 100

                ' A chain head goes into the list once per counted koma. Example: an unfixed
                ' 3-hour koma with DLU = 3 is added three times, and a fixed koma with DLU = 20301
                ' is added once.
                Do
                    NUpKoma = NUpKoma + 1
                    UpKoma(NUpKoma) = I
                    Q = Q - 1

                    WC2 = WC2 & SetInt(I)

                Loop While Q > 0

                '連結しているコマがある場合は先のコマへ

                I = I + DLQ(I) + 1

            End While

            If UpKomaF Then
                '未代入コマの付加記録 = 13
                SetDoM(13, SetInt(WT) & SetInt(WM1) & SetInt(UpKomaS) & WC1 & WC2)

            Else

                If DNA > VNA Then

                    '取消のデータとして記録されるもの = 14
                    SetDoM(14, SetInt(WM1) & WC2)

                End If

            End If

            DisplayAllTable()

        End If

        ' After ranking, N* and VN* take the D* counts, so the next call treats only rows added
        ' after this point as new.
        SetRank(VNA + 1)

        NT = DNT
        NC = DNC
        NF = DNF
        NR = DNR
        NS = DNS
        NB = DNB
        NA = DNA
        NL = DNL
        NCR = DNCR
        NH = DNH
        NFH = DNFH

        VNT = DNT
        VNC = DNC
        VNF = DNF
        VNR = DNR
        VNS = DNS
        VNB = DNB
        VNA = DNA
        VNL = DNL
        VNCR = DNCR
        VNH = DNH
        VNFH = DNFH
        OkF = True

    End Sub

    ''' <summary>
    ''' Turns the set of flagged classes in CF into a start/end pair in GC. It reuses the identity
    ''' area 1..100 when the classes are consecutive, then an existing run from 101 upward, and only
    ''' then appends a new run.
    ''' </summary>
    Private Sub SetGC(ByRef CA As Integer, ByRef CB As Integer)

        '　　コマー＞クラス番号
        '　　クラス番号－＞コマ（使用しているクラス）

        Dim CheckF(100) As Integer
        Dim I, J, C As Integer
        Dim SameF As Boolean

        '＜順序テーブルの作成＞

        '　CheckF( )     使用しているクラスの番号

        J = -1

        ' CheckF(0..J) lists the flagged class numbers in ascending order; J = -1 when none are
        ' flagged.
        For I = 1 To DNC

            If CF(I) Then

                J += 1
                CheckF(J) = I

            End If

        Next I

        '　コマクラス数の設定

        C = CheckF(0)
        ' Example: flags 4, 5, 6 give C = 4, and GC(5) = 5 and GC(6) = 6 match, so the range is
        ' 4..6. With no flags, C = 0 and the range is 0..-1, which is empty.
        SameF = True

        For I = 1 To J

            If GC(C + I) <> CheckF(I) Then

                SameF = False
                Exit For

            End If

        Next I

        '　並びが異なっているとき

        If Not SameF Then

            ' Looks for an earlier run with the same classes in the same order. Example: flags 4
            ' and 6 fail the identity test because GC(5) is not 6, and reuse a run 4, 6 if one
            ' exists.
            For C = 101 To DNCR - J

                SameF = True

                For I = 0 To J

                    If GC(C + I) <> CheckF(I) Then

                        SameF = False
                        Exit For

                    End If

                Next I

                If SameF Then

                    Exit For

                End If

            Next C

            If Not SameF Then

                'このコマから新たに並べる

                C = DNCR + 1

                ' A new run is appended at DNCR + 1; more than 1100 entries throws through
                ' RaiseErr.
                For I = 0 To J

                    If DNCR >= 1100 Then RaiseErr("選択クラスで使用しているクラスの数が多過ぎます。")

                    DNCR += 1
                    GC(DNCR) = CheckF(I)

                Next I

            End If

        End If

        ' The caller receives the first and last GC index of the run, inclusive.
        CA = C
        CB = C + J

    End Sub

    Public Sub SuppT(I As Integer, W As String)

        '同時限に同じ教師が重なっていないか？

        Dim WD, WH As Integer

        While W > ""

            GetDH(W, WD, WH)

            If WD > 0 Then

                TTable(I, WD, WH) = -1

            End If

        End While

    End Sub

    ''' <summary>
    ''' Same two-character scan as SuppT, marking class cells with -1.
    ''' </summary>
    Public Sub SuppC(I As Integer, W As String)

        Dim WD, WH As Integer

        While W > ""

            GetDH(W, WD, WH)

            If WD > 0 Then

                CTable(I, WD, WH) = -1

            End If

        End While

    End Sub

    ''' <summary>
    ''' Same two-character scan, marking room cells with -10001, which overrides the 10000 start
    ''' value and any UseF value for that cell.
    ''' </summary>
    Public Sub SuppF(I As Integer, W As String)

        Dim WD, WH As Integer

        While W > ""

            GetDH(W, WD, WH)

            If WD > 0 Then

                FTable(I, WD, WH) = -10001

            End If

        End While

    End Sub

    ''' <summary>
    ''' Reads four-character entries, a day/hour code plus a two-digit number, and stores that
    ''' number times 100 in the room cell. Example: "2307" gives day 2, hour 3 and a cell value of
    ''' 700.
    ''' </summary>
    Public Sub UseF(I As Integer, W As String)

        '同時限に何に使用しているか？

        Dim WD, WH, WA As Integer

        While W > ""

            GetDHA(W, WD, WH, WA)

            If WD > 0 Then

                FTable(I, WD, WH) = WA * 100

            End If

        End While

    End Sub

    ''' <summary>
    ''' W is passed ByRef and loses its first two characters, which lets the callers' While loops
    ''' step through a packed list.
    ''' </summary>
    Public Sub GetDH(ByRef W As String, ByRef D As Integer, ByRef H As Integer)

        'WからD、Hへ

        Dim A As String

        A = Left(W, 2)
        W = Mid(W, 3)

        ChangeDHVal(A, D, H)

    End Sub

    ''' <summary>
    ''' Consumes four characters from W; the number is read from the third and fourth characters,
    ''' and a value outside 0..99 voids the entry by setting D to 0.
    ''' </summary>
    Public Sub GetDHA(ByRef W As String, ByRef D As Integer, ByRef H As Integer, ByRef A As Integer)

        '　WからD、Hへ、Aへ

        Dim S As String

        S = Left(W, 4)
        W = Mid(W, 5)

        ChangeDHVal(S, D, H)
        A = CInt(Val(Mid(S, 3, 2)))

        If A < 0 Or A > 99 Then D = 0

    End Sub

    ''' <summary>
    ''' D = 0 is the only error signal. When D is invalid or W is shorter than two characters, H is
    ''' left unchanged, so callers test D first. Example: "3a" gives day 3, hour 10 when NHour is at
    ''' least 10.
    ''' </summary>
    Public Sub ChangeDHVal(W As String, ByRef D As Integer, ByRef H As Integer)

        'DHより、時間割データに変換する
        'エラーのときは　D=0になっている

        If W.Length < 2 Then

            D = 0

        Else

            ' Day must fall in 1..NDay; the hour is decoded only after the day passes.
            D = DHVal(Left(W, 1))

            If D < 1 Or D > NDay Then

                D = 0

            Else

                H = DHVal(Mid(W, 2, 1))
                If H < 1 Or H > NHour Then D = 0

            End If

        End If

    End Sub

    ''' <summary>
    ''' Decodes one character: "0" to "9" give 0 to 9 and "a" to "z" give 10 to 35; characters
    ''' between those ranges give 0, and characters below "0" give negative values, which fail the
    ''' range checks of the callers.
    ''' </summary>
    Public Function DHVal(W As String) As Integer

        Dim ToKen As Integer

        ' Asc reads only the first character, and the callers here pass single characters.
        ToKen = Asc(W)

        Select Case ToKen

            Case Is < 58        '0 - 9

                Return ToKen - 48

            Case Is > 96        'a - z　：　10 - 35

                Return ToKen - 87

            Case Else

                Return 0

        End Select

    End Function

    ''' <summary>
    ''' Inverse of ChangeDHVal for values 0 to 35, so day 2 and hour 10 give "2a".
    ''' </summary>
    Public Function ChangeDHString(D As Integer, H As Integer) As String

        'DH　-＞　"**"

        Return DHString(D) & DHString(H)

    End Function

    Public Function DHString(A As Integer) As String

        If A < 10 Then

            Return Chr((A + 48))

        Else

            Return Chr((A + 87))

        End If

    End Function

    '********************************************************************************

    Private Sub SetCGroup()

        '選択科目クラス設定

        '　使われているクラス番号を調べる
        '　設定でエラーの場合には、エラー処理ルーチンへゆく
        ' 　　>> 使われているクラス ->　クラス番号　　GC( 0 ) ～

        '　RC1( ),　RC2( )

        Dim I, II, J, K, D, An, C1, C2 As Integer
        ' Builds the class ranges RC1 and RC2 for each new elective class group and records lookup
        ' errors under table 6.
        Dim ErrorW As String

        'クラスデータを「クラス番号順」に並べる(RName)
        '　　同じ選択クラス名がないか

        For I = VNC + 1 To DNC

            ' New classes map to themselves so that plain class ranges can be read straight from
            ' GC.
            GC(I) = I

        Next I

        ' Group runs are stored from 101 upward; the first call fixes that start at 100.
        If VNCR = 0 Then VNCR = 100

        ' DNCR goes back to the committed count, so the groups of new rows are rebuilt on each
        ' call.
        DNCR = VNCR

        '選択科目クラスデータ

        For I = VNR + 1 To DNR

            '選択クラス内のクラス名探し

            For J = 14 To 4 Step -1

                ' Finds the last filled column from 14 down to 4; when all of those are empty the
                ' loop leaves J at 3.
                If DataR(I, J) > "" Then Exit For

            Next J

            ' Column 0 of DRC stores the last used column; columns 2..J hold class numbers, or 0
            ' for unknown names.
            DRC(I, 0) = J

            For K = 2 To DRC(I, 0)

                DRC(I, K) = SearchC(DataR(I, K))

            Next K

            '選択クラス名探し

            If DataR(I, 3) = "-" Then

                ' Range form, with "-" in column 3: column 2 is the first class and column 4 the
                ' last, which must be higher; columns from 5 on must be empty. Example: classes 1
                ' to 4 give RC1 = 1 and RC2 = 4, a range of the identity area.
                ErrorW = DataR(I, 2)

                If Len(ErrorW) = 0 Then

                    SetError(6, I, 2, erNull)
                    C1 = 0

                Else

                    C1 = DRC(I, 2)

                    If C1 = 0 Then SetError(6, I, 2, erNon)

                End If

                ErrorW = DataR(I, 4)

                If Len(ErrorW) = 0 Then

                    SetError(6, I, 4, erNull)
                    C2 = 0

                Else

                    C2 = DRC(I, 4)

                    If C2 = 0 Then SetError(6, I, 4, erNon)
                    If C2 <= C1 Then SetError(6, I, 4, erRevers)

                End If

                For K = 5 To DRC(I, 0)

                    ErrorW = DataR(I, K)

                    If ErrorW > "" Then SetError(6, I, K, erNG)

                Next K

                ' In range form RC1 and RC2 are class numbers, and RecoverTTD relies on RC1 <= 100
                ' to rebuild this form.
                RC1(I) = C1
                RC2(I) = C2

            Else        '選択クラス定義の場合

                '同じクラスの重複がないか調べる

                Array.Clear(CF, 0, CF.Length)

                For K = 2 To DRC(I, 0)

                    ErrorW = DataR(I, K)

                    If ErrorW = "" Then

                        SetError(6, I, K, erNull)

                    Else

                        D = DRC(I, K)

                        If D = 0 Then

                            SetError(6, I, K, erNon)

                        Else

                            ' In list form each class must be known and appear only once in the
                            ' group.
                            If CF(D) Then

                                SetError(6, I, K, erDblRC)

                            Else

                                CF(D) = True

                            End If

                        End If

                    End If

                Next K

                ' The listed classes become a GC run; consecutive classes land in the identity
                ' area, so RecoverTTD later writes such a group in range form.
                SetGC(C1, C2)

                RC1(I) = C1
                RC2(I) = C2

            End If

        Next I
    End Sub

    ''' <summary>
    ''' The parameters VNS and VNA hide the module counters of the same names inside this method.
    ''' Derives, for subjects, the first subject sharing their column 2 value (SDS) and column 3
    ''' value (SDK), copies these to each koma as DDS/DDK, and then builds per-row class ranges for
    ''' classes not already covered in the group.
    ''' </summary>
    Public Sub SetDKS(VNS As Integer, VNA As Integer)

        '同じ科目が現れる先頭番号
        '　科目違いは　0

        Dim I, J, II, JJ, K As Integer
        Dim W As String

        'まず一般科目の先頭コマNoを設定する

        For I = VNS + 1 To DNS

            ' SDS defaults to the subject itself when column 2 is empty.
            SDS(I) = I
            W = DataS(I, 2)

            If W > "" Then

                J = 0

                Do

                    J += 1

                Loop While W <> DataS(J, 2)

                SDS(I) = SDS(J)

            End If

            W = DataS(I, 3)

            If W = "" Then

                SDK(I) = 0

            Else

                ' SDK is 0 when column 3 is empty, and that 0 later makes DKC1..DKC2 an empty
                ' range.
                SDK(I) = I
                J = 0

                Do

                    J += 1

                Loop While W <> DataS(J, 3)

                SDK(I) = SDK(J)

            End If

        Next I

        'コマデータはすべて設定する　

        For I = VNA + 1 To DNA

            ' A koma inherits the links of its subject DAS(I).
            DDS(I) = SDS(DAS(I))
            DDK(I) = SDK(DAS(I))

        Next I

        '科目（選択科目）が違う場合の先頭コマNoを設定する

        I = VNA + 1

        ' Each outer pass covers one group, where J is the leader and DBQ(J) the number of
        ' followers.
        Do While I <= DNA

            J = I

            For II = 0 To DBQ(J)

                If DDS(I) = 0 Then

                    DSC1(I) = 0
                    DSC2(I) = -1

                Else

                    ' For each row, CF keeps only classes that no earlier row of the same group
                    ' with the same DDS already covers; SetGC turns them into the range
                    ' DSC1..DSC2.
                    Array.Clear(CF, 0, CF.Length)

                    For JJ = DAC1(I) To DAC2(I)

                        CheckDDS(J, I - 1, I, GC(JJ))

                    Next JJ

                    SetGC(DSC1(I), DSC2(I))

                End If

                I += 1

            Next II

            ' Goes back to the leader so the same rows are walked again for the DDK ranges.
            I = J

            'クラスが違う場合の先頭コマNoを設定する

            For II = 0 To DBQ(J)

                If DDK(I) = 0 Then

                    DKC1(I) = 0
                    DKC2(I) = -1

                Else

                    Array.Clear(CF, 0, CF.Length)

                    For JJ = DAC1(I) To DAC2(I)

                        CheckDDK(J, I - 1, I, GC(JJ))

                    Next JJ

                    SetGC(DKC1(I), DKC2(I))

                End If

                I += 1

            Next II

        Loop

    End Sub

    ''' <summary>
    ''' Flags class CA in CF unless a row from IA to IB with the same DDS as row IPause already
    ''' includes CA in its GC range.
    ''' </summary>
    Private Sub CheckDDS(IA As Integer, IB As Integer, IPause As Integer, CA As Integer)

        Dim I, A1, B1 As Integer

        A1 = IA
        B1 = IB

        For I = A1 To B1

            If DDS(I) = DDS(IPause) Then

                For A1 = DAC1(I) To DAC2(I)

                    If CA = GC(A1) Then

                        Exit Sub
                    End If

                Next A1

            End If

        Next I

        CF(CA) = True

    End Sub

    ''' <summary>
    ''' Same test as CheckDDS, using DDK instead of DDS.
    ''' </summary>
    Private Sub CheckDDK(IA As Integer, IB As Integer, IPause As Integer, CA As Integer)

        Dim I, A1, B1 As Integer

        A1 = IA
        B1 = IB

        For I = A1 To B1

            If DDK(I) = DDK(IPause) Then

                For A1 = DAC1(I) To DAC2(I)

                    If CA = GC(A1) Then

                        Exit Sub
                    End If

                Next A1

            End If

        Next I

        CF(CA) = True

    End Sub

    ''' <summary>
    ''' Rewrites the text columns of the committed koma and elective class rows from the numeric
    ''' arrays. Columns 4, 7 and 8 of DataA are not rewritten.
    ''' </summary>
    Public Sub RecoverTTD()

        'コマデータを回復する

        Dim I, J, WM, WA As Integer
        Dim W, WC1, WC2 As String

        ' Class number 0 is shown as "*" during the rewrite and reset to empty afterwards.
        CName(0) = "*"

        I = 1

        Do While I <= VNA

            WA = DBQ(I)

            For J = 0 To WA

                WC1 = ""
                WC2 = ""

                ' Class values of 1000 and above refer to elective class groups, as stored by
                ' SearchGC.
                If DAC(I) < 1000 Then

                    WC1 = CName(DAC(I))

                Else

                    WC1 = RName(DAC(I) - 1000)

                End If

                ' The elective subject goes only on the leader of a multi-row group.
                If J = 0 Then

                    If WA > 0 Then

                        WC2 = BName(DBS(I))

                    End If

                End If

                DataA(I, 1) = TName(DAT(I))
                DataA(I, 2) = SName(DAS(I))
                DataA(I, 3) = WC1
                DataA(I, 5) = WC2
                DataA(I, 6) = FName(DAF(I))

                I += 1

            Next J

        Loop

        CName(0) = "" '再初期化

        For I = 1 To VNR

            DataR(I, 1) = RName(I)

            ' RC1 up to 100 means range form ("first - last"); higher values mean a list kept in
            ' GC, written back from column 2 onward.
            If RC1(I) <= 100 Then

                DataR(I, 2) = CName(GC(RC1(I)))
                DataR(I, 3) = "-"
                DataR(I, 4) = CName(GC(RC2(I)))

            Else

                WM = 1

                For J = RC1(I) To RC2(I)

                    WM += 1
                    DataR(I, WM) = CName(GC(J))

                Next J

            End If

        Next I

    End Sub

    ''' <summary>
    ''' Empties every data table and resets the D*, U* and VN* counters, so later checks see no
    ''' committed rows.
    ''' </summary>
    Public Sub ClearTT1()

        Array.Clear(DataT, 0, DataT.Length)
        Array.Clear(DataC, 0, DataC.Length)
        Array.Clear(DataF, 0, DataF.Length)
        Array.Clear(DataS, 0, DataS.Length)
        Array.Clear(DataB, 0, DataB.Length)
        Array.Clear(DataR, 0, DataR.Length)
        Array.Clear(DataA, 0, DataA.Length)
        Array.Clear(DataL, 0, DataL.Length)
        Array.Clear(DataH, 0, DataH.Length)

        DNT = 0
        DNC = 0
        DNF = 0
        DNR = 0
        DNS = 0
        DNB = 0
        DNA = 0
        DNL = 0
        DNCR = 0
        DNH = 0
        DNFH = 0
        UNT = 0
        UNC = 0
        UNF = 0
        UNR = 0
        UNS = 0
        UNB = 0
        UNA = 0
        UNL = 0
        UNCR = 0
        UNH = 0
        UNFH = 0
        VNT = 0
        VNC = 0
        VNF = 0
        VNR = 0
        VNS = 0
        VNB = 0
        VNA = 0
        VNL = 0
        VNCR = 0
        VNH = 0
        VNFH = 0

        ' An open data form is closed and replaced by a fresh instance carrying its number, so
        ' later calls still find a form in each slot.
        For I As Integer = 1 To 11

            If FormDataA(I).LoadF Then

                '表示中のときは削除する
                FormDataA(I).Close()
                FormDataA(I) = New FormData()
                FormDataA(I).FormNo = I
            End If

        Next I
        FormInputKoma.Close()
        FormHours.Close()
        FormDataError.Close()
        FormCheckLen.Close()

        ResetDo()

    End Sub

    ''' <summary>
    ''' Refreshes the open data forms among the 11 from the tables, for example after the Append
    ''' functions added names.
    ''' </summary>
    Public Sub SetDataAll()

        Dim I As Integer

        For I = 1 To 11

            If FormDataA(I).LoadF Then

                SetData(I)
                FormDataA(I).SetComboAll()

            End If

        Next I
    End Sub

    ''' <summary>
    ''' Reads the contents of the open data forms back into the tables.
    ''' </summary>
    Public Sub GetDataAll()

        Dim I As Integer

        For I = 1 To 11

            If FormDataA(I).LoadF Then

                GetData(I)

            End If

        Next I
    End Sub

    ''' <summary>
    ''' Reports empty names and duplicates among the new rows of each name table. Each new row is
    ''' compared with every earlier row, committed ones included, and only the first duplicate per
    ''' row is reported. The first SetError argument selects the table: 1 teachers, 2 classes, 3
    ''' rooms, 4 subjects, 5 elective subjects, 6 elective classes, 11 categories.
    ''' </summary>
    Private Sub CheckName()

        '名前の重複を調べる
        '(この時点で、RName(I)は利用できないことに注意）

        Dim I, J As Integer
        Dim W As String

        '教師

        For I = VNT + 1 To DNT

            W = DataT(I, 1)

            If W = "" Then

                SetError(1, I, 1, erNull)
                Continue For

            End If

            ' The GoTo skips the rest of the search once a duplicate is reported.
            For J = 1 To I - 1

                If W = DataT(J, 1) Then

                    SetError(1, I, 1, erDbl)
                    GoTo SBG_1

                End If

            Next J
SBG_1:
        Next I

        'クラス

        For I = VNC + 1 To DNC

            W = DataC(I, 1)

            If W = "" Then

                SetError(2, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataC(J, 1) Then

                    SetError(2, I, 1, erDbl)
                    GoTo SBG_10

                End If

            Next J

            If J = I Then

                'クラスと選択クラスのダブリ

                For J = 1 To VNR

                    If W = DataR(J, 1) Then

                        SetError(2, I, 1, erDblC)
                        GoTo SBG_10

                    End If
                Next J

            End If

SBG_10:

        Next I

        '特別教室

        For I = VNF + 1 To DNF

            W = DataF(I, 1)

            If W = "" Then

                SetError(3, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataF(J, 1) Then

                    SetError(3, I, 1, erDbl)
                    GoTo SBG_20

                End If

            Next J

SBG_20:

        Next I

        '科目

        For I = VNS + 1 To DNS

            W = DataS(I, 1)

            If W = "" Then

                SetError(4, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataS(J, 1) Then

                    SetError(4, I, 1, erDbl)
                    GoTo SBG_30

                End If

            Next J

SBG_30:

        Next I

        '選択科目

        For I = VNB + 1 To DNB

            W = DataB(I)

            If W = "" Then

                SetError(5, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataB(J) Then

                    SetError(5, I, 1, erDbl)
                    GoTo SBG_40

                End If

            Next J

SBG_40:

        Next I

        '選択クラス

        For I = VNR + 1 To DNR

            W = DataR(I, 1)

            If W = "" Then

                SetError(6, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataR(J, 1) Then

                    SetError(6, I, 1, erDbl)
                    GoTo SBG_50

                End If

            Next J

            ' Elective class names are compared with all class names, new ones included.
            If J = I Then

                'クラスと選択クラスのダブリ

                For J = 1 To DNC

                    If W = DataC(J, 1) Then

                        SetError(6, I, 1, erDblR)
                        GoTo SBG_50

                    End If
                Next J

            End If

SBG_50:

        Next I

        '分類名

        For I = VNH + 1 To DNH

            W = DataH(I)

            If W = "" Then

                SetError(11, I, 1, erNull)
                Continue For

            End If

            For J = 1 To I - 1

                If W = DataH(J) Then

                    SetError(11, I, 1, erDbl)
                    GoTo SBG_60

                End If

            Next J

SBG_60:

        Next I


    End Sub

    ''' <summary>
    ''' Returns the room number for A, adding a row with empty columns 2..4 if the name is new; more
    ''' than 100 rooms throws through RaiseErr, so no value is returned then.
    ''' </summary>
    Private Function AppendF(A As String) As Integer

        Dim J As Integer

        J = SearchF(A)

        If J = 0 Then

            If DNF < 100 Then

                DNF = DNF + 1
                DataF(DNF, 1) = A

                J = DNF

                For I As Integer = 2 To 4

                    DataF(J, I) = ""

                Next I

            Else

                RaiseErr("特別教室名の数が多過ぎます。")

            End If

        End If


        Return J

    End Function

    ''' <summary>
    ''' Category name lookup with automatic add; the limit is 50.
    ''' </summary>
    Private Function AppendH(A As String) As Integer

        Dim JA As Integer

        JA = SearchH(A)

        If JA = 0 Then

            If DNH < 50 Then

                DNH = DNH + 1
                DataH(DNH) = A

                JA = DNH

            Else

                RaiseErr("分類名の数が多過ぎます。")

            End If

        End If

        Return JA
    End Function

    ''' <summary>
    ''' Subject lookup with automatic add, clearing columns 2 and 3; the limit is 300.
    ''' </summary>
    Private Function AppendS(A As String) As Integer

        Dim I, J As Integer

        J = SearchS(A)

        If J = 0 Then

            If DNS < 300 Then

                DNS = DNS + 1
                DataS(DNS, 1) = A

                J = DNS

                For I = 2 To 3

                    DataS(J, I) = ""

                Next I

            Else

                RaiseErr("科目名の数が多過ぎます。")

            End If

        End If

        Return J

    End Function

    ''' <summary>
    ''' Elective subject lookup with automatic add; the limit is 200.
    ''' </summary>
    Private Function AppendB(A As String) As Integer

        Dim JA As Integer

        JA = SearchB(A)

        If JA = 0 Then

            If DNB < 200 Then

                DNB = DNB + 1
                DataB(DNB) = A

                JA = DNB

            Else

                RaiseErr("選択科目名の数が多過ぎます。")

            End If

        End If

        Return JA

    End Function

    Private Sub SearchGC(I As Integer, ByRef C As Integer, ByRef CA As Integer, ByRef CB As Integer)

        'クラス名から、クラス（選択クラス）テーブル番号（C）、コマ範囲をしらべる

        Dim A As String
        Dim D As Integer

        '以下のルーチンは「データのチェック」では行っているが改めてしらべまわっている

        A = DataA(I, 3)

        If A = "*" Then

            C = 0
            CA = 0
            CB = -1

        Else

            'クラス名から、クラス番号をしらべる

            C = SearchC(A)
            CA = C
            CB = C

            If C = 0 Then

                '選択クラス名のチェック

                D = SearchR(A)
                If D = 0 Then SetError(7, I, 3, erNon)
                ' Example: group 3 gives C = 1003; RecoverTTD subtracts 1000 to find the name
                ' again.
                C = D + 1000
                CA = RC1(D)
                CB = RC2(D)

            End If

        End If

    End Sub

    ''' <summary>
    ''' Linear search over all rows, committed and new; returns the first matching 1-based row, or 0
    ''' when none matches.
    ''' </summary>
    Public Function SearchC(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNC

            If DataC(I, 1) = A Then

                Return I

            End If

        Next I

        Return 0
    End Function

    Public Function SearchF(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNF

            If DataF(I, 1) = A Then

                Return I

            End If

        Next I

        Return 0
    End Function

    Public Function SearchH(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNH

            If DataH(I) = A Then

                Return I

            End If

        Next I

        Return 0

    End Function

    Public Function SearchR(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNR

            If DataR(I, 1) = A Then

                Return I

            End If

        Next I

        Return 0
    End Function

    Public Function SearchS(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNS

            If DataS(I, 1) = A Then

                Return I

            End If

        Next I

        Return 0

    End Function

    Public Function SearchB(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNB

            If DataB(I) = A Then

                Return I

            End If

        Next I

        Return 0

    End Function

    Public Function SearchT(A As String) As Integer

        Dim I As Integer

        For I = 1 To DNT

            If DataT(I, 1) = A Then

                Return I

            End If

        Next I

        Return 0
    End Function

    '********************************************************************************

    Private Function GetT(I As Integer) As Integer

        '教師の取り出し（エラーチェック）

        Dim A As String
        ' Returns the teacher number for row I, or 0 after recording an empty-name or unknown-name
        ' error.
        Dim WT As Integer

        '教師名のチェック

        A = DataA(I, 1)

        If A = "" Then

            SetError(7, I, 1, erNull)

            Return 0

        Else

            WT = SearchT(A)

            If WT = 0 Then SetError(7, I, 1, erNon)

            Return WT

        End If


    End Function

    Private Function GetQ(I As Integer) As Integer

        '連結した数を調べる

        Dim K, W As Integer

        W = 0

        For K = I + 1 To DNA

            If DataA(K, 4) > "" Then Exit For

            W += 1

        Next K

        Return W

    End Function

    Private Function GetLQ(I As Integer) As Integer

        '連結したコマ数を調べる

        Dim W As Integer

        W = 0

        Do

            ' Example: rows 5 to 9 with hours "1", "", "1", "" and "1", where row 7 starts with
            ' "+", give 3, covering rows 6 to 8.
            For I = I + 1 To DNA

                If DataA(I, 4) > "" Then Exit For

                W += 1

            Next I

            If I > DNA Then Exit Do

            If Left(DataA(I, 8), 1) <> "+" Then Exit Do

            W += 1

        Loop

        Return W

    End Function

    ''' <summary>
    ''' Returns the hours in column 4, which must be one or two digits; anything else records an
    ''' error and returns 0. Example: "12" gives 12, while "1a" is an error.
    ''' </summary>
    Private Function GetU(I As Integer) As Integer

        '連結時数の確保

        Dim Len_, IA As Integer
        Dim WC, WW As String

        WC = DataA(I, 4)        '時数の確保

        Len_ = Len(WC)

        If Len_ = 0 Or Len_ > 2 Then

            SetError(7, I, 4, erOut)

            Return 0

        Else

            WW = ""

            ' Checking each character rejects signs, spaces and decimal points that Val would
            ' otherwise accept.
            For IA = 1 To Len_

                WC = Mid(DataA(I, 4), IA, 1)

                If WC < "0" Or WC > "9" Then

                    SetError(7, I, 4, erOut)

                    Return 0

                Else

                    WW = WW & WC

                End If

            Next IA

            Return CInt(Val(WW))

        End If

    End Function

    ''' <summary>
    ''' Decodes the optional single character after "*" in column 8: nothing gives 0, and one
    ''' character must decode to 1..NHour - 1. Example: with NHour = 6, "*3" gives 3 and "*6" is an
    ''' error.
    ''' </summary>
    Private Function GetX(I As Integer) As Integer

        'コマごと追加分類の確保

        Dim A, B As String
        Dim i_ As Integer

        B = DataA(I, 8)
        B = Mid(B, 2)

        Select Case Len(B)

            Case 0

                Return 0

            Case 1

                i_ = DHVal(B)

                If i_ < 1 Or i_ > NHour - 1 Then

                    SetError(7, I, 8, erOut)
                    Return 0

                Else

                    Return i_

                End If

            Case Else

                SetError(7, I, 8, erOut)
                Return 0

        End Select
    End Function

    ''' <summary>
    ''' Returns the class number, or 500 + group number for an elective class group, or 0 when the
    ''' name is unknown; ArrangeTTD uses the 500 offset to sort groups after classes.
    ''' </summary>
    Private Function SearchSenC(A As String) As Integer

        '科目設定・選択科目設定
        'クラス名から、クラス番号またはクラス名から選択クラス名の先頭番号を求める

        Dim N As Integer

        N = SearchC(A)

        If N = 0 Then

            N = SearchR(A)

            If N > 0 Then N = 500 + N

        End If

        Return N

    End Function

    ''' <summary>
    ''' Resets the error count and closes the error window before a new check.
    ''' </summary>
    Private Sub ErrorClear()

        NError = 0
        FormDataError.Close()

    End Sub

    Private Sub SetError(QW As Integer, I As Integer, J As Integer, ErrorW As String)

        Dim L As String
        Dim FormDataW As FormData

        NError += 1

        FormDataW = FormDataA(QW)
        ' A form that is not loaded is shown and then hidden, so its grid can be read for the
        ' column header and cell value.
        If Not FormDataA(QW).LoadF Then

            '画面表示 - 1

            FormDataA(QW).Show()
            FormDataA(QW).Visible = False

        End If

        L = UStr(FormDataW.Text, 12) & " NO." & UInt(I, 4) & " " _
            & UStr("〔" & CStr(FormDataW.DataGridView1.Columns(J - 1).HeaderCell.Value) & "〕", 14) _
            & UStr(CStr(FormDataW.DataGridView1.Rows(I - 1).Cells(J - 1).Value), 12) & ErrorW
        FormDataW = Nothing

        'データエラーの記録

        FormDataError.List1.Items.Add(L)

        ' Every error is counted and listed, but only the first 1000 positions are stored in
        ' DataError.
        If NError <= 1000 Then

            DataError(NError, 0) = QW
            DataError(NError, 1) = I
            DataError(NError, 2) = J

        End If

    End Sub

    ''' <summary>
    ''' Str puts a leading space before the count, which Mid removes.
    ''' </summary>
    Private Sub ErrorShow()

        FormDataError.Show()
        MsgOkE("データに" & Mid(Str(NError), 2) & "個の誤りがありました。")

    End Sub
    ''' <summary>
    ''' Shows the message and throws DataException, so the current operation stops at once; names
    ''' appended before the throw remain in their tables.
    ''' </summary>
    Private Sub RaiseErr(W As String)

        MsgOkE(W)
        Throw New DataException("TTD")

    End Sub


End Module
