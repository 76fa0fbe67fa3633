' Stands in for DataDynamics.ActiveReports.Viewer (the ActiveReports preview control, not available
' here), written from its caller only: a Document's pages one at a time, fitted to the width, with
' scrolling and previous/next page (buttons, PageUp/PageDown).

Namespace Viewer

    Public Class Viewer
        Inherits UserControl

        Private mdocDocument As Global.DataDynamics.ActiveReports.Document.Document
        Private mintPage As Integer   ' page shown (0-based)
        ''' <summary>
        ''' The toolbar has only previous and next buttons and a page label, while the ActiveReports
        ''' viewer's toolbar also offers printing and zoom.
        ''' </summary>
        Private WithEvents btnPrev As New Button With {.Text = "< 前頁", .Bounds = New Rectangle(4, 4, 90, 26)}
        Private WithEvents btnNext As New Button With {.Text = "次頁 >", .Bounds = New Rectangle(98, 4, 90, 26)}
        Private lblPage As New System.Windows.Forms.Label With {.Bounds = New Rectangle(196, 4, 110, 26), .TextAlign = ContentAlignment.MiddleCenter}
        Private pnlPage As New Panel With {.Dock = DockStyle.Fill, .AutoScroll = True, .BackColor = Color.DimGray}
        Private picPage As New PictureBox With {.SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White}

        Public Sub New()
            Dim pnlTool As New Panel With {.Dock = DockStyle.Top, .Height = 34}
            pnlTool.Controls.AddRange(New Control() {btnPrev, btnNext, lblPage})
            pnlPage.Controls.Add(picPage)
            Me.Controls.Add(pnlPage)
            Me.Controls.Add(pnlTool)
            subShowPage()
        End Sub

        ' The document whose pages are shown, from its first page.
        Public Property Document As Global.DataDynamics.ActiveReports.Document.Document
            Get
                Return mdocDocument
            End Get
            Set(ByVal value As Global.DataDynamics.ActiveReports.Document.Document)
                mdocDocument = value
                mintPage = 0
                subShowPage()
            End Set
        End Property

        Private Sub subShowPage()
            Dim intCount As Integer = If(mdocDocument Is Nothing, 0, mdocDocument.Pages.Count)
            mintPage = Math.Max(0, Math.Min(mintPage, intCount - 1))
            btnPrev.Enabled = (mintPage > 0)
            btnNext.Enabled = (mintPage < intCount - 1)
            lblPage.Text = If(intCount = 0, 0, mintPage + 1).ToString() & " / " & intCount.ToString()
            picPage.Visible = (intCount > 0)
            If intCount = 0 Then Exit Sub

            Dim bmpPage As Bitmap = mdocDocument.Pages(mintPage)
            Dim dblScale As Double = Math.Max(0.1, (pnlPage.ClientSize.Width - 24) / bmpPage.Width)
            pnlPage.AutoScrollPosition = New Point(0, 0)
            picPage.Image = bmpPage
            picPage.Bounds = New Rectangle(8, 8, CInt(bmpPage.Width * dblScale), CInt(bmpPage.Height * dblScale))
        End Sub

        Private Sub btnPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrev.Click, btnNext.Click
            If sender Is btnPrev Then mintPage -= 1
            If sender Is btnNext Then mintPage += 1
            subShowPage()
        End Sub

        Protected Overrides Sub OnResize(ByVal e As EventArgs)
            MyBase.OnResize(e)
            If picPage IsNot Nothing Then subShowPage()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
            If keyData = Keys.PageUp Then btnPrev.PerformClick() : Return True
            If keyData = Keys.PageDown Then btnNext.PerformClick() : Return True
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

    End Class

End Namespace
