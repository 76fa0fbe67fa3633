''' <summary>
''' マスタ検索。Lists the store (3), department (5) or staff (14) master of the company from the
''' tables fncInitDB loaded, within the code range of condition 1 and 2 when their flags are set.
''' Enter or a double-click on a row returns its code and name; closing without a choice leaves
''' mblnOutFlag False.
''' </summary>
Public Class frmMs_Get
    '----------------------------
    ' 入力
    '----------------------------
    Public mintInMaster As Integer
    ''' <summary>
    ''' The two conditions are code ranges; each is used only while its flag is True.
    ''' </summary>
    Public mintInKaisya As Integer
    Public mblnInCond1_Flag As Boolean
    Public mstrInCond1_Name As String = ""
    Public mlngInCond1_From As Long
    Public mlngInCond1_To As Long
    Public mblnInCond2_Flag As Boolean
    Public mstrInCond2_Name As String = ""
    Public mlngInCond2_From As Long
    Public mlngInCond2_To As Long
    '----------------------------
    ' 出力
    '----------------------------
    Public mblnOutFlag As Boolean
    Public mlngOutCD As Long
    Public mstrOutNM As String = ""

    Private Sub frmMs_Get_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The outputs are reset on every show. A code of -1 with the flag False means nothing was
        ' chosen.
        mblnOutFlag = False
        mlngOutCD = -1
        mstrOutNM = ""
        ' Any value other than 3 or 5 gives the staff search.
        Select Case mintInMaster
            Case 3
                Me.Text = "店舗検索"
            Case 5
                Me.Text = "部門検索"
            Case Else
                Me.Text = "担当者検索"
        End Select
        ' The condition boxes are filled from the inputs. subList reads the boxes rather than the
        ' fields, so ranges the user edits take effect.
        subSetCond(Me.lblCond1, Me.txtCond1From, Me.txtCond1To, mblnInCond1_Flag, mstrInCond1_Name, mlngInCond1_From, mlngInCond1_To)
        subSetCond(Me.lblCond2, Me.txtCond2From, Me.txtCond2To, mblnInCond2_Flag, mstrInCond2_Name, mlngInCond2_From, mlngInCond2_To)
        subList()
        Me.dgvList.Focus()
    End Sub

    Private Sub subSetCond(ByVal lbl As Label, ByVal txtFrom As TextBox, ByVal txtTo As TextBox, _
                           ByVal blnFlag As Boolean, ByVal strName As String, ByVal lngFrom As Long, ByVal lngTo As Long)
        ' The label and boxes of an unset condition are hidden, and fncInRange ignores that
        ' condition.
        lbl.Visible = blnFlag
        txtFrom.Visible = blnFlag
        txtTo.Visible = blnFlag
        lbl.Text = strName
        txtFrom.Text = lngFrom.ToString
        txtTo.Text = lngTo.ToString
    End Sub

    '==========================================================================================
    '   一覧作成　条件の範囲内のコードのみ
    '==========================================================================================
    Private Sub subList()
        ' The master tables already in memory are read; nothing is queried here.
        Dim dtb As DataTable
        Select Case mintInMaster
            Case 3
                dtb = gdtbTENPO
            Case 5
                dtb = gdtbBUMON
            Case Else
                dtb = gdtbTANTO
        End Select
        ' The grid is cleared before it is rebuilt, so pressing Enter again in a condition box
        ' does not duplicate rows.
        Me.dgvList.Rows.Clear()
        For Each row As DataRow In dtb.Rows
            Dim lngCD As Long = CLng(row("CD"))
            ' A row is listed only when both conditions pass. An unset condition always passes.
            If fncInRange(lngCD, mblnInCond1_Flag, Me.txtCond1From, Me.txtCond1To) AndAlso _
               fncInRange(lngCD, mblnInCond2_Flag, Me.txtCond2From, Me.txtCond2To) Then
                ' Column 0 holds the code and column 1 the name, and subSelect reads them back by
                ' these positions.
                Me.dgvList.Rows.Add(lngCD, row("NM").ToString)
            End If
        Next
    End Sub

    Private Function fncInRange(ByVal lngCD As Long, ByVal blnFlag As Boolean, ByVal txtFrom As TextBox, ByVal txtTo As TextBox) As Boolean
        If Not blnFlag Then Return True
        ' Both bounds are inclusive: with the range 100 to 199, codes 100 and 199 are listed. A
        ' From greater than To lists nothing.
        Return fncCheck_CLng(txtFrom.Text) <= lngCD AndAlso lngCD <= fncCheck_CLng(txtTo.Text)
    End Function

    Private Sub txtCond_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCond1From.KeyDown, txtCond1To.KeyDown, txtCond2From.KeyDown, txtCond2To.KeyDown
        If e.KeyCode = Keys.Enter Then
            subList()
            ' Handled keeps the Enter key from being processed further by the text box.
            e.Handled = True
        End If
    End Sub

    Private Sub dgvList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvList.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                subSelect()
                e.Handled = True
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub dgvList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        If e.RowIndex >= 0 Then subSelect()
    End Sub

    Private Sub subSelect()
        If Me.dgvList.CurrentRow Is Nothing Then Exit Sub
        ' The values come from the grid cells rather than the master table, because the grid holds
        ' only the filtered rows.
        mlngOutCD = CLng(Me.dgvList.CurrentRow.Cells(0).Value)
        mstrOutNM = CStr(Me.dgvList.CurrentRow.Cells(1).Value)
        mblnOutFlag = True
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
