''' <summary>
''' Builds the ITBFOR repository. Only the SQL Server one implements ITBFOR (RepTBFOR_MySql and
''' RepTBFOR_Oracle throw), so it is the one built.
''' </summary>
Public Class FacTBFOR

#Region "Método Construtor"

    Private Sub New()

    End Sub

#End Region

#Region "Métodos Estáticos"

    Friend Shared Function fnConstruir() As ITBFOR
        Try
            Return New RepTBFOR_SqlServer()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Friend Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As ITBFOR
        Try
            Return New RepTBFOR_SqlServer(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, BancoDados.Dados.enmTipoBanco.SqlServer, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
