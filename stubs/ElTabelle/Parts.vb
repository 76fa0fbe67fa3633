' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' This file: the enums, event argument classes and small helper objects the form reaches through
' the sheet (cells, row/column headers, footers, shortcuts). Only what frmMT0402 uses is here.

'---- Enums -----------------------------------------------------------------------------------
Public Enum EditType
    MREdit
    [ReadOnly]
End Enum

Public Enum MKeyAction
    Tab
    Home
    [End]
    DeleteRowContent
End Enum

Public Enum MoveStatus
    Empty
    Modified
    MoveEnter
    MoveUp
    MoveDown
    MoveLeft
    MoveRight
    MoveTab
    MoveHome
    MoveEnd
    MoveDefinedCell
End Enum

Public Enum CellNotifyEvents
    CheckChanged
End Enum

'---- Event arguments -------------------------------------------------------------------------
Public Class MCellNotifyEventArgs
    Inherits EventArgs
    Public ReadOnly Property Name As CellNotifyEvents
    Friend Sub New(enmName As CellNotifyEvents)
        Name = enmName
    End Sub
End Class

Public Class MEnterEditEventArgs
    Inherits EventArgs
End Class

Public Class MLeaveCellEventArgs
    Inherits System.ComponentModel.CancelEventArgs
    Public ReadOnly Property MoveStatus As MoveStatus
    Friend Sub New(enmStatus As MoveStatus)
        MoveStatus = enmStatus
    End Sub
End Class

Public Class MRowInsertedEventArgs
    Inherits EventArgs
    Public ReadOnly Property Index As Integer
    Public ReadOnly Property Count As Integer
    Friend Sub New(intIndex As Integer, intCount As Integer)
        Index = intIndex
        Count = intCount
    End Sub
End Class

'---- Cell: sheet(mrow, key) and ActiveCell ---------------------------------------------------
Public Class Cell
    Private ReadOnly mobjSheet As MultiRowSheet
    Private ReadOnly mintMRow As Integer
    Private ReadOnly mintIdx As Integer

    Friend Sub New(objSheet As MultiRowSheet, intMRow As Integer, intIdx As Integer)
        mobjSheet = objSheet
        mintMRow = intMRow
        mintIdx = intIdx
    End Sub

    ' Committed value: Decimal for number cells, Nothing when empty.
    Public Property Value As Object
        Get
            Return mobjSheet.fncGetValue(mintMRow, mintIdx)
        End Get
        Set(value As Object)
            mobjSheet.subSetValue(mintMRow, mintIdx, value)
        End Set
    End Property

    ' Shown text; for the current cell the text being edited.
    Public Property Text As String
        Get
            Return mobjSheet.fncGetText(mintMRow, mintIdx)
        End Get
        Set(value As String)
            mobjSheet.subSetText(mintMRow, mintIdx, value)
        End Set
    End Property
End Class

'---- Row headers: RowHeaders(mrow, col, row).Caption -----------------------------------------
Public Class RowHeaderCollection
    Private ReadOnly mobjSheet As MultiRowSheet

    Friend Sub New(objSheet As MultiRowSheet)
        mobjSheet = objSheet
    End Sub

    Default Public ReadOnly Property Item(intMRow As Integer, intCol As Integer, intRow As Integer) As RowHeaderCell
        Get
            If intCol <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(intCol))
            mobjSheet.subCheckPosition(intMRow, intRow)
            Return New RowHeaderCell(mobjSheet, intMRow, intRow)
        End Get
    End Property

    ' The row header has one column; its width in pixels.
    Public Function GetColumnWidth(intCol As Integer) As Integer
        If intCol <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(intCol))
        Return mobjSheet.RowHeadersWidth
    End Function

    ' Fixed header multi-rows: only 0 (none) is supported.
    Public Property MaxMHeaders As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)
            If value <> 0 Then Throw New NotSupportedException("MaxMHeaders other than 0")
        End Set
    End Property
End Class

Public Class RowHeaderCell
    Private ReadOnly mobjSheet As MultiRowSheet
    Private ReadOnly mintMRow As Integer
    Private ReadOnly mintRow As Integer

    Friend Sub New(objSheet As MultiRowSheet, intMRow As Integer, intRow As Integer)
        mobjSheet = objSheet
        mintMRow = intMRow
        mintRow = intRow
    End Sub

    Public Property Caption As String
        Get
            Return mobjSheet.mlstRowCaps(mintMRow)(mintRow)
        End Get
        Set(value As String)
            mobjSheet.mlstRowCaps(mintMRow)(mintRow) = value
            mobjSheet.Invalidate()
        End Set
    End Property
End Class

Public Class RowFooterCollection
    ' Footer multi-rows: only 0 (none) is supported.
    Public Property MaxMFooters As Integer
        Get
            Return 0
        End Get
        Set(value As Integer)
            If value <> 0 Then Throw New NotSupportedException("MaxMFooters other than 0")
        End Set
    End Property
End Class

'---- Column headers: ColumnHeaders(col, row).Caption/.Value/.Size -----------------------------
Public Class ColumnHeaderCollection
    Private ReadOnly mobjSheet As MultiRowSheet

    Friend Sub New(objSheet As MultiRowSheet)
        mobjSheet = objSheet
    End Sub

    Default Public ReadOnly Property Item(intCol As Integer, intRow As Integer) As ColumnHeaderCell
        Get
            Dim strCaps(,) As String = mobjSheet.mstrHeadCaps
            If strCaps Is Nothing OrElse intCol < 0 OrElse intRow < 0 OrElse
               intCol > strCaps.GetUpperBound(0) OrElse intRow > strCaps.GetUpperBound(1) Then
                Throw New ArgumentOutOfRangeException("(" & intCol & "," & intRow & ")")
            End If
            Return New ColumnHeaderCell(mobjSheet, intCol, intRow)
        End Get
    End Property
End Class

Public Class ColumnHeaderCell
    Private ReadOnly mobjSheet As MultiRowSheet
    Private ReadOnly mintCol As Integer
    Private ReadOnly mintRow As Integer

    Friend Sub New(objSheet As MultiRowSheet, intCol As Integer, intRow As Integer)
        mobjSheet = objSheet
        mintCol = intCol
        mintRow = intRow
    End Sub

    Public Property Caption As String
        Get
            Return mobjSheet.mstrHeadCaps(mintCol, mintRow)
        End Get
        Set(value As String)
            mobjSheet.mstrHeadCaps(mintCol, mintRow) = If(value, "")
            mobjSheet.Invalidate()
        End Set
    End Property

    Public Property Value As Object
        Get
            Return Caption
        End Get
        Set(value As Object)
            Caption = If(value Is Nothing, "", value.ToString())
        End Set
    End Property

    ' Width of the template column; height of one template row of the header.
    Public ReadOnly Property Size As Size
        Get
            Return New Size(mobjSheet.Columns(mintCol).Width,
                            mobjSheet.ColumnHeadersHeight \ (mobjSheet.mstrHeadCaps.GetUpperBound(1) + 1))
        End Get
    End Property
End Class

'---- Shortcuts: key -> key actions (-1 = no action) ------------------------------------------
Public Class ShortcutCollection
    Private ReadOnly mdicKeys As New Dictionary(Of Keys, MKeyAction())

    Public Sub Add(enmKey As Keys, enmActions As MKeyAction())
        mdicKeys(enmKey) = enmActions
    End Sub

    Friend Function fncTryGet(enmKey As Keys, ByRef enmActions As MKeyAction()) As Boolean
        Return mdicKeys.TryGetValue(enmKey, enmActions)
    End Function
End Class
