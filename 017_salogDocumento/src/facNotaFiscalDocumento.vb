Imports BancoDados

''' <summary>
''' Picks the INotaFiscalDocumento repository for the database type: the SQL Server one, or the NotaFiscalDocumento variant of another engine.
''' </summary>
Friend Class facNotaFiscalDocumento

    Private Sub New()
    End Sub

    ''' <summary>The repository on the configured connection, for the configured database type.</summary>
    Public Shared Function fnConstruir() As INotaFiscalDocumento
        Try
            Select Case New Dados().TipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repNotaFiscalDocumento_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repNotaFiscalDocumento_Oracle()
            End Select
            Return New repNotaFiscalDocumento_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The repository on the given server and database, for the given database type.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As Dados.enmTipoBanco) As INotaFiscalDocumento
        Try
            Select Case p_enmTipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repNotaFiscalDocumento_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repNotaFiscalDocumento_Oracle()
            End Select
            Return New repNotaFiscalDocumento_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>SQL Server on the given server and database.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As INotaFiscalDocumento
        Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, Dados.enmTipoBanco.SqlServer)
    End Function

End Class
