' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here),
' written from its callers only: the report base class. It loads its layout (an XML .rpx embedded in
' its assembly), and Run lays the rows of DataSource out into page images in Document.

Public Class ActiveReport

    Private mcolSections As New SectionCollection
    Private mdocDocument As New Global.DataDynamics.ActiveReports.Document.Document

    ' page set-up from the layout in 1/100 inch: paper upright (A4), margins left, top, right, bottom
    Friend msngPaper() As Single = {827, 1169}
    Friend msngMargin() As Single = {40, 40, 40, 40}

    ' Raised once at the start of Run, before any data is read.
    Public Event DataInitialize(ByVal sender As Object, ByVal e As EventArgs)

    Public ReadOnly Property Sections As SectionCollection
        Get
            Return mcolSections
        End Get
    End Property

    ' The rows to print: a DataTable (or a DataView).
    Public Property DataSource As Object

    ' The printer settings and, after Run, the pages.
    Public ReadOnly Property Document As Global.DataDynamics.ActiveReports.Document.Document
        Get
            Return mdocDocument
        End Get
    End Property

    '---- LoadLayout: the layout resource strResourceName of typReport's assembly
    Public Sub LoadLayout(ByVal typReport As Type, ByVal strResourceName As String)
        Dim xmlLayout As New Xml.XmlDocument
        Using stmLayout As IO.Stream = typReport.Assembly.GetManifestResourceStream(strResourceName)
            If stmLayout Is Nothing Then Throw New InvalidOperationException("report layout resource not found: " & strResourceName)
            xmlLayout.Load(stmLayout)
        End Using

        Dim xmlReport As Xml.XmlElement = xmlLayout.DocumentElement
        msngPaper = Array.ConvertAll(fncAttr(xmlReport, "PaperSize", "827,1169").Split(","c), Function(strX) CSng(Val(strX)))
        msngMargin = Array.ConvertAll(fncAttr(xmlReport, "Margins", "40,40,40,40").Split(","c), Function(strX) CSng(Val(strX)))
        mdocDocument.Printer.Landscape = (xmlReport.GetAttribute("Orientation") = "Landscape")

        mcolSections.Clear()
        For Each xmlSection As Xml.XmlElement In xmlReport.SelectNodes("*")
            Dim secItem As Section = CType(fncNew(xmlSection.Name), Section)
            subApply(secItem, xmlSection)
            For Each xmlControl As Xml.XmlElement In xmlSection.SelectNodes("*")
                Dim ctlItem As ReportControl = CType(fncNew(xmlControl.Name), ReportControl)
                subApply(ctlItem, xmlControl)
                ctlItem.subLoad(xmlControl)
                secItem.Controls.Add(ctlItem)
            Next
            mcolSections.Add(secItem)
        Next
    End Sub

    ' A section or control of this assembly by its element name (ReportHeader ... Label, Line ...).
    Private Function fncNew(ByVal strElement As String) As Object
        Return Activator.CreateInstance(GetType(ActiveReport).Assembly.GetType("DataDynamics.ActiveReports." & strElement, True))
    End Function

    '---- Run: DataInitialize, a pass that only counts pages, then the pass that draws them
    Public Sub Run()
        RaiseEvent DataInitialize(Me, EventArgs.Empty)

        Dim dtbData As DataTable = TryCast(DataSource, DataTable)
        If TypeOf DataSource Is DataView Then dtbData = DirectCast(DataSource, DataView).ToTable()
        If dtbData Is Nothing Then dtbData = New DataTable

        ' The count pass raises the same events, so code that sets page breaks in them
        ' (Detail.NewPage) paginates alike; its page ranges give the group page totals.
        Dim objCount As New clsReportRun(Me, dtbData, Nothing)
        objCount.subRun()
        Dim objDraw As New clsReportRun(Me, dtbData, objCount)
        objDraw.subRun()

        For Each bmpOld As Bitmap In mdocDocument.Pages
            bmpOld.Dispose()
        Next
        mdocDocument.Pages.Clear()
        mdocDocument.Pages.AddRange(objDraw.mlstPages)
    End Sub

End Class
