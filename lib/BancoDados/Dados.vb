Imports System.Data.Common
Imports Configuracao

''' <summary>
''' The data layer: one connection to the configured database, with a transaction that opens by itself at
''' the first statement after the connection opens, a commit or a rollback. The connection comes from the
''' DbProviderFactory named by Config.IN_ProvedorBanco (an invariant name such as System.Data.SqlClient, or
''' an assembly-qualified factory type such as "SqlServer.SqlServerFactory, SqlServer"). Dados objects
''' created with the same connection id (not 0) share one connection and its transaction.
''' </summary>
Public Class Dados

#Region "Enumerações"

    Public Enum enmTipoBanco
        SqlServer = 0
        MySql = 1
        Oracle = 2
    End Enum

    ''' <summary>Positions used to read the code at the start of an error text ("23 - ...").</summary>
    Public Enum Const_Sql_Position
        c_Position_Zero = 0
        c_Position_Dois = 2
        c_Position_Tres = 3
    End Enum

#End Region

#Region "Conexão"

    ''' <summary>A connection and its open transaction.</summary>
    Private Class SubConexao
        Public Conexao As DbConnection
        Public Transacao As DbTransaction

        Public Sub sbFechar()
            Try
                If Transacao IsNot Nothing Then Transacao.Rollback()
            Catch ex As Exception
            End Try
            Transacao = Nothing
            If Conexao IsNot Nothing Then Conexao.Close()
            Conexao = Nothing
        End Sub
    End Class

    Private Shared ReadOnly dicSubConexoes As New Dictionary(Of String, SubConexao)

    Private ReadOnly objSubConexao As SubConexao
    Private ReadOnly objFabrica As DbProviderFactory

    Public ReadOnly Property Servidor As String
    Public ReadOnly Property Banco As String
    Public ReadOnly Property Usuario As String
    Public ReadOnly Property Senha As String
    Public ReadOnly Property TipoBanco As enmTipoBanco

    ''' <summary>Connects with the settings of Configuracao.</summary>
    Public Sub New()
        Me.New(Config.IN_Servidor, Config.IN_Banco, Config.IN_UsuarioBanco, Config.IN_SenhaBanco)
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String,
                   Optional ByVal p_enmTipoBanco As enmTipoBanco = enmTipoBanco.SqlServer, Optional ByVal p_intIdConexao As Integer = 0)
        Servidor = p_strServidor
        Banco = p_strBanco
        Usuario = p_strUsuario
        Senha = p_strSenha
        TipoBanco = p_enmTipoBanco
        objFabrica = fnFabrica(Config.IN_ProvedorBanco)
        If p_intIdConexao = 0 Then
            objSubConexao = New SubConexao
        Else
            SyncLock dicSubConexoes
                If Not dicSubConexoes.TryGetValue(p_intIdConexao.ToString, objSubConexao) Then
                    objSubConexao = New SubConexao
                    dicSubConexoes.Add(p_intIdConexao.ToString, objSubConexao)
                End If
            End SyncLock
        End If
    End Sub

    Private Shared Function fnFabrica(ByVal p_strProvedor As String) As DbProviderFactory
        If p_strProvedor.Contains(",") Then
            Return CType(Type.GetType(p_strProvedor, True).GetField("Instance").GetValue(Nothing), DbProviderFactory)
        End If
        Return DbProviderFactories.GetFactory(p_strProvedor)
    End Function

    Private Function fnNovaConexao() As DbConnection
        Dim objTexto As DbConnectionStringBuilder = If(objFabrica.CreateConnectionStringBuilder, New DbConnectionStringBuilder)
        objTexto("Data Source") = Servidor
        objTexto("Initial Catalog") = Banco
        objTexto("User ID") = Usuario
        objTexto("Password") = Senha
        Dim objConexao As DbConnection = objFabrica.CreateConnection
        objConexao.ConnectionString = objTexto.ConnectionString
        objConexao.Open()
        Return objConexao
    End Function

    ''' <summary>The open connection, with its transaction begun.</summary>
    Private Sub sbAbreTransacao()
        If objSubConexao.Conexao Is Nothing Then objSubConexao.Conexao = fnNovaConexao()
        If objSubConexao.Transacao Is Nothing Then objSubConexao.Transacao = objSubConexao.Conexao.BeginTransaction
    End Sub

    ''' <summary>Closes the sub-connection of the id (shared by the Dados objects created with it) and forgets it;
    ''' with p_blnAutoFechar its pending work is rolled back and the connection closed.</summary>
    Public Shared Sub sbLimpaSubConexoes(ByVal p_strIdConexao As String, ByVal p_blnAutoFechar As Boolean)
        SyncLock dicSubConexoes
            Dim objSubConexao As SubConexao = Nothing
            If Not dicSubConexoes.TryGetValue(p_strIdConexao, objSubConexao) Then Exit Sub
            dicSubConexoes.Remove(p_strIdConexao)
            If p_blnAutoFechar Then objSubConexao.sbFechar()
        End SyncLock
    End Sub

#End Region

#Region "Comandos"

    ''' <summary>Runs a query inside the transaction. No row: ExcecaoBancoDados 23.</summary>
    Public Function fnExecutaComando(ByVal p_strComando As String) As DataSet
        Return fnExecutaComando(p_strComando, True)
    End Function

    ''' <summary>Runs a query; with p_blnTransacao False, on a connection of its own, outside the transaction
    ''' (what it writes is kept at once). No row: ExcecaoBancoDados 23.</summary>
    Public Function fnExecutaComando(ByVal p_strComando As String, ByVal p_blnTransacao As Boolean) As DataSet
        Dim dsRetorno As New DataSet
        Try
            Dim objAdaptador As DbDataAdapter = objFabrica.CreateDataAdapter
            If p_blnTransacao Then
                sbAbreTransacao()
                objAdaptador.SelectCommand = fnComando(p_strComando, objSubConexao.Conexao, objSubConexao.Transacao)
                objAdaptador.Fill(dsRetorno)
            Else
                Using objConexao As DbConnection = fnNovaConexao()
                    objAdaptador.SelectCommand = fnComando(p_strComando, objConexao, Nothing)
                    objAdaptador.Fill(dsRetorno)
                End Using
            End If
        Catch ex As Exception
            Throw fnExcecao(ex)
        End Try
        If dsRetorno.Tables.Count = 0 OrElse dsRetorno.Tables(0).Rows.Count = 0 Then
            Throw New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado, "Nenhum registro encontrado.")
        End If
        Return dsRetorno
    End Function

    ''' <summary>Runs INSERT/UPDATE/DELETE (or DDL) inside the transaction, or, with p_blnTransacao False, on a
    ''' connection of its own. An INSERT/UPDATE/DELETE that touches no row: ExcecaoBancoDados 23.</summary>
    Public Sub sbExecutaComando(ByVal p_strComando As String, Optional ByVal p_blnTransacao As Boolean = True)
        Dim intLinhas As Integer
        Try
            If p_blnTransacao Then
                sbAbreTransacao()
                intLinhas = fnComando(p_strComando, objSubConexao.Conexao, objSubConexao.Transacao).ExecuteNonQuery
            Else
                Using objConexao As DbConnection = fnNovaConexao()
                    intLinhas = fnComando(p_strComando, objConexao, Nothing).ExecuteNonQuery
                End Using
            End If
        Catch ex As Exception
            Throw fnExcecao(ex)
        End Try
        If intLinhas = 0 Then
            Throw New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado, "Nenhum registro afetado.")
        End If
    End Sub

    ''' <summary>Runs an INSERT/UPDATE/DELETE inside the transaction with its values as parameters (name: @X). One that
    ''' touches no row: ExcecaoBancoDados 23.</summary>
    Public Sub sbExecutaComando(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object))
        Dim intLinhas As Integer
        Try
            sbAbreTransacao()
            intLinhas = fnComando(p_strComando, objSubConexao.Conexao, objSubConexao.Transacao, p_dicParametros).ExecuteNonQuery()
        Catch ex As Exception
            Throw fnExcecao(ex)
        End Try
        If intLinhas = 0 Then
            Throw New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado, "Nenhum registro afetado.")
        End If
    End Sub

    ''' <summary>Runs a query inside the transaction with its values as parameters (name: @X). No row: ExcecaoBancoDados 23.</summary>
    Public Function fnExecutaComando(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As DataSet
        Dim dsRetorno As New DataSet
        Try
            sbAbreTransacao()
            Dim objAdaptador As DbDataAdapter = objFabrica.CreateDataAdapter
            objAdaptador.SelectCommand = fnComando(p_strComando, objSubConexao.Conexao, objSubConexao.Transacao, p_dicParametros)
            objAdaptador.Fill(dsRetorno)
        Catch ex As Exception
            Throw fnExcecao(ex)
        End Try
        If dsRetorno.Tables.Count = 0 OrElse dsRetorno.Tables(0).Rows.Count = 0 Then
            Throw New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado, "Nenhum registro encontrado.")
        End If
        Return dsRetorno
    End Function

    ''' <summary>The command on the connection and transaction given, with the values as parameters (name: @X).</summary>
    Private Function fnComando(ByVal p_strComando As String, ByVal p_objConexao As DbConnection, ByVal p_objTransacao As DbTransaction,
                               Optional ByVal p_dicParametros As Dictionary(Of String, Object) = Nothing) As DbCommand
        Dim objComando As DbCommand = p_objConexao.CreateCommand
        objComando.CommandText = p_strComando
        objComando.Transaction = p_objTransacao
        If p_dicParametros IsNot Nothing Then
            For Each objValor As KeyValuePair(Of String, Object) In p_dicParametros
                Dim objParametro As DbParameter = objComando.CreateParameter
                objParametro.ParameterName = objValor.Key
                objParametro.Value = If(objValor.Value, DBNull.Value)
                objComando.Parameters.Add(objParametro)
            Next
        End If
        Return objComando
    End Function

    ''' <summary>The server's error as ExcecaoBancoDados: a duplicate key (SQL Server 2627/2601) is 22, any other
    ''' error carries the server's error number (0 when it has none).</summary>
    Private Shared Function fnExcecao(ByVal ex As Exception) As ExcecaoBancoDados
        Dim intNumero As Integer = 0
        Dim objNumero As Reflection.PropertyInfo = ex.GetType.GetProperty("Number")
        If objNumero IsNot Nothing Then intNumero = CInt(objNumero.GetValue(ex))
        If intNumero = 2627 OrElse intNumero = 2601 Then Return New ExcecaoBancoDados(ExcecaoBancoDados.enmCodigoExecao.ComandoInserirRegistroExistente, ex.Message, ex)
        Return New ExcecaoBancoDados(CType(intNumero, ExcecaoBancoDados.enmCodigoExecao), ex.Message, ex)
    End Function

#End Region

#Region "Transação"

    ''' <summary>Begins the transaction now (it also begins by itself at the next statement).</summary>
    Public Sub sbFazBegin()
        sbAbreTransacao()
    End Sub

    ''' <summary>Commits the pending work; nothing happens when none is pending.</summary>
    Public Sub sbFazCommit()
        If objSubConexao.Transacao Is Nothing Then Exit Sub
        Try
            objSubConexao.Transacao.Commit()
        Catch ex As Exception
            Throw fnExcecao(ex)
        Finally
            objSubConexao.Transacao = Nothing
        End Try
    End Sub

    ''' <summary>Rolls back the pending work; nothing happens when none is pending.</summary>
    Public Sub sbFazRollback()
        If objSubConexao.Transacao Is Nothing Then Exit Sub
        Try
            objSubConexao.Transacao.Rollback()
        Catch ex As Exception
            Throw fnExcecao(ex)
        Finally
            objSubConexao.Transacao = Nothing
        End Try
    End Sub

    ''' <summary>Closes the connection; pending work is rolled back.</summary>
    Public Sub sbFechaBanco()
        objSubConexao.sbFechar()
    End Sub

#End Region

End Class
