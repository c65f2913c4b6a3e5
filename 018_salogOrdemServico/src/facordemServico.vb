' Returns the service-order repository matching the database type read from a new Dados object,
' choosing among the SQL Server, MySQL and Oracle classes; any other type leaves the result
' Nothing.
Imports BancoDados

Friend Class facordemServico
    ''' <summary>
    ''' Shared by all callers and threads, unlike the thread-static field in the cost-centre
    ''' factory.
    ''' </summary>
    Private Shared objDados As Dados
    Private Sub New()
    End Sub
    Shared Function fnConstruir() As IordemServico
        Dim result As IordemServico = Nothing
        Try
            objDados = New Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                result = New repordemServico_SqlServer
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                result = New repordemServico_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                result = New repordemServico_Oracle
            End If
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
End Class
