' Stands in for the Oracle data provider (Oracle.DataAccess.Client): the Oracle database can't be had
' here, so every statement is handed to the local PostgreSQL through Npgsql.
''' <summary>
''' One SQL statement. Values are bound with Parameters.Add(name, value) and written ":name" in the
''' text; the text goes through modSqlTranslate before it reaches PostgreSQL.
''' </summary>
Public Class OracleCommand
    Friend Property CommandText As String
    Friend Property Connection As OracleConnection
    Public Property Transaction As OracleTransaction
    Public ReadOnly Property Parameters As New OracleParameterCollection

    Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
        CommandText = strSQL
        Connection = cnn
    End Sub

    Public Function ExecuteNonQuery() As Integer
        Return fncMakePgCommand().ExecuteNonQuery()
    End Function

    Public Function ExecuteScalar() As Object
        Return fncMakePgCommand().ExecuteScalar()
    End Function

    Friend Function fncMakePgCommand() As NpgsqlCommand
        Dim cmdPg As New NpgsqlCommand(modSqlTranslate.fncTranslate(CommandText), Connection.mcnnPg)
        If Transaction IsNot Nothing Then cmdPg.Transaction = Transaction.mtrnPg
        For Each objPrm As KeyValuePair(Of String, Object) In Parameters.mlstItems
            cmdPg.Parameters.AddWithValue(objPrm.Key, If(objPrm.Value, DBNull.Value))
        Next
        Return cmdPg
    End Function
End Class

''' <summary>
''' Bind values by name (the leading ":" may be given or left out).
''' </summary>
Public Class OracleParameterCollection
    Friend mlstItems As New List(Of KeyValuePair(Of String, Object))

    Public Sub Add(ByVal strName As String, ByVal objValue As Object)
        mlstItems.Add(New KeyValuePair(Of String, Object)(strName.TrimStart(":"c), objValue))
    End Sub
End Class
