' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' This file: the multi-row template. TemplateData comes from the form's .resx as text read through
' a TypeConverter, one cell per line in tab order:  key,col,row,type,width,caption[,notab]
' type: number (editable, default "0"), label, numlabel (number display) or check. Labels cannot
' be entered; notab cells are entered by mouse only.
<TypeConverter(GetType(TemplateDataConverter))>
Public Class TemplateData
    Friend ReadOnly mobjTemplate As Template

    Friend Sub New(strText As String)
        Dim lstCells As New List(Of TemplateCell)
        For Each strLine As String In strText.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If strLine.Trim() = "" Then Continue For
            Dim strParts() As String = (strLine & ",,,,,,").Split(","c)
            Dim objCell As New TemplateCell With {.mstrKey = strParts(0).Trim(),
                .mintCol = Integer.Parse(strParts(1), CultureInfo.InvariantCulture),
                .mintRow = Integer.Parse(strParts(2), CultureInfo.InvariantCulture),
                .mstrType = strParts(3).Trim(), .mintWidth = CInt(Val(strParts(4))), .mstrCaption = strParts(5).Trim(),
                .mblnTabStop = strParts(6).Trim() <> "notab", .CanActivate = strParts(3).Trim() = "number" OrElse strParts(3).Trim() = "check"}
            If Array.IndexOf({"number", "label", "numlabel", "check"}, objCell.mstrType) < 0 Then Throw New FormatException("TemplateData: " & strLine)
            If objCell.mstrType = "number" Then objCell.Text = "0"
            lstCells.Add(objCell)
        Next
        mobjTemplate = New Template(lstCells)
    End Sub
End Class

Public Class TemplateDataConverter
    Inherits TypeConverter

    Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
        Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As CultureInfo, value As Object) As Object
        If TypeOf value Is String Then Return New TemplateData(CStr(value))
        Return MyBase.ConvertFrom(context, culture, value)
    End Function
End Class

'---- Template: Cells(col, row) ----
Public Class Template
    Friend ReadOnly mlstCells As List(Of TemplateCell)
    Friend ReadOnly mintCols, mintRows As Integer

    Friend Sub New(lstCells As List(Of TemplateCell))
        mlstCells = lstCells
        For Each objCell As TemplateCell In lstCells
            mintCols = Math.Max(mintCols, objCell.mintCol + 1)
            mintRows = Math.Max(mintRows, objCell.mintRow + 1)
        Next
    End Sub

    Public ReadOnly Property Cells(intCol As Integer, intRow As Integer) As TemplateCell
        Get
            Dim intIdx As Integer = fncIndexAt(intCol, intRow)
            If intIdx < 0 Then Throw New ArgumentOutOfRangeException("(" & intCol & "," & intRow & ")")
            Return mlstCells(intIdx)
        End Get
    End Property

    ' Index of the cell at (col,row); -1 when there is none.
    Friend Function fncIndexAt(intCol As Integer, intRow As Integer) As Integer
        Return mlstCells.FindIndex(Function(objCell) objCell.mintCol = intCol AndAlso objCell.mintRow = intRow)
    End Function

    Friend Function fncWidth(intCol As Integer) As Integer
        Dim intWidth As Integer = 0
        For Each objCell As TemplateCell In mlstCells
            If objCell.mintCol = intCol Then intWidth = Math.Max(intWidth, objCell.mintWidth)
        Next
        Return If(intWidth > 0, intWidth, 80)
    End Function

    Friend Function fncClone() As Template
        Return New Template(mlstCells.ConvertAll(Function(objCell) objCell.fncClone()))
    End Function
End Class

Public Class TemplateCell
    Friend mstrKey, mstrType, mstrCaption As String
    Friend mintCol, mintRow, mintWidth As Integer
    Friend mblnTabStop As Boolean

    ' False: the cell cannot become the current cell.
    Public Property CanActivate As Boolean
    ' Default text of the cell in newly added multi-rows.
    Public Property Text As String = ""

    Friend Function fncClone() As TemplateCell
        Return DirectCast(MemberwiseClone(), TemplateCell)
    End Function
End Class
