Option Strict On
Option Explicit On
Friend Class facMotivoCancelamento
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Shared and overwritten by every fnConstruir call, so it holds only the last Dados created.
    ''' </summary>
    Private Shared objDados As BancoDados.Dados

    Public Shared Function fnConstruir() As IMotivoCancelamento
        Dim objRetorno As IMotivoCancelamento = Nothing

        Try

            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                objRetorno = New repMotivoCancelamento_SqlServer
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                objRetorno = New repMotivoCancelamento_MySql
            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                objRetorno = New repMotivoCancelamento_Oracle
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

        Return objRetorno
    End Function

End Class
