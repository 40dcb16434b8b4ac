Option Strict Off
Option Explicit On

''' <summary>
''' Dialog for the label lengths of teachers, classes, rooms and subjects; OK stores them in the
''' globals and the LenA columns, then redraws.
''' </summary>
Friend Class FormLabelLen
    Inherits System.Windows.Forms.Form

    Private Sub FormLabelLen_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        ' All four combos offer the same range, MinLenLabel to MaxLenLabel.
        For Each C As ComboBox In New ComboBox() {cmbLenT, cmbLenC, cmbLenF, cmbLenS}
            C.Items.Clear()
            For I As Integer = MinLenLabel To MaxLenLabel
                C.Items.Add(CStr(I))
            Next
        Next
        cmbLenT.Text = CStr(LenT)
        cmbLenC.Text = CStr(LenC)
        cmbLenF.Text = CStr(LenF)
        cmbLenS.Text = CStr(LenS)
        btnOK.Select()
    End Sub

    Private Sub FormLabelLen_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If eventArgs.KeyCode = System.Windows.Forms.Keys.F1 Then Help.ShowHelp(FormMain, HelpFile, HelpNavigator.Topic, Me.Text & ".htm")
    End Sub

    Private Sub FormLabelLen_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Every way of closing clears OkF; only btnOK_Click sets it, after Close.
        OkF = False
    End Sub

    Private Sub FormLabelLen_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        SaveForm(Me, Nothing)
    End Sub

    Private Sub btnInit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnInit.Click
        ' Puts the iLen values into the boxes only; nothing is stored until OK.
        cmbLenT.Text = CStr(iLenT)
        cmbLenC.Text = CStr(iLenC)
        cmbLenF.Text = CStr(iLenF)
        cmbLenS.Text = CStr(iLenS)
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        Dim T, C, F, S As Integer

        ' A value out of MinLenLabel..MaxLenLabel keeps the dialog open on that box.
        If Not (GetLen(cmbLenT, T) AndAlso GetLen(cmbLenC, C) AndAlso GetLen(cmbLenF, F) AndAlso GetLen(cmbLenS, S)) Then Exit Sub
        ' AndAlso stops at the first bad box, so only one message shows, and nothing is assigned
        ' unless all four boxes pass.
        LenT = T : LenC = C : LenF = F : LenS = S
        ' The same columns as SetTTD: 1 teacher, 2 and 5 subject, 3 class, 6 room.
        LenA(1) = LenT
        LenA(2) = LenS
        LenA(3) = LenC
        LenA(5) = LenS
        LenA(6) = LenF
        ' The new lengths are applied before the windows are redrawn.
        SetLabelLen()
        RefreshFormAll()
        ' FormClosing clears OkF, so it is set after Close.
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Parses the box with IVal into V and returns False after a message, with focus on that box,
    ''' when V is out of range; V is set even then.
    ''' </summary>
    Private Function GetLen(ByVal C As ComboBox, ByRef V As Integer) As Boolean
        V = IVal(C.Text)
        If V < MinLenLabel Or V > MaxLenLabel Then
            MsgOkE(ErrOutNum)
            C.Select()
            Return False
        End If
        Return True
    End Function
End Class
