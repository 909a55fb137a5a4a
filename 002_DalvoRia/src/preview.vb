''' <summary>
''' Shows a maximized preview of the document held by print_preview and sets the zoom on load so the
''' page fits the control's width. The user can zoom by hand, or confirm printing, which sets the
''' shared print_now flag and an OK dialog result before closing so the caller can act on them.
''' </summary>
Public Class preview

    Public Shared calling_form As Form
    Public Shared print_now As Boolean = False
    Private Sub btn_close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_close.Click
        Me.Close()
        Me.Dispose()
    End Sub

    Private Sub preview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.WindowState = FormWindowState.Maximized
        ' Each preview renders the document afresh through the control's own print controller.
        print_preview.Document.PrintController = Nothing
        print_preview.InvalidatePreview()

        If print_preview.Document.DefaultPageSettings.Landscape = True Then
            ' Fit to width: the control width less 20, divided by the paper width in hundredths of
            ' an inch, times 100, capped at 100. Landscape divides by PaperSize.Height because the
            ' page is turned. For example, a width of 445 on 850-wide paper gives 425/850*100 =
            ' 50.
            If ((print_preview.Width - 20) / print_preview.Document.DefaultPageSettings.PaperSize.Height) * 100 > 100 Then
                page_zoom.Value = 100
            Else
                page_zoom.Value = ((print_preview.Width - 20) / print_preview.Document.DefaultPageSettings.PaperSize.Height) * 100
            End If

        Else
            If ((print_preview.Width - 20) / print_preview.Document.DefaultPageSettings.PaperSize.Width) * 100 > 100 Then
                page_zoom.Value = 100
            Else
                page_zoom.Value = ((print_preview.Width - 20) / print_preview.Document.DefaultPageSettings.PaperSize.Width) * 100
            End If
        End If
    End Sub

    Private Sub page_zoom_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles page_zoom.ValueChanged
        ' Zoom 1.0 is full size, so a control value of 50 becomes 0.5.
        Me.print_preview.Zoom = CDbl(page_zoom.Value / 100)
    End Sub

    Private Sub btn_print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_print.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' print_now is shared, and nothing in this class sets it back to False.
        print_now = True
        Me.Close()
    End Sub
End Class
