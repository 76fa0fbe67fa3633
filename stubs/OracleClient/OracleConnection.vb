' Stands in for the Oracle data provider (Oracle.DataAccess.Client): the Oracle database can't be had
' here, so every statement is handed to the local PostgreSQL through Npgsql.
''' <summary>
''' Oracle style connection. The connection string "Data Source=host:port/database;User Id=u;Password=p"
''' is mapped to Npgsql's Host, Port, Database, Username and Password.
''' </summary>
Public Class OracleConnection
    Private mstrConnectionString As String = ""
    Friend mcnnPg As NpgsqlConnection

    Public Sub New(ByVal strConnectionString As String)
        Me.ConnectionString = strConnectionString
    End Sub

    Public Property ConnectionString As String
        Get
            Return mstrConnectionString
        End Get
        Set(value As String)
            mstrConnectionString = If(value, "")
            mcnnPg = New NpgsqlConnection(fncToNpgsql(mstrConnectionString))
        End Set
    End Property

    Public ReadOnly Property State As ConnectionState
        Get
            Return mcnnPg.State
        End Get
    End Property

    Public Sub Open()
        mcnnPg.Open()
    End Sub

    Public Sub Close()
        mcnnPg.Close()
    End Sub

    Public Function BeginTransaction() As OracleTransaction
        Return New OracleTransaction(mcnnPg.BeginTransaction())
    End Function

    '----------------------------------------------------------------------------------------
    '   Data Source=localhost:5432/mt0402;User Id=mt0402;Password=mt0402
    '   → Host=localhost;Port=5432;Database=mt0402;Username=mt0402;Password=mt0402
    '----------------------------------------------------------------------------------------
    Private Shared Function fncToNpgsql(ByVal strOracle As String) As String
        Dim objIn As New DbConnectionStringBuilder()
        Dim objOut As New NpgsqlConnectionStringBuilder()
        Dim strSource As String = ""
        Dim intPos As Integer

        objIn.ConnectionString = strOracle
        If objIn.ContainsKey("Data Source") Then strSource = CStr(objIn("Data Source")).Trim
        If objIn.ContainsKey("User Id") Then objOut.Username = CStr(objIn("User Id"))
        If objIn.ContainsKey("Password") Then objOut.Password = CStr(objIn("Password"))

        intPos = strSource.IndexOf("/"c)
        If intPos >= 0 Then
            objOut.Database = strSource.Substring(intPos + 1)
            strSource = strSource.Substring(0, intPos)
        End If
        intPos = strSource.IndexOf(":"c)
        If intPos >= 0 Then
            objOut.Port = CInt(strSource.Substring(intPos + 1))
            strSource = strSource.Substring(0, intPos)
        End If
        objOut.Host = strSource
        Return objOut.ConnectionString
    End Function
End Class
