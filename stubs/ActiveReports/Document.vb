' Stands in for DataDynamics.ActiveReports.Document (the ActiveReports page document, not available
' here), written from its callers only: the pages of a run, the printer settings, and a printer
' stand-in that writes the pages as PNG files into the folder PRINT beside the program.
Namespace Document

    '---- Printer: the settings the report is laid out for
    Public Class Printer
        Public Property Landscape As Boolean   ' paper sideways (set before Run)
    End Class

    '---- Document: the pages as 100 dpi images (A4 landscape: 1169 x 827 pixels)
    Public Class Document

        Private mprtPrinter As New Printer
        Private mlstPages As New List(Of Bitmap)

        Public ReadOnly Property Printer As Printer
            Get
                Return mprtPrinter
            End Get
        End Property

        Public ReadOnly Property Pages As List(Of Bitmap)
            Get
                Return mlstPages
            End Get
        End Property

        ' The printer stand-in: PRINT\yyyyMMddHHmmssfff_001.png, _002.png ... (names sort in print
        ' order; a later print never overwrites an earlier one). False with a message on failure.
        Public Function Print() As Boolean
            Try
                Dim strFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "PRINT")
                Directory.CreateDirectory(strFolder)
                Dim strStamp As String
                Do
                    strStamp = Now.ToString("yyyyMMddHHmmssfff", Globalization.CultureInfo.InvariantCulture)
                    If Directory.GetFiles(strFolder, strStamp & "_*.png").Length = 0 Then Exit Do
                    Threading.Thread.Sleep(2)
                Loop
                For intPage As Integer = 0 To mlstPages.Count - 1
                    mlstPages(intPage).Save(Path.Combine(strFolder, strStamp & "_" & (intPage + 1).ToString("000") & ".png"), Imaging.ImageFormat.Png)
                Next
                Return True
            Catch ex As Exception
                MessageBox.Show("印刷できませんでした。" & vbCrLf & ex.Message, "印刷", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End Function

    End Class

End Namespace
