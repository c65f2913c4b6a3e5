' Picks the service-order history repository for SQL Server, MySQL or Oracle from the type in a
' new Dados object, and returns Nothing for any other type; errors raised while reading Dados
' reach the caller.
Imports BancoDados
Imports sa_log_Documento

Friend Class facordemServicoHistorico
    Private Shared objDados As Dados
    Private Sub New()
    End Sub
    Shared Function fnConstruir() As IordemServicoHistorico
        ' Starts as Nothing, so an unmatched type falls through to the final Return.
        Dim result As IordemServicoHistorico = Nothing
        Try
            objDados = New Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                result = New repordemServicoHistorico_SqlServer
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                result = New repordemServicoHistorico_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                result = New repordemServicoHistorico_Oracle
            End If
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function
End Class
