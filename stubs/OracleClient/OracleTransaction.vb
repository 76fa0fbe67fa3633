' Stands in for the Oracle data provider (Oracle.DataAccess.Client): the Oracle database can't be had
' here, so every statement is handed to the local PostgreSQL through Npgsql.
''' <summary>
''' A transaction begun by OracleConnection.BeginTransaction.
''' </summary>
Public Class OracleTransaction
    Friend mtrnPg As NpgsqlTransaction

    Friend Sub New(ByVal trnPg As NpgsqlTransaction)
        mtrnPg = trnPg
    End Sub

    Public Sub Commit()
        mtrnPg.Commit()
    End Sub

    Public Sub Rollback()
        mtrnPg.Rollback()
    End Sub
End Class
