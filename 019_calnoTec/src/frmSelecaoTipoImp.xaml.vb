' Lets the user pick a print type and returns it through DialogResult: the complete button gives
' True and the simple button gives False. Any error is shown to the configured user instead of
' propagating.
Imports sa_glo_Componentes

Class frmSelecaoTipoImp

    Private Sub btnCompleta_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCompleta.Click
        Try
            Call sbsair(True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSimples_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnSimples.Click
        Try
            Call sbsair(False)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbsair(p_blnCompleta As Boolean)
        'método responsávele por fechar a janela e retornar o tipo de impressão escolhido pelo usuário
        Try
            ' ShowDialog passes this value back to the caller, so True means complete printing and
            ' False means simple printing.
            Me.DialogResult = p_blnCompleta

            Call Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

End Class
