' Stand-in for SQL Server (stubs/SqlServer): a connection. The connection string is SQL Server's
' ("Data Source=...;Initial Catalog=...;User ID=...;Password=..."). Each database (Initial Catalog) is the
' SQLite file <folder>/<database>.db; the folder is the Data Source when that is a rooted path, else the
' environment variable SQLSERVER_STANDIN_DIR, else <drive root of the program>/Elroro/Banco.
Imports System.Data.Common
Imports System.IO

Public Class SqlServerConnection
    Inherits DbConnection

    Private strConexao As String = ""
    Private enmEstado As ConnectionState = ConnectionState.Closed
    Private objBanco As BancoArquivo

    Public Overrides Property ConnectionString As String
        Get
            Return strConexao
        End Get
        Set(ByVal value As String)
            strConexao = If(value, "")
        End Set
    End Property

    Private Function fnValor(ParamArray p_strChaves() As String) As String
        Dim objConstrutor As New DbConnectionStringBuilder With {.ConnectionString = strConexao}
        For Each strChave As String In p_strChaves
            If objConstrutor.ContainsKey(strChave) Then Return CStr(objConstrutor(strChave))
        Next
        Return ""
    End Function

    Public Overrides ReadOnly Property Database As String
        Get
            Return fnValor("Initial Catalog", "Database")
        End Get
    End Property

    Public Overrides ReadOnly Property DataSource As String
        Get
            Return fnValor("Data Source", "Server")
        End Get
    End Property

    Public Overrides ReadOnly Property ServerVersion As String
        Get
            ' A fixed string here; SqlClient reports the version of the server it is connected to.
            Return "10.00.0000"
        End Get
    End Property

    Public Overrides ReadOnly Property State As ConnectionState
        Get
            Return enmEstado
        End Get
    End Property

    Friend ReadOnly Property Banco As BancoArquivo
        Get
            Return objBanco
        End Get
    End Property

    ''' <summary>The folder of the database files (see the top of this file).</summary>
    Private Function fnPasta() As String
        If DataSource.Contains(Path.DirectorySeparatorChar) AndAlso Path.IsPathRooted(DataSource) Then Return DataSource
        Dim strPasta As String = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_DIR")
        If Not String.IsNullOrEmpty(strPasta) Then Return strPasta
        Return Path.Combine(Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory), "Elroro", "Banco")
    End Function

    Public Overrides Sub Open()
        If Database = "" Then Throw New SqlServerException(4060, "Cannot open database """". The login failed.")
        objBanco = BancoArquivo.fnObter(fnPasta(), Database)
        enmEstado = ConnectionState.Open
    End Sub

    ''' <summary>
    ''' Only the state changes here, and a pending transaction is left as it is, whereas SqlClient
    ''' rolls back pending transactions on Close.
    ''' </summary>
    Public Overrides Sub Close()
        enmEstado = ConnectionState.Closed
    End Sub

    Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
        Dim objConstrutor As New DbConnectionStringBuilder With {.ConnectionString = strConexao}
        objConstrutor("Initial Catalog") = databaseName
        strConexao = objConstrutor.ConnectionString
        If enmEstado = ConnectionState.Open Then Open()
    End Sub

    ''' <summary>
    ''' The isolation level is ignored here; SqlClient starts the transaction at the level asked
    ''' for.
    ''' </summary>
    Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
        If enmEstado <> ConnectionState.Open Then Throw New InvalidOperationException("BeginTransaction requires an open and available Connection.")
        Return New SqlServerTransaction(Me)
    End Function

    Protected Overrides Function CreateDbCommand() As DbCommand
        Return New SqlServerCommand With {.Connection = Me}
    End Function

End Class
