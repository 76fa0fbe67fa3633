' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' This file: the template of one multi-row. TemplateData is read from the form's .resx as plain
' text through a TypeConverter, one cell per line, in tab order:
'     key,col,row,type,width,caption[,notab]
' type is number (editable number), label (text display), numlabel (number display) or check.
' Labels cannot be entered; notab cells are entered by mouse only.
Imports System.ComponentModel
Imports System.Globalization

'---- TemplateData: the designer's Data value -------------------------------------------------
<TypeConverter(GetType(TemplateDataConverter))>
Public Class TemplateData
    Friend ReadOnly mobjTemplate As Template

    Friend Sub New(strText As String)
        Dim lstCells As New List(Of TemplateCell)
        For Each strLine As String In strText.Split(New String() {vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            If strLine.Trim() = "" Then Continue For
            Dim strParts() As String = strLine.Split(","c)
            If strParts.Length < 6 Then Throw New FormatException("TemplateData line: " & strLine)
            Dim objCell As New TemplateCell With {
                .mstrKey = strParts(0).Trim(),
                .mintCol = Integer.Parse(strParts(1), CultureInfo.InvariantCulture),
                .mintRow = Integer.Parse(strParts(2), CultureInfo.InvariantCulture),
                .mstrType = strParts(3).Trim().ToLowerInvariant(),
                .mintWidth = If(strParts(4).Trim() = "", 0, Integer.Parse(strParts(4), CultureInfo.InvariantCulture)),
                .mstrCaption = strParts(5).Trim(),
                .mblnTabStop = Not (strParts.Length > 6 AndAlso strParts(6).Trim() = "notab")}
            Select Case objCell.mstrType
                Case "number"
                    objCell.CanActivate = True
                    objCell.Text = "0"
                Case "check"
                    objCell.CanActivate = True
                Case "label", "numlabel"
                Case Else
                    Throw New FormatException("TemplateData cell type: " & objCell.mstrType)
            End Select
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

'---- Template: Cells(col, row) ---------------------------------------------------------------
Public Class Template
    Friend ReadOnly mlstCells As List(Of TemplateCell)
    Friend ReadOnly mintCols As Integer
    Friend ReadOnly mintRows As Integer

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

    ' Index of the cell at template position (col,row); -1 when there is none.
    Friend Function fncIndexAt(intCol As Integer, intRow As Integer) As Integer
        For intIdx As Integer = 0 To mlstCells.Count - 1
            If mlstCells(intIdx).mintCol = intCol AndAlso mlstCells(intIdx).mintRow = intRow Then Return intIdx
        Next
        Return -1
    End Function

    Friend Function fncIndexOf(strKey As String) As Integer
        Return mlstCells.FindIndex(Function(objCell) objCell.mstrKey = strKey)
    End Function

    Friend Function fncColumnWidth(intCol As Integer) As Integer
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
    Friend mstrKey As String
    Friend mintCol As Integer
    Friend mintRow As Integer
    Friend mstrType As String
    Friend mintWidth As Integer
    Friend mstrCaption As String
    Friend mblnTabStop As Boolean

    ' False: the cell cannot become the current cell.
    Public Property CanActivate As Boolean
    ' Default text of the cell in newly added multi-rows.
    Public Property Text As String = ""

    Friend Function fncClone() As TemplateCell
        Return DirectCast(MemberwiseClone(), TemplateCell)
    End Function
End Class
