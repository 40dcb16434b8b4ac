' Lets the user edit a day-by-period grid of small numbers plus one overall count, all held in the
' shared string AData and drawn onto an off-screen bitmap. Load parses AData into the array AD,
' DisplayTable paints AD into Bitmap1, and Picture1_Paint copies that bitmap to the screen. A
' floating text box, Text2, is moved over the current cell (PD, PH) by SetText and written back
' into AD by GetText, so each move commits the old cell before loading the new one. OK rebuilds
' AData from AD and sets OkF only after Close, because closing resets OkF to False.
Option Strict Off
Option Explicit On
Friend Class FormEditUse
    Inherits System.Windows.Forms.Form

    ' 担当者 時間
    ' 日　時限
    Dim PD, PH As Integer '現在の桁位置
    ''' <summary>
    ''' AD(0,0) holds the count from Text1 (1 to 99). AD(D,H) holds a cell value from 0 to 99, and
    ''' 100 means the cell is empty. The bounds cap the grid at 7 days by 10 periods.
    ''' </summary>
    Dim AD(7, 10) As Integer '0:担当者1～10:時間
    ''' <summary>
    ''' Sized for the largest grid: 38 is 3 label columns plus 5 columns for each of 7 days, and 11
    ''' is 1 header row plus 10 periods, with a 5-pixel margin.
    ''' </summary>
    Dim Bitmap1 As New Bitmap(38 * CharWidth + 5, 11 * CharHeight + 5)
    ''' <summary>
    ''' True while Text2 is shown for editing; GetText commits only when it is set.
    ''' </summary>
    Dim TextF As Boolean
    Private Graphics1 As System.Drawing.Graphics = Graphics.FromImage(Bitmap1)

    ' 特別教室時間割表入力・初期化処理
    Private Sub FormEditUse_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me)

        Text2.Font = ScreenFont
        Text2.Width = 5 * CharWidth + 1

        Picture1.Width = ((3 + 5 * NDay) * CharWidth) + 5
        Picture1.Height = ((1 + NHour) * CharHeight) + 5

        btnOK.Top = Picture1.Top + Picture1.Height + CharHeight
        btnCancel.Top = btnOK.Top

        Dim D As Integer
        Dim H As Integer
        Dim I As Integer

        ' Defaults are a count of 1 and every cell empty (100), used when AData is empty or lists
        ' only some cells.
        AD(0, 0) = 1
        For D = 1 To 7
            For H = 1 To 10
                AD(D, H) = 100
            Next H
        Next D

        If AData.Length > 0 Then
            ' The first two characters are the count, clamped to 1..99; the rest is a sequence of
            ' cell entries.
            I = IVal(Microsoft.VisualBasic.Left(AData, 2))
            If I < 1 Then I = 1
            If I > 99 Then I = 99
            AD(0, 0) = I

            AData = Mid(AData, 3)
            ' The loop ends only when AData is empty, so each GetDHA call must consume text from
            ' it; entries with D of 0 are skipped.
            Do While AData > ""
                GetDHA(AData, D, H, I)
                If D > 0 Then
                    AD(D, H) = I
                End If
            Loop
        End If

        DisplayTable()
        PD = 1 ' 桁位置を初期化する
        PH = 1
        Text1.Select() ' 担当者を入力する
    End Sub
    Private Sub FormEditUse_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, "特別教室名.htm#許容数")
        End If
    End Sub

    ' この画面を閉じる
    Private Sub FormEditSupp_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Every close clears OkF, including the one inside btnOK_Click, so a cancel or a window
        ' close reports no change.
        OkF = False
    End Sub
    Private Sub FormEditUse_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me)
    End Sub
    Private Sub FormEditUse_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        Graphics1.Dispose()
        Bitmap1.Dispose()
        Bitmap1 = Nothing
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim D As Integer
        Dim H As Integer
        Dim I As Integer

        AData = ""
        ' Only non-empty cells are written, each as ChangeDHString(D, H) followed by a two-digit
        ' value, e.g. 7 becomes "07" because Right("07", 2) is taken.
        For D = 1 To NDay
            For H = 1 To NHour
                I = AD(D, H)
                If I < 100 Then
                    AData = AData & ChangeDHString(D, H) _
                         & Microsoft.VisualBasic.Right("0" & I.ToString, 2)
                End If
            Next H
        Next D
        I = IVal(Text1.Text)
        ' With no cells the count is stored without padding, e.g. "5"; otherwise it is padded to
        ' two digits so Load can split it off with Left(AData, 2).
        If AData.Length = 0 Then
            AData = I.ToString
        Else
            AData = Microsoft.VisualBasic.Right("0" & I.ToString, 2) & AData
        End If
        Me.Close()
        ' This must come after Close, since FormClosing sets OkF to False.
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ' Tab を受け取る
    Private Sub Text1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Text1.PreviewKeyDown
        If e.KeyCode = Keys.Tab Then
            If e.Shift = True Then
                Picture1.Select()
            Else
                SetText()
                Text2.Visible = True
                Text2.Select()
                TextF = True
            End If
            ' Marking Tab as an input key stops normal focus navigation, so the handler's own
            ' focus choice stands: Tab opens the grid editor at the current cell and Shift+Tab
            ' moves to the picture.
            e.IsInputKey = True
        End If
    End Sub
    Private Sub Text1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Text1.MouseDown
        ' Clicking selects the whole count so that typing replaces it.
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
    End Sub
    Private Sub Text1_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Leave
        Dim V As Integer

        With Text1
            ' CheckTextLeave yields V in the range 1..99, which becomes the stored count.
            CheckTextLeave(.Text, 1, 99, V)
        End With
        AD(0, 0) = V
    End Sub

    Private Sub Text2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Text2.KeyDown
        Dim KeyCode As Integer = eventArgs.KeyCode

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up ' ↑キー
                ' Each move commits the edited cell, moves PD/PH, then loads the new cell into
                ' Text2; SuppressKeyPress keeps the key from reaching the text box.
                GetText()
                PUp(PD, PH)
                SetText()
                eventArgs.SuppressKeyPress = True
            Case System.Windows.Forms.Keys.Down ' ↓キー
                GetText()
                PDown(PD, PH)
                SetText()
                eventArgs.SuppressKeyPress = True
            Case System.Windows.Forms.Keys.Enter ' Enter キー
                GetText()
                PRight(PD, PH)
                SetText()
                eventArgs.SuppressKeyPress = True
        End Select

        ' Left and Right move between cells only with Shift, so plain arrows still move the caret
        ' within Text2.
        If eventArgs.Shift Then
            ' Shift が押されている
            Select Case KeyCode
                Case System.Windows.Forms.Keys.Left ' ←キー
                    GetText()
                    PLeft(PD, PH)
                    SetText()
                    eventArgs.SuppressKeyPress = True
                Case System.Windows.Forms.Keys.Right ' →キー
                    GetText()
                    PRight(PD, PH)
                    SetText()
                    eventArgs.SuppressKeyPress = True
            End Select
        End If
    End Sub

    Private Sub Text2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Text2.KeyPress, Text1.KeyPress
        Dim KeyAscii As Integer = Asc(eventArgs.KeyChar)

        ' Tab を無視する
        If KeyAscii = 9 Then KeyAscii = 0

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub Text2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text2.Leave
        ' The value is committed before TextF is cleared, since GetText ignores input once TextF
        ' is False.
        GetText()
        TextF = False
        Text2.Visible = False
    End Sub

    Private Sub Picture1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Picture1.MouseDown
        Dim Button As Integer = eventArgs.Button
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y

        Dim D As Integer
        Dim H As Integer

        If Button <> System.Windows.Forms.MouseButtons.Left Then Return
        ' Columns start after a 3-character label column and are 5 characters wide, e.g. with
        ' CharWidth 8, LineLeft 0 and X 70, (70 - 24) \ 40 + 1 = 2.
        D = (X - LineLeft - CharWidth * 3) \ (CharWidth * 5) + 1
        H = (Y - LineTop - CharHeight) \ CharHeight + 1

        ' The explicit X and Y checks are needed because \ truncates toward zero: X 10 gives -14 \
        ' 40 = 0, so D would be 1 without them.
        If X < LineLeft + CharWidth * 3 Or D < 1 Or NDay < D Then Return
        If Y < LineTop + CharHeight Or H < 1 Or NHour < H Then Return
        Me.Activate()
        ' If Text2 has focus, selecting the picture fires Text2_Leave, which commits the open edit
        ' before PD and PH change.
        Picture1.Select()
        GetText()
        PD = D
        PH = H
        SetText()
        Text2.Visible = True
        Text2.Select()
        TextF = True
    End Sub


    Private Sub DisplayTable()
        Dim X As Integer
        Dim D As Integer
        Dim H As Integer
        Dim I As Integer
        Dim N As Integer
        ' Also refreshes Text1 from AD(0,0), so each GetText rewrites the count box.
        Text1.Text = CStr(AD(0, 0))

        GraphicsA = Graphics1
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, PicBackColor)

        DrawFrame(NDay, NHour, 5, 1)

        X = 4
        For D = 1 To NDay
            H = 1
            For I = 1 To NHour
                N = AD(D, I)
                If N < 100 Then
                    ' Str puts a leading space before non-negative numbers, which Mid(…, 2)
                    ' strips.
                    Call PrintD(X, H, PicForeColor, UStr(Mid(Str(N), 2), 4))
                Else
                    Call PrintD(X, H, PicForeColor, "    ")
                End If
                H = H + 1
            Next I
            X = X + 5
        Next D
        Picture1.Refresh()
    End Sub

    ' Text2 の位置の設定
    Private Sub SetText()
        ' Places Text2 over the cell: for PD 1 the left edge is 3 characters in, just past the
        ' label column, and each further day adds 5.
        Text2.Left = Picture1.Left + LineLeft + (PD * 5 - 2) * CharWidth + 1
        Text2.Top = Picture1.Top + LineTop + PH * CharHeight + 1

        Dim I As Integer = AD(PD, PH)
        Dim S As String
        ' 100 shows as an empty box, the inverse of what GetText stores.
        If I = 100 Then
            S = ""
        Else
            S = Mid(Str(I), 2)
        End If
        Text2.Text = S
        Text2.SelectionStart = 0
        Text2.SelectionLength = Len(S)
    End Sub

    Private Sub GetText()
        If TextF = False Then Exit Sub

        Dim I As Integer, S As String
        S = Text2.Text
        ' Blank text empties the cell (100); other input is clamped to 0..99.
        If S = "" Then
            I = 100
        Else
            I = IVal(S)
            If I < 0 Then I = 0
            If I > 99 Then I = 99
        End If
        AD(PD, PH) = I
        DisplayTable()
    End Sub

    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Bitmap1 is set to Nothing on dispose, so painting after that draws nothing.
        If Bitmap1 IsNot Nothing Then
            e.Graphics.DrawImage(Bitmap1, 0, 0)
        End If
    End Sub

End Class
