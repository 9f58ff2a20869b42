''' <summary>
''' Print preview of a grid's print document (BRIVOBEXBaseGrid's Print button). The caller puts the
''' document into PreviewCtrl.Document before showing the form; the paper orientation starts as
''' given to the constructor and can be switched in the tool strip.
''' </summary>
Public Class BRIVOBEXGridPrintPreview
    Private mLandscape As Boolean

    Public Sub New(ByVal inLandscape As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mLandscape = inLandscape
        tsbLandscape.Checked = inLandscape
    End Sub

    Private Sub BRIVOBEXGridPrintPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Pages are laid out on the printer's paper, so without a printer there is nothing to show
        ' (and Mono's preview control, left with a document it cannot lay out, keeps the window from
        ' closing).
        If PreviewCtrl.Document IsNot Nothing AndAlso System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
            PreviewCtrl.Document = Nothing
            MessageBox.Show("No printer is installed, so there are no pages to preview.", "Print Preview", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        If PreviewCtrl.Document IsNot Nothing Then
            PreviewCtrl.Document.DefaultPageSettings.Landscape = mLandscape
            PreviewCtrl.InvalidatePreview()
        End If
    End Sub

    Private Sub tsbPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrint.Click
        If PreviewCtrl.Document Is Nothing Then Exit Sub
        Using dlgPrint As New PrintDialog
            dlgPrint.Document = PreviewCtrl.Document
            dlgPrint.UseEXDialog = True
            If dlgPrint.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' Mono's preview control leaves its own print controller (pages to the screen) on the
                ' document: the printer's is put in for the print and the preview's back after it.
                Dim previewController As System.Drawing.Printing.PrintController = PreviewCtrl.Document.PrintController
                If previewController.IsPreview Then PreviewCtrl.Document.PrintController = New System.Drawing.Printing.StandardPrintController()
                Try
                    PreviewCtrl.Document.Print()
                Finally
                    PreviewCtrl.Document.PrintController = previewController
                End Try
            End If
        End Using
    End Sub

    Private Sub tsbLandscape_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLandscape.Click
        mLandscape = tsbLandscape.Checked
        If PreviewCtrl.Document IsNot Nothing Then
            PreviewCtrl.Document.DefaultPageSettings.Landscape = mLandscape
            ' The pages are laid out again for the new orientation.
            PreviewCtrl.InvalidatePreview()
        End If
    End Sub

    Private Sub tsbPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbPrevious.Click
        If PreviewCtrl.StartPage > 0 Then PreviewCtrl.StartPage -= 1
    End Sub

    Private Sub tsbNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbNext.Click
        ' StartPage keeps itself within the pages the document produced.
        PreviewCtrl.StartPage += 1
    End Sub

    Private Sub tsbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClose.Click
        Me.Close()
    End Sub
End Class
