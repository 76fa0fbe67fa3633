' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' Multi-row m, template position (c,r) = DataGridView column c, row m * (template rows) + r.
' The DataGridView gives layout, scrolling and hit testing only: values, the current cell, editing
' and painting are the sheet's own, so the grid never hosts an editing control (keys typed while
' editing reach KeyDown, and the form's ActiveControl stays the sheet). Mono 6.8 tested.
Imports System.Globalization

Public Class MultiRowSheet
    Inherits DataGridView

    Public Event CellNotify(sender As Object, e As MCellNotifyEventArgs)
    Public Event EnterEdit(sender As Object, e As MEnterEditEventArgs)
    Public Event LeaveCell(sender As Object, e As MLeaveCellEventArgs)
    Public Event MRowInserted(sender As Object, e As MRowInsertedEventArgs)

    Private Const C_FMT As String = "0.##########"
    Private Shared ReadOnly mcolCurrent As Color = Color.FromArgb(255, 255, 170)

    Private mobjData As TemplateData
    Private mobjTemplate As Template
    Friend mstrHeadCaps(,) As String
    Private ReadOnly mlstValues As New List(Of Object())
    Friend ReadOnly mlstRowCaps As New List(Of String())
    Private mintCurMRow As Integer = -1          ' current cell: multi-row and template index
    Private mintCurIdx As Integer = -1
    Private mstrEditText As String = ""          ' edit buffer of the current cell
    Private mstrOrigText As String = ""
    Private mblnSelAll As Boolean                ' whole edit text highlighted: typing replaces it
    Private menmEditType As EditType = EditType.MREdit
    Private mcolPattern() As Color = {Color.White}

    Public ReadOnly Property RowHeaders As RowHeaderCollection
    Public ReadOnly Property RowFooters As New RowFooterCollection()
    Public ReadOnly Property ColumnHeaders As ColumnHeaderCollection
    Public ReadOnly Property Shortcuts As New ShortcutCollection()
    Public Property KeepHighlighted As Boolean = True
    Public Property HighlightEditText As Boolean = True
    ' True: arrow keys leave a cell whose text was changed; False: they do not.
    Public Property ExitOnArrows As Boolean = True
    ' True: Tab/Enter on the last cell of the last multi-row adds a multi-row.
    Public Property AllowUserToAddMRows As Boolean

    '---- Construction ------------------------------------------------------------------------
    Public Sub New()
        RowHeaders = New RowHeaderCollection(Me)
        ColumnHeaders = New ColumnHeaderCollection(Me)
        MyBase.ReadOnly = True                   ' the DataGridView itself never edits
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        AllowUserToResizeColumns = False
        AllowUserToOrderColumns = False
        EditMode = DataGridViewEditMode.EditProgrammatically
        SelectionMode = DataGridViewSelectionMode.CellSelect
        MultiSelect = False
        RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        RowHeadersWidth = 44
        RowTemplate.Height = 21
    End Sub

    '---- Template ----------------------------------------------------------------------------
    Public Property Data As TemplateData
        Get
            Return mobjData
        End Get
        Set(value As TemplateData)
            MaxMRows = 0
            mobjData = value
            mobjTemplate = value.mobjTemplate.fncClone()
            Columns.Clear()
            ReDim mstrHeadCaps(mobjTemplate.mintCols - 1, mobjTemplate.mintRows - 1)
            For intCol As Integer = 0 To mobjTemplate.mintCols - 1
                Columns.Add(New DataGridViewTextBoxColumn With {
                    .Width = mobjTemplate.fncColumnWidth(intCol),
                    .SortMode = DataGridViewColumnSortMode.NotSortable})
                For intRow As Integer = 0 To mobjTemplate.mintRows - 1
                    Dim intIdx As Integer = mobjTemplate.fncIndexAt(intCol, intRow)
                    mstrHeadCaps(intCol, intRow) = If(intIdx < 0, "", mobjTemplate.mlstCells(intIdx).mstrCaption)
                Next
            Next
            ColumnHeadersHeight = RowTemplate.Height * mobjTemplate.mintRows + 2
        End Set
    End Property

    ' Get: a copy. Set: applies CanActivate and default texts (same layout as Data).
    Public Property Template As Template
        Get
            Return mobjTemplate.fncClone()
        End Get
        Set(value As Template)
            If value.mlstCells.Count <> mobjTemplate.mlstCells.Count Then Throw New ArgumentException("Template layout differs from Data")
            mobjTemplate = value.fncClone()
            If mintCurIdx >= 0 AndAlso Not mobjTemplate.mlstCells(mintCurIdx).CanActivate Then subSetNoCurrent()
            Invalidate()
        End Set
    End Property

    Public Property MaxMRows As Integer
        Get
            Return mlstValues.Count
        End Get
        Set(value As Integer)
            Dim intOld As Integer = mlstValues.Count
            If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(MaxMRows))
            If value = intOld Then Return
            If mobjTemplate Is Nothing Then Throw New InvalidOperationException("Data is not set")
            Dim intR As Integer = mobjTemplate.mintRows
            If value < intOld Then
                If mintCurMRow >= value Then subSetNoCurrent()
                mlstValues.RemoveRange(value, intOld - value)
                mlstRowCaps.RemoveRange(value, intOld - value)
                If value = 0 Then
                    Rows.Clear()
                Else
                    For intRow As Integer = intOld * intR - 1 To value * intR Step -1
                        Rows.RemoveAt(intRow)
                    Next
                End If
            Else
                For intMRow As Integer = intOld To value - 1
                    Dim objValues(mobjTemplate.mlstCells.Count - 1) As Object
                    For intIdx As Integer = 0 To objValues.Length - 1
                        objValues(intIdx) = fncNormalize(intIdx, mobjTemplate.mlstCells(intIdx).Text)
                    Next
                    mlstValues.Add(objValues)
                    Dim strCaps(intR - 1) As String
                    For intRow As Integer = 0 To intR - 1
                        strCaps(intRow) = ""
                    Next
                    mlstRowCaps.Add(strCaps)
                Next
                Rows.Add((value - intOld) * intR)
                RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs(intOld, value - intOld))
            End If
            Invalidate()
        End Set
    End Property

    '---- Appearance and modes ----------------------------------------------------------------
    Public Property AlternateMRowColor As Boolean

    Public Property MRowColorPattern As Color()
        Get
            Return mcolPattern
        End Get
        Set(value As Color())
            mcolPattern = If(value IsNot Nothing AndAlso value.Length > 0, value, {Color.White})
            Invalidate()
        End Set
    End Property

    ' ReadOnly: no cell can be edited and check cells send no notifications.
    Public Property EditType As EditType
        Get
            Return menmEditType
        End Get
        Set(value As EditType)
            menmEditType = value
            If mintCurMRow >= 0 Then subLoadEdit()
            Invalidate()
        End Set
    End Property

    '---- Cells -------------------------------------------------------------------------------
    Default Public Overloads ReadOnly Property Item(intMRow As Integer, strKey As String) As Cell
        Get
            Dim intIdx As Integer = If(mobjTemplate Is Nothing, -1, mobjTemplate.fncIndexOf(strKey))
            If intIdx < 0 Then Throw New ArgumentException("No cell with key " & strKey)
            subCheckPosition(intMRow, 0)
            Return New Cell(Me, intMRow, intIdx)
        End Get
    End Property

    Public ReadOnly Property ActiveCell As Cell
        Get
            Return If(mintCurMRow < 0, Nothing, New Cell(Me, mintCurMRow, mintCurIdx))
        End Get
    End Property

    Public ReadOnly Property ActiveMRowIndex As Integer
        Get
            Return mintCurMRow
        End Get
    End Property

    ' Set: moves to that cell of the current multi-row (through LeaveCell).
    Public Property ActiveCellKey As String
        Get
            Return If(mintCurMRow < 0, "", mobjTemplate.mlstCells(mintCurIdx).mstrKey)
        End Get
        Set(value As String)
            Dim intIdx As Integer = mobjTemplate.fncIndexOf(value)
            If intIdx < 0 Then Throw New ArgumentException("No cell with key " & value)
            If Not mobjTemplate.mlstCells(intIdx).CanActivate Then Return
            Dim intMRow As Integer = Math.Max(mintCurMRow, 0)
            fncMove(MoveStatus.MoveDefinedCell, Function() If(intMRow < MaxMRows, fncPos(intMRow, intIdx), -1))
        End Set
    End Property

    ' Empties every cell of every multi-row.
    Public Sub Clear()
        For Each objValues As Object() In mlstValues
            Array.Clear(objValues, 0, objValues.Length)
        Next
        If mintCurMRow >= 0 Then subLoadEdit()
        Invalidate()
    End Sub

    Public Sub KeyAction(enmAction As MKeyAction)
        subAction(enmAction, Nothing)
    End Sub

    Friend Sub subCheckPosition(intMRow As Integer, intRow As Integer)
        If intMRow < 0 OrElse intMRow >= MaxMRows Then Throw New ArgumentOutOfRangeException(NameOf(intMRow))
        If intRow < 0 OrElse intRow >= mobjTemplate.mintRows Then Throw New ArgumentOutOfRangeException(NameOf(intRow))
    End Sub

    Friend Function fncGetValue(intMRow As Integer, intIdx As Integer) As Object
        Return mlstValues(intMRow)(intIdx)
    End Function

    ' Writing the current cell also replaces its edit text.
    Friend Sub subSetValue(intMRow As Integer, intIdx As Integer, objValue As Object)
        mlstValues(intMRow)(intIdx) = fncNormalize(intIdx, objValue)
        If intMRow = mintCurMRow AndAlso intIdx = mintCurIdx Then subLoadEdit()
        Invalidate()
    End Sub

    ' An empty or unfinished number reads "0".
    Friend Function fncGetText(intMRow As Integer, intIdx As Integer) As String
        Dim blnCur As Boolean = intMRow = mintCurMRow AndAlso intIdx = mintCurIdx
        If fncIsNumber(intIdx) Then
            Dim objValue As Object = fncNormalize(intIdx, If(blnCur, mstrEditText, mlstValues(intMRow)(intIdx)))
            Return If(objValue Is Nothing, "0", CDec(objValue).ToString(C_FMT, CultureInfo.InvariantCulture))
        End If
        Return If(blnCur, mstrEditText, fncText(intIdx, mlstValues(intMRow)(intIdx)))
    End Function

    Friend Sub subSetText(intMRow As Integer, intIdx As Integer, strText As String)
        If intMRow = mintCurMRow AndAlso intIdx = mintCurIdx Then
            mstrEditText = If(strText, "")
            mblnSelAll = False
            Invalidate()
        Else
            subSetValue(intMRow, intIdx, strText)
        End If
    End Sub

    Private Function fncIsNumber(intIdx As Integer) As Boolean
        Return mobjTemplate.mlstCells(intIdx).mstrType.StartsWith("num")
    End Function

    ' Number cells hold Decimal; "" and DBNull become Nothing.
    Private Function fncNormalize(intIdx As Integer, objValue As Object) As Object
        If objValue Is Nothing OrElse IsDBNull(objValue) OrElse (TypeOf objValue Is String AndAlso CStr(objValue) = "") Then Return Nothing
        If Not fncIsNumber(intIdx) Then Return objValue
        Dim decValue As Decimal
        If Decimal.TryParse(Convert.ToString(objValue, CultureInfo.InvariantCulture), NumberStyles.Number,
                            CultureInfo.InvariantCulture, decValue) Then Return decValue
        Return Nothing
    End Function

    Private Function fncText(intIdx As Integer, objValue As Object) As String
        If objValue Is Nothing Then Return ""
        Select Case mobjTemplate.mlstCells(intIdx).mstrType
            Case "number" : Return CDec(objValue).ToString(C_FMT, CultureInfo.InvariantCulture)
            Case "numlabel" : Return CDec(objValue).ToString("#,##0.##########", CultureInfo.InvariantCulture)
            Case Else : Return objValue.ToString()
        End Select
    End Function

    '---- Current cell and moves --------------------------------------------------------------
    Private Function fncPos(intMRow As Integer, intIdx As Integer) As Integer
        Return intMRow * mobjTemplate.mlstCells.Count + intIdx
    End Function

    ' fncTarget gives the position (fncPos) to move to, or -1. It is asked again after LeaveCell,
    ' whose handler may add multi-rows.
    Private Function fncMove(enmStatus As MoveStatus, fncTarget As Func(Of Integer)) As Boolean
        If mobjTemplate Is Nothing Then Return False
        Dim intPos As Integer = fncTarget()
        If intPos < 0 Then Return False
        Dim intN As Integer = mobjTemplate.mlstCells.Count
        If mintCurMRow >= 0 Then
            If intPos = fncPos(mintCurMRow, mintCurIdx) Then Return True
            If mstrEditText <> mstrOrigText Then enmStatus = MoveStatus.Modified
            Dim objArgs As New MLeaveCellEventArgs(enmStatus)
            RaiseEvent LeaveCell(Me, objArgs)
            If objArgs.Cancel Then
                Invalidate()
                Return False
            End If
            subCommit()
            intPos = fncTarget()
            If intPos < 0 Then Return False
        End If
        mintCurMRow = intPos \ intN
        mintCurIdx = intPos Mod intN
        subLoadEdit()
        Dim objCell As TemplateCell = mobjTemplate.mlstCells(mintCurIdx)
        Dim intRow As Integer = mintCurMRow * mobjTemplate.mintRows + objCell.mintRow
        If intRow < RowCount AndAlso objCell.mintCol < ColumnCount Then
            MyBase.CurrentCell = Rows(intRow).Cells(objCell.mintCol)   ' scrolls it into view
        End If
        Invalidate()
        RaiseEvent EnterEdit(Me, New MEnterEditEventArgs())
        Return True
    End Function

    Private Sub subSetNoCurrent()
        mintCurMRow = -1
        mintCurIdx = -1
        mstrEditText = ""
        mstrOrigText = ""
    End Sub

    Private Sub subLoadEdit()
        mstrEditText = fncText(mintCurIdx, mlstValues(mintCurMRow)(mintCurIdx))
        mstrOrigText = mstrEditText
        mblnSelAll = HighlightEditText
    End Sub

    ' Edited text into the current cell's value.
    Private Sub subCommit()
        If mintCurMRow < 0 OrElse mstrEditText = mstrOrigText Then Return
        mlstValues(mintCurMRow)(mintCurIdx) = fncNormalize(mintCurIdx, mstrEditText)
        mstrOrigText = mstrEditText
    End Sub

    Private Function fncCanStop(intIdx As Integer, blnTabOnly As Boolean) As Boolean
        Dim objCell As TemplateCell = mobjTemplate.mlstCells(intIdx)
        Return objCell.CanActivate AndAlso (objCell.mblnTabStop OrElse Not blnTabOnly)
    End Function

    ' Next/previous tab stop in template order, across multi-rows; -1 at the end.
    Private Function fncTabTarget(blnForward As Boolean) As Integer
        Dim intN As Integer = mobjTemplate.mlstCells.Count
        Dim intPos As Integer = If(mintCurMRow < 0, -1, fncPos(mintCurMRow, mintCurIdx))
        Do
            intPos += If(blnForward, 1, -1)
            If intPos < 0 OrElse intPos >= MaxMRows * intN Then Return -1
            If fncCanStop(intPos Mod intN, True) Then Return intPos
        Loop
    End Function

    ' First or last tab stop of the current multi-row (row 0 when there is no current cell).
    Private Function fncRowEndTarget(blnFirst As Boolean) As Integer
        Dim intMRow As Integer = Math.Max(mintCurMRow, 0)
        If intMRow >= MaxMRows Then Return -1
        Dim intN As Integer = mobjTemplate.mlstCells.Count
        For intStep As Integer = 0 To intN - 1
            Dim intIdx As Integer = If(blnFirst, intStep, intN - 1 - intStep)
            If fncCanStop(intIdx, True) Then Return fncPos(intMRow, intIdx)
        Next
        Return -1
    End Function

    ' Nearest enterable cell in a direction, on the DataGridView layout.
    Private Function fncArrowTarget(intDCol As Integer, intDRow As Integer) As Integer
        If mintCurMRow < 0 Then Return -1
        Dim intR As Integer = mobjTemplate.mintRows
        Dim objCell As TemplateCell = mobjTemplate.mlstCells(mintCurIdx)
        Dim intCol As Integer = objCell.mintCol
        Dim intRow As Integer = mintCurMRow * intR + objCell.mintRow
        Do
            intCol += intDCol
            intRow += intDRow
            If intCol < 0 OrElse intCol >= mobjTemplate.mintCols OrElse intRow < 0 OrElse intRow >= MaxMRows * intR Then Return -1
            Dim intIdx As Integer = mobjTemplate.fncIndexAt(intCol, intRow Mod intR)
            If intIdx >= 0 AndAlso fncCanStop(intIdx, False) Then Return fncPos(intRow \ intR, intIdx)
        Loop
    End Function

    Private Sub subAction(enmAction As MKeyAction, enmStatus As MoveStatus?)
        Select Case enmAction
            Case MKeyAction.Tab
                If fncTabTarget(True) < 0 AndAlso AllowUserToAddMRows AndAlso menmEditType = EditType.MREdit Then MaxMRows += 1
                fncMove(If(enmStatus, MoveStatus.MoveTab), Function() fncTabTarget(True))
            Case MKeyAction.Home
                fncMove(If(enmStatus, MoveStatus.MoveHome), Function() fncRowEndTarget(True))
            Case MKeyAction.End
                fncMove(If(enmStatus, MoveStatus.MoveEnd), Function() fncRowEndTarget(False))
            Case MKeyAction.DeleteRowContent
                If mintCurMRow < 0 Then Return
                Array.Clear(mlstValues(mintCurMRow), 0, mlstValues(mintCurMRow).Length)
                subLoadEdit()
                Invalidate()
        End Select
    End Sub

    '---- Keyboard ----------------------------------------------------------------------------
    ' Every key but Alt combinations comes to OnKeyDown, so the KeyDown event sees it first.
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Return (keyData And Keys.Alt) <> Keys.Alt OrElse MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Function IsInputChar(charCode As Char) As Boolean
        Return True
    End Function

    ' Called by DataGridView.OnKeyDown after the KeyDown event; replaces the grid's own keys.
    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        If e.Handled OrElse mobjTemplate Is Nothing Then Return e.Handled
        Dim enmActions() As MKeyAction = Nothing
        If Shortcuts.fncTryGet(e.KeyData, enmActions) Then
            For Each enmAction As MKeyAction In enmActions
                If enmAction >= 0 Then subAction(enmAction, If(e.KeyData = Keys.Enter, MoveStatus.MoveEnter, CType(Nothing, MoveStatus?)))
            Next
            Return True
        End If
        Dim blnArrowOk As Boolean = ExitOnArrows OrElse mstrEditText = mstrOrigText
        Select Case e.KeyData
            Case Keys.Tab : subAction(MKeyAction.Tab, MoveStatus.MoveTab)
            Case Keys.Enter : subAction(MKeyAction.Tab, MoveStatus.MoveEnter)
            Case Keys.Shift Or Keys.Tab : fncMove(MoveStatus.MoveTab, Function() fncTabTarget(False))
            Case Keys.Home : subAction(MKeyAction.Home, Nothing)
            Case Keys.End : subAction(MKeyAction.End, Nothing)
            Case Keys.Up : If blnArrowOk Then fncMove(MoveStatus.MoveUp, Function() fncArrowTarget(0, -1))
            Case Keys.Down : If blnArrowOk Then fncMove(MoveStatus.MoveDown, Function() fncArrowTarget(0, 1))
            Case Keys.Left : If blnArrowOk Then fncMove(MoveStatus.MoveLeft, Function() fncArrowTarget(-1, 0))
            Case Keys.Right : If blnArrowOk Then fncMove(MoveStatus.MoveRight, Function() fncArrowTarget(1, 0))
            Case Keys.Escape : If mintCurMRow >= 0 Then subLoadEdit()
            Case Keys.F2 : mblnSelAll = False
            Case Keys.Back
                If fncCanEdit("number") Then mstrEditText = If(mblnSelAll OrElse mstrEditText = "", "", mstrEditText.Substring(0, mstrEditText.Length - 1))
            Case Keys.Delete
                If fncCanEdit("number") Then mstrEditText = ""
            Case Keys.Space
                If fncCanEdit("check") Then RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckChanged))
            Case Else
                Return False
        End Select
        mblnSelAll = mblnSelAll AndAlso e.KeyData <> Keys.Back AndAlso e.KeyData <> Keys.F2
        Invalidate()
        Return True
    End Function

    ' Number cells take digits, a leading minus and one decimal point.
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Not fncCanEdit("number") Then Return
        Dim strText As String = If(mblnSelAll, "", mstrEditText)
        Dim chrKey As Char = e.KeyChar
        If (chrKey >= "0"c AndAlso chrKey <= "9"c) OrElse (chrKey = "-"c AndAlso strText = "") OrElse
           (chrKey = "."c AndAlso Not strText.Contains(".")) Then
            mstrEditText = strText & chrKey
            mblnSelAll = False
            Invalidate()
        End If
        e.Handled = True
    End Sub

    Private Function fncCanEdit(strType As String) As Boolean
        Return menmEditType = EditType.MREdit AndAlso mintCurMRow >= 0 AndAlso
               mobjTemplate.mlstCells(mintCurIdx).mstrType = strType
    End Function

    '---- Mouse and focus ---------------------------------------------------------------------
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left OrElse mobjTemplate Is Nothing Then Return
        If Not Focused Then Focus()
        Dim objHit As HitTestInfo = HitTest(e.X, e.Y)
        If objHit.Type <> DataGridViewHitTestType.Cell Then Return
        Dim intMRow As Integer = objHit.RowIndex \ mobjTemplate.mintRows
        Dim intIdx As Integer = mobjTemplate.fncIndexAt(objHit.ColumnIndex, objHit.RowIndex Mod mobjTemplate.mintRows)
        If intIdx < 0 OrElse Not fncCanStop(intIdx, False) Then Return
        If fncMove(MoveStatus.Empty, Function() If(intMRow < MaxMRows, fncPos(intMRow, intIdx), -1)) AndAlso
           fncCanEdit("check") Then
            RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckChanged))
        End If
    End Sub

    ' Entering by keyboard with no current cell selects the first cell of multi-row 0.
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If mintCurMRow >= 0 Then
            RaiseEvent EnterEdit(Me, New MEnterEditEventArgs())
        ElseIf MaxMRows > 0 AndAlso Control.MouseButtons = MouseButtons.None Then
            fncMove(MoveStatus.Empty, Function() fncRowEndTarget(True))
        End If
    End Sub

    ' Focus leaving the sheet commits the edit without LeaveCell (the form uses Validated).
    Protected Overrides Sub OnLeave(e As EventArgs)
        subCommit()
        Invalidate()
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        Invalidate()
    End Sub

    Protected Overrides Sub OnLostFocus(e As EventArgs)
        MyBase.OnLostFocus(e)
        Invalidate()
    End Sub

    '---- Painting ----------------------------------------------------------------------------
    Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
        MyBase.OnCellPainting(e)
        If e.Handled OrElse mobjTemplate Is Nothing Then Return
        Dim objG As Graphics = e.Graphics
        Dim rctCell As Rectangle = e.CellBounds
        Dim intR As Integer = mobjTemplate.mintRows
        Dim intMRow As Integer = e.RowIndex \ intR
        Dim intSub As Integer = e.RowIndex Mod intR
        Dim blnLastSub As Boolean = e.RowIndex < 0 OrElse intSub = intR - 1
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            objG.FillRectangle(SystemBrushes.Control, rctCell)
            If e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 Then
                Dim intH As Integer = rctCell.Height \ intR
                For intRow As Integer = 0 To intR - 1
                    subDrawText(objG, mstrHeadCaps(e.ColumnIndex, intRow), New Rectangle(rctCell.X, rctCell.Y + intRow * intH, rctCell.Width, intH), StringAlignment.Center, SystemColors.ControlText)
                Next
            ElseIf e.RowIndex >= 0 AndAlso intMRow < mlstRowCaps.Count Then
                subDrawText(objG, mlstRowCaps(intMRow)(intSub), rctCell, StringAlignment.Center, SystemColors.ControlText)
            End If
            subDrawLines(objG, rctCell, SystemColors.ControlDark, blnLastSub, SystemColors.ControlDark)
            e.Handled = True
            Return
        End If
        Dim intIdx As Integer = mobjTemplate.fncIndexAt(e.ColumnIndex, intSub)
        Dim blnCur As Boolean = intIdx >= 0 AndAlso intMRow = mintCurMRow AndAlso intIdx = mintCurIdx AndAlso (Focused OrElse KeepHighlighted)
        Dim colBack As Color = If(AlternateMRowColor, mcolPattern(intMRow Mod mcolPattern.Length), mcolPattern(0))
        Using objBrush As New SolidBrush(If(blnCur, mcolCurrent, colBack))
            objG.FillRectangle(objBrush, rctCell)
        End Using
        If intIdx >= 0 AndAlso intMRow < mlstValues.Count Then
            Dim strType As String = mobjTemplate.mlstCells(intIdx).mstrType
            Dim objValue As Object = mlstValues(intMRow)(intIdx)
            If strType = "check" Then
                Dim blnOn As Boolean = objValue IsNot Nothing AndAlso Val(objValue.ToString()) = 1
                ControlPaint.DrawCheckBox(objG, rctCell.X + (rctCell.Width - 13) \ 2, rctCell.Y + (rctCell.Height - 13) \ 2, 13, 13,
                                          If(blnOn, ButtonState.Checked Or ButtonState.Flat, ButtonState.Normal Or ButtonState.Flat))
            Else
                Dim enmAlign As StringAlignment = If(strType.StartsWith("num"), StringAlignment.Far, StringAlignment.Near)
                Dim strText As String = If(blnCur, mstrEditText, fncText(intIdx, objValue))
                Dim rctText As New Rectangle(rctCell.X + 3, rctCell.Y, rctCell.Width - 7, rctCell.Height)
                Dim colFore As Color = ForeColor
                If blnCur AndAlso Focused AndAlso menmEditType = EditType.MREdit Then
                    Dim intW As Integer = CInt(objG.MeasureString(strText, Font, rctText.Width, StringFormat.GenericTypographic).Width)
                    Dim intX As Integer = If(enmAlign = StringAlignment.Far, rctText.Right - intW, rctText.X)
                    If mblnSelAll AndAlso strText <> "" Then
                        objG.FillRectangle(SystemBrushes.Highlight, intX - 1, rctCell.Y + 3, intW + 2, rctCell.Height - 6)
                        colFore = SystemColors.HighlightText
                    Else
                        objG.DrawLine(Pens.Black, intX + intW + 1, rctCell.Y + 3, intX + intW + 1, rctCell.Bottom - 4)
                    End If
                End If
                subDrawText(objG, strText, rctText, enmAlign, colFore)
            End If
        End If
        subDrawLines(objG, rctCell, Color.Silver, blnLastSub, Color.Gray)
        If blnCur Then objG.DrawRectangle(Pens.Black, rctCell.X, rctCell.Y, rctCell.Width - 2, rctCell.Height - 2)
        e.Handled = True
    End Sub

    Private Sub subDrawText(objG As Graphics, strText As String, rctText As Rectangle, enmAlign As StringAlignment, colFore As Color)
        Using objFormat As New StringFormat(StringFormat.GenericTypographic) With {
                .Alignment = enmAlign, .LineAlignment = StringAlignment.Center,
                .FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.MeasureTrailingSpaces},
              objBrush As New SolidBrush(colFore)
            objG.DrawString(strText, Font, objBrush, rctText, objFormat)
        End Using
    End Sub

    ' Right edge, and bottom edge (darker under the last template row of a multi-row).
    Private Sub subDrawLines(objG As Graphics, rctCell As Rectangle, colLine As Color, blnLastSub As Boolean, colLast As Color)
        Using objPen As New Pen(colLine), objLast As New Pen(If(blnLastSub, colLast, colLine))
            objG.DrawLine(objPen, rctCell.Right - 1, rctCell.Y, rctCell.Right - 1, rctCell.Bottom - 1)
            objG.DrawLine(objLast, rctCell.X, rctCell.Bottom - 1, rctCell.Right - 1, rctCell.Bottom - 1)
        End Using
    End Sub
End Class
