'==========================================================================================
'   F9 印刷: rptMT0402 through the preview frmViewMT0402 and the print flag
'==========================================================================================
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class PrintTest

    <Test>
    Public Sub 印刷_新規は店舗の未印刷伝票を伝票ごとの頁で印刷し二度目は無い()
        subReset()
        subInsertSlip(101, 16)
        subInsertSlip(102, 3)
        ' DENPR 0 marks slip 103 as already printed, so only slips 101 and 102, which keep the
        ' default 1, are expected in the run.
        subInsertSlip(103, 2, intDENPR:=0)
        Dim strPrint As String = IO.Path.Combine(gstrBinPath, "PRINT")
        ' Files already in the PRINT folder are counted first, or 0 if the folder does not exist
        ' yet, so the later check sees only the files this run adds.
        Dim intFiles As Integer = If(IO.Directory.Exists(strPrint), IO.Directory.GetFiles(strPrint).Length, 0)
        Dim intPages As Integer
        ' The queued answer runs once the preview is the top dialog, and it reads the page count
        ' before clicking print.
        subAnswer(Sub(f)
                      Dim frmView = CType(f, frmViewMT0402)
                      intPages = frmView.Viewer1.Document.Pages.Count
                      frmView.btnPrint.PerformClick()
                  End Sub)
        Dim frm = fncStartForm()
        frm.CntFP.cntFkey_Down_Chk(9)
        ' 16 lines: two pages of 14 and 2; 3 lines: one page.
        Assert.AreEqual(3, intPages)
        Assert.AreEqual(intFiles + 3, IO.Directory.GetFiles(strPrint).Length)
        ' Printing clears the flag on every printed line; COUNT(*) comes back as a Long, hence 0L.
        Assert.AreEqual(0L, fncQuery("SELECT COUNT(*) FROM IDOTZ WHERE DENPR = 1").Rows(0)(0))

        ' The 16-line slip prints its page number and page count.
        Dim rpt As New rptMT0402
        ' gdtbPrint still holds the rows of the print run, and filtering it to slip 101 rebuilds
        ' that slip's report on its own.
        rpt.DataSource = New DataView(gdtbPrint, "DENP = 101", "", DataViewRowState.CurrentRows).ToTable()
        rpt.Run()
        Assert.IsTrue(rpt.Sections("GroupHeader4").Controls("txtPageTotal").Visible)
        Assert.IsTrue(rpt.Sections("GroupHeader4").Controls("txtPageNum").Visible)
        ' Its totals row sums its lines.
        Dim fncText = Function(strName As String) CType(rpt.Sections("GroupFooter4").Controls(strName), DataDynamics.ActiveReports.TextBox).Text
        ' Each inserted line has quantity 2, cost total 120 and sales total 200, so 16 lines give
        ' 32, 1,920 and 3,200.
        Assert.AreEqual({"32", "1,920", "3,200"}, {fncText("txtTKOSU"), fncText("txtTDKEI"), fncText("txtTUKEI")})

        ' A second F9 finds nothing left unprinted, so a message box is recorded instead of a
        ' preview opening.
        frm.CntFP.cntFkey_Down_Chk(9)
        CollectionAssert.AreEqual({"印刷する伝票はありません。"}, gstrMessages)
        frm.Close()
    End Sub
End Class
