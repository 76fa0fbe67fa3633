' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here):
' the report sections (bands), their collection and the enumerations rptMT0402 sets.
' Written from its callers (rptMT0402.vb and rptMT0402.Designer.vb) only.

'---- Enumerations
Public Enum GroupKeepTogether
    None = 0
    FirstDetail = 1     ' the header needs room for its first detail too
    All = 2
End Enum

Public Enum NewPage
    None = 0
    Before = 1
    After = 2
    BeforeAfter = 3
End Enum

' Group header printed again at the top of a page its group continues on (OnPage: not when
' only footers follow).
Public Enum RepeatStyle
    None = 0
    OnPage = 1
    All = 2
    OnPageIncludeNoDetail = 3
End Enum

' Range of a summary: None = the whole group instance, Group = the instance so far, All = the report so far.
Public Enum SummaryRunning
    None = 0
    Group = 1
    All = 2
End Enum

Public Enum SummaryType
    None = 0
    Sum = 1
    PageCount = 2
End Enum

'---- Section: one band of the report with its controls
Public MustInherit Class Section

    Private mcolControls As New ControlCollection

    ' Format: before the section is laid out (values bound); BeforePrint: its place on the page
    ' known, just before it is drawn; AfterPrint: after it was drawn.
    Public Event Format(ByVal sender As Object, ByVal e As EventArgs)
    Public Event BeforePrint(ByVal sender As Object, ByVal e As EventArgs)
    Public Event AfterPrint(ByVal sender As Object, ByVal e As EventArgs)

    Public Property Name As String = ""
    Public Property Height As Single            ' 1/100 inch

    Public ReadOnly Property Controls As ControlCollection
        Get
            Return mcolControls
        End Get
    End Property

    Friend Sub subRaise(ByVal intEvent As Integer)
        Select Case intEvent
            Case 0 : RaiseEvent Format(Me, EventArgs.Empty)
            Case 1 : RaiseEvent BeforePrint(Me, EventArgs.Empty)
            Case 2 : RaiseEvent AfterPrint(Me, EventArgs.Empty)
        End Select
    End Sub

    ' The visible controls in layout order, the section's top left corner at (sngX, sngY).
    Friend Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single)
        For Each ctlItem As ReportControl In mcolControls
            If ctlItem.Visible Then ctlItem.subDraw(g, sngX, sngY)
        Next
    End Sub

End Class

'---- The section kinds
Public Class ReportHeader
    Inherits Section
End Class

Public Class PageHeader
    Inherits Section
End Class

' Opens a group, printed when DataField's value changes; groups nest in section order.
Public Class GroupHeader
    Inherits Section

    Public Property DataField As String = ""
    Public Property GroupKeepTogether As GroupKeepTogether
    Public Property KeepTogether As Boolean     ' kept; a section is never split here
    Public Property NewPage As NewPage
    Public Property RepeatStyle As RepeatStyle
End Class

Public Class Detail
    Inherits Section
    Public Property NewPage As NewPage
End Class

' Closes a group; footers pair with the headers innermost first.
Public Class GroupFooter
    Inherits Section
End Class

Public Class PageFooter
    Inherits Section
End Class

Public Class ReportFooter
    Inherits Section
End Class

'---- SectionCollection: Sections(name) or Sections(index)
Public Class SectionCollection
    Inherits System.Collections.ObjectModel.Collection(Of Section)

    Default Public Overloads ReadOnly Property Item(ByVal strName As String) As Section
        Get
            For Each secItem As Section In Me
                If String.Equals(secItem.Name, strName, StringComparison.OrdinalIgnoreCase) Then Return secItem
            Next
            Throw New ArgumentException("section not in the layout: " & strName)
        End Get
    End Property
End Class

'---- Layout attributes
Friend Module modLayout

    ' Sets each public property of objItem that an attribute of xmlNode names (Name, Height,
    ' DataField, NewPage, Left, Text, SummaryType ...).
    Friend Sub subApply(ByVal objItem As Object, ByVal xmlNode As Xml.XmlElement)
        For Each xmlAttr As Xml.XmlAttribute In xmlNode.Attributes
            Dim prpItem As Reflection.PropertyInfo = objItem.GetType().GetProperty(xmlAttr.Name)
            If prpItem IsNot Nothing AndAlso prpItem.CanWrite Then
                prpItem.SetValue(objItem, fncConvert(xmlAttr.Value, prpItem.PropertyType), Nothing)
            End If
        Next
    End Sub

    ' An attribute as a value of the default's type; the default when missing.
    Friend Function fncAttr(Of T)(ByVal xmlNode As Xml.XmlElement, ByVal strName As String, ByVal objDefault As T) As T
        If Not xmlNode.HasAttribute(strName) Then Return objDefault
        Return CType(fncConvert(xmlNode.GetAttribute(strName), GetType(T)), T)
    End Function

    Private Function fncConvert(ByVal strValue As String, ByVal typValue As Type) As Object
        If typValue.IsEnum Then Return [Enum].Parse(typValue, strValue, True)
        If typValue Is GetType(Object) Then Return strValue
        Return Convert.ChangeType(strValue, typValue, Globalization.CultureInfo.InvariantCulture)
    End Function

End Module
