Namespace clsBUMON
    ''' <summary>
    ''' 部門マスタ (table BUMON).
    ''' </summary>
    Public Class mclsBUMON
        ''' <summary>
        ''' One BUMON row; fnc部門_get uses only element 0, as both its key and its result.
        ''' </summary>
        Public Structure Data
            Dim mintKAISYA As Integer
            Dim mintCD As Integer
            Dim mstrNM As String
            Dim mintIKUBN As Integer
            Dim mintSIRTAX As Integer       '税区分 0, 1, 2
        End Structure

        ''' <summary>
        ''' The caller must size this array and set element 0's mintKAISYA and mintCD first; a
        ''' Nothing array throws inside the Try and gives False.
        ''' </summary>
        Public mudtBUMON() As Data

        '==========================================================================================
        '   部門取得: mudtBUMON(0) の会社と部門コードで読み、残りを埋める。有れば True
        '==========================================================================================
        Public Function fnc部門_get() As Boolean
            Try
                ' Uses the shared connection of gobjCommDB, opening it if closed and leaving it
                ' open.
                If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
                Dim cmd As New Oracle.DataAccess.Client.OracleCommand("SELECT NM, IKUBN, SIRTAX FROM BUMON WHERE KAISYA = :KAISYA AND CD = :CD", gobjCommDB.mcnnMate)
                cmd.Parameters.Add("KAISYA", mudtBUMON(0).mintKAISYA)
                cmd.Parameters.Add("CD", mudtBUMON(0).mintCD)
                Dim dtb As New DataTable
                ' Fill returns the row count; with no row the fields of element 0 are left as they
                ' were.
                If New Oracle.DataAccess.Client.OracleDataAdapter(cmd).Fill(dtb) = 0 Then Return False

                With mudtBUMON(0)
                    ' A NULL in any of these columns makes the cast throw and the function return
                    ' False; fields assigned before that point keep their new values.
                    .mstrNM = CStr(dtb.Rows(0)("NM"))
                    .mintIKUBN = CInt(dtb.Rows(0)("IKUBN"))
                    .mintSIRTAX = CInt(dtb.Rows(0)("SIRTAX"))
                End With
                Return True
            Catch ex As Exception
                Console.Error.WriteLine("fnc部門_get: " & ex.Message)
                Return False
            End Try
        End Function
    End Class
End Namespace
