Imports BancoDados

''' <summary>
''' Picks the IDocumento repository for the configured database type (MySql and Oracle have no document repository).
''' </summary>
Friend Class facDocumento

    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As IDocumento
        Try
            Select Case New Dados().TipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repDocumento_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repDocumento_Oracle()
            End Select
            Return New repDocumento_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>SQL Server on the given server and database.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IDocumento
        Try
            Return New repDocumento_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
