' Connects the product register screen's keyboard shortcuts, toolbar buttons, menu items and field
' events to the frmCadastro action methods such as sbSalvar, sbPesquisar and sbNavegar. Many
' actions can be reached in three ways: a shortcut in frmCadastro_KeyDown, a toolbar button and a
' menu item. Each route only forwards to the same action method, so a change in behaviour belongs
' in that method, not in the handlers. The field handlers select text on focus, filter keys in the
' numeric boxes and commit the promotion dates through objDataBiding.
Imports sa_glo_FuncoesGlobais
Imports sa_glo_QtdRegTabelas
Imports sa_glo_Componentes

Partial Public Class frmCadastro
    Inherits System.Windows.Forms.Form


#Region "Variáveis de Escopo da Classe"

#End Region

#Region "Eventos da Tela"

    ''' <summary>
    ''' This form-level handler receives keys typed inside child controls only while the form's
    ''' KeyPreview is on. Each branch compares Modifiers with "=", so a chord with an extra
    ''' modifier, such as Ctrl+Shift+S, matches no branch and does nothing.
    ''' </summary>
    Private Sub frmCadastro_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Every handler on this screen catches its own exception and reports it through
        ' MostraMsg.sbMsgErro with the current user. An error in one action then ends that action
        ' but leaves the form open.
        Try
            ' The ElseIf chain stops at the first match, but every key and modifier pair appears
            ' only once, so branch order is free; adding a repeated pair would leave the later
            ' branch unreachable.
            If e.Modifiers = Keys.None And e.KeyCode = Keys.Escape Then
                ' e.Handled is never set, so after any branch runs the key event still goes on to
                ' the focused control.
                sbSair()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.S Then
                sbSair()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.I Then
                sbSalvar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.A Then
                sbSalvar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.E Then
                sbExcluir()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.F4 Then
                sbChamaAssociacaoGarantia()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.G Then
                sbChamaCadastroGrupos()
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F4 Then
                sbChamaCadastroMeta()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.B Then
                sbChamaCadastroDistribuicao()
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F9 Then
                sbChamaCadastroProdutoServico()
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F2 Then
                sbChamaCadastroTipoPapel()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.X Then
                sbChamaCadastroPrecoMaximo()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.U Then
                sbChamaCustoPeloFornecedor(False)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.T Then
                sbChamaCustoPeloFornecedor(True)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.D Then
                sbPesquisar(enm_TipoPesquisaProduto.Codigo)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.R Then
                sbPesquisar(enm_TipoPesquisaProduto.Descricao)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.L Then
                sbPesquisar(enm_TipoPesquisaProduto.DescricaoAlt)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.F Then
                sbPesquisar(enm_TipoPesquisaProduto.Referencia)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.Q Then
                sbPesquisar(enm_TipoPesquisaProduto.Equivalencia)
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F11 Then
                sbChamaTelaLote()
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F12 Then
                sbChamaTelaHistoricoLote()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.M Then
                sbNovo()
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F5 Then
                sbCopiar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.N Then
                sbChamaAlteraGondola()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.F7 Then
                sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Inicio)
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F7 Then
                sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Retornar)
            ElseIf e.Modifiers = Keys.None And e.KeyCode = Keys.F8 Then
                sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Avancar)
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.F8 Then
                sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Final)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' If sbCarregaTela throws, the error is reported and Load still returns normally. The form is
    ''' then shown with whatever state loading reached.
    ''' </summary>
    Private Sub frmCadastro_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Selects the whole text when one of these fields gains focus, so typing replaces the old
    ''' value. A new field only gets this behaviour once it is added to the Handles list.
    ''' </summary>
    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescricao.GotFocus, txtDescricaoCentroCusto.GotFocus, txtCentroDeCusto.GotFocus,
                                                                                                 txtQuantidadeBloqueados.GotFocus, txtQuantidadeDanificados.GotFocus, txtQuantidadeAtual.GotFocus,
                                                                                                 txtQuantidadeSaida.GotFocus, txtQuantidadeEntrada.GotFocus, txtQuantidadeAnterior.GotFocus,
                                                                                                 txtCodReferencia.GotFocus, txtGondola.GotFocus, txtCodTicketCar.GotFocus, txtBonificacao.GotFocus,
                                                                                                 txtComissao.GotFocus, txtGarantia.GotFocus, txtMetaProd.GotFocus, txtDescMax.GotFocus,
                                                                                                 txtCodigo.GotFocus, txtMarca.GotFocus, txtDescricaoAlternativa.GotFocus, txtQuantidadeMinima.GotFocus,
                                                                                                 txtPrecoPromocional.GotFocus, txtPrecoVenda.GotFocus, txtABCValor.GotFocus, txtABCVolume.GotFocus, txtObservacao.GotFocus
        ' Errors from the selection are discarded without a message, so focus changes never raise
        ' a dialog.
        Try
            ' sender is the text box that just gained focus, so this one handler serves every
            ' field in its Handles list.
            Call sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Filters keys for whole-number fields. The character fnSoValor returns replaces the typed
    ''' one, so that return value is what reaches the text box. A field listed here and in the
    ''' decimal handler would be filtered twice.
    ''' </summary>
    Private Sub txtNumericosSemVirgula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigo.KeyPress, txtCodReferencia.KeyPress, txtCodTicketCar.KeyPress,
                                                                                                                                   txtGarantia.KeyPress, txtCentroDeCusto.KeyPress
        ' Errors are discarded, and the key then passes through unchanged.
        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same filtering for the price, quantity and percentage fields. These differ from the
    ''' whole-number fields only in the arguments passed to fnSoValor, True and 2 instead of False.
    ''' </summary>
    Private Sub txtNumericosComVirgula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtQuantidadeMinima.KeyPress, txtPrecoPromocional.KeyPress, txtPrecoVenda.KeyPress,
                                                                                                                                  txtBonificacao.KeyPress, txtComissao.KeyPress, txtMetaProd.KeyPress, txtDescMax.KeyPress
        ' Any exception from fnSoValor is dropped here too, leaving the typed character as it was.
        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, True, 2, False)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same sbSair as Escape, Ctrl+S and the Sair menu item.
    ''' </summary>
    Private Sub btnSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' This button is the only route here to sbChamaTelaEquivalencias; there is no shortcut or menu
    ''' item for it.
    ''' </summary>
    Private Sub btnEquivalencias_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEquivalencias.Click
        Try
            sbChamaTelaEquivalencias()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The handler and button are named bntTributacoes as they stand; this is the only route here
    ''' to sbChamaTelaTributacoes.
    ''' </summary>
    Private Sub bntTributacoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bntTributacoes.Click
        Try
            sbChamaTelaTributacoes()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Calls sbCapturaGrupo, not sbChamaCadastroGrupos, which Ctrl+G and the groups menu item open
    ''' instead.
    ''' </summary>
    Private Sub btnGrupo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrupo.Click
        Try
            sbCapturaGrupo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Like the Informações, Compras, Gerencial, Movimentação and Fornecedor buttons below, this
    ''' button has no shortcut or menu item and is the only way here to reach its screen.
    ''' </summary>
    Private Sub btnVendas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVendas.Click
        Try
            sbChamaTelaVendas()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnInformacoes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInformacoes.Click
        Try
            sbChamaTelaInformacoes()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCompras_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCompras.Click
        Try
            sbChamaTelaCompras()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same action as Ctrl+N and the "Alterar gôndola" menu item.
    ''' </summary>
    Private Sub btnAlteraGondoa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlteraGondoa.Click
        Try
            sbChamaAlteraGondola()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnGerencial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGerencial.Click
        Try
            sbChamaTelaGerencial()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaCadastroDistribuicao as Ctrl+B and the distribution menu item.
    ''' </summary>
    Private Sub btnDistribuicao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDistribuicao.Click
        Try
            sbChamaCadastroDistribuicao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnMovimentacao_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMovimentacao.Click
        Try
            sbChamaTelaMovimentacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnFornecedor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFornecedor.Click
        Try
            sbChamaTelaItemFornecedor()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The toolbar search button always searches by code. The other search kinds are reachable only
    ''' through the menu or the Ctrl shortcuts.
    ''' </summary>
    Private Sub btnPesquisa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPesquisa.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.Codigo)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same action as F5 and the "Copiar" menu item.
    ''' </summary>
    Private Sub btnCopiar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopiar.Click
        Try
            sbCopiar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same action as Ctrl+M and the "Limpar/Novo" menu item.
    ''' </summary>
    Private Sub btnNovo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNovo.Click
        Try
            sbNovo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbSalvar as Ctrl+I, Ctrl+A and both the Incluir and Alterar menu items.
    ''' </summary>
    Private Sub btnSalvar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSalvar.Click
        Try
            sbSalvar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' sbCapturaImagem has no shortcut or menu item; this button is its only trigger in this file.
    ''' </summary>
    Private Sub btnFoto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFoto.Click
        Try
            sbCapturaImagem()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#Region "Menu"

    ''' <summary>
    ''' Incluir and Alterar share sbSalvar. Which of the two happens is up to sbSalvar, not to the
    ''' menu item chosen.
    ''' </summary>
    Private Sub IncluirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles IncluirToolStripMenuItem.Click
        Try
            sbSalvar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AlterarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlterarToolStripMenuItem.Click
        Try
            sbSalvar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbExcluir as Ctrl+E.
    ''' </summary>
    Private Sub ExcluirToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExcluirToolStripMenuItem.Click
        Try
            sbExcluir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaAssociacaoGarantia as Ctrl+F4.
    ''' </summary>
    Private Sub AssociaçãoDeServiçosOuGarantiaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssociaçãoDeServiçosOuGarantiaToolStripMenuItem.Click
        Try
            sbChamaAssociacaoGarantia()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Ctrl+G, and unlike the toolbar btnGrupo, which calls sbCapturaGrupo.
    ''' </summary>
    Private Sub CadastroDeGruposToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CadastroDeGruposToolStripMenuItem.Click
        Try
            sbChamaCadastroGrupos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaCadastroMeta as F4 pressed without modifiers.
    ''' </summary>
    Private Sub CadastroDeMetaPorVendedorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CadastroDeMetaPorVendedorToolStripMenuItem.Click
        Try
            sbChamaCadastroMeta()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same as Ctrl+B and btnDistribuicao.
    ''' </summary>
    Private Sub CadastroDeDistribuiçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CadastroDeDistribuiçãoToolStripMenuItem.Click
        Try
            sbChamaCadastroDistribuicao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaCadastroProdutoServico as F9.
    ''' </summary>
    Private Sub CadastroDeProdutoXServiçoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CadastroDeProdutoXServiçoToolStripMenuItem.Click
        Try
            sbChamaCadastroProdutoServico()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaCadastroTipoPapel as F2.
    ''' </summary>
    Private Sub CadastroDeTipoDePapelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CadastroDeTipoDePapelToolStripMenuItem.Click
        Try
            sbChamaCadastroTipoPapel()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Passes False, as Ctrl+U does.
    ''' </summary>
    Private Sub CustoPeloFornecedorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPeloFornecedorToolStripMenuItem.Click
        Try
            sbChamaCustoPeloFornecedor(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Passes True, the same value Ctrl+T sends.
    ''' </summary>
    Private Sub CustoPeloUltimoFornecedorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CustoPeloÚltimoFornecedorToolStripMenuItem.Click
        ' The Handles clause binds CustoPeloÚltimoFornecedorToolStripMenuItem although the method
        ' name drops the accent; the binding follows Handles, not the method name.
        Try
            sbChamaCustoPeloFornecedor(True)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The four navigation items pass the same enm_gloDirecaoNavegacao values as the keys: Inicio
    ''' as Ctrl+F7, Retornar as F7, Avançar as F8 and Final as Ctrl+F8.
    ''' </summary>
    Private Sub InicioToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InicioToolStripMenuItem.Click
        Try
            sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Inicio)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub RetornarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetornarToolStripMenuItem.Click
        Try
            sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Retornar)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AvançarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AvançarToolStripMenuItem.Click
        Try
            sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Avancar)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub FinalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinalToolStripMenuItem.Click
        Try
            sbNavegar(sa_glo_FuncoesGlobais.enm_gloDirecaoNavegacao.Final)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub LimparNovoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LimparNovoToolStripMenuItem.Click
        Try
            sbNovo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub CopiarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopiarToolStripMenuItem.Click
        Try
            sbCopiar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub AlterarGôndolaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AlterarGôndolaToolStripMenuItem.Click
        Try
            sbChamaAlteraGondola()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The five search items match the Ctrl keys: Código Ctrl+D, Descrição Ctrl+R, Descrição
    ''' alternativa Ctrl+L, Referência Ctrl+F and Equivalência Ctrl+Q.
    ''' </summary>
    Private Sub PorCódigoDoProdutoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PorCódigoDoProdutoToolStripMenuItem.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.Codigo)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub PorDescriçãoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PorDescriçãoToolStripMenuItem.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.Descricao)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub PorDescriçãoAlternativaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PorDescriçãoAlternativaToolStripMenuItem.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.DescricaoAlt)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub PorReferênciaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PorReferênciaToolStripMenuItem.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.Referencia)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub PorCódigoDeEquivalênciaToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PorCódigoDeEquivalênciaToolStripMenuItem.Click
        Try
            sbPesquisar(enm_TipoPesquisaProduto.Equivalencia)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaTelaLote as F11.
    ''' </summary>
    Private Sub ExivirInformaçõesAtuaisDosLotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExivirInformaçõesAtuaisDosLotesToolStripMenuItem.Click
        Try
            sbChamaTelaLote()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbChamaTelaHistoricoLote as F12; the item name is spelled as it stands.
    ''' </summary>
    Private Sub ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem.Click
        Try
            sbChamaTelaHistoricoLote()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Same sbSair as Escape, Ctrl+S and btnSair.
    ''' </summary>
    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region


#Region "NumericUpDown"

    ''' <summary>
    ''' Validating runs before focus leaves either promotion date picker. EndEdit pushes the pending
    ''' edit of the current item from the BindingSource into its data source, so the dates are
    ''' stored before another field or action runs. When objDataBiding is still Nothing, the commit
    ''' is skipped.
    ''' </summary>
    Private Sub dtpDatas_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dtpDataInicioPromocao.Validating, dtpDataFinalPromocao.Validating
        Try
            If objDataBiding IsNot Nothing Then objDataBiding.EndEdit()
        Catch ex As Exception
            ' An EndEdit failure is reported, but e.Cancel stays False, so focus still leaves the
            ' date picker.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#End Region

End Class
