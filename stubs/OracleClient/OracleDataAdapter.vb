' Stands in for the Oracle data provider (Oracle.DataAccess.Client): the Oracle database can't be had
' here, so every statement is handed to the local PostgreSQL through Npgsql.
''' <summary>
''' Fills a DataTable from a SELECT. Column names come back upper case, as Oracle gives them.
''' </summary>
Public Class OracleDataAdapter
    Private mcmdSelect As OracleCommand

    Public Sub New(ByVal cmd As OracleCommand)
        mcmdSelect = cmd
    End Sub

    Public Sub New(ByVal strSQL As String, ByVal cnn As OracleConnection)
        mcmdSelect = New OracleCommand(strSQL, cnn)
    End Sub

    ''' <summary>
    ''' Adds the rows to dtb (its columns are added when missing) and returns the number of rows read.
    ''' </summary>
    Public Function Fill(ByVal dtb As DataTable) As Integer
        Dim dtbWork As New DataTable(dtb.TableName)
        Dim intRows As Integer

        Using adpPg As New NpgsqlDataAdapter(mcmdSelect.fncMakePgCommand())
            intRows = adpPg.Fill(dtbWork)
        End Using
        For Each col As DataColumn In dtbWork.Columns
            col.ColumnName = col.ColumnName.ToUpperInvariant()
        Next
        dtb.Merge(dtbWork, False, MissingSchemaAction.Add)
        Return intRows
    End Function
End Class
