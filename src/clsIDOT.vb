Namespace clsIDOT
    ''' <summary>
    ''' 移動伝票 (table IDOTZ, one row per line; KUBN 3 = 部門振替).
    ''' A slip is KAISYA, S_DATE, TENPO, KUBN, DENP and SEQ: SEQ counts the slips entered under the
    ''' same number (deleted ones included), so after a delete the number can be entered again.
    ''' Live lines have DELDATE 0 (or 99999999, as the print SQL reads); a delete sets the day.
    ''' The connection is gobjCommDB.mcnnMate, opened here when closed.
    ''' </summary>
    Public Class ClsIDOT
        ''' <summary>
        ''' Identifies one slip; fncCommand binds KAISYA, S_DATE, TENPO, KUBN and DENP from it,
        ''' DDATE is an extra filter when not 0, and ATEN is only written.
        ''' </summary>
        Public Structure Data_Key
            Dim intKAISYA As Integer
            Dim intS_DATE As Integer        '処理日付 yyyymmdd
            Dim intTENPO As Integer
            Dim intKUBN As Integer          '移動区分
            Dim intATEN As Integer          '相手店
            Dim intDDATE As Integer         '伝票日付 yyyymmdd (0 = 問わない)
            Dim intDENP As Integer          '伝票番号
            Dim intSEQ As Integer           '同一番号内の連番
        End Structure

        ''' <summary>
        ''' One screen line; fncInsertLines writes its fields to the IDOTZ columns of the same
        ''' names, except intLine and intchkDelete, which are not written.
        ''' </summary>
        Public Structure Data_M
            Dim intLine As Integer          '画面の行
            ''' <summary>
            ''' Only informational: fncInsertLines renumbers GYO itself, so this value is never
            ''' written back.
            ''' </summary>
            Dim intGYO As Integer           'DBの行番号 (0 = DBから読んでいない行)
            Dim intBUMON As Integer
            Dim intABUMON As Integer
            Dim decKOSU As Decimal
            Dim decDKIN As Decimal
            Dim decDKINS As Decimal
            Dim decDKEI As Decimal
            Dim decDKEIS As Decimal
            Dim decUKIN As Decimal
            Dim decUKINS As Decimal
            Dim decUKEI As Decimal
            Dim decUKEIS As Decimal
            Dim intTAXKUBN As Integer
            ''' <summary>
            ''' FncIdotz_DATA_Get clears it to 0 for every line it reads.
            ''' </summary>
            Dim intchkDelete As Integer     '1 = 書かない / 削除
            Dim intMKUBN As Integer
            Dim intBGYO As Integer
            Dim lngTANTO As Long
            Dim intSIIRE As Integer
            Dim intMAKER As Integer
            Dim lngJAN As Long
            Dim intITAK As Integer
            Dim intFRKUBN As Integer
            Dim intSKUBN As Integer
            Dim intZKOSIN As Integer
            Dim strMEMO As String
            Dim intDENPR As Integer         '1 = 印刷対象
        End Structure

        Public mudtKey As Data_Key
        ''' <summary>
        ''' Index 0 is left empty so that screen line n is element n.
        ''' </summary>
        Public mudtM() As Data_M            '[0]は使用しない
        Public mudtMB() As Data_M
        ''' <summary>
        ''' Company used only by FncIdotz_Update_DENPR; the other queries take the company from
        ''' mudtKey.
        ''' </summary>
        Public mintKaisya As Integer
        ''' <summary>
        ''' Written to the TNMTNO column of every line fncInsertLines writes.
        ''' </summary>
        Public mintTNMTNO As Integer
        ''' <summary>
        ''' Written as TANTO on every line, in place of each line's lngTANTO.
        ''' </summary>
        Public mlngTANTO As Long
        ''' <summary>
        ''' A Nothing value is written as "".
        ''' </summary>
        Public mstrPGMID As String = ""
        ''' <summary>
        ''' fncInsertLines loops 1..this value, so mudtM must have at least this many elements.
        ''' </summary>
        Public mintM_udt_Max As Integer     '入力行数
        Public mintMB_udt_Max As Integer
        ''' <summary>
        ''' Set by FncIdotz_DATA_Get to the number of lines it loaded; it is 0 after a failure.
        ''' </summary>
        Public mintM_Raed_Max As Integer    '読込行数

        '---- 伝票 (SEQ を除く) の条件と生きている行の条件
        Private Const mstrKEY As String = " KAISYA = :KAISYA AND S_DATE = :S_DATE AND TENPO = :TENPO AND KUBN = :KUBN AND DENP = :DENP"
        ''' <summary>
        ''' Appended after mstrKEY; any DELDATE other than 0 or 99999999, such as a delete day,
        ''' makes the row dead.
        ''' </summary>
        Private Const mstrLIVE As String = " AND (DELDATE = 0 OR DELDATE = 99999999)"
        '---- 書込む列 (値は同じ名前の :パラメータ)
        Private Shared ReadOnly mstrCOLS() As String = {"KAISYA", "S_DATE", "TENPO", "KUBN", "ATEN", "DDATE", "DENP", "SEQ", "GYO",
            "BUMON", "ABUMON", "KOSU", "DKIN", "DKINS", "DKEI", "DKEIS", "UKIN", "UKINS", "UKEI", "UKEIS",
            "TAXKUBN", "MKUBN", "BGYO", "TANTO", "SIIRE", "MAKER", "JAN", "ITAK", "FRKUBN", "SKUBN", "ZKOSIN",
            "MEMO", "DENPR", "DELDATE", "TNMTNO", "PGMID"}

        '==========================================================================================
        '   伝票件数: 生きている伝票 (SEQ の数)。intDDATE 0 は伝票日付を問わない。< 0 はエラー
        '==========================================================================================
        Public Function FncIdotz_Check_SEQ() As Integer
            Try
                ' Counts distinct SEQ values, not rows, because a slip has one row per line. For
                ' example, a number entered, deleted and entered again has a dead SEQ 1 and a live
                ' SEQ 2, so the count is 1.
                Dim strSQL As String = "SELECT COUNT(DISTINCT SEQ) FROM IDOTZ WHERE" & mstrKEY & mstrLIVE
                If mudtKey.intDDATE <> 0 Then strSQL &= " AND DDATE = :DDATE"
                ' Passing Nothing runs the query outside any transaction.
                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand(strSQL, Nothing)
                ' Added after the five key parameters, in the same order as the placeholders
                ' appear in the SQL.
                If mudtKey.intDDATE <> 0 Then cmd.Parameters.Add("DDATE", mudtKey.intDDATE)
                Return CInt(cmd.ExecuteScalar())
            Catch ex As Exception
                Console.Error.WriteLine("FncIdotz_Check_SEQ: " & ex.Message)
                ' -1 lets the caller tell an error apart from "no slip" (0).
                Return -1
            End Try
        End Function

        '==========================================================================================
        '   SEQ取得: 該当する伝票がちょうど 1 件なら mudtKey.intSEQ (と intDDATE 0 なら伝票日付) を補う
        '==========================================================================================
        Public Function FncIdotz_SEQ_Get() As Boolean
            Try
                ' GROUP BY SEQ gives one row per live slip; MAX(DDATE) picks a single date for
                ' that slip's lines.
                Dim strSQL As String = "SELECT SEQ, MAX(DDATE) AS DDATE FROM IDOTZ WHERE" & mstrKEY & mstrLIVE
                If mudtKey.intDDATE <> 0 Then strSQL &= " AND DDATE = :DDATE"
                strSQL &= " GROUP BY SEQ"
                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand(strSQL, Nothing)
                If mudtKey.intDDATE <> 0 Then cmd.Parameters.Add("DDATE", mudtKey.intDDATE)
                Dim dtb As New DataTable
                ' Anything but exactly one slip fails and leaves mudtKey unchanged. That covers no
                ' match, and also two live slips under the same number, which can exist because a
                ' new entry takes a new SEQ.
                If New Oracle.DataAccess.Client.OracleDataAdapter(cmd).Fill(dtb) <> 1 Then Return False

                mudtKey.intSEQ = CInt(dtb.Rows(0)("SEQ"))
                ' The date is filled in only when the caller left it at 0, so a later
                ' FncIdotz_DATA_Get filters on that date.
                If mudtKey.intDDATE = 0 Then mudtKey.intDDATE = CInt(dtb.Rows(0)("DDATE"))
                Return True
            Catch ex As Exception
                Console.Error.WriteLine("FncIdotz_SEQ_Get: " & ex.Message)
                Return False
            End Try
        End Function

        '==========================================================================================
        '   伝票読込: mudtKey (SEQ 込み) の生きている行を GYO 順に mudtM(1..n) へ。mintM_Raed_Max = n
        '==========================================================================================
        Public Function FncIdotz_DATA_Get() As Boolean
            Dim intI As Integer
            mintM_Raed_Max = 0
            ' Reset before the query so a failure or an empty result leaves no lines from an
            ' earlier slip.
            ReDim mudtM(0)
            Try
                ' Selects the same columns, taken from mstrCOLS, that fncInsertLines writes. SEQ
                ' and DDATE are bound after the key parameters, in placeholder order.
                Dim strSQL As String = "SELECT " & String.Join(", ", mstrCOLS) & " FROM IDOTZ WHERE" & mstrKEY & " AND SEQ = :SEQ" & mstrLIVE
                If mudtKey.intDDATE <> 0 Then strSQL &= " AND DDATE = :DDATE"
                strSQL &= " ORDER BY GYO"
                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand(strSQL, Nothing)
                cmd.Parameters.Add("SEQ", mudtKey.intSEQ)
                If mudtKey.intDDATE <> 0 Then cmd.Parameters.Add("DDATE", mudtKey.intDDATE)
                Dim adp As New Oracle.DataAccess.Client.OracleDataAdapter(cmd)
                Dim dtb As New DataTable
                adp.Fill(dtb)

                ' Sized to the row count so lines land in 1..n; with no rows only the unused
                ' element 0 remains.
                ReDim mudtM(dtb.Rows.Count)
                For intI = 1 To dtb.Rows.Count
                    Dim row As DataRow = dtb.Rows(intI - 1)
                    With mudtM(intI)
                        ' Screen lines are numbered 1..n in GYO order, whatever the stored GYO
                        ' values are.
                        .intLine = intI
                        .intGYO = CInt(row("GYO"))
                        .intBUMON = CInt(row("BUMON"))
                        .intABUMON = CInt(row("ABUMON"))
                        .decKOSU = CDec(row("KOSU"))
                        .decDKIN = CDec(row("DKIN"))
                        .decDKINS = CDec(row("DKINS"))
                        .decDKEI = CDec(row("DKEI"))
                        .decDKEIS = CDec(row("DKEIS"))
                        .decUKIN = CDec(row("UKIN"))
                        .decUKINS = CDec(row("UKINS"))
                        .decUKEI = CDec(row("UKEI"))
                        .decUKEIS = CDec(row("UKEIS"))
                        .intTAXKUBN = CInt(row("TAXKUBN"))
                        ' Cleared, so an update made right after loading rewrites every line
                        ' unless the user ticks some.
                        .intchkDelete = 0
                        .intMKUBN = CInt(row("MKUBN"))
                        .intBGYO = CInt(row("BGYO"))
                        .lngTANTO = CLng(row("TANTO"))
                        .intSIIRE = CInt(row("SIIRE"))
                        .intMAKER = CInt(row("MAKER"))
                        .lngJAN = CLng(row("JAN"))
                        .intITAK = CInt(row("ITAK"))
                        .intFRKUBN = CInt(row("FRKUBN"))
                        .intSKUBN = CInt(row("SKUBN"))
                        .intZKOSIN = CInt(row("ZKOSIN"))
                        ' Only MEMO is checked for NULL; a NULL in any other column throws and is
                        ' handled by the Catch.
                        .strMEMO = If(IsDBNull(row("MEMO")), "", CStr(row("MEMO")))
                        .intDENPR = CInt(row("DENPR"))
                    End With
                Next
                mintM_Raed_Max = dtb.Rows.Count
                ' An empty slip returns False without being an error.
                Return mintM_Raed_Max > 0
            Catch ex As Exception
                Console.Error.WriteLine("FncIdotz_DATA_Get: " & ex.Message)
                ReDim mudtM(0)
                Return False
            End Try
        End Function

        '==========================================================================================
        '   新規: SEQ = その番号の最大 SEQ + 1 (削除済も数える)、行 1..mintM_udt_Max を書く
        '==========================================================================================
        Public Function FncIdotz_Insert_Syori() As Boolean
            ' The body runs inside fncWrite's transaction; returning False rolls everything back.
            Return fncWrite(Function(trn As Oracle.DataAccess.Client.OracleTransaction) As Boolean
                                ' No mstrLIVE here, so deleted slips count too: with SEQ 1 deleted
                                ' and SEQ 2 live the new SEQ is 3, and with no rows it is 1.
                                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand("SELECT NVL(MAX(SEQ), 0) + 1 FROM IDOTZ WHERE" & mstrKEY, trn)
                                Dim intSEQ As Integer = CInt(cmd.ExecuteScalar())
                                ' When no line is written, because every line is ticked or
                                ' mintM_udt_Max is 0, the insert is rolled back and mudtKey.intSEQ
                                ' stays as it was.
                                If fncInsertLines(trn, intSEQ) = 0 Then Return False
                                ' Set only after the lines were written; fncWrite commits once
                                ' this returns True.
                                mudtKey.intSEQ = intSEQ
                                Return True
                            End Function)
        End Function

        '==========================================================================================
        '   変更: 伝票 (同じキーと SEQ) の行を入れ替える。intchkDelete = 1 の行は消える
        '==========================================================================================
        Public Function FncIdotz_Update_Syori() As Boolean
            Return fncWrite(Function(trn As Oracle.DataAccess.Client.OracleTransaction) As Boolean
                                ' Physically removes the slip's live lines before writing them
                                ' again; dead rows of the same SEQ stay in the table.
                                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand("DELETE FROM IDOTZ WHERE" & mstrKEY & " AND SEQ = :SEQ" & mstrLIVE, trn)
                                cmd.Parameters.Add("SEQ", mudtKey.intSEQ)
                                ' Returning False here makes fncWrite roll back, so nothing is
                                ' inserted.
                                If cmd.ExecuteNonQuery() = 0 Then Return False      '伝票が無い
                                ' The count is ignored, so ticking every line commits a slip with
                                ' no lines left.
                                fncInsertLines(trn, mudtKey.intSEQ)
                                Return True
                            End Function)
        End Function

        '==========================================================================================
        '   削除 (論理): 伝票の全行の DELDATE = 本日
        '==========================================================================================
        Public Function FncIdotz_Delete_Syori() As Boolean
            ' The rows are kept, so FncIdotz_Insert_Syori still counts this SEQ when it picks the
            ' next one.
            Return fncWrite(Function(trn As Oracle.DataAccess.Client.OracleTransaction) As Boolean
                                Dim cmd As Oracle.DataAccess.Client.OracleCommand = fncCommand("UPDATE IDOTZ SET DELDATE = :DELDATE, UPDDT = CURRENT_TIMESTAMP WHERE" & _
                                                                      mstrKEY & " AND SEQ = :SEQ" & mstrLIVE, trn)
                                ' Today's date as an eight-digit yyyyMMdd integer; because it is
                                ' neither 0 nor 99999999, mstrLIVE then treats these rows as dead.
                                cmd.Parameters.Add("DELDATE", CInt(Format(Now, "yyyyMMdd")))
                                cmd.Parameters.Add("SEQ", mudtKey.intSEQ)
                                ' With no live lines nothing changes, the function returns False
                                ' and fncWrite rolls back.
                                Return cmd.ExecuteNonQuery() > 0
                            End Function)
        End Function

        '==========================================================================================
        '   印刷済: 最後に印刷した伝票 (gdtbPrint の店舗・伝票日付・伝票番号) の区分 intKUBN1 / intKUBN2 の
        '   生きている行を DENPR = 0 にし、新規の印刷で再び選ばれないようにする
        '==========================================================================================
        Public Function FncIdotz_Update_DENPR(ByVal intKUBN1 As Integer, ByVal intKUBN2 As Integer) As Boolean
            Try
                ' ToTable(True, ...) keeps distinct TENPO, DDATE and DENP combinations from the
                ' current view of gdtbPrint, so a slip printed as many lines is updated once.
                For Each row As DataRow In gdtbPrint.DefaultView.ToTable(True, "TENPO", "DDATE", "DENP").Rows   '伝票ごと
                    ' Keyed by DDATE and the two KUBN values rather than by mudtKey. It runs
                    ' outside any transaction, so slips updated before a failure stay updated.
                    Dim cmd As New Oracle.DataAccess.Client.OracleCommand("UPDATE IDOTZ SET DENPR = 0, UPDDT = CURRENT_TIMESTAMP" & _
                                                 " WHERE KAISYA = :KAISYA AND KUBN IN (:KUBN1, :KUBN2) AND TENPO = :TENPO" & _
                                                 " AND DDATE = :DDATE AND DENP = :DENP AND DENPR = 1" & mstrLIVE, fncConnection())
                    cmd.Parameters.Add("KAISYA", mintKaisya)
                    cmd.Parameters.Add("KUBN1", intKUBN1)
                    cmd.Parameters.Add("KUBN2", intKUBN2)
                    cmd.Parameters.Add("TENPO", CInt(row("TENPO")))
                    cmd.Parameters.Add("DDATE", CInt(row("DDATE")))
                    cmd.Parameters.Add("DENP", CInt(row("DENP")))
                    cmd.ExecuteNonQuery()
                Next
                ' Returns True even when no row matched.
                Return True
            Catch ex As Exception
                Console.Error.WriteLine("FncIdotz_Update_DENPR: " & ex.Message)
                Return False
            End Try
        End Function

        '==========================================================================================
        '   SQL を dtb へ (dtb は作り直す)。件数、< 0 はエラー
        '==========================================================================================
        Public Function FncSQL_DataTable_EXEC(ByVal strSQL As String, ByRef dtb As DataTable) As Integer
            Try
                ' Because dtb is ByRef, a Nothing table is created here and handed back to the
                ' caller.
                If dtb Is Nothing Then dtb = New DataTable
                ' Reset drops the columns as well as the rows, so the table's shape comes only
                ' from this SQL.
                dtb.Reset()
                ' The SQL is run as given, with no parameters bound.
                Return New Oracle.DataAccess.Client.OracleDataAdapter(strSQL, fncConnection()).Fill(dtb)
            Catch ex As Exception
                Console.Error.WriteLine("FncSQL_DataTable_EXEC: " & ex.Message)
                Return -1
            End Try
        End Function

        '------------------------------------------------------------------------------------------
        '   共通部品
        '------------------------------------------------------------------------------------------
        Private Function fncConnection() As Oracle.DataAccess.Client.OracleConnection
            ' Every method of this class goes through here, so they all share the one connection
            ' of gobjCommDB, which stays open.
            If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then gobjCommDB.mcnnMate.Open()
            Return gobjCommDB.mcnnMate
        End Function

        ''' <summary>
        ''' A command on the connection with the slip key (mstrKEY) bound from mudtKey.
        ''' </summary>
        Private Function fncCommand(ByVal strSQL As String, ByVal trn As Oracle.DataAccess.Client.OracleTransaction) As Oracle.DataAccess.Client.OracleCommand
            Dim cmd As New Oracle.DataAccess.Client.OracleCommand(strSQL, fncConnection())
            ' Nothing is passed for reads; writes pass fncWrite's transaction.
            cmd.Transaction = trn
            ' These five are added in the order of the placeholders in mstrKEY; callers add any
            ' further parameters after them.
            cmd.Parameters.Add("KAISYA", mudtKey.intKAISYA)
            cmd.Parameters.Add("S_DATE", mudtKey.intS_DATE)
            cmd.Parameters.Add("TENPO", mudtKey.intTENPO)
            cmd.Parameters.Add("KUBN", mudtKey.intKUBN)
            cmd.Parameters.Add("DENP", mudtKey.intDENP)
            Return cmd
        End Function

        ''' <summary>
        ''' One transaction around fncBody: commit when it returns True, else (or on error) roll back.
        ''' </summary>
        Private Function fncWrite(ByVal fncBody As Func(Of Oracle.DataAccess.Client.OracleTransaction, Boolean)) As Boolean
            Dim trn As Oracle.DataAccess.Client.OracleTransaction = Nothing
            Try
                ' The transaction is on the shared connection, so commands taking part must get
                ' trn, as fncCommand and fncInsertLines set it.
                trn = fncConnection().BeginTransaction()
                If fncBody(trn) Then
                    trn.Commit()
                    Return True
                End If
                ' The body reported failure without throwing.
                trn.Rollback()
                Return False
            Catch ex As Exception
                ' Errors are written to the error stream only; the caller sees just False.
                Console.Error.WriteLine("IDOTZ write: " & ex.Message)
                If trn IsNot Nothing Then
                    Try
                        trn.Rollback()
                    Catch
                    End Try
                End If
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Writes lines 1..mintM_udt_Max of mudtM that are not ticked (intchkDelete = 1), GYO 1.. in
        ''' order, under mudtKey and intSEQ; the slip's remark (line 1's MEMO) goes on the first line
        ''' written. Returns the number of lines written.
        ''' </summary>
        Private Function fncInsertLines(ByVal trn As Oracle.DataAccess.Client.OracleTransaction, ByVal intSEQ As Integer) As Integer
            ' Builds both the column list and the ":name" value list from mstrCOLS, so adding a
            ' column there also needs a value in objValues at the same position.
            Dim strSQL As String = "INSERT INTO IDOTZ (" & String.Join(", ", mstrCOLS) & ") VALUES (:" & String.Join(", :", mstrCOLS) & ")"
            Dim intGYO As Integer = 0
            Dim intLine As Integer
            Dim intI As Integer
            Dim objValues() As Object

            ' Reaching past the end of mudtM throws; fncWrite catches that and rolls back.
            For intLine = 1 To mintM_udt_Max
                If mudtM(intLine).intchkDelete = 1 Then Continue For
                intGYO += 1
                Dim cmd As New Oracle.DataAccess.Client.OracleCommand(strSQL, fncConnection())
                cmd.Transaction = trn
                With mudtM(intLine)
                    objValues = New Object() {mudtKey.intKAISYA, mudtKey.intS_DATE, mudtKey.intTENPO, mudtKey.intKUBN,
                        mudtKey.intATEN, mudtKey.intDDATE, mudtKey.intDENP, intSEQ, intGYO,
                        .intBUMON, .intABUMON, .decKOSU, .decDKIN, .decDKINS, .decDKEI, .decDKEIS, .decUKIN, .decUKINS, .decUKEI, .decUKEIS,
                        .intTAXKUBN, .intMKUBN, .intBGYO, mlngTANTO, .intSIIRE, .intMAKER, .lngJAN, .intITAK, .intFRKUBN, .intSKUBN, .intZKOSIN,
                        If(intGYO = 1, mudtM(1).strMEMO, .strMEMO), .intDENPR, 0, mintTNMTNO, If(mstrPGMID, "")}
                End With
                For intI = 0 To mstrCOLS.Length - 1
                    cmd.Parameters.Add(mstrCOLS(intI), objValues(intI))
                Next
                ' One INSERT per line, all in the caller's transaction, so a failure on any line
                ' undoes the earlier ones.
                cmd.ExecuteNonQuery()
            Next
            ' 0 means nothing was written, which FncIdotz_Insert_Syori treats as failure.
            Return intGYO
        End Function
    End Class
End Namespace
