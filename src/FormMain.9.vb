' Fills the shared VBMy settings with default values and repairs or derives a few of them. SetIni
' assigns fonts, paper layout, margins, colour sets, field lengths and a list of sample files.
' CheckTKoma repairs one entry of the TKomaN/TKomaL tables. SetScreenFont builds the screen fonts
' from the stored name and size and derives character metrics from them, so it needs those values
' set first.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.IO

Partial Friend Class FormMain
    Inherits System.Windows.Forms.Form

    Private Sub SetIni()

        VBMy.ToolbarF = True

        VBMy.ScreenFontName = "ＭＳ ゴシック"
        VBMy.ScreenFontSize = 9

        VBMy.TitleFontName = "ＭＳ ゴシック"
        VBMy.TitleFontSize = 12

        VBMy.PrinterFontName = "ＭＳ 明朝"
        VBMy.PrinterFontSize = 9

        VBMy.PaperKind = "B4"
        VBMy.Landscape = False

        ' All four margins take the same MForm value.
        VBMy.MarginTopM = MForm
        VBMy.MarginBottomM = MForm
        VBMy.MarginLeftM = MForm
        VBMy.MarginRightM = MForm

        ' Most display areas get two foreground colours and one background colour, each built with
        ' RGB from 0 to 255 components.
        VBMy.FreeForeColor = RGB(255, 255, 255)
        VBMy.FreeForeColor2 = RGB(0, 255, 0)
        VBMy.FreeBackColor = RGB(0, 128, 128)

        VBMy.FixForeColor = RGB(0, 0, 0)
        VBMy.FixForeColor2 = RGB(0, 255, 0)
        VBMy.FixBackColor = RGB(159, 159, 159)


        VBMy.FlexForeColor = RGB(255, 255, 255)
        VBMy.FlexForeColor2 = RGB(0, 255, 0)
        VBMy.FlexBackColor = RGB(0, 50, 50)

        VBMy.MarkForeColor = RGB(255, 255, 255)
        VBMy.MarkForeColor2 = RGB(0, 255, 0)
        VBMy.MarkBackColor = RGB(255, 128, 64)

        VBMy.MovedForeColor = RGB(255, 255, 255)
        VBMy.MovedForeColor2 = RGB(0, 255, 0)
        VBMy.MovedBackColor = RGB(255, 64, 64)

        VBMy.PicForeColor = RGB(255, 255, 255)
        VBMy.PicBackColor = RGB(0, 0, 0)

        VBMy.TitleColor = RGB(255, 255, 255)

        VBMy.LineColor = RGB(0, 255, 0)

        VBMy.PosColor = RGB(255, 255, 0)

        VBMy.LenT = 8
        VBMy.LenC = 6
        VBMy.LenF = 6
        VBMy.LenS = 6
        VBMy.LenK = 6

        ' NFile is 4, matching the UserFileName entries 1 to 4 filled below.
        VBMy.NFile = 4
        VBMy.UserFileName(1) = Path.Combine(SysPath, "高校サンプル.ttd")
        VBMy.UserFileName(2) = Path.Combine(SysPath, "高校サンプル.ttm")
        VBMy.UserFileName(3) = Path.Combine(SysPath, "中学サンプル.ttd")
        VBMy.UserFileName(4) = Path.Combine(SysPath, "中学サンプル.ttm")
    End Sub

    Private Sub CheckTKoma(ByVal P As Integer)
        Dim A As Integer
        Dim K As Integer
        Dim C(3) As Boolean

        ' Counts how many of the values 1, 2 and 3 occur among TKomaL(P, 1 to 3), using C (indexed
        ' 1 to 3) to skip repeats; if TKomaN(P) is not 1 to 3, K stays 0.
        Select Case VBMy.TKomaN(P)
            Case 1, 2, 3 '通常コマ
                K = 0
                For A = 1 To 3
                    Select Case VBMy.TKomaL(P, A)
                        Case 1, 2, 3 '通常コマ
                            If C(VBMy.TKomaL(P, A)) = False Then
                                K += 1
                                C(VBMy.TKomaL(P, A)) = True
                            End If
                    End Select
                Next A
        End Select

        ' Anything other than a full set of 1, 2 and 3 is reset to TKomaN = 2 and TKomaL = 1, 2,
        ' 3; for example, 1, 1, 3 gives K = 2 and is reset, while 3, 1, 2 is kept.
        If K <> 3 Then
            VBMy.TKomaN(P) = 2
            For A = 1 To 3
                VBMy.TKomaL(P, A) = A
            Next A
        End If
    End Sub

    Private Sub SetScreenFont()
        'フォントのセット

        Try
            VBMy.ScreenFont = New Font(VBMy.ScreenFontName, VBMy.ScreenFontSize)
            VBMy.ScreenFontH = New Font(VBMy.ScreenFontName, VBMy.ScreenFontSize / 2)
        Catch ex As Exception

        End Try

        VBMy.CharHeight = VBMy.ScreenFont.Height + 5 'フォントは高さと幅が違う(高いと幅　高さと高さではない)
        ' Subtracting the width of "A" from that of "AA" removes the fixed padding MeasureString
        ' adds around a string, leaving the width of one character.
        Using G As Graphics = CreateGraphics()
            VBMy.CharWidth = G.MeasureString("AA", VBMy.ScreenFont).Width - G.MeasureString("A", VBMy.ScreenFont).Width
        End Using
        VBMy.LineLeft = 0
        VBMy.LineTop = 0
        VBMy.CharLeft = -VBMy.CharWidth / 2
        VBMy.CharTop = 3
    End Sub

End Class
