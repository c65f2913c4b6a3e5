''' <summary>
''' Chooses the cash-movement repository by the type of the configured database.
''' </summary>
Friend Class facMovimentacaoCaixa

    Private Sub New()
    End Sub

    ''' <summary>
    ''' A new BancoDados.Dados is read on each call. MySql and Oracle get their own repository, and
    ''' any other database type falls back to the SQL Server one.
    ''' </summary>
    Public Shared Function fnConstruir() As IMovimentacaoCaixa
        Try
            Dim objDados As New BancoDados.Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                Return New repMovimentacaoCaixa.repMovimentoCaixa_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                Return New repMovimentacaoCaixa.repMovimentoCaixa_Oracle
            End If
            Return New repMovimentacaoCaixa.repMovimentoCaixa_SqlServer
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
