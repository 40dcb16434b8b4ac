Option Strict Off
Option Explicit On

''' <summary>
''' Dialog for the colours of the lesson cells and tables and for the cell text length; it edits
''' working copies, draws a preview and writes back only on OK.
''' </summary>
Friend Class FormDesignKoma
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copies in lstColor order: Free, Fix, Flex, Mark, Moved (fore, fore2, back each),
    ''' then PicFore, PicBack, Title, Line, Pos. OK writes them back.
    ''' </summary>
    Private Col() As Integer
    ''' <summary>
    ''' Length shown in the preview; LenK is set from the combo only on OK.
    ''' </summary>
    Private LenK1 As Integer
    Private ReadOnly KomaName() As String = {"通常", "固定", "半固定", "選択", "移動"}
    Private Bitmap1 As Bitmap
    Private Graphics1 As Graphics

    Private Sub FormDesignKoma_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        LoadForm(Me, Nothing)
        ' The order must match the lstColor rows and the write-back in btnOK_Click, because a list
        ' index is used directly as a Col index.
        Col = New Integer() {FreeForeColor, FreeForeColor2, FreeBackColor, FixForeColor, FixForeColor2, FixBackColor, _
            FlexForeColor, FlexForeColor2, FlexBackColor, MarkForeColor, MarkForeColor2, MarkBackColor, _
            MovedForeColor, MovedForeColor2, MovedBackColor, PicForeColor, PicBackColor, TitleColor, LineColor, PosColor}
        lstColor.Items.Clear()
        For I = 0 To 4
            lstColor.Items.Add(KomaName(I) & "コマ：科目名")
            lstColor.Items.Add(KomaName(I) & "コマ：教師名")
            lstColor.Items.Add(KomaName(I) & "コマ：背景")
        Next
        lstColor.Items.AddRange(New String() {"表：文字", "表：背景", "見出し", "罫線", "位置"})
        lstColor.SelectedIndex = 0
        cmbLenK.Items.Clear()
        ' The length combo offers MinLenLabel to MaxLenLabel.
        For I = MinLenLabel To MaxLenLabel : cmbLenK.Items.Add(CStr(I)) : Next
        LenK1 = LenK
        ' Setting Text fires cmbLenK_TextChanged, which returns here because Bitmap1 does not
        ' exist yet; the first preview is drawn below.
        cmbLenK.Text = CStr(LenK)
        ' Room for six cells of the widest lesson cell, one header row and two text rows.
        Bitmap1 = New Bitmap(6 * (MaxLenLabel + 1) * CharWidth + 5, 3 * CharHeight + 5)
        Graphics1 = Graphics.FromImage(Bitmap1)
        DisplaySample()
    End Sub

    Private Sub FormDesignKoma_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
    End Sub

    Private Sub FormDesignKoma_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        OkF = False
    End Sub

    Private Sub FormDesignKoma_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    ''' <summary>
    ''' A double click on the list does the same as the button.
    ''' </summary>
    Private Sub btnColor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnColor.Click, lstColor.DoubleClick
        Dim I As Integer = lstColor.SelectedIndex
        If I < 0 Then Exit Sub
        With FormMain.ColorDialog1
            ' Colours are kept as OLE integers and converted both ways around the dialog.
            .Color = ColorTranslator.FromOle(Col(I))
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Col(I) = ColorTranslator.ToOle(.Color)
                DisplaySample()
            End If
        End With
    End Sub

    Private Sub cmbLenK_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLenK.TextChanged
        Dim L As Integer = IVal(cmbLenK.Text)
        ' A typed value out of range is ignored, and the preview keeps the last valid length.
        If L < MinLenLabel Or L > MaxLenLabel Or Bitmap1 Is Nothing Then Exit Sub
        LenK1 = L
        DisplaySample()
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        ' The text is checked again because the combo accepts any typed text.
        Dim L As Integer = IVal(cmbLenK.Text)
        If L < MinLenLabel Or L > MaxLenLabel Then
            MsgOkE(ErrOutNum)
            cmbLenK.Select()
            Exit Sub
        End If
        FreeForeColor = Col(0) : FreeForeColor2 = Col(1) : FreeBackColor = Col(2)
        FixForeColor = Col(3) : FixForeColor2 = Col(4) : FixBackColor = Col(5)
        FlexForeColor = Col(6) : FlexForeColor2 = Col(7) : FlexBackColor = Col(8)
        MarkForeColor = Col(9) : MarkForeColor2 = Col(10) : MarkBackColor = Col(11)
        MovedForeColor = Col(12) : MovedForeColor2 = Col(13) : MovedBackColor = Col(14)
        PicForeColor = Col(15) : PicBackColor = Col(16) : TitleColor = Col(17) : LineColor = Col(18) : PosColor = Col(19)
        LenK = L
        ' A cell takes one more character than its label, for the separating line: LenK 4 gives
        ' KomaL 5.
        KomaL = LenK + 1
        ' Redraws the other windows with the new settings.
        RefreshFormAll()
        ' FormClosing clears OkF, so it is set after Close.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' One sample cell per kind, then a blocked cell, drawn as the timetable windows draw them:
    ''' header in the title colour, back fill inset 2 px from the lines, the subject in the first
    ''' fore colour and the teacher in the second, and the position frame on the first cell.
    ''' </summary>
    Private Sub DisplaySample()
        Dim D, X1, X2, Y1, Y2 As Integer
        ' Cell width in characters, separator included.
        Dim KL As Integer = LenK1 + 1

        ' GraphicsA is pointed at the sample bitmap before FillBox and PrintD are called.
        GraphicsA = Graphics1
        ' The whole bitmap is cleared in the table back colour, Col(16).
        FillBox(0, 0, Bitmap1.Width, Bitmap1.Height, Col(16))
        ' Y1 is the bottom of the header row, Y2 the bottom of the two text rows, and X2 the right
        ' edge after six cells; with LenK1 4 and CharWidth 8 each cell is 40 px wide and X2 =
        ' LineLeft + 240.
        Y1 = LineTop + CharHeight
        Y2 = LineTop + 3 * CharHeight
        X2 = LineLeft + 6 * KL * CharWidth
        Using P As New Pen(ColorTranslator.FromOle(Col(18)))
            For D = 0 To 5
                X1 = LineLeft + D * KL * CharWidth
                If D < 5 Then
                    ' Text columns are counted in characters; D * KL + 1 starts one character past
                    ' cell D's left line, and rows 0, 1 and 2 are the header, subject and teacher.
                    PrintD(D * KL + 1, 0, Col(17), KomaName(D))
                    ' Kind D takes Col(D * 3) to Col(D * 3 + 2); for D = 2 the back fill is
                    ' Col(8).
                    FillBox(X1 + 2, Y1 + 2, X1 + KL * CharWidth - 2, Y2 - 2, Col(D * 3 + 2))
                    PrintD(D * KL + 1, 1, Col(D * 3), UStr("科目名", LenK1))
                    PrintD(D * KL + 1, 2, Col(D * 3 + 1), UStr("教師名", LenK1))
                Else
                    ' The sixth cell gets no back fill, so the table back colour shows, and its
                    ' asterisks use the table text colour, Col(15).
                    PrintD(D * KL + 1, 0, Col(17), "禁止")
                    PrintD(D * KL + 1, 1, Col(15), StrDup(LenK1, "*"))
                End If
                ' Each cell's left line; the line after the loop closes the right edge.
                Graphics1.DrawLine(P, X1, LineTop, X1, Y2)
            Next
            Graphics1.DrawLine(P, X2, LineTop, X2, Y2)
            ' Horizontal lines at the top, under the header and at the bottom.
            Graphics1.DrawLine(P, LineLeft, LineTop, X2, LineTop)
            Graphics1.DrawLine(P, LineLeft, Y1, X2, Y1)
            Graphics1.DrawLine(P, LineLeft, Y2, X2, Y2)
        End Using
        Using P As New Pen(ColorTranslator.FromOle(Col(19)))
            ' The position frame sits 1 px inside the body of the first cell.
            Graphics1.DrawRectangle(P, LineLeft + 1, Y1 + 1, KL * CharWidth - 2, Y2 - Y1 - 2)
        End Using
        ' The picture box is fitted to the drawn area; Refresh raises Paint, which copies the
        ' bitmap.
        Picture1.Width = X2 + 5
        Picture1.Height = Y2 + 5
        Picture1.Refresh()
    End Sub

    Private Sub Picture1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Picture1.Paint
        ' Paint can come before Load has made the bitmap.
        If Bitmap1 IsNot Nothing Then e.Graphics.DrawImage(Bitmap1, 0, 0)
    End Sub
End Class
