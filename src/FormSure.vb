Option Strict Off
Option Explicit On
''' <summary>
''' Confirms a 移動 or 代入 (TTM2.MakeSure). It lists the teachers, classes and rooms the move touched
''' (NMoved, MovedW, MovedP) with their marks, which may be changed here. OK applies the changed
''' marks, records them in MarkedW for the step history and sets OkF; every other close leaves OkF
''' False and MakeSure rolls the move back.
''' </summary>
Friend Class FormSure

    Private NewMark(400) As Integer

    Private Sub FormSure_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim I As Integer

        LoadForm(Me, Nothing)
        Me.Text = TitleA & "の確認"
        Label1.Text = TitleA & "したコマの教師・クラス・特別教室です。" & vbCrLf & "この" & TitleA & "でよろしいですか？"
        DataGridView1.Font = ScreenFont
        SetDGVStyle(DataGridView1)
        With DataGridView1
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = True
            .RowHeadersVisible = False
            .ColumnCount = 3
            .Columns(0).HeaderCell.Value = "種類"
            .Columns(1).HeaderCell.Value = "名前"
            .Columns(2).HeaderCell.Value = "マーク"
            .Columns(0).Width = GetCellWidth("特別教室", 10)
            .Columns(1).Width = GetCellWidth("名前", LenT + 4)
            .Columns(2).Width = GetCellWidth("マーク", 6)
            For I = 0 To 2
                .Columns(I).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
            .RowCount = NMoved
            For I = 1 To NMoved
                NewMark(I) = GetMark(I)
                .Rows(I - 1).Cells(0).Value = MenuLabel(MovedW(I))
                Select Case MovedW(I)
                    Case 1 : .Rows(I - 1).Cells(1).Value = TName(MovedP(I))
                    Case 2 : .Rows(I - 1).Cells(1).Value = CName(MovedP(I))
                    Case 3 : .Rows(I - 1).Cells(1).Value = FName(MovedP(I))
                End Select
                .Rows(I - 1).Cells(2).Value = MarkW(NewMark(I))
            Next
        End With
        btnOK.Select()
    End Sub

    Private Sub FormSure_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then
            Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
        End If
    End Sub

    Private Sub FormSure_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub FormSure_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Tag 1 to 5 puts ◎○△×※ on the selected rows, 6 clears them. Nothing is applied before OK.
    ''' </summary>
    Private Sub btnMark_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnMark1.Click, btnMark2.Click, btnMark3.Click, btnMark4.Click, btnMark5.Click, btnMark6.Click
        Dim R, R1, R2 As Integer
        Dim M As Integer = CInt(CType(eventSender, Button).Tag) Mod 6
        GetSelectRows(DataGridView1, R1, R2)
        For R = R1 To R2
            If R >= 1 And R <= NMoved Then
                NewMark(R) = M
                DataGridView1.Rows(R - 1).Cells(2).Value = MarkW(M)
            End If
        Next
    End Sub

    ''' <summary>
    ''' MarkedW holds the count, then kind, item, old mark and new mark of each changed mark.
    ''' </summary>
    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim I, U As Integer
        Dim W As String = ""
        For I = 1 To NMoved
            If NewMark(I) <> GetMark(I) Then
                U = U + 1
                W = W & SetInt(MovedW(I)) & SetInt(MovedP(I)) & SetInt(GetMark(I)) & SetInt(NewMark(I))
                FormLabelA(MovedW(I)).DoMark(MovedP(I), NewMark(I))
            End If
        Next
        MarkedW = SetInt(U) & W
        Me.Close()
        ' Set after Close, whose FormClosing handler clears OkF.
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Function GetMark(ByVal I As Integer) As Integer
        Select Case MovedW(I)
            Case 1 : Return TMark(MovedP(I))
            Case 2 : Return CMark(MovedP(I))
            Case Else : Return FMark(MovedP(I))
        End Select
    End Function

End Class
