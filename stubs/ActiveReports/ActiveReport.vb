' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here):
' the report base class. A report loads its layout (an XML .rpx embedded in its assembly), gets a
' DataTable as DataSource, and Run lays the rows out into page images in Document.
' Written from its callers (rptMT0402.vb, rptMT0402.Designer.vb and frmMT0402.fncPrint) only.

Public Class ActiveReport

    Private mcolSections As New SectionCollection
    Private mdocDocument As New Global.DataDynamics.ActiveReports.Document.Document

    '---- page set-up from the layout, 1/100 inch, paper given upright (A4 by default)
    Friend msngPaperWidth As Single = 827
    Friend msngPaperHeight As Single = 1169
    Friend msngMargin() As Single = {40, 40, 40, 40}     ' left, top, right, bottom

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
        msngPaperWidth = fncAttr(xmlReport, "PaperWidth", msngPaperWidth)
        msngPaperHeight = fncAttr(xmlReport, "PaperHeight", msngPaperHeight)
        Dim strMargins() As String = {"MarginLeft", "MarginTop", "MarginRight", "MarginBottom"}
        For intX As Integer = 0 To 3
            msngMargin(intX) = fncAttr(xmlReport, strMargins(intX), msngMargin(intX))
        Next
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
        Dim typItem As Type = GetType(ActiveReport).Assembly.GetType("DataDynamics.ActiveReports." & strElement)
        If typItem Is Nothing OrElse Not (typItem.IsSubclassOf(GetType(Section)) OrElse typItem.IsSubclassOf(GetType(ReportControl))) _
            OrElse typItem.IsAbstract Then
            Throw New InvalidOperationException("unknown element in report layout: " & strElement)
        End If
        Return Activator.CreateInstance(typItem)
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
