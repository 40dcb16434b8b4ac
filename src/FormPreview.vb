Option Strict Off
Option Explicit On
Friend Class FormPreview
    ' The document's own print controller, for the printing that may follow the preview.
    Dim PrintController As Printing.PrintController

    Private Sub FormPreview_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadForm(Me, Nothing)
        ' The same document comes back after its settings were changed, so the pages are made
        ' again; SetPageN gives the count once the last one is drawn.
        PrintController = PrintPreviewControl1.Document.PrintController
        updPage.Value = 1
        PrintPreviewControl1.StartPage = 0
        PrintPreviewControl1.InvalidatePreview()
        btnPrint.Select()
    End Sub

    Private Sub FormPreview_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OkF = False
    End Sub

    Private Sub FormPreview_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Making the pages may leave the preview's controller in the document (Mono does).
        PrintPreviewControl1.Document.PrintController = PrintController
        SaveForm(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Called by the PrintPage handlers after the last page of the preview: the page chooser
    ''' runs from 1 to PageN.
    ''' </summary>
    Public Sub SetPageN()
        updPage.Maximum = PageN
        lblPageN.Text = "/ " & PageN
    End Sub

    Private Sub updPage_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles updPage.ValueChanged
        PrintPreviewControl1.StartPage = updPage.Value - 1
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Me.Close()
        OkF = True
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
