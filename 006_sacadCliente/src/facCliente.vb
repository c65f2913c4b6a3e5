''' <summary>
''' Chooses the ICliente repository by the database type. Only the SQL Server repository is real; the
''' MySql and Oracle ones throw as soon as they are built.
''' </summary>
Friend Class facCliente

    Private Sub New()
    End Sub

    ''' <summary>The repository on the configured connection.</summary>
    Public Shared Function fnConstruir() As ICliente
        Try
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    Return New repCliente_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    Return New repCliente_Oracle()
                Case Else
                    Return New repCliente_SqlServer()
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>The repository on the given connection; the connection id comes before the type, as negCliente
    ''' passes them, and goes to the repository in its own order.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As ICliente
        Try
            Select Case p_enmTipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    Return New repCliente_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    Return New repCliente_Oracle()
                Case Else
                    Return New repCliente_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_enmTipoBanco, p_intIdConexao)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
