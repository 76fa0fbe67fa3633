''' <summary>
''' 印刷プレビュー (rptMT0402). fncPrint sets Viewer1.Document and shows the form with ShowDialog:
''' 印刷 prints the pages and returns DialogResult.Yes, 閉じる (or Esc) returns No without printing.
''' </summary>
Public Class frmViewMT0402

    '==========================================================================================
    '   印刷
    '==========================================================================================
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrint.Click

        If Me.Viewer1.Document Is Nothing OrElse Me.Viewer1.Document.Pages.Count = 0 Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim blnPrinted As Boolean = Me.Viewer1.Document.Print()
        Me.Cursor = Cursors.Default

        ' Yes only when the pages went to the printer; the caller then sets the print flags.
        If blnPrinted Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        End If

    End Sub

    '==========================================================================================
    '   閉じる
    '==========================================================================================
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.DialogResult = Windows.Forms.DialogResult.No

    End Sub

End Class
