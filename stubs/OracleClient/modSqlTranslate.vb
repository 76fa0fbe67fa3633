' Stands in for the Oracle data provider (Oracle.DataAccess.Client): the Oracle database can't be had
' here, so every statement is handed to the local PostgreSQL through Npgsql.
''' <summary>
''' The one translation every statement text passes before PostgreSQL: Oracle "(+)" outer joins in a
''' comma FROM list + WHERE become LEFT JOINs. Example:
'''   FROM IDOTZ A, TENPO B WHERE A.KAISYA = 1 AND A.KAISYA = B.KAISYA(+) AND A.TENPO = B.CD(+) ORDER BY ...
'''   → FROM IDOTZ A LEFT JOIN TENPO B ON A.KAISYA = B.KAISYA AND A.TENPO = B.CD WHERE A.KAISYA = 1 ORDER BY ...
''' The conditions carrying "(+)" on a table's columns move into that table's ON; the other tables of
''' the list stay inner (CROSS JOIN, their conditions stay in WHERE). Only the outermost SELECT is
''' rewritten, and its WHERE must be a list of conditions joined by AND. Text without "(+)" is left as
''' it is. NVL is not translated (the schema defines it).
''' </summary>
Friend Module modSqlTranslate

    Private ReadOnly mregOuterCol As New Regex("([A-Za-z_][\w$#]*)\s*\.\s*[\w$#]+\s*\(\+\)")
    Private ReadOnly mregMark As New Regex("\s*\(\+\)")

    '----------------------------------------------------------------------------------------
    '   Token of the outermost level: a word (upper case) or a comma, with its position
    '----------------------------------------------------------------------------------------
    Private Structure Token
        Dim intPos As Integer
        Dim strText As String
    End Structure

    Public Function fncTranslate(ByVal strSQL As String) As String
        If strSQL Is Nothing OrElse Not strSQL.Contains("(+)") Then Return strSQL

        Dim lstTok As List(Of Token) = fncTopLevelTokens(strSQL)
        Dim intFrom As Integer = -1
        Dim intWhere As Integer = -1
        Dim intEnd As Integer = strSQL.Length
        Dim intI As Integer

        For intI = 0 To lstTok.Count - 1
            Dim strW As String = lstTok(intI).strText
            If intFrom < 0 Then
                If strW = "FROM" Then intFrom = lstTok(intI).intPos
            ElseIf intWhere < 0 Then
                If strW = "WHERE" Then intWhere = lstTok(intI).intPos
            ElseIf strW = "ORDER" OrElse strW = "GROUP" OrElse strW = "HAVING" OrElse strW = "UNION" OrElse strW = "FOR" Then
                intEnd = lstTok(intI).intPos
                Exit For
            End If
        Next
        If intFrom < 0 OrElse intWhere < 0 Then Return strSQL

        Dim strFromList As String = strSQL.Substring(intFrom + 4, intWhere - intFrom - 4)
        Dim strWhere As String = strSQL.Substring(intWhere + 5, intEnd - intWhere - 5)

        '---- FROM list: "TABLE ALIAS" items
        Dim lstTable As List(Of String) = fncSplitTopLevel(strFromList, False)
        '---- WHERE: conditions joined by AND; "(+)" ones grouped by the outer table's alias
        Dim lstRest As New List(Of String)
        Dim dicOn As New Dictionary(Of String, List(Of String))(StringComparer.OrdinalIgnoreCase)
        For Each strCond As String In fncSplitTopLevel(strWhere, True)
            Dim mat As Match = mregOuterCol.Match(strCond)
            If mat.Success Then
                Dim strAlias As String = mat.Groups(1).Value
                If Not dicOn.ContainsKey(strAlias) Then dicOn(strAlias) = New List(Of String)
                dicOn(strAlias).Add(mregMark.Replace(strCond, ""))
            Else
                lstRest.Add(strCond)
            End If
        Next

        Dim strInner As String = ""
        Dim strOuter As String = ""
        For Each strTable As String In lstTable
            Dim strWords() As String = strTable.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
            Dim strAlias As String = strWords(strWords.Length - 1)
            If dicOn.ContainsKey(strAlias) Then
                strOuter &= " LEFT JOIN " & strTable & " ON " & String.Join(" AND ", dicOn(strAlias))
            ElseIf strInner = "" Then
                strInner = strTable
            Else
                strInner &= " CROSS JOIN " & strTable
            End If
        Next

        Dim strOut As String = strSQL.Substring(0, intFrom) & "FROM " & strInner & strOuter
        If lstRest.Count > 0 Then strOut &= " WHERE " & String.Join(" AND ", lstRest)
        Return strOut & " " & strSQL.Substring(intEnd)
    End Function

    '----------------------------------------------------------------------------------------
    '   Splits at outermost commas (blnAnd False) or at outermost ANDs that do not close a BETWEEN
    '----------------------------------------------------------------------------------------
    Private Function fncSplitTopLevel(ByVal strText As String, ByVal blnAnd As Boolean) As List(Of String)
        Dim lstOut As New List(Of String)
        Dim intStart As Integer = 0
        Dim intBetween As Integer = 0
        For Each tok As Token In fncTopLevelTokens(strText)
            If blnAnd Then
                If tok.strText = "BETWEEN" Then
                    intBetween += 1
                ElseIf tok.strText = "AND" Then
                    If intBetween > 0 Then
                        intBetween -= 1
                    Else
                        lstOut.Add(strText.Substring(intStart, tok.intPos - intStart).Trim)
                        intStart = tok.intPos + 3
                    End If
                End If
            ElseIf tok.strText = "," Then
                lstOut.Add(strText.Substring(intStart, tok.intPos - intStart).Trim)
                intStart = tok.intPos + 1
            End If
        Next
        lstOut.Add(strText.Substring(intStart).Trim)
        lstOut.RemoveAll(Function(s) s = "")
        Return lstOut
    End Function

    '----------------------------------------------------------------------------------------
    '   Words and commas outside brackets, quoted strings and quoted names
    '----------------------------------------------------------------------------------------
    Private Function fncTopLevelTokens(ByVal strText As String) As List(Of Token)
        Dim lstTok As New List(Of Token)
        Dim intDepth As Integer = 0
        Dim intI As Integer = 0
        Do While intI < strText.Length
            Dim chr As Char = strText(intI)
            If chr = "'"c OrElse chr = """"c Then
                Dim intClose As Integer = strText.IndexOf(chr, intI + 1)
                ' A doubled quote inside is just two quoted stretches in a row.
                intI = If(intClose < 0, strText.Length, intClose + 1)
            ElseIf chr = "("c Then
                intDepth += 1
                intI += 1
            ElseIf chr = ")"c Then
                intDepth -= 1
                intI += 1
            ElseIf Char.IsLetterOrDigit(chr) OrElse chr = "_"c Then
                Dim intStart As Integer = intI
                Do While intI < strText.Length AndAlso (Char.IsLetterOrDigit(strText(intI)) OrElse "_$#.".IndexOf(strText(intI)) >= 0)
                    intI += 1
                Loop
                If intDepth = 0 Then
                    lstTok.Add(New Token With {.intPos = intStart, .strText = strText.Substring(intStart, intI - intStart).ToUpperInvariant()})
                End If
            Else
                If chr = ","c AndAlso intDepth = 0 Then lstTok.Add(New Token With {.intPos = intI, .strText = ","})
                intI += 1
            End If
        Loop
        Return lstTok
    End Function
End Module
