' Stand-in for SQL Server (stubs/SqlServer): a command. Its T-SQL batch is translated (Tradutor) and run
' on the database's SQLite connection (BancoArquivo).
Imports System.Data.Common

Public Class SqlServerCommand
    Inherits DbCommand

    Private ReadOnly objParametros As New SqlServerParameterCollection

    Public Overrides Property CommandText As String = ""
    Public Overrides Property CommandTimeout As Integer = 30
    Public Overrides Property CommandType As CommandType = CommandType.Text
    Public Overrides Property DesignTimeVisible As Boolean
    Public Overrides Property UpdatedRowSource As UpdateRowSource
    Protected Overrides Property DbConnection As DbConnection
    Protected Overrides Property DbTransaction As DbTransaction

    Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
        Get
            Return objParametros
        End Get
    End Property

    ''' <summary>
    ''' Cancel and Prepare below do nothing in this stub; SqlClient's SqlCommand asks the server to
    ''' cancel a running command or to prepare the statement.
    ''' </summary>
    Public Overrides Sub Cancel()
    End Sub

    Public Overrides Sub Prepare()
    End Sub

    Protected Overrides Function CreateDbParameter() As DbParameter
        Return New SqlServerParameter
    End Function

    ''' <summary>The open connection's database, after joining the command's transaction.</summary>
    Private Function fnBanco() As BancoArquivo
        Dim objConexao As SqlServerConnection = TryCast(DbConnection, SqlServerConnection)
        If objConexao Is Nothing OrElse objConexao.State <> ConnectionState.Open Then Throw New InvalidOperationException("ExecuteReader requires an open and available Connection.")
        Dim objTransacao As SqlServerTransaction = TryCast(DbTransaction, SqlServerTransaction)
        If objTransacao IsNot Nothing AndAlso Not objTransacao.Encerrada Then objConexao.Banco.sbParticipar(objTransacao)
        Return objConexao.Banco
    End Function

    Public Overrides Function ExecuteNonQuery() As Integer
        ExecuteNonQuery = fnBanco.fnExecutar(CommandText, objParametros)
        If DbTransaction Is Nothing Then fnBanco.sbSemTransacao(CommandText, objParametros)
    End Function

    Public Overrides Function ExecuteScalar() As Object
        Using objLeitor As DbDataReader = ExecuteDbDataReader(CommandBehavior.Default)
            If objLeitor.FieldCount > 0 AndAlso objLeitor.Read Then Return objLeitor.GetValue(0)
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' The behavior argument is ignored, so CloseConnection, SingleRow and the like change nothing
    ''' here, unlike SqlClient.
    ''' </summary>
    Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
        ExecuteDbDataReader = fnBanco.fnLer(CommandText, objParametros)
        If DbTransaction Is Nothing Then fnBanco.sbSemTransacao(CommandText, objParametros)
    End Function

End Class
