' Stand-in for GrapeCity.Win.ElTabelle's MultiRowSheet, built on the framework's DataGridView.
' Multi-row m, template cell (c,r) = grid column c, grid row m * (template rows) + r. The grid
' lays out, scrolls and hit-tests; values, current cell, editing and painting are the sheet's
' own: no editing control, so keys typed while editing reach KeyDown (works under Mono 6.8).
Public Class MultiRowSheet
    Inherits DataGridView

    Public Event CellNotify(sender As Object, e As MCellNotifyEventArgs)
    Public Event EnterEdit(sender As Object, e As MEnterEditEventArgs)
    Public Event LeaveCell(sender As Object, e As MLeaveCellEventArgs)
    Public Event MRowInserted(sender As Object, e As MRowInsertedEventArgs)

    Private mobjData As TemplateData
    Private mobjTpl As Template
    Private mlstCells As List(Of TemplateCell)   ' cells of mobjTpl
    Friend mstrHeadCaps(,) As String
    Friend ReadOnly mlstValues As New List(Of Object())
    Friend ReadOnly mlstRowCaps As New List(Of String())
    Private mintCurMRow As Integer = -1          ' current cell: multi-row and template cell index
    Private mintCurIdx As Integer = -1
    Private mstrEdit As String = ""              ' edit text of the current cell
    Private mstrOrig As String = ""
    Private mblnSelAll As Boolean                ' edit text highlighted: typing replaces it

    Public ReadOnly Property RowHeaders As New RowHeaderCollection(Me)
    Public ReadOnly Property RowFooters As New RowFooterCollection()
    Public ReadOnly Property ColumnHeaders As New ColumnHeaderCollection(Me)
    Public ReadOnly Property Shortcuts As New ShortcutCollection()
    Public Property EditType As EditType         ' ReadOnly: no editing, no check notifications
    Public Property KeepHighlighted As Boolean = True
    Public Property HighlightEditText As Boolean = True
    Public Property ExitOnArrows As Boolean = True   ' False: arrows do not leave a changed cell
    Public Property AllowUserToAddMRows As Boolean   ' Tab/Enter past the end adds a multi-row
    Public Property AlternateMRowColor As Boolean
    Public Property MRowColorPattern As Color() = {Color.White}

    Public Sub New()
        MyBase.ReadOnly = True                   ' the DataGridView itself never edits
        EditMode = DataGridViewEditMode.EditProgrammatically
        AllowUserToAddRows = False
        AllowUserToDeleteRows = False
        AllowUserToResizeRows = False
        AllowUserToResizeColumns = False
        RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
        ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        RowHeadersWidth = 44
        RowTemplate.Height = 21
    End Sub

    '---- Template and multi-rows ----
    Public Property Data As TemplateData
        Get
            Return mobjData
        End Get
        Set(value As TemplateData)
            MaxMRows = 0
            mobjData = value
            mobjTpl = Nothing
            Template = value.mobjTemplate
            Columns.Clear()
            ReDim mstrHeadCaps(mobjTpl.mintCols - 1, mobjTpl.mintRows - 1)
            For intCol As Integer = 0 To mobjTpl.mintCols - 1
                Columns.Add(New DataGridViewTextBoxColumn With {.Width = mobjTpl.fncWidth(intCol), .SortMode = DataGridViewColumnSortMode.NotSortable})
                For intRow As Integer = 0 To mobjTpl.mintRows - 1
                    Dim intIdx As Integer = mobjTpl.fncIndexAt(intCol, intRow)
                    mstrHeadCaps(intCol, intRow) = If(intIdx < 0, "", mlstCells(intIdx).mstrCaption)
                Next
            Next
            ColumnHeadersHeight = RowTemplate.Height * mobjTpl.mintRows + 2
        End Set
    End Property

    ' Get: a copy. Set: CanActivate and default Text take effect (same layout as Data).
    Public Property Template As Template
        Get
            Return mobjTpl.fncClone()
        End Get
        Set(value As Template)
            If mobjTpl IsNot Nothing AndAlso value.mlstCells.Count <> mlstCells.Count Then Throw New ArgumentException("Template layout differs")
            mobjTpl = value.fncClone()
            mlstCells = mobjTpl.mlstCells
            If mintCurIdx >= 0 AndAlso Not mlstCells(mintCurIdx).CanActivate Then mintCurMRow = -1 : mintCurIdx = -1
            Invalidate()
        End Set
    End Property

    Public Property MaxMRows As Integer
        Get
            Return mlstValues.Count
        End Get
        Set(value As Integer)
            Dim intOld As Integer = mlstValues.Count
            If value = intOld Then Return
            Dim intR As Integer = mobjTpl.mintRows
            If value < intOld Then
                If mintCurMRow >= value Then mintCurMRow = -1 : mintCurIdx = -1
                mlstValues.RemoveRange(value, intOld - value)
                mlstRowCaps.RemoveRange(value, intOld - value)
                If value = 0 Then Rows.Clear()
                For intRow As Integer = RowCount - 1 To value * intR Step -1
                    Rows.RemoveAt(intRow)
                Next
            Else
                For intMRow As Integer = intOld To value - 1
                    mlstValues.Add(mlstCells.ConvertAll(Function(objCell) fncNormalize(objCell, objCell.Text)).ToArray())
                    mlstRowCaps.Add(New String(intR - 1) {})
                Next
                Rows.Add((value - intOld) * intR)
                RaiseEvent MRowInserted(Me, New MRowInsertedEventArgs())
            End If
            Invalidate()
        End Set
    End Property

    '---- Cells ----
    Default Public Overloads ReadOnly Property Item(intMRow As Integer, strKey As String) As Cell
        Get
            Return New Cell(Me, intMRow, fncKeyIndex(strKey))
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

    ' Set: moves to that cell of the current multi-row, through LeaveCell.
    Public Property ActiveCellKey As String
        Get
            Return If(mintCurMRow < 0, "", mlstCells(mintCurIdx).mstrKey)
        End Get
        Set(value As String)
            Dim intIdx As Integer = fncKeyIndex(value)
            Dim intMRow As Integer = Math.Max(mintCurMRow, 0)
            If fncCanStop(intIdx, False) Then fncMove(MoveStatus.MoveDefinedCell, Function() If(intMRow < MaxMRows, fncPos(intMRow, intIdx), -1))
        End Set
    End Property

    Public Sub Clear()
        mlstValues.ForEach(Sub(objValues) Array.Clear(objValues, 0, objValues.Length))
        If mintCurMRow >= 0 Then subLoadEdit()
        Invalidate()
    End Sub

    Public Sub KeyAction(enmAction As MKeyAction)
        subAction(enmAction, Nothing)
    End Sub

    Private Function fncKeyIndex(strKey As String) As Integer
        Dim intIdx As Integer = mlstCells.FindIndex(Function(objCell) objCell.mstrKey = strKey)
        If intIdx < 0 Then Throw New ArgumentException("No cell with key " & strKey)
        Return intIdx
    End Function

    ' Writing the current cell also replaces its edit text.
    Friend Sub subSetValue(intMRow As Integer, intIdx As Integer, objValue As Object)
        mlstValues(intMRow)(intIdx) = fncNormalize(mlstCells(intIdx), objValue)
        If intMRow = mintCurMRow AndAlso intIdx = mintCurIdx Then subLoadEdit()
        Invalidate()
    End Sub

    ' The current cell gives its edit text; number cells give the number, "0" when empty.
    Friend Function fncGetText(intMRow As Integer, intIdx As Integer) As String
        Dim objValue As Object = If(intMRow = mintCurMRow AndAlso intIdx = mintCurIdx, mstrEdit, mlstValues(intMRow)(intIdx))
        If Not mlstCells(intIdx).mstrType.StartsWith("num") Then Return If(objValue, "").ToString()
        Return fncText(mlstCells(intIdx), If(fncNormalize(mlstCells(intIdx), objValue), 0D))
    End Function

    Friend Sub subSetText(intMRow As Integer, intIdx As Integer, strText As String)
        If intMRow <> mintCurMRow OrElse intIdx <> mintCurIdx Then subSetValue(intMRow, intIdx, strText) : Return
        mstrEdit = If(strText, "")
        mblnSelAll = False
        Invalidate()
    End Sub

    ' Number cells hold a Decimal; empty cells hold Nothing.
    Private Shared Function fncNormalize(objCell As TemplateCell, objValue As Object) As Object
        If objValue Is Nothing OrElse IsDBNull(objValue) OrElse objValue.Equals("") Then Return Nothing
        If Not objCell.mstrType.StartsWith("num") Then Return objValue
        Dim decValue As Decimal
        Dim blnOk As Boolean = Decimal.TryParse(Convert.ToString(objValue, CultureInfo.InvariantCulture), NumberStyles.Number, CultureInfo.InvariantCulture, decValue)
        Return If(blnOk, CObj(decValue), Nothing)
    End Function

    Private Shared Function fncText(objCell As TemplateCell, objValue As Object) As String
        If objValue Is Nothing Then Return ""
        If objCell.mstrType = "number" Then Return CDec(objValue).ToString("0.##########", CultureInfo.InvariantCulture)
        If objCell.mstrType = "numlabel" Then Return CDec(objValue).ToString("#,##0.##########", CultureInfo.InvariantCulture)
        Return objValue.ToString()
    End Function

    '---- Moves ----
    Private Function fncPos(intMRow As Integer, intIdx As Integer) As Integer
        Return intMRow * mlstCells.Count + intIdx
    End Function

    ' fncTarget: position (fncPos) to go to or -1; asked again after LeaveCell (may add rows).
    Private Function fncMove(enmStatus As MoveStatus, fncTarget As Func(Of Integer)) As Boolean
        Dim intPos As Integer = If(mobjTpl Is Nothing, -1, fncTarget())
        If intPos < 0 Then Return False
        If mintCurMRow >= 0 Then
            If intPos = fncPos(mintCurMRow, mintCurIdx) Then Return True
            Dim objArgs As New MLeaveCellEventArgs(If(mstrEdit <> mstrOrig, MoveStatus.Modified, enmStatus))
            ' The edit is in the cell before LeaveCell: the form reads the cell's Value there.
            subCommit()
            RaiseEvent LeaveCell(Me, objArgs)
            Invalidate()
            If objArgs.Cancel Then Return False
            intPos = fncTarget()
            If intPos < 0 Then Return False
        End If
        mintCurMRow = intPos \ mlstCells.Count
        mintCurIdx = intPos Mod mlstCells.Count
        subLoadEdit()
        Dim intRow As Integer = mintCurMRow * mobjTpl.mintRows + mlstCells(mintCurIdx).mintRow
        If intRow < RowCount Then MyBase.CurrentCell = Rows(intRow).Cells(mlstCells(mintCurIdx).mintCol)   ' scrolls to it
        RaiseEvent EnterEdit(Me, New MEnterEditEventArgs())
        Return True
    End Function

    Private Sub subLoadEdit()
        mstrEdit = fncText(mlstCells(mintCurIdx), mlstValues(mintCurMRow)(mintCurIdx))
        mstrOrig = mstrEdit
        mblnSelAll = HighlightEditText
    End Sub

    Private Sub subCommit()
        If mintCurMRow < 0 OrElse mstrEdit = mstrOrig Then Return
        mlstValues(mintCurMRow)(mintCurIdx) = fncNormalize(mlstCells(mintCurIdx), mstrEdit)
        mstrOrig = mstrEdit
    End Sub

    Private Function fncCanStop(intIdx As Integer, blnTabOnly As Boolean) As Boolean
        Return mlstCells(intIdx).CanActivate AndAlso (mlstCells(intIdx).mblnTabStop OrElse Not blnTabOnly)
    End Function

    ' Next/previous tab stop in template order, across multi-rows.
    Private Function fncTabTarget(intStep As Integer) As Integer
        Dim intPos As Integer = If(mintCurMRow < 0, -1, fncPos(mintCurMRow, mintCurIdx)) + intStep
        Do While intPos >= 0 AndAlso intPos < MaxMRows * mlstCells.Count
            If fncCanStop(intPos Mod mlstCells.Count, True) Then Return intPos
            intPos += intStep
        Loop
        Return -1
    End Function

    ' First or last tab stop of the current multi-row (multi-row 0 when there is none).
    Private Function fncRowEndTarget(blnFirst As Boolean) As Integer
        Dim intMRow As Integer = Math.Max(mintCurMRow, 0)
        For intOffset As Integer = 0 To mlstCells.Count - 1
            Dim intIdx As Integer = If(blnFirst, intOffset, mlstCells.Count - 1 - intOffset)
            If intMRow < MaxMRows AndAlso fncCanStop(intIdx, True) Then Return fncPos(intMRow, intIdx)
        Next
        Return -1
    End Function

    ' Nearest enterable cell in a direction on the grid.
    Private Function fncArrowTarget(intDCol As Integer, intDRow As Integer) As Integer
        If mintCurMRow < 0 Then Return -1
        Dim intR As Integer = mobjTpl.mintRows
        Dim intCol As Integer = mlstCells(mintCurIdx).mintCol + intDCol
        Dim intRow As Integer = mintCurMRow * intR + mlstCells(mintCurIdx).mintRow + intDRow
        Do While intCol >= 0 AndAlso intCol < mobjTpl.mintCols AndAlso intRow >= 0 AndAlso intRow < MaxMRows * intR
            Dim intIdx As Integer = mobjTpl.fncIndexAt(intCol, intRow Mod intR)
            If intIdx >= 0 AndAlso fncCanStop(intIdx, False) Then Return fncPos(intRow \ intR, intIdx)
            intCol += intDCol
            intRow += intDRow
        Loop
        Return -1
    End Function

    Private Sub subAction(enmAction As MKeyAction, enmStatus As MoveStatus?)
        Select Case enmAction
            Case MKeyAction.Tab
                If fncTabTarget(1) < 0 AndAlso AllowUserToAddMRows AndAlso EditType = EditType.MREdit Then MaxMRows += 1
                fncMove(If(enmStatus, MoveStatus.MoveTab), Function() fncTabTarget(1))
            Case MKeyAction.Home
                fncMove(If(enmStatus, MoveStatus.MoveHome), Function() fncRowEndTarget(True))
            Case MKeyAction.End
                fncMove(If(enmStatus, MoveStatus.MoveEnd), Function() fncRowEndTarget(False))
            Case MKeyAction.DeleteRowContent
                If mintCurMRow < 0 Then Return
                Array.Clear(mlstValues(mintCurMRow), 0, mlstCells.Count)
                subLoadEdit()
                Invalidate()
        End Select
    End Sub

    '---- Keyboard, mouse, focus ----
    ' All keys but Alt combinations go to OnKeyDown, so the KeyDown event sees them first.
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
        Return (keyData And Keys.Alt) <> Keys.Alt OrElse MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Function IsInputChar(charCode As Char) As Boolean
        Return True
    End Function

    ' DataGridView.OnKeyDown calls this after the KeyDown event; it replaces the grid's keys.
    Protected Overrides Function ProcessDataGridViewKey(e As KeyEventArgs) As Boolean
        If e.Handled OrElse mobjTpl Is Nothing Then Return e.Handled
        Dim enmActions() As MKeyAction = Nothing
        If Shortcuts.fncTryGet(e.KeyData, enmActions) Then
            For Each enmAction As MKeyAction In enmActions
                If enmAction >= 0 Then subAction(enmAction, If(e.KeyData = Keys.Enter, MoveStatus.MoveEnter, New MoveStatus?()))
            Next
            Return True
        End If
        Dim blnArrow As Boolean = ExitOnArrows OrElse mstrEdit = mstrOrig
        Select Case e.KeyData
            Case Keys.Tab : subAction(MKeyAction.Tab, MoveStatus.MoveTab)
            Case Keys.Enter : subAction(MKeyAction.Tab, MoveStatus.MoveEnter)
            Case Keys.Shift Or Keys.Tab : fncMove(MoveStatus.MoveTab, Function() fncTabTarget(-1))
            Case Keys.Home : subAction(MKeyAction.Home, Nothing)
            Case Keys.End : subAction(MKeyAction.End, Nothing)
            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                Dim intK As Integer = e.KeyData - Keys.Left           ' 0 to 3: left, up, right, down
                If blnArrow Then fncMove({MoveStatus.MoveLeft, MoveStatus.MoveUp, MoveStatus.MoveRight, MoveStatus.MoveDown}(intK),
                                         Function() fncArrowTarget({-1, 0, 1, 0}(intK), {0, -1, 0, 1}(intK)))
            Case Keys.Escape : If mintCurMRow >= 0 Then subLoadEdit()
            Case Keys.Back, Keys.Delete
                If Not fncCanEdit("number") Then Return True
                mstrEdit = If(mblnSelAll OrElse e.KeyData = Keys.Delete OrElse mstrEdit = "", "", mstrEdit.Remove(mstrEdit.Length - 1))
                mblnSelAll = False
            Case Keys.Space
                ' Space only raises CheckChanged and leaves the cell's value as it is, so the form
                ' has to set Value itself; an ElTabelle check box cell toggles its own value.
                If fncCanEdit("check") Then RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckChanged))
            Case Else
                Return False
        End Select
        Invalidate()
        Return True
    End Function

    ' Number cells take digits, a leading minus and one decimal point.
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If e.Handled OrElse Not fncCanEdit("number") Then Return
        Dim strText As String = If(mblnSelAll, "", mstrEdit)
        If (e.KeyChar >= "0"c AndAlso e.KeyChar <= "9"c) OrElse (e.KeyChar = "-"c AndAlso strText = "") OrElse
           (e.KeyChar = "."c AndAlso Not strText.Contains(".")) Then
            mstrEdit = strText & e.KeyChar
            mblnSelAll = False
            Invalidate()
        End If
        e.Handled = True
    End Sub

    Private Function fncCanEdit(strType As String) As Boolean
        Return EditType = EditType.MREdit AndAlso mintCurMRow >= 0 AndAlso mlstCells(mintCurIdx).mstrType = strType
    End Function

    ' A click selects the cell through LeaveCell; on a check cell it also notifies CheckChanged.
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If e.Button <> MouseButtons.Left OrElse mobjTpl Is Nothing Then Return
        If Not Focused Then Focus()
        Dim objHit As HitTestInfo = HitTest(e.X, e.Y)
        If objHit.Type <> DataGridViewHitTestType.Cell Then Return
        Dim intMRow As Integer = objHit.RowIndex \ mobjTpl.mintRows
        Dim intIdx As Integer = mobjTpl.fncIndexAt(objHit.ColumnIndex, objHit.RowIndex Mod mobjTpl.mintRows)
        If intIdx < 0 OrElse Not fncCanStop(intIdx, False) Then Return
        ' A click on a check cell likewise raises CheckChanged without toggling the stored value,
        ' unlike ElTabelle, where the check box cell changes its value on the click.
        If fncMove(MoveStatus.Empty, Function() If(intMRow < MaxMRows, fncPos(intMRow, intIdx), -1)) AndAlso fncCanEdit("check") Then
            RaiseEvent CellNotify(Me, New MCellNotifyEventArgs(CellNotifyEvents.CheckChanged))
        End If
    End Sub

    ' Entered by keyboard with no current cell: the first cell of multi-row 0 becomes current.
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If mintCurMRow >= 0 Then
            RaiseEvent EnterEdit(Me, New MEnterEditEventArgs())
        ElseIf MaxMRows > 0 AndAlso Control.MouseButtons = MouseButtons.None Then
            fncMove(MoveStatus.Empty, Function() fncRowEndTarget(True))
        End If
    End Sub

    ' Focus leaving the sheet commits the edit, without LeaveCell (the form handles Validated).
    Protected Overrides Sub OnLeave(e As EventArgs)
        subCommit()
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

    '---- Painting: every cell and header is drawn here ----
    Protected Overrides Sub OnCellPainting(e As DataGridViewCellPaintingEventArgs)
        MyBase.OnCellPainting(e)
        If e.Handled OrElse mobjTpl Is Nothing Then Return
        e.Handled = True
        Dim objG As Graphics = e.Graphics
        Dim rctCell As Rectangle = e.CellBounds
        Dim intR As Integer = mobjTpl.mintRows
        Dim intMRow As Integer = e.RowIndex \ intR
        Dim intSub As Integer = If(e.RowIndex < 0, intR - 1, e.RowIndex Mod intR)
        Dim strText As String = ""
        Dim enmAlign As StringAlignment = StringAlignment.Center
        Dim colFore As Color = ForeColor
        Dim blnHighlight As Boolean = False
        If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then
            objG.FillRectangle(SystemBrushes.Control, rctCell)
            If e.RowIndex >= 0 AndAlso intMRow < mlstRowCaps.Count Then strText = mlstRowCaps(intMRow)(intSub)
            If e.RowIndex < 0 AndAlso e.ColumnIndex >= 0 Then           ' column header: a caption per template row
                Dim intH As Integer = rctCell.Height \ intR
                For intRow As Integer = 0 To intR - 1
                    subDrawText(objG, mstrHeadCaps(e.ColumnIndex, intRow), New Rectangle(rctCell.X, rctCell.Y + intRow * intH, rctCell.Width, intH), enmAlign, colFore)
                Next
            End If
        Else
            Dim intIdx As Integer = mobjTpl.fncIndexAt(e.ColumnIndex, intSub)
            Dim blnIsCur As Boolean = intIdx >= 0 AndAlso intMRow = mintCurMRow AndAlso intIdx = mintCurIdx
            Dim colPattern() As Color = If(MRowColorPattern, {Color.White})
            blnHighlight = blnIsCur AndAlso (Focused OrElse KeepHighlighted)
            Using objBrush As New SolidBrush(If(blnHighlight, Color.FromArgb(255, 255, 170), colPattern(If(AlternateMRowColor, intMRow Mod colPattern.Length, 0))))
                objG.FillRectangle(objBrush, rctCell)
            End Using
            If intIdx >= 0 AndAlso intMRow < mlstValues.Count Then
                Dim strType As String = mlstCells(intIdx).mstrType
                Dim objValue As Object = mlstValues(intMRow)(intIdx)
                If strType = "check" Then
                    Dim enmState As ButtonState = If(Val(If(objValue, "").ToString()) = 1, ButtonState.Checked, ButtonState.Normal)
                    ControlPaint.DrawCheckBox(objG, rctCell.X + (rctCell.Width - 13) \ 2, rctCell.Y + (rctCell.Height - 13) \ 2, 13, 13, enmState Or ButtonState.Flat)
                Else
                    strText = If(blnIsCur, mstrEdit, fncText(mlstCells(intIdx), objValue))
                    enmAlign = If(strType.StartsWith("num"), StringAlignment.Far, StringAlignment.Near)
                    If blnHighlight AndAlso Focused AndAlso mblnSelAll AndAlso strText <> "" AndAlso EditType = EditType.MREdit Then
                        objG.FillRectangle(SystemBrushes.Highlight, rctCell.X + 2, rctCell.Y + 3, rctCell.Width - 6, rctCell.Height - 6)
                        colFore = SystemColors.HighlightText
                    End If
                End If
            End If
        End If
        subDrawText(objG, If(strText, ""), New Rectangle(rctCell.X + 3, rctCell.Y, rctCell.Width - 7, rctCell.Height), enmAlign, colFore)
        objG.DrawLine(SystemPens.ControlDark, rctCell.Right - 1, rctCell.Y, rctCell.Right - 1, rctCell.Bottom - 1)
        objG.DrawLine(If(intSub = intR - 1, SystemPens.ControlDarkDark, SystemPens.ControlLight), rctCell.X, rctCell.Bottom - 1, rctCell.Right - 1, rctCell.Bottom - 1)
        If blnHighlight Then objG.DrawRectangle(Pens.Black, rctCell.X, rctCell.Y, rctCell.Width - 2, rctCell.Height - 2)
    End Sub

    Private Sub subDrawText(objG As Graphics, strText As String, rctText As Rectangle, enmAlign As StringAlignment, colFore As Color)
        Using objFormat As New StringFormat(StringFormat.GenericTypographic) With {.Alignment = enmAlign,
                  .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap},
              objBrush As New SolidBrush(colFore)
            objG.DrawString(strText, Font, objBrush, rctText, objFormat)
        End Using
    End Sub
End Class
