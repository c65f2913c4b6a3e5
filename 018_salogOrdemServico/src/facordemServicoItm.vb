' Creates the service-order item repository for the configured database type, read from a new
' Dados object on each call; SQL Server, MySQL and Oracle each map to their own class, and other
' types yield Nothing.
Imports BancoDados

Friend Class facordemServicoItm
    Private Shared objDados As Dados
    Private Sub New()
    End Sub

    Shared Function fnConstruir() As IordemServicoItm
        Dim result As IordemServicoItm = Nothing
        Try
            objDados = New Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                result = New repordemServicoItm_SqlServer()
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                result = New repordemServicoItm_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                result = New repordemServicoItm_Oracle
            End If
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try
        Return result
    End Function

End Class
