Option Strict Off
Option Explicit On

Partial Module VBAll
    Public TextF As Boolean                 'FormDataのセル編集中
    Public SysPath As String                'プログラムのフォルダー
    Public LocalAppDataPath As String       'TT.datのフォルダー
    Public LocalUserDataPath As String      'ファイルダイアログの既定フォルダー
    ''' <summary>
    ''' The project name is used both as the registry folder under Software and as the folder under
    ''' LocalApplicationData.
    ''' </summary>
    Public ProjectSubFolder As String = ProjectName
    Public HelpFile As String
    Public VersionLast As String = FileVer
    Public LoadIniF As Boolean

    ''' <summary>
    ''' Shift_JIS is the encoding of the data files and also the width measure. A character of 2
    ''' bytes fills two columns and a 1-byte character one.
    ''' </summary>
    Private ReadOnly SJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")
    ''' <summary>
    ''' There is one shared writer and one shared reader, so each must be closed with swClose or
    ''' srClose before the next file of its kind is opened.
    ''' </summary>
    Private sw As System.IO.StreamWriter
    Private sr As System.IO.StreamReader

    '----- メッセージ -----
    Public Sub MsgOkE(ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, AppName)
    End Sub

    Public Sub MsgOkI(ByVal Msg As String)
        MsgBox(Msg, MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, AppName)
    End Sub

    Public Function MsgYesNo(ByVal Msg As String) As MsgBoxResult
        Return MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, AppName)
    End Function

    '----- 変換 -----
    Public Function IVal(ByVal X As Object) As Integer
        ' Nothing and DBNull give 0. Val reads the leading number, so "12abc" gives 12 and "abc"
        ' gives 0. Values outside Integer range give 0, and Fix truncates toward zero, so -3.7
        ' gives -3.
        If X Is Nothing OrElse IsDBNull(X) Then Return 0
        Dim V As Double = Val(CStr(X))
        If V > Integer.MaxValue Or V < Integer.MinValue Then Return 0
        Return CInt(Fix(V))
    End Function

    '右詰め
    Public Function UInt(ByVal V As Integer, ByVal W As Integer) As String
        Dim S As String = CStr(V)
        ' The string is padded but never cut: UInt(7, 3) gives "  7", and UInt(1234, 3) gives
        ' "1234".
        If Len(S) < W Then S = Space(W - Len(S)) & S
        Return S
    End Function

    '左詰め(全角は2桁)
    Public Function UStr(ByVal S As String, ByVal W As Integer) As String
        Dim B As New System.Text.StringBuilder
        Dim L, L1 As Integer
        For Each Ch As Char In If(S, "")
            ' A character that would pass width W stops the loop, and the rest is padded with
            ' spaces. For example, UStr("あいう", 5) gives "あい" plus one space, because う would make
            ' 6. Nothing gives W spaces.
            L1 = SJIS.GetByteCount(Ch.ToString)
            If L + L1 > W Then Exit For
            B.Append(Ch)
            L += L1
        Next
        If L < W Then B.Append(" "c, W - L)
        Return B.ToString
    End Function

    Public Sub Swap(Of T)(ByRef A As T, ByRef B As T)
        Dim C As T = A
        A = B
        B = C
    End Sub

    'カンマの前を取り出し、残りをSに返す
    Public Function ReadStr(ByRef S As String) As String
        ' "a,b,c" returns "a" and leaves "b,c". With no comma the whole string is returned and S
        ' becomes "". An empty field gives "".
        Dim I As Integer = InStr(S, ",")
        Dim A As String
        If I = 0 Then
            A = S : S = ""
        Else
            A = Left(S, I - 1) : S = Mid(S, I + 1)
        End If
        Return A
    End Function

    'AdjustControlで覆う□の並び(L桁＋N桁)
    Public Function GetStringSample(ByVal L As Integer, ByVal N As Integer) As String
        ' Each □ is full-width, covering two columns, so the count rounds up: L=3 and N=2 give 3
        ' squares covering 6 columns.
        Return StrDup((L + N + 1) \ 2, "□")
    End Function

    '----- パス、設定 -----
    Public Sub GetAppPath()
        SysPath = Application.StartupPath
        LocalAppDataPath = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), ProjectSubFolder)
        System.IO.Directory.CreateDirectory(LocalAppDataPath)
        LocalUserDataPath = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
    End Sub

    'ダブルクリックしたファイルを引数として開くための関連付け
    Public Sub CheckExt(ByVal Ext As String)
        Dim ProgID As String = ProjectName & Ext
        Dim K As Microsoft.Win32.RegistryKey
        Try
            ' Keys go under HKCU Software\Classes, so no machine-wide rights are needed. The open
            ' command passes the clicked file as the quoted "%1" argument. Registry errors are
            ' ignored so the program keeps running.
            K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\" & Ext)
            K.SetValue("", ProgID) : K.Close()
            K = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Classes\" & ProgID & "\shell\open\command")
            K.SetValue("", """" & System.Reflection.Assembly.GetExecutingAssembly.Location & """ ""%1""") : K.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Function RegPath(ByVal F As Form, ByVal Key As String) As String
        ' The explicit Key is used when given, else the form's Name, so two uses of one form class
        ' can keep separate bounds.
        Return "Software\" & ProjectSubFolder & "\" & If(Key, F.Name)
    End Function

    Public Sub LoadForm(ByVal F As Form, Optional ByVal Key As String = Nothing)
        Dim K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegPath(F, Key))
        ' With no saved key the form keeps its designed bounds, and each missing value falls back
        ' to the current one.
        If K Is Nothing Then Exit Sub
        With F
            .Left = K.GetValue("Left", .Left)
            .Top = K.GetValue("Top", .Top)
            .Width = K.GetValue("Width", .Width)
            .Height = K.GetValue("Height", .Height)
        End With
        K.Close()
    End Sub

    Public Sub SaveForm(ByVal F As Form, Optional ByVal Key As String = Nothing)
        ' Minimized or maximized bounds are not stored, so the last normal bounds stay saved.
        If F.WindowState <> FormWindowState.Normal Then Exit Sub
        Dim K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegPath(F, Key))
        K.SetValue("Left", F.Left)
        K.SetValue("Top", F.Top)
        K.SetValue("Width", F.Width)
        K.SetValue("Height", F.Height)
        K.Close()
    End Sub

    Public Function GetKeyInt(ByVal Key As String, ByVal Name As String, ByVal DefaultV As Integer) As Integer
        Dim K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\" & ProjectSubFolder & "\" & Key)
        If K Is Nothing Then Return DefaultV
        ' Assigning the function name instead of returning lets K.Close run before the function
        ' ends. The registry value is converted to Integer by late binding.
        GetKeyInt = K.GetValue(Name, DefaultV)
        K.Close()
    End Function

    Public Sub SetKeyInt(ByVal Key As String, ByVal Name As String, ByVal V As Integer)
        Dim K As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & ProjectSubFolder & "\" & Key)
        K.SetValue(Name, V)
        K.Close()
    End Sub

    '----- フォームの配置 -----
    '行見出し、全列、スクロールバーと枠が入るフォームの幅
    Public Function GetFormWidth(ByVal D As DataGridView) As Integer
        Dim W As Integer
        For Each C As DataGridViewColumn In D.Columns
            If C.Visible Then W += C.Width
        Next
        If D.RowHeadersVisible Then W += D.RowHeadersWidth
        Dim F As Form = D.FindForm
        ' The width is the visible columns, the row headers, a vertical scroll bar whether shown
        ' or not, the grid's and the form's border widths, plus 2.
        Return W + SystemInformation.VerticalScrollBarWidth + (D.Width - D.ClientSize.Width) + (F.Width - F.ClientSize.Width) + 2
    End Function

    Public Function GetCellWidth(ByVal Header As String, ByVal Chars As Integer) As Integer
        ' The header width in half-width columns gets 2 extra, at least Chars is used, and the
        ' result is multiplied by CharWidth. For example, "氏名" (4 bytes) gives 6, so Chars = 8
        ' gives 8 * CharWidth.
        Return Math.Max(SJIS.GetByteCount(If(Header, "")) + 2, Chars) * CharWidth
    End Function

    'C1の文字列の□の並び(N文字目以降)にC2を重ね、Nをその後ろに進める
    Public Sub AdjustControl(ByVal C1 As Control, ByVal C2 As Control, ByRef N As Integer)
        Dim S As String = C1.Text
        ' The search starts at N and N is moved past the run afterwards, so repeated calls place
        ' successive controls over successive runs of □.
        Dim I As Integer = InStr(N, S, "□")
        If I = 0 Then Exit Sub
        Dim J As Integer = I
        Do While Mid(S, J, 1) = "□" : J += 1 : Loop
        Dim Flags As TextFormatFlags = TextFormatFlags.NoPadding Or TextFormatFlags.SingleLine
        ' The width of the text before the run is measured with NoPadding, and a check box or
        ' radio button adds its glyph width. Going through screen coordinates allows C2 to have a
        ' different parent, and C2 is centred vertically on C1.
        Dim X As Integer = C1.Left + TextRenderer.MeasureText(Left(S, I - 1), C1.Font, Size.Empty, Flags).Width
        If TypeOf C1 Is CheckBox Or TypeOf C1 Is RadioButton Then X += SystemInformation.MenuCheckSize.Width + 3
        Dim P As Point = C2.Parent.PointToClient(C1.Parent.PointToScreen(New Point(X, C1.Top + (C1.Height - C2.Height) \ 2)))
        C2.Location = P
        C2.BringToFront()
        N = J
    End Sub

    '空白なら最大値、範囲外ならメッセージを出して範囲内に
    Public Sub CheckTextLeave(ByRef Text As String, ByVal Min As Integer, ByVal Max As Integer, ByRef V As Integer)
        ' A blank entry becomes Max, and a number outside Min..Max is clamped after the message.
        ' Text is rewritten to the final number, so "05" becomes "5", and "abc" reads as 0 before
        ' clamping.
        If Trim(Text) = "" Then
            V = Max
        Else
            V = IVal(Text)
            If V < Min Or V > Max Then
                MsgOkE(ErrOutNum)
                V = If(V < Min, Min, Max)
            End If
        End If
        Text = CStr(V)
    End Sub

    '----- ファイル(１行に１データ) -----
    Public Sub swOpen(ByVal FileName As String, ByVal AppendF As Boolean)
        ' With AppendF True, lines are added to an existing file; otherwise the file is
        ' overwritten.
        sw = New System.IO.StreamWriter(FileName, AppendF, SJIS)
    End Sub

    Public Sub swWriteData(ByVal X As Object)
        If TypeOf X Is Single Then
            ' Single values use "R" so srReadData(Single) reads back the same value. Everything is
            ' written in invariant culture, so decimals use "." on any locale, and Booleans are
            ' written as True or False for Boolean.Parse.
            sw.WriteLine(CSng(X).ToString("R", System.Globalization.CultureInfo.InvariantCulture))
        Else
            sw.WriteLine(Convert.ToString(X, System.Globalization.CultureInfo.InvariantCulture))
        End If
    End Sub

    Public Sub swWriteLine(ByVal S As String)
        sw.WriteLine(S)
    End Sub

    Public Sub swClose()
        ' Calling this with no writer open does nothing.
        If sw IsNot Nothing Then sw.Close() : sw = Nothing
    End Sub

    Public Sub srOpen(ByVal FileName As String)
        sr = New System.IO.StreamReader(FileName, SJIS)
    End Sub

    Private Function srNext() As String
        Dim S As String = sr.ReadLine
        ' A missing line raises EndOfStreamException instead of returning Nothing, so a short file
        ' stops the read at its first missing field.
        If S Is Nothing Then Throw New System.IO.EndOfStreamException
        Return S
    End Function

    ''' <summary>
    ''' The overload is chosen by the type of the variable passed, so reads must come in the same
    ''' order and types as the writes.
    ''' </summary>
    Public Sub srReadData(ByRef X As String)
        X = srNext()
    End Sub

    Public Sub srReadData(ByRef X As Integer)
        X = Integer.Parse(srNext(), System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Sub srReadData(ByRef X As Long)
        X = Long.Parse(srNext(), System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Sub srReadData(ByRef X As Single)
        X = Single.Parse(srNext(), System.Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Sub srReadData(ByRef X As Boolean)
        ' Boolean.Parse accepts "True" or "False" in any case and throws on anything else.
        X = Boolean.Parse(srNext())
    End Sub

    Public Sub srReadLine(ByRef S As String)
        S = srNext()
    End Sub

    Public Sub srClose()
        If sr IsNot Nothing Then sr.Close() : sr = Nothing
    End Sub
End Module
