''' <summary>
''' View Order: a preview of mainform.PrintDoc1, fitted to the window. The document is set and
''' the preview redrawn each time the form is shown, so every opening shows the current order.
''' </summary>
Public Class viewform
    Inherits System.Windows.Forms.Form

    Private ReadOnly preview As New PrintPreviewControl
    ' The document's own print controller, put back on closing: Mono's preview leaves its own in
    ' place, and the document's later prints would go to the preview instead of the printer.
    Private printController As System.Drawing.Printing.PrintController

    Public Sub New()
        Text = "View Order"
        Size = New Size(900, 1000)
        StartPosition = FormStartPosition.CenterParent
        preview.Dock = DockStyle.Fill
        preview.AutoZoom = True
        Controls.Add(preview)
    End Sub

    Protected Overrides Sub OnVisibleChanged(ByVal e As EventArgs)
        MyBase.OnVisibleChanged(e)
        If Visible Then
            printController = mainform.PrintDoc1.PrintController
            preview.Document = mainform.PrintDoc1
            preview.InvalidatePreview()
        Else
            mainform.PrintDoc1.PrintController = printController
        End If
    End Sub
End Class
