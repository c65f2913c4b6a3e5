''' <summary>
''' Chooses the billing repository by the type of the configured database.
''' </summary>
Friend Class facFaturamento

    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As IFaturamento
        Try
            Dim objDados As New BancoDados.Dados
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                Return New repFaturamento_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                Return New repFaturamento_Oracle
            End If
            Return New repFaturamento_SqlServer
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
