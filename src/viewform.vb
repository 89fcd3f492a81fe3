''' <summary>
''' View Order: a preview of mainform.PrintDoc1, fitted to the window. The document is set and
''' the preview redrawn each time the form is shown, so every opening shows the current order.
''' </summary>
Public Class viewform
    Inherits System.Windows.Forms.Form

    Private ReadOnly preview As New PrintPreviewControl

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
            preview.Document = mainform.PrintDoc1
            preview.InvalidatePreview()
        End If
    End Sub
End Class
