Namespace clsTANTO
    ''' <summary>
    ''' 担当者マスタ (table TANTO).
    ''' </summary>
    Public Class mclsTANTO
        Public mintKAISYA As Integer
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""
        Public mintPassWord As Integer          '0 = パスワード無し
        Public mintLevel As Integer

        '==========================================================================================
        '   担当者チェック: mintKAISYA と mlngCD で読み、名前・パスワード・レベルを埋める。有れば True
        '==========================================================================================
        Public Function fncTANTO_Check() As Boolean
            ' The outputs are cleared before the lookup, so any False return (no row found or an
            ' exception) leaves an empty name and a zero password and level rather than the values
            ' of the staff member read before.
            mstrTANTO_Name = ""
            mintPassWord = 0
            mintLevel = 0
            Try
                ' The shared connection is opened only when it is closed, and it is left open
                ' afterwards for the other users of gobjCommDB.mcnnMate.
                If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
                Dim cmd As New Oracle.DataAccess.Client.OracleCommand("SELECT NM, PASSWORD, LVL FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD", gobjCommDB.mcnnMate)
                cmd.Parameters.Add("KAISYA", mintKAISYA)
                cmd.Parameters.Add("CD", mlngCD)
                Dim dtb As New DataTable
                ' Fill returns the number of rows loaded, so zero means no staff with this company
                ' and code. When rows are found, only the first one is read below.
                If New Oracle.DataAccess.Client.OracleDataAdapter(cmd).Fill(dtb) = 0 Then Return False

                mstrTANTO_Name = CStr(dtb.Rows(0)("NM"))
                mintPassWord = CInt(dtb.Rows(0)("PASSWORD"))
                mintLevel = CInt(dtb.Rows(0)("LVL"))
                Return True
            Catch ex As Exception
                ' Any failure goes to standard error and is reported as not found. This includes a
                ' null column that CStr or CInt cannot convert.
                Console.Error.WriteLine("fncTANTO_Check: " & ex.Message)
                Return False
            End Try
        End Function
    End Class
End Namespace
