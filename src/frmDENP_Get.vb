''' <summary>
''' 伝票検索。Lists the live slips of the company, transfer type and store handed in, one row per
''' slip, narrowed by process date, slip date (99999999 = any), staff and slip number (0 = any).
''' Enter or a double-click returns the chosen slip's key in the gintOut fields with gblnOutFlag
''' set; closing without a choice leaves gblnOutFlag False.
''' </summary>
Public Class frmDENP_Get
    '----------------------------
    ' 入力
    '----------------------------
    Public mcnnMate As Oracle.DataAccess.Client.OracleConnection
    Public gintInMode As Integer
    Public gintInDenpNo As Integer
    Public gintInIKaisya As Integer
    Public gintIn区分 As Integer
    Public gintIn処理日付 As Integer
    Public gintIn伝票日付 As Integer
    Public gintIn店舗 As Integer
    Public glngIn担当者 As Long
    Public gintIn伝票番号 As Integer
    '----------------------------
    ' 出力
    '----------------------------
    Public gblnOutFlag As Boolean
    Public gintOut処理日付 As Integer
    Public gintOut伝票日付 As Integer
    Public gintOut店舗 As Integer
    Public gintOut伝票番号 As Integer
    Public gintOut区分 As Integer
    Public gintOut連番 As Integer

    ''' <summary>
    ''' The rows are held in grid order: subSelect indexes this table by the grid row index, so the
    ''' match holds only while the grid shows the rows in table order.
    ''' </summary>
    Private mdtbDENP As New DataTable

    Private Sub frmDENP_Get_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The flag is reset on every show, so a choice from an earlier opening does not carry
        ' over.
        gblnOutFlag = False
        Me.lblCond.Text = " 店舗: " & gintIn店舗.ToString & " " & fncGetNM_MyTable(gdtbTENPO, gintIn店舗)
        Me.dgvList.Rows.Clear()
        Try
            ' A query failure is reported in a message, and the form stays open with an empty
            ' list.
            subList()
        Catch ex As Exception
            MessageBox.Show("伝票の検索に失敗しました。" & vbCrLf & ex.Message, "確認", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Me.dgvList.Focus()
    End Sub

    '==========================================================================================
    '   伝票一覧（削除済を除く）
    '==========================================================================================
    Private Sub subList()
        Dim strSQL As String = ""
        ' The rows are grouped by the slip key, giving one row per slip. MAX picks one staff code
        ' per slip, COUNT gives its number of lines, and the sums total quantity and amount.
        strSQL = strSQL & " SELECT S_DATE, DDATE, TENPO, DENP, KUBN, SEQ, MAX(TANTO) AS TANTO,"
        strSQL = strSQL & "        COUNT(*) AS GYOSU, SUM(KOSU) AS KOSU, SUM(UKEI) AS UKEI"
        strSQL = strSQL & "   FROM IDOTZ"
        strSQL = strSQL & "  WHERE KAISYA = :KAISYA AND KUBN = :KUBN AND TENPO = :TENPO"
        ' Both 0 and 99999999 in DELDATE count as not deleted.
        strSQL = strSQL & "    AND (DELDATE = 0 OR DELDATE = 99999999)"
        ' Each optional filter passes when its parameter holds the any value (99999999 or 0), and
        ' otherwise requires an equal column.
        strSQL = strSQL & "    AND (:SDATE = 99999999 OR S_DATE = :SDATE)"
        strSQL = strSQL & "    AND (:DDATE = 99999999 OR DDATE = :DDATE)"
        strSQL = strSQL & "    AND (:TANTO = 0 OR TANTO = :TANTO)"
        strSQL = strSQL & "    AND (:DENP = 0 OR DENP = :DENP)"
        strSQL = strSQL & "  GROUP BY S_DATE, DDATE, TENPO, DENP, KUBN, SEQ"
        ' This order is the order shown in the grid and used by subSelect.
        strSQL = strSQL & "  ORDER BY S_DATE, DDATE, DENP, SEQ"
        Dim objCmd As New Oracle.DataAccess.Client.OracleCommand(strSQL, mcnnMate)
        With objCmd.Parameters
            .Add("KAISYA", gintInIKaisya)
            .Add("KUBN", gintIn区分)
            .Add("TENPO", gintIn店舗)
            .Add("SDATE", gintIn処理日付)
            .Add("DDATE", gintIn伝票日付)
            .Add("TANTO", glngIn担当者)
            .Add("DENP", gintIn伝票番号)
        End With
        ' A fresh table replaces the earlier one, so the grid and table indexes start together.
        mdtbDENP = New DataTable
        Dim objAdp As New Oracle.DataAccess.Client.OracleDataAdapter(objCmd)
        objAdp.Fill(mdtbDENP)
        For Each row As DataRow In mdtbDENP.Rows
            ' The two dates are 8-digit numbers shown as 4, 2 and 2 digits separated by slashes.
            ' The staff column joins the code and its master name.
            Me.dgvList.Rows.Add(Format(CInt(row("S_DATE")), "0000/00/00"), Format(CInt(row("DDATE")), "0000/00/00"), _
                                row("DENP"), row("TENPO"), row("TANTO").ToString & " " & fncGetNM_MyTable(gdtbTANTO, row("TANTO")), _
                                row("GYOSU"), Format(row("KOSU"), "#,##0"), Format(row("UKEI"), "#,##0"))
        Next
    End Sub

    Private Sub dgvList_KeyDown(sender As Object, e As KeyEventArgs) Handles dgvList.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                subSelect()
                ' Marking Enter handled keeps the grid from also moving to the next row.
                e.Handled = True
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub dgvList_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvList.CellDoubleClick
        ' A double-click on the header gives row index -1 and is ignored.
        If e.RowIndex >= 0 Then subSelect()
    End Sub

    Private Sub subSelect()
        If Me.dgvList.CurrentRow Is Nothing Then Exit Sub
        ' The grid row index is used directly as the table row index.
        Dim row As DataRow = mdtbDENP.Rows(Me.dgvList.CurrentRow.Index)
        gintOut処理日付 = CInt(row("S_DATE"))
        gintOut伝票日付 = CInt(row("DDATE"))
        gintOut店舗 = CInt(row("TENPO"))
        gintOut伝票番号 = CInt(row("DENP"))
        gintOut区分 = CInt(row("KUBN"))
        gintOut連番 = CInt(row("SEQ"))
        ' The flag is set only after every output field has been filled.
        gblnOutFlag = True
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
End Class
