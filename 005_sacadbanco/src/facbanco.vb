''' <summary>
''' Chooses the Ibanco repository for the database type that Dados reports (TipoBanco). Only the SQL
''' Server repository is real; the MySql and Oracle ones throw as soon as they are built.
''' </summary>
Friend Class facbanco
    Private Sub New()
    End Sub

    ''' <summary>
    ''' The repository on the configured connection.
    ''' </summary>
    Public Shared Function fnConstruir() As Ibanco
        Try
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    Return New repbanco_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    Return New repbanco_Oracle()
                Case Else
                    Return New repbanco_SqlServer()
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The repository on the given server, database and credentials; a connection id other than 0
    ''' shares that connection and its transaction with the other Dados of the same id.
    ''' </summary>
    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer) As Ibanco
        Try
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    Return New repbanco_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    Return New repbanco_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                Case Else
                    Return New repbanco_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The repository on the given server and database with the configured credentials.
    ''' </summary>
    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer) As Ibanco
        Try
            Return fnConstruir(p_strServidor, p_strBanco, Configuracao.Config.IN_UsuarioBanco, Configuracao.Config.IN_SenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
