' Builds the IXmlAssinado repository that matches the engine reported by
' BancoDados.Dados.TipoBanco, choosing the SQL Server, MySQL or Oracle implementation. The three
' overloads share that selection and differ only in the connection data they pass. The first
' passes none, the second passes explicit credentials, and the third takes server and database
' from the caller and user and password from the Dados instance. Each negXmlAssinado constructor
' calls one overload. An engine outside the three yields Nothing, so the caller gets a null
' repository rather than an error.
Option Strict On
Friend Class facXmlAssinado
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Uses the repositories' parameterless constructors, leaving the connection details to them.
    ''' </summary>
    Public Shared Function fnConstruir() As IXmlAssinado
        Dim objRetorno As IXmlAssinado
        Dim objDados As BancoDados.Dados

        Try

            objRetorno = Nothing
            objDados = New BancoDados.Dados


            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objRetorno = New repXmlAssinado_SqlServer
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objRetorno = New repXmlAssinado_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objRetorno = New repXmlAssinado_Oracle
            End If

            ' Dados is needed only to read TipoBanco, so the reference is dropped once the
            ' repository exists.
            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

        Return objRetorno
    End Function

    ''' <summary>
    ''' All five arguments pass through unchanged; Dados serves only to pick the engine.
    ''' </summary>
    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer) As IXmlAssinado
        Dim objRetorno As IXmlAssinado
        Dim objDados As BancoDados.Dados

        Try

            objRetorno = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objRetorno = New repXmlAssinado_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objRetorno = New repXmlAssinado_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objRetorno = New repXmlAssinado_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

    ''' <summary>
    ''' Server, database and connection id come from the caller, while Usuario and Senha come from
    ''' the Dados instance, so the credentials follow the configured connection.
    ''' </summary>
    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer) As IXmlAssinado
        Dim objRetorno As IXmlAssinado
        Dim objDados As BancoDados.Dados

        Try

            objRetorno = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objRetorno = New repXmlAssinado_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objRetorno = New repXmlAssinado_MySql(p_strServidor, p_strBanco, objDados.Usuario,  objDados.Senha, p_intIdConexao)
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objRetorno = New repXmlAssinado_Oracle(p_strServidor, p_strBanco, objDados.Usuario,  objDados.Senha, p_intIdConexao)
            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

End Class
