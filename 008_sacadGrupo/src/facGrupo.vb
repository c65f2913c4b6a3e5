''' <summary>
''' Builds the IGrupo repository. Only the SQL Server one implements IGrupo (repGrupo_MySql and
''' repGrupo_Oracle throw), so it is the one built.
''' </summary>
Public Class facGrupo

#Region "Método Construtor"

    Private Sub New()

    End Sub

#End Region

#Region "Métodos Estáticos"

    Friend Shared Function fnConstruir() As IGrupo
        Try
            Return New repGrupo_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Friend Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IGrupo
        Try
            Return New repGrupo_SqlServer(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Without a database user and password, the configured ones are used.
    ''' </summary>
    Friend Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As IGrupo
        Try
            Return fnConstruir(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
