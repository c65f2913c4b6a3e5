Imports BancoDados

''' <summary>
''' Picks the IDocumentoLotes repository for the database type: the SQL Server one, or the DocumentoLotes variant of another engine.
''' </summary>
Friend Class facDocumentoLotes

    Private Sub New()
    End Sub

    ''' <summary>The repository on the configured connection, for the configured database type.</summary>
    Public Shared Function fnConstruir() As IDocumentoLotes
        Try
            Select Case New Dados().TipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repDocumentoLotes_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repDocumentoLotes_Oracle()
            End Select
            Return New repDocumentoLotes_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The repository on the given server and database, for the given database type.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IDocumentoLotes
        Try
            Select Case p_enmTipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repDocumentoLotes_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repDocumentoLotes_Oracle()
            End Select
            Return New repDocumentoLotes_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
