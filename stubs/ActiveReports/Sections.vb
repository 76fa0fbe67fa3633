' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here),
' written from its callers only: the report sections, their collections and enumerations.

'---- Enumerations
Public Enum GroupKeepTogether
    None
    FirstDetail
    All
End Enum

Public Enum NewPage
    None
    Before
    After
    BeforeAfter
End Enum

' group header repeated on the pages its group continues on (OnPage: not above footers only)
Public Enum RepeatStyle
    None
    OnPage
    All
    OnPageIncludeNoDetail
End Enum

Public Enum SummaryRunning
    None
    Group
    All
End Enum

Public Enum SummaryType
    None
    Sum
    PageCount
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
    Public Property Height As Single   ' 1/100 inch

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
    Public Property KeepTogether As Boolean   ' kept; a section is never split here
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

'---- Collections by index (layout order) or by Name: Sections("Detail"), Controls(11)
Public Class NamedCollection(Of T As Class)
    Inherits System.Collections.ObjectModel.Collection(Of T)

    Default Public Overloads ReadOnly Property Item(ByVal strName As String) As T
        Get
            For Each objItem As T In Me
                If String.Equals(CStr(CallByName(objItem, "Name", CallType.Get)), strName, StringComparison.OrdinalIgnoreCase) Then Return objItem
            Next
            Throw New ArgumentException("not in the report layout: " & strName)
        End Get
    End Property
End Class

Public Class SectionCollection
    Inherits NamedCollection(Of Section)
End Class

Public Class ControlCollection
    Inherits NamedCollection(Of ReportControl)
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
