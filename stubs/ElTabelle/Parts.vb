' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' This file: enums, event arguments, and the cell, header and shortcut objects of the sheet.

'---- Enums ----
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

'---- Event arguments ----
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
End Class

'---- Cell: sheet(mrow, key) and ActiveCell ----
Public Class Cell
    Private ReadOnly mobjSheet As MultiRowSheet
    Private ReadOnly mintMRow, mintIdx As Integer

    Friend Sub New(objSheet As MultiRowSheet, intMRow As Integer, intIdx As Integer)
        mobjSheet = objSheet
        mintMRow = intMRow
        mintIdx = intIdx
    End Sub

    ' Decimal in number cells; Nothing when empty.
    Public Property Value As Object
        Get
            Return mobjSheet.mlstValues(mintMRow)(mintIdx)
        End Get
        Set(value As Object)
            mobjSheet.subSetValue(mintMRow, mintIdx, value)
        End Set
    End Property

    Public Property Text As String
        Get
            Return mobjSheet.fncGetText(mintMRow, mintIdx)
        End Get
        Set(value As String)
            mobjSheet.subSetText(mintMRow, mintIdx, value)
        End Set
    End Property
End Class

'---- Headers and footers ----
Public Class RowHeaderCollection
    Private ReadOnly mobjSheet As MultiRowSheet

    Friend Sub New(objSheet As MultiRowSheet)
        mobjSheet = objSheet
    End Sub

    ' The row header has one column (intCol 0); one caption per template row.
    Default Public ReadOnly Property Item(intMRow As Integer, intCol As Integer, intRow As Integer) As HeaderCell
        Get
            If intCol <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(intCol))
            Dim strCaps() As String = mobjSheet.mlstRowCaps(intMRow)
            Return New HeaderCell(mobjSheet, Function() strCaps(intRow), Sub(strText) strCaps(intRow) = strText,
                                  New Size(mobjSheet.RowHeadersWidth, mobjSheet.RowTemplate.Height))
        End Get
    End Property

    Public Function GetColumnWidth(intCol As Integer) As Integer
        Return mobjSheet.RowHeadersWidth
    End Function

    Public Property MaxMHeaders As Integer          ' fixed header multi-rows: only 0 (none)
        Get
            Return 0
        End Get
        Set(value As Integer)
            If value <> 0 Then Throw New NotSupportedException("MaxMHeaders <> 0")
        End Set
    End Property
End Class

Public Class RowFooterCollection
    Public Property MaxMFooters As Integer          ' footer multi-rows: only 0 (none)
        Get
            Return 0
        End Get
        Set(value As Integer)
            If value <> 0 Then Throw New NotSupportedException("MaxMFooters <> 0")
        End Set
    End Property
End Class

Public Class ColumnHeaderCollection
    Private ReadOnly mobjSheet As MultiRowSheet

    Friend Sub New(objSheet As MultiRowSheet)
        mobjSheet = objSheet
    End Sub

    ' Header text of template position (col,row); Size: column width, one template row high.
    Default Public ReadOnly Property Item(intCol As Integer, intRow As Integer) As HeaderCell
        Get
            Dim strCaps(,) As String = mobjSheet.mstrHeadCaps
            Return New HeaderCell(mobjSheet, Function() strCaps(intCol, intRow), Sub(strText) strCaps(intCol, intRow) = strText,
                                  New Size(mobjSheet.Columns(intCol).Width, mobjSheet.RowTemplate.Height))
        End Get
    End Property
End Class

Public Class HeaderCell
    Private ReadOnly mobjSheet As MultiRowSheet
    Private ReadOnly mfncGet As Func(Of String)
    Private ReadOnly msubSet As Action(Of String)

    Friend Sub New(objSheet As MultiRowSheet, fncGet As Func(Of String), subSet As Action(Of String), objSize As Size)
        mobjSheet = objSheet
        mfncGet = fncGet
        msubSet = subSet
        fncGet()                                    ' checks the position
        Size = objSize
    End Sub

    Public ReadOnly Property Size As Size

    ' Caption and Value are the same header text.
    Public Property Caption As String
        Get
            Return If(mfncGet(), "")
        End Get
        Set(value As String)
            msubSet(If(value, ""))
            mobjSheet.Invalidate()
        End Set
    End Property

    Public Property Value As Object
        Get
            Return Caption
        End Get
        Set(value As Object)
            Caption = If(value, "").ToString()
        End Set
    End Property
End Class

'---- Shortcuts: key -> key actions (an action of -1 does nothing) ----
Public Class ShortcutCollection
    Private ReadOnly mdicKeys As New Dictionary(Of Keys, MKeyAction())

    Public Sub Add(enmKey As Keys, enmActions As MKeyAction())
        mdicKeys(enmKey) = enmActions
    End Sub

    Friend Function fncTryGet(enmKey As Keys, ByRef enmActions As MKeyAction()) As Boolean
        Return mdicKeys.TryGetValue(enmKey, enmActions)
    End Function
End Class
