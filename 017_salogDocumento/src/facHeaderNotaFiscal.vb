Imports BancoDados
Imports Configuracao

''' <summary>
''' Picks the IHeaderNotaFiscal repository (TBHNF) for the configured database type.
''' </summary>
Friend Class facHeaderNotaFiscal

    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As IHeaderNotaFiscal
        Try
            Select Case New Dados().TipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repHeaderNotaFiscal_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repHeaderNotaFiscal_Oracle()
            End Select
            Return New repHeaderNotaFiscal_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>SQL Server on the given server and database.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IHeaderNotaFiscal
        Try
            Return New repHeaderNotaFiscal_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>SQL Server on the given server and database, with the configured database user.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As IHeaderNotaFiscal
        Return fnConstruir(p_strServidor, p_strBanco, Config.IN_UsuarioBanco, Config.IN_SenhaBanco, p_intIdConexao)
    End Function

End Class
