Imports BancoDados

''' <summary>
''' Picks the ICRE repository for the database type: the SQL Server one, or the CRE variant of another engine.
''' </summary>
Friend Class facCRE

    Private Sub New()
    End Sub

    ''' <summary>The repository on the configured connection, for the configured database type.</summary>
    Public Shared Function fnConstruir() As ICRE
        Try
            Select Case New Dados().TipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repCRE_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repCRE_Oracle()
            End Select
            Return New repCRE_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The repository on the given server and database, for the given database type.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As Dados.enmTipoBanco) As ICRE
        Try
            Select Case p_enmTipoBanco
                Case Dados.enmTipoBanco.MySql
                    Return New repCRE_MySql()
                Case Dados.enmTipoBanco.Oracle
                    Return New repCRE_Oracle()
            End Select
            Return New repCRE_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>SQL Server on the given server and database.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As ICRE
        Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, Dados.enmTipoBanco.SqlServer)
    End Function

End Class
