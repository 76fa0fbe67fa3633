' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here),
' written from its callers only: one layout pass of ActiveReport.Run: the count pass (objCount Nothing) counts pages and notes the
' pages of each group instance, the draw pass draws and takes group page totals from it.
' A section: values bound, Format, page break (NewPage Before, a pending After, or no room; never for
' height 0), continued groups' headers repeated, summaries, BeforePrint, draw, AfterPrint.

Friend Class clsReportRun

    Private mrptReport As ActiveReport
    Private mdtbData As DataTable
    Private mobjCount As clsReportRun   ' the count pass; Nothing while counting

    Private mlstHeaders As New List(Of GroupHeader) ' by level, outermost first
    Private msecFooters() As GroupFooter   ' by level
    Private msecBands(4) As Section   ' by the index of its type in mtypBands
    Private Shared mtypBands() As Type = {GetType(ReportHeader), GetType(PageHeader), GetType(Detail), GetType(PageFooter), GetType(ReportFooter)}
    Private mintStart()() As Integer   ' (level)(row): first row of the row's group instance
    Private mblnOpen() As Boolean   ' by level

    Friend mdicFirst As New Dictionary(Of String, Integer)   ' "level:first row" (report: "") -> pages
    Friend mdicLast As New Dictionary(Of String, Integer)
    Friend mintPage As Integer
    Friend mlstPages As New List(Of Bitmap)

    Private mintRow As Integer = -1   ' current row
    Private mgrpPage As Graphics
    Private msngY, msngBottom As Single
    Private mblnBody As Boolean   ' the page holds more than page header and repeats
    Private mblnBreak As Boolean   ' a page break is pending
    Private mblnRepeat As Boolean   ' continued groups not yet repeated on this page

    Friend Sub New(ByVal rptReport As ActiveReport, ByVal dtbData As DataTable, ByVal objCount As clsReportRun)
        mrptReport = rptReport
        mdtbData = dtbData
        mobjCount = objCount

        Dim lstFooters As New List(Of GroupFooter)
        For Each secItem As Section In rptReport.Sections
            If TypeOf secItem Is GroupHeader Then mlstHeaders.Add(DirectCast(secItem, GroupHeader))
            If TypeOf secItem Is GroupFooter Then lstFooters.Add(DirectCast(secItem, GroupFooter))
            Dim intBand As Integer = Array.IndexOf(mtypBands, secItem.GetType())
            If intBand >= 0 Then msecBands(intBand) = secItem
        Next
        Dim intLevels As Integer = mlstHeaders.Count
        ReDim msecFooters(intLevels - 1), mblnOpen(intLevels - 1), mintStart(intLevels - 1)
        For intX As Integer = 0 To Math.Min(intLevels, lstFooters.Count) - 1
            msecFooters(intLevels - 1 - intX) = lstFooters(intX)   ' footers pair innermost first
        Next

        ' a group begins where its DataField changes or an outer group begins
        For intLevel As Integer = 0 To intLevels - 1
            Dim strField As String = mlstHeaders(intLevel).DataField
            ReDim mintStart(intLevel)(mdtbData.Rows.Count - 1)
            For intRow As Integer = 0 To mdtbData.Rows.Count - 1
                Dim blnNew As Boolean = (intRow = 0) OrElse (intLevel > 0 AndAlso mintStart(intLevel - 1)(intRow) = intRow)
                If Not blnNew AndAlso mdtbData.Columns.Contains(strField) Then
                    blnNew = Not Object.Equals(mdtbData.Rows(intRow)(strField), mdtbData.Rows(intRow - 1)(strField))
                End If
                mintStart(intLevel)(intRow) = If(blnNew, intRow, mintStart(intLevel)(Math.Max(0, intRow - 1)))
            Next
        Next
    End Sub

    Friend Sub subRun()
        Dim intLevels As Integer = mlstHeaders.Count
        subStartPage()
        For intRow As Integer = 0 To mdtbData.Rows.Count - 1
            Dim intLevel As Integer = intLevels   ' the outermost group that begins here
            For intX As Integer = intLevels - 1 To 0 Step -1
                If mintStart(intX)(intRow) = intRow Then intLevel = intX
            Next
            If intRow > 0 Then subCloseGroups(intLevel)
            mintRow = intRow
            For intX As Integer = intLevel To intLevels - 1
                mblnOpen(intX) = True
                subPlace(mlstHeaders(intX), intX)
            Next
            subPlace(msecBands(2), intLevels)
        Next
        If mintRow >= 0 Then subCloseGroups(0)
        subPlace(msecBands(4), -1)
        subEndPage()
    End Sub

    ' Footers from the innermost group out to intLevel, at the groups' last row.
    Private Sub subCloseGroups(ByVal intLevel As Integer)
        For intX As Integer = mlstHeaders.Count - 1 To intLevel Step -1
            subPlace(msecFooters(intX), intX)
            mblnOpen(intX) = False
        Next
    End Sub

    '---- pages: PageHeader at the top (ReportHeader above it on page 1), PageFooter at the bottom
    Private Sub subStartPage()
        mintPage += 1
        Dim blnLandscape As Boolean = mrptReport.Document.Printer.Landscape
        Dim sngPageH As Single = mrptReport.msngPaper(If(blnLandscape, 0, 1))
        msngY = mrptReport.msngMargin(1)
        msngBottom = sngPageH - mrptReport.msngMargin(3) - If(msecBands(3) Is Nothing, 0, msecBands(3).Height)
        mblnBody = False
        mblnRepeat = Array.IndexOf(mblnOpen, True) >= 0
        If mobjCount IsNot Nothing Then
            Dim bmpPage As New Bitmap(CInt(mrptReport.msngPaper(If(blnLandscape, 1, 0))), CInt(sngPageH))
            bmpPage.SetResolution(100, 100)
            mlstPages.Add(bmpPage)
            mgrpPage = Graphics.FromImage(bmpPage)
            mgrpPage.Clear(Color.White)
            mgrpPage.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
        End If
        If mintPage = 1 Then subPlace(msecBands(0), -1)
        subPlaceFixed(msecBands(1), msngY)
        If msecBands(1) IsNot Nothing Then msngY += msecBands(1).Height
    End Sub

    Private Sub subEndPage()
        subPlaceFixed(msecBands(3), msngBottom)
        If mgrpPage IsNot Nothing Then mgrpPage.Dispose()
    End Sub

    Private Sub subPlaceFixed(ByVal secItem As Section, ByVal sngY As Single)
        If secItem Is Nothing Then Exit Sub
        subBind(secItem)
        secItem.subRaise(0)
        subDraw(secItem, sngY, True)
    End Sub

    '---- subPlace: lays one section out at the current row (intLevel: its group level)
    Private Sub subPlace(ByVal secItem As Section, ByVal intLevel As Integer)
        If secItem Is Nothing Then Exit Sub
        subBind(secItem)
        secItem.subRaise(0)

        Dim enmNewPage As NewPage = NewPage.None
        If TypeOf secItem Is GroupHeader Then enmNewPage = DirectCast(secItem, GroupHeader).NewPage
        If TypeOf secItem Is Detail Then enmNewPage = DirectCast(secItem, Detail).NewPage
        If enmNewPage = NewPage.Before OrElse enmNewPage = NewPage.BeforeAfter Then mblnBreak = True

        If secItem.Height > 0 Then
            If mblnBody AndAlso (mblnBreak OrElse msngY + secItem.Height > msngBottom) Then
                subEndPage()
                subStartPage()
            End If
            mblnBreak = False
            If mblnRepeat Then subRepeatHeaders(secItem, intLevel)
            subMarkPages()
            mblnBody = True
        End If

        subDraw(secItem, msngY, True)
        msngY += secItem.Height
        If enmNewPage = NewPage.After OrElse enmNewPage = NewPage.BeforeAfter Then mblnBreak = True
    End Sub

    ' Summaries refreshed, then (with events) BeforePrint, the drawing, AfterPrint.
    Private Sub subDraw(ByVal secItem As Section, ByVal sngY As Single, ByVal blnEvents As Boolean)
        subSummaries(secItem)
        If blnEvents Then secItem.subRaise(1)
        If mobjCount IsNot Nothing Then secItem.subDraw(mgrpPage, mrptReport.msngMargin(0), sngY)
        If blnEvents Then secItem.subRaise(2)
    End Sub

    ' The headers of the groups that continue on this page (OnPage: not when only footers follow),
    ' with fresh values and summaries but no events.
    Private Sub subRepeatHeaders(ByVal secItem As Section, ByVal intLevel As Integer)
        mblnRepeat = False
        For intX As Integer = 0 To mlstHeaders.Count - 1
            If TypeOf secItem Is GroupHeader AndAlso intX >= intLevel Then Exit For
            Dim secHeader As GroupHeader = mlstHeaders(intX)
            If Not mblnOpen(intX) OrElse secHeader.RepeatStyle = RepeatStyle.None Then Continue For
            If secHeader.RepeatStyle = RepeatStyle.OnPage AndAlso TypeOf secItem Is GroupFooter Then Continue For
            subBind(secHeader)
            subMarkPages()
            subDraw(secHeader, msngY, False)
            msngY += secHeader.Height
        Next
    End Sub

    ' The current page joins the page range of the report ("") and of every open group instance.
    Private Sub subMarkPages()
        For intX As Integer = -1 To mlstHeaders.Count - 1
            If intX >= 0 AndAlso Not mblnOpen(intX) Then Continue For
            Dim strKey As String = If(intX < 0, "", fncKey(intX))
            If Not mdicFirst.ContainsKey(strKey) Then mdicFirst(strKey) = mintPage
            mdicLast(strKey) = mintPage
        Next
    End Sub

    Private Function fncKey(ByVal intLevel As Integer) As String
        Return intLevel.ToString() & ":" & mintStart(intLevel)(mintRow).ToString()
    End Function

    '---- values: text boxes with a DataField take the current row's value; summaries are computed
    Private Sub subBind(ByVal secItem As Section)
        For Each txtItem As TextBox In secItem.Controls.OfType(Of TextBox)()
            If txtItem.SummaryType <> SummaryType.None OrElse txtItem.DataField = "" Then Continue For
            If mintRow >= 0 AndAlso mdtbData.Columns.Contains(txtItem.DataField) Then
                txtItem.Value = mdtbData.Rows(mintRow)(txtItem.DataField)
            Else
                txtItem.Value = Nothing
            End If
        Next
        subSummaries(secItem)
    End Sub

    ' Over SummaryGroup, else the group of the header or footer, else (or with All) the report.
    ' Sum of DataField: None = the whole instance, Group/All = so far. PageCount: Group/All = page
    ' number in the instance, None = its number of pages (from the count pass).
    Private Sub subSummaries(ByVal secItem As Section)
        For Each txtItem As TextBox In secItem.Controls.OfType(Of TextBox)()
            If txtItem.SummaryType = SummaryType.None Then Continue For
            Dim strGroup As String = If(txtItem.SummaryGroup = "", secItem.Name, txtItem.SummaryGroup)
            Dim intLevel As Integer = mlstHeaders.FindIndex(Function(secX) secX.Name = strGroup)
            If txtItem.SummaryGroup = "" AndAlso TypeOf secItem Is GroupFooter Then intLevel = Array.IndexOf(msecFooters, secItem)
            If mintRow < 0 OrElse txtItem.SummaryRunning = SummaryRunning.All Then intLevel = -1
            Dim blnWhole As Boolean = (txtItem.SummaryRunning = SummaryRunning.None)

            If txtItem.SummaryType = SummaryType.PageCount Then
                Dim strKey As String = If(intLevel < 0, "", fncKey(intLevel))
                Dim objPass As clsReportRun = If(blnWhole AndAlso mobjCount IsNot Nothing AndAlso mobjCount.mdicFirst.ContainsKey(strKey), mobjCount, Me)
                Dim intFirst As Integer = If(objPass.mdicFirst.ContainsKey(strKey), objPass.mdicFirst(strKey), mintPage)
                txtItem.Value = If(blnWhole AndAlso objPass IsNot Me, objPass.mdicLast(strKey), mintPage) - intFirst + 1
            ElseIf mdtbData.Columns.Contains(txtItem.DataField) Then
                Dim intFrom As Integer = If(intLevel < 0, 0, mintStart(intLevel)(Math.Max(0, mintRow)))
                Dim intTo As Integer = If(Not blnWhole, mintRow, If(intLevel < 0, mdtbData.Rows.Count - 1, Array.LastIndexOf(mintStart(intLevel), intFrom)))
                Dim decSum As Decimal = 0D
                For intRow As Integer = intFrom To intTo
                    If Not IsDBNull(mdtbData.Rows(intRow)(txtItem.DataField)) Then decSum += Convert.ToDecimal(mdtbData.Rows(intRow)(txtItem.DataField))
                Next
                txtItem.Value = decSum
            End If
        Next
    End Sub

End Class
