' Stands in for DataDynamics.ActiveReports (the ActiveReports reporting engine, not available here),
' written from its callers only: the report controls, drawn onto a page. Positions and sizes in
' 1/100 inch (one pixel of the 100 dpi page) from the section's top left corner.

'---- ReportControl: what every control has
Public MustInherit Class ReportControl

    Public Property Name As String = ""
    Public Property Left As Single
    Public Property Top As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Visible As Boolean = True

    ' Attributes other than the properties' (set by subApply) are read by the control kinds.
    Friend Overridable Sub subLoad(ByVal xmlControl As Xml.XmlElement)
    End Sub

    Friend MustOverride Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single)

End Class

'---- ReportTextControl: one line of text in a box (Label, TextBox)
Public MustInherit Class ReportTextControl
    Inherits ReportControl

    Protected mstrText As String = ""
    Private mfntText As Font
    Private menmAlign As StringAlignment

    Public Property Text As String
        Get
            Return mstrText
        End Get
        Set(ByVal value As String)
            mstrText = If(value, "")
        End Set
    End Property

    ' Font: FontName, FontSize (points), Bold, defaults from the Report element; Align Left/Center/Right.
    Friend Overrides Sub subLoad(ByVal xmlControl As Xml.XmlElement)
        Dim xmlReport As Xml.XmlElement = xmlControl.OwnerDocument.DocumentElement
        Dim sngPixels As Single = fncAttr(xmlControl, "FontSize", fncAttr(xmlReport, "FontSize", 10.0F)) * 100.0F / 72.0F
        mfntText = New Font(fncAttr(xmlControl, "FontName", fncAttr(xmlReport, "FontName", "Noto Sans CJK JP")), sngPixels,
                            If(fncAttr(xmlControl, "Bold", False), FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel)
        menmAlign = CType(Math.Max(0, Array.IndexOf({"Left", "Center", "Right"}, xmlControl.GetAttribute("Align"))), StringAlignment)
    End Sub

    Friend Overrides Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single)
        Using sfmText As New StringFormat(StringFormatFlags.NoWrap)
            sfmText.Alignment = menmAlign
            sfmText.LineAlignment = StringAlignment.Center
            g.DrawString(mstrText, mfntText, Brushes.Black, New RectangleF(sngX + Left + 3, sngY + Top, Width - 6, Height), sfmText)
        End Using
    End Sub

End Class

'---- Label: a fixed text (the code may replace it)
Public Class Label
    Inherits ReportTextControl
End Class

'---- TextBox: a value from DataField, a summary, or set by code; Text is the formatted value
Public Class TextBox
    Inherits ReportTextControl

    Private mobjValue As Object

    Public Property DataField As String = ""
    Public Property OutputFormat As String = ""   ' .NET format ("#,##0"); empty: plain digits
    Public Property SummaryType As SummaryType
    Public Property SummaryRunning As SummaryRunning
    Public Property SummaryGroup As String = ""   ' name of the GroupHeader a summary covers

    Public Property Value As Object
        Get
            Return mobjValue
        End Get
        Set(ByVal value As Object)
            mobjValue = value
            If value Is Nothing OrElse IsDBNull(value) Then
                mstrText = ""
            ElseIf OutputFormat <> "" AndAlso TypeOf value Is IFormattable Then
                mstrText = DirectCast(value, IFormattable).ToString(OutputFormat, Nothing)
            ElseIf TypeOf value Is Decimal OrElse TypeOf value Is Double OrElse TypeOf value Is Single Then
                mstrText = CDec(value).ToString("0.############################")
            Else
                mstrText = value.ToString()
            End If
        End Set
    End Property

End Class

'---- Line: from (X1, Y1) to (X2, Y2), kept as Left/Top and Width/Height (signed); LineWeight, Style Solid/Dot/Dash
Public Class Line
    Inherits ReportControl

    Private msngWeight As Single
    Private menmDash As Drawing2D.DashStyle

    Friend Overrides Sub subLoad(ByVal xmlControl As Xml.XmlElement)
        Left = fncAttr(xmlControl, "X1", 0.0F)
        Top = fncAttr(xmlControl, "Y1", 0.0F)
        Width = fncAttr(xmlControl, "X2", 0.0F) - Left
        Height = fncAttr(xmlControl, "Y2", 0.0F) - Top
        msngWeight = fncAttr(xmlControl, "LineWeight", 1.0F)
        menmDash = fncAttr(xmlControl, "Style", Drawing2D.DashStyle.Solid)
    End Sub

    Friend Overrides Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single)
        Using penLine As New Pen(Color.Black, msngWeight)
            penLine.DashStyle = menmDash
            g.DrawLine(penLine, sngX + Left, sngY + Top, sngX + Left + Width, sngY + Top + Height)
        End Using
    End Sub

End Class

'---- Shape: a rectangle, filled with BackColor ("#RRGGBB") when given, outlined when LineWeight > 0
Public Class Shape
    Inherits ReportControl

    Private mstrBack As String
    Private msngWeight As Single

    Friend Overrides Sub subLoad(ByVal xmlControl As Xml.XmlElement)
        mstrBack = xmlControl.GetAttribute("BackColor")
        msngWeight = fncAttr(xmlControl, "LineWeight", 1.0F)
    End Sub

    Friend Overrides Sub subDraw(ByVal g As Graphics, ByVal sngX As Single, ByVal sngY As Single)
        If mstrBack <> "" Then
            Using brsBack As New SolidBrush(ColorTranslator.FromHtml(mstrBack))
                g.FillRectangle(brsBack, sngX + Left, sngY + Top, Width, Height)
            End Using
        End If
        If msngWeight > 0 Then
            Using penLine As New Pen(Color.Black, msngWeight)
                g.DrawRectangle(penLine, sngX + Left, sngY + Top, Width, Height)
            End Using
        End If
    End Sub

End Class
