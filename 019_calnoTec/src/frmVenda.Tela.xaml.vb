Imports System.Windows
Imports System.Windows.Controls
Imports Configuracao
Imports sa_cad_Produto
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_glo_MenuElroro
Imports sa_pdv_PDV
Imports sa_pdv_Recebimento

''' <summary>
''' The sale screen's construction, its modes and the routines its pieces call: starting, totalling, cancelling and
''' clearing the note, finding and adding products, item selection (discount, cancellation), payment, keypad, menus.
''' </summary>
Partial Public Class frmVenda
    Inherits UserControl

    Private objTelaSelecao As uscSelecaoItem
    Private objTeclado As wpfTecladoNumerico
    Private frmTeclado As frmTecladoNumerico

#Region "Construtor"

    ''' <summary>The sale of the terminal taken (p_objNegPdv.PdvSelecionado), for Config.Empresa and Config.Usuario.</summary>
    Public Sub New(ByVal p_objNegPdv As negPDV)
        Try
            InitializeComponent()

            objNegPdv = p_objNegPdv
            objNegocio = New negNFCE(Config.Empresa, Config.Usuario)
            objNegocioProduto = New negProduto(Config.Empresa, Config.Usuario)
            ' A note reopened already paid ends its card transactions on emission without passing through the payment.
            objNegRecebimento = New negRecebimento(1)
            StrCaminhoLogo = ""
            Dim strLogotipo As String = New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario).fnConsultaLogotipo(Config.Empresa)
            If strLogotipo <> "" Then
                StrCaminhoLogo = IO.Path.Combine(IO.Path.GetPathRoot(Environment.CurrentDirectory), "Elroro", "Fotos", strLogotipo)
            End If

            objNota = New basNFCEExtendida
            objListaItens = New List(Of uscTarjaProduto)
            objListaDescontos = New List(Of uscTarjaDesconto)
            objTarjaRecebimentos = New List(Of uscTarjaPagamento)
            objTarjaRecebimentoLinha = New uscTarjaVazia
            strUm = If(Config.IN_QuantidadeFracionada, "1,000", "1")
            txtQuantidade.Text = strUm
            blnContingencia = False
            enmModoTela = enm_ModoTela.Codigo
        Catch ex As Exception
            Throw New Exception("Erro ao criar a tela de venda.", ex)
        End Try
    End Sub

#End Region

#Region "Eventos das telas abertas"

    Private Sub objTelaRecebimento_evConfirmar(ByVal p_objRetorno As clsRecebimentoRetorno) Handles objTelaRecebimento.evConfirmar
        Try
            sbConfirmaRecebimento(p_objRetorno)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub objTelaRecebimento_evCancelar() Handles objTelaRecebimento.evCancelar
        Try
            sbCancelarRecebimento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub objTelaPedido_evRetorno(ByVal objDocumentoSelecionado As sa_log_Documento.basDocumentoExtendido) Handles objTelaPedido.evRetorno
        Try
            sbCapturarPedido()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub objTelaPedido_evFecharTela() Handles objTelaPedido.evFecharTela
        Try
            sbFecharPedido()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub objMenu_Click(ByVal sender As Object, ByVal e As BotaoBlocoClickEventArgs)
        Try
            sbExecutaMenu(CType(sender.Tag, basMenusNFCE).Acao)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>An item's strip asks for its cancellation (double click or touch): asked first, in code entry only.</summary>
    Private Sub evCancelarItem(ByVal sender As Object)
        Try
            If enmModoTela = enm_ModoTela.Codigo AndAlso CType(sender, uscTarjaProduto).Item.Status.Trim.ToUpper = "OK" AndAlso
               MostraMsg.sbMsgSimNao("Deseja cancelar o item " & CType(sender, uscTarjaProduto).Item.Sequencia & "?", "NFCE", 1) = MsgBoxResult.Yes Then
                sbFinalizarCancelamento(sender)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Modo da tela"

    ''' <summary>
    ''' Puts the screen in a mode: code entry, quantity or price edit take the keyboard in their box; the other modes
    ''' (waiting, order captured, paid, emitted) take none. With p_blnGravar the note keeps the mode (StatusTela).
    ''' </summary>
    Private Sub sbMudaModoTela(ByVal p_enmModoTela As enm_ModoTela, ByVal p_blnGravar As Boolean)
        Try
            enmModoTela = p_enmModoTela
            If p_blnGravar AndAlso objNota IsNot Nothing Then
                objNota.StatusTela = p_enmModoTela
            End If

            grdCodigoProduto.Background = If(p_enmModoTela = enm_ModoTela.Codigo, System.Windows.Media.Brushes.LightBlue, System.Windows.Media.Brushes.Transparent)
            grdValorProduto.Background = If(p_enmModoTela = enm_ModoTela.Preco, System.Windows.Media.Brushes.LightBlue, System.Windows.Media.Brushes.Transparent)
            txtValor.IsReadOnly = p_enmModoTela <> enm_ModoTela.Preco

            Select Case p_enmModoTela
                Case enm_ModoTela.Codigo
                    txtCodigo.Focus()
                Case enm_ModoTela.Quantidade
                    txtQuantidade.Focus()
                Case enm_ModoTela.Preco
                    txtValor.Focus()
            End Select
        Catch ex As Exception
            Throw New Exception("Erro ao mudar o modo da tela.", ex)
        End Try
    End Sub

    ''' <summary>A new, empty sale: no note, no items, payments or change shown, entry boxes blank, code entry.</summary>
    Private Sub sbLimparTela()
        Try
            objNota = New basNFCEExtendida
            objListaItens.Clear()
            objListaDescontos.Clear()
            objTarjaRecebimentos = New List(Of uscTarjaPagamento)
            stkItens.Children.Clear()
            If objTotalTroco IsNot Nothing Then
                grdDescricao.Children.Remove(objTotalTroco)
                objTotalTroco = Nothing
            End If
            txtDescricao.Visibility = Visibility.Visible
            txtDescricao.Text = ""
            txtCodigo.Text = ""
            txtQuantidade.Text = strUm
            txtValor.Text = "0,00"
            lblTotal.Content = Globais.fnFormataValorMonetario(0, 2, True, False)
            lblCliente.Content = "Não informado"
            lblVendedor.Content = "Não informado"
            blnCapturaFeita = False
            blnSetaProduto = False
            sbMudaModoTela(enm_ModoTela.Codigo, False)
        Catch ex As Exception
            Throw New Exception("Erro ao limpar a tela.", ex)
        End Try
    End Sub

#End Region

#Region "Nota"

    ''' <summary>Opens the note of the terminal (negNFCE.fnIniciaNota) for its first item, under the note's header strip.</summary>
    Private Sub sbIniciaNota()
        Try
            If objNota Is Nothing OrElse objNota.Id = 0 Then
                objNota = objNegocio.fnIniciaNota(objNegPdv.PdvSelecionado.Numeropdv)

                Dim objNegTipoMovimentoNota As New sa_cad_TipoMovimento.negTipoMovimento(Config.Empresa, Config.Usuario)
                objTipoMovimento = objNegTipoMovimentoNota.fnConsultaTipoMovimentoExtendido(Config.Empresa, objNota.Tipomovimento)
                objNegTipoMovimentoNota.Dispose()

                stkItens.Children.Clear()
                stkItens.Children.Add(New uscTarjaCabecalho(StrCaminhoLogo, objNegocio.Empresa) With {.Margin = New Thickness(0)})
                stkItens.Children.Add(New uscTarjaVazia With {.Margin = New Thickness(0)})
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao iniciar a nota.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The note's totals from its items not cancelled: products (gross), discounts, surcharges and the total to pay (the
    ''' items' final values); kept in the note's header and shown.
    ''' </summary>
    Private Sub sbCalculaNota()
        Try
            Dim lstItens As List(Of basNFCEITEM) = objNota.Itens.FindAll(Function(Item) Item.Status.Trim.ToUpper = "OK")
            objNota.Valorprodutos = Globais.fnArredondar(lstItens.Sum(Function(Item) Item.Valortotal), 2)
            objNota.ValorBruto = objNota.Valorprodutos
            objNota.Valordesconto = Globais.fnArredondar(lstItens.Sum(Function(Item) Item.Valordesconto), 2)
            objNota.Valoracrescimo = Globais.fnArredondar(lstItens.Sum(Function(Item) Item.Valoracrescimos), 2)
            objNota.Valortotal = Globais.fnArredondar(lstItens.Sum(Function(Item) Item.Valorfinal), 2)
            If objNota.Id <> 0 Then
                objNegocio.sbAlterar(objNota)
            End If
            lblTotal.Content = Globais.fnFormataValorMonetario(objNota.Valortotal, 2, True, False)
        Catch ex As Exception
            Throw New Exception("Erro ao calcular a nota.", ex)
        End Try
    End Sub

    ''' <summary>Cancels the note in progress (negNFCE.fnCancelarNFCE), asking first when p_blnConfirmar, and clears the screen.</summary>
    Private Sub sbCancelarNota(ByVal p_blnConfirmar As Boolean)
        Try
            If objNota Is Nothing OrElse objNota.Id = 0 Then Exit Sub
            If p_blnConfirmar AndAlso MostraMsg.sbMsgSimNao("Deseja cancelar a NFC-e atual?", "NFCE", 1) <> MsgBoxResult.Yes Then Exit Sub

            objNegocio.fnCancelarNFCE(objNota.Empresa, objNota.Id, objNota.Numeropdv)
            sbLimparTela()
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar a nota.", ex)
        End Try
    End Sub

    ''' <summary>The notes this terminal left open (negNFCE.fnBuscarAbertos) are cancelled when the screen loads.</summary>
    Private Sub sbCancelarAbertos()
        Try
            For Each objAberta As basNFCE In objNegocio.fnBuscarAbertos(objNegPdv.PdvSelecionado.Numeropdv)
                objNegocio.fnCancelarNFCE(objAberta.Empresa, objAberta.Id, objAberta.Numeropdv)
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar as notas abertas.", ex)
        End Try
    End Sub

#End Region

#Region "Produtos"

    ''' <summary>
    ''' Finds the product of the code typed and adds it. A 13-digit scale label ("2", the item's 5 digits, 6 digits of
    ''' price in cents or weight in grams as IN_LerPesoPrecoBalanca says, the check digit) gives the item and its price or
    ''' weight.
    ''' </summary>
    Private Sub sbBuscaProduto(ByVal p_strCodigo As String)
        Try
            Dim strCodigo As String = p_strCodigo.Trim
            If enmModoTela = enm_ModoTela.EmissaoConcluida Then
                sbLimparTela()
            End If
            If enmModoTela <> enm_ModoTela.Codigo OrElse strCodigo = "" Then Exit Sub
            txtCodigo.Text = strCodigo

            dblPrecoBarra = 0
            dblPesoBarra = 0
            If strCodigo.Length = 13 AndAlso strCodigo.StartsWith("2") AndAlso (Config.IN_LerPesoPrecoBalanca = "PRECO" OrElse Config.IN_LerPesoPrecoBalanca = "PESO") Then
                dblPrecoBarra = CDbl(strCodigo.Substring(6, 6)) / 100
                dblPesoBarra = CDbl(strCodigo.Substring(6, 6)) / 1000
                strCodigo = strCodigo.Substring(1, 5)
            End If

            Dim objProduto As basProdutoCompleto = objNegocio.fnBuscaEquivalencia(strCodigo)
            If objProduto Is Nothing Then
                txtDescricao.Text = "Produto não encontrado."
                txtCodigo.Text = ""
                Exit Sub
            End If
            objProduto.Naturezaprod = fnBuscaNaturezaProd(objProduto.Equivalencias.First.Codequiv.Trim)
            txtDescricao.Text = objProduto.Dscitem
            sbVerificaEstoqueEIncluiProduto(objProduto)
        Catch ex As Exception
            Throw New Exception("Erro ao buscar o produto.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the product when its stock (Qtditatu) covers the quantity asked for; short of it, only a user allowed to
    ''' sell without stock (CALNOTEC/STKNEG) adds it.
    ''' </summary>
    Private Sub sbVerificaEstoqueEIncluiProduto(ByVal p_objProduto As basProdutoCompleto)
        Try
            If p_objProduto.Qtditatu < Globais.fnToDbl(txtQuantidade.Text) AndAlso
               Not sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "CALNOTEC", "STKNEG") Then
                MostraMsg.sbMsgOk("Produto sem estoque suficiente (" & p_objProduto.Qtditatu & ").", "NFC-e", ImagemMsg.Alerta)
                txtCodigo.Text = ""
                Exit Sub
            End If
            sbIncluirProduto(p_objProduto)
        Catch ex As Exception
            Throw New Exception("Erro ao verificar o estoque.", ex)
        End Try
    End Sub

    ''' <summary>A fractional quantity is typed as digits that fill three decimals from the right ("1" gives 0,001).</summary>
    Private Sub sbTrataEntradaNumerica(ByVal p_objTextBox As System.Windows.Controls.TextBox)
        Try
            Dim strEntrada As String = p_objTextBox.Text.Replace(",", "")
            If Not IsNumeric(strEntrada) Then
                p_objTextBox.Text = "0,000"
            ElseIf p_objTextBox.Text.IndexOf(",") < 0 OrElse p_objTextBox.Text.Split(","c)(1).Length <> 3 Then
                p_objTextBox.Text = FormatNumber(CDbl(strEntrada) / 1000, 3, , , TriState.False)
            End If
            p_objTextBox.CaretIndex = p_objTextBox.Text.Length
        Catch ex As Exception
            Throw New Exception("Erro ao tratar a quantidade.", ex)
        End Try
    End Sub

#End Region

#Region "Seleção de item"

    ''' <summary>Opens the item selection (discount, cancellation) in place of the product entry, on the item given.</summary>
    Private Sub sbSelecionarItem(ByVal p_objItem As uscTarjaProduto)
        Try
            If p_objItem Is Nothing OrElse enmModoTela <> enm_ModoTela.Codigo Then Exit Sub

            objTelaSelecao = New uscSelecaoItem(objListaItens, objListaItens.IndexOf(p_objItem))
            AddHandler objTelaSelecao.evFinalizado, AddressOf objTelaSelecao_evFinalizado
            AddHandler objTelaSelecao.evCancelar, AddressOf objTelaSelecao_evCancelar
            AddHandler objTelaSelecao.evDesconto, AddressOf objTelaSelecao_evDesconto
            objTelaSelecao.Margin = New Thickness(2)
            objTelaSelecao.SetValue(Grid.ColumnProperty, 0)

            sbMudaModoTela(enm_ModoTela.Espera, False)
            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Hidden
                End If
            Next
            grdDivisoriaCentral.Children.Add(objTelaSelecao)
            objTelaSelecao.Focus()
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o item.", ex)
        End Try
    End Sub

    ''' <summary>Closes the item selection and gives the product entry back.</summary>
    Private Sub sbFechaSelecao()
        Try
            If objTelaSelecao Is Nothing Then Exit Sub
            grdDivisoriaCentral.Children.Remove(objTelaSelecao)
            For Each objUscC In grdDivisoriaCentral.Children
                If objUscC.GetValue(Grid.ColumnProperty) = 0 And objUscC.GetValue(Grid.RowProperty) = 0 Then
                    objUscC.Visibility = Visibility.Visible
                End If
            Next
            objTelaSelecao = Nothing
            sbMudaModoTela(enm_ModoTela.Codigo, True)
        Catch ex As Exception
            Throw New Exception("Erro ao fechar a seleção.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The discount on the item chosen (frmDesconto checks the limits): its final value drops by it, the item is saved,
    ''' its discount strip follows it and the note is totalled again.
    ''' </summary>
    Private Sub sbFinalizarDesconto(ByVal p_objItem As uscTarjaProduto)
        Try
            Dim frmNovo As New frmDesconto(objNegocio, objNota, p_objItem.Item)
            If frmNovo.ShowDialog() = True AndAlso frmNovo.ValorDesconto > 0 Then
                p_objItem.Item.Valordesconto = Globais.fnArredondar(frmNovo.ValorDesconto, 2)
                p_objItem.Item.Valorfinal = Globais.fnArredondar(p_objItem.Item.Valortotal - p_objItem.Item.Valordesconto + p_objItem.Item.Valoracrescimos, 2)
                objNegocio.sbAtualizaItem(p_objItem.Item)
                p_objItem.sbRefresh()

                Dim objTarjaDesconto As uscTarjaDesconto = objListaDescontos.Find(Function(Tarja) Tarja.Item Is p_objItem.Item)
                If objTarjaDesconto IsNot Nothing Then
                    objTarjaDesconto.sbRefresh()
                Else
                    objTarjaDesconto = New uscTarjaDesconto(p_objItem.Item)
                    objListaDescontos.Add(objTarjaDesconto)
                    stkItens.Children.Insert(stkItens.Children.IndexOf(p_objItem) + 1, objTarjaDesconto)
                End If
                sbCalculaNota()
            End If
            sbFechaSelecao()
        Catch ex As Exception
            Throw New Exception("Erro ao dar desconto no item.", ex)
        End Try
    End Sub

    ''' <summary>Cancels the item chosen: it stays on the note as "CANC", out of its totals.</summary>
    Private Sub sbFinalizarCancelamento(ByVal p_objItem As uscTarjaProduto)
        Try
            p_objItem.Item.Status = "CANC"
            objNegocio.sbAtualizaItem(p_objItem.Item)
            p_objItem.sbRefresh()
            sbCalculaNota()
            sbFechaSelecao()
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar o item.", ex)
        End Try
    End Sub

#End Region

#Region "Recebimento"

    ''' <summary>
    ''' The note is paid: it keeps the till's movements of its payment (negRecebimento.fnReceber) and their cash, is
    ''' marked paid, and each payment is shown under its items.
    ''' </summary>
    Private Sub sbMarcaRecebimento(ByVal p_objRecebimento As clsRecebimentoRetorno)
        Try
            objNota.Id_caixa = p_objRecebimento.IdCaixa
            objNota.Transacoes = p_objRecebimento.Transacoes
            objNota.Status = enm_StatusNFCE.PagamentoConfirmado
            For Each objTransacao As basCaixa In objNota.Transacoes
                objTarjaRecebimentos.Add(New uscTarjaPagamento(objTransacao.Descricao, objTransacao.Valortransacao))
                stkItens.Children.Add(objTarjaRecebimentos.Last)
            Next
            scrItens.ScrollToEnd()
        Catch ex As Exception
            Throw New Exception("Erro ao marcar o recebimento.", ex)
        End Try
    End Sub

    ''' <summary>No card terminal (TEF) is joined to this point of sale: its administrative functions are not available.</summary>
    Private Sub sbFuncoesAdministrativasTEF()
        MostraMsg.sbMsgOk("Nenhum TEF configurado neste PDV.", "NFC-e", ImagemMsg.Informacao)
    End Sub

    ''' <summary>Opens the cash drawer through the receipt printer (IN_PortaImpressoraNFCE).</summary>
    Private Sub sbAbreGaveta()
        Try
            Dim objPrint As New Impressao.basImpressaoTermica
            objPrint.Valores = New List(Of Impressao.basValorTermica) From {New Impressao.basValorTermica With {.Gaveta = True}}
            objPrint.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, Impressao.negTermica.enm_TipoTermica.bematech)
        Catch ex As Exception
            Throw New Exception("Erro ao abrir a gaveta.", ex)
        End Try
    End Sub

#End Region

#Region "Teclado"

    ''' <summary>The on-screen keypad, for the code box, while it is open.</summary>
    Private Sub sbMostraTeclado()
        Try
            If frmTeclado IsNot Nothing Then Exit Sub
            objTeclado = New wpfTecladoNumerico With {.ComponenteAlvo = txtCodigo}
            AddHandler objTeclado.evOk, AddressOf objTeclado_Ok
            AddHandler objTeclado.evCancelar, AddressOf objTeclado_evCancelar
            frmTeclado = New frmTecladoNumerico
            frmTeclado.TelaCentro.Children.Add(objTeclado)
            frmTeclado.ShowDialog()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar teclado numérico.", ex)
        End Try
    End Sub

    Private Sub sbFechaTeclado()
        Try
            If frmTeclado IsNot Nothing Then
                frmTeclado.Close()
                objTeclado = Nothing
                frmTeclado = Nothing
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao fechar teclado numérico.", ex)
        End Try
    End Sub

#End Region

#Region "Menus"

    ''' <summary>The point of sale's internal menus (frmMenu); the one chosen runs as the screen's own.</summary>
    Private Sub sbAbreMenu()
        Try
            Dim frmNovo As New frmMenu(objNegocio)
            AddHandler frmNovo.evMenuAcionado, Sub(sender As Object, strAcao As String) sbExecutaMenu(strAcao)
            frmNovo.ShowDialog()
        Catch ex As Exception
            Throw New Exception("Erro ao abrir o menu.", ex)
        End Try
    End Sub

    Private Sub sbConfiguracao()
        Try
            negNFCE.sbAbreTelaConfiguracao(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao abrir a configuração.", ex)
        End Try
    End Sub

    ''' <summary>The cash movement report of the terminal, for the dates and shifts chosen (frmFiltroRelatorioMovimentacao).</summary>
    Private Sub sbRelatorioMovimentacao()
        Try
            Dim frmFiltro As New frmFiltroRelatorioMovimentacao
            If frmFiltro.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                objNegocio.sbRelatorioMovimentacao(frmFiltro.DataInicio, frmFiltro.DataFinal, objNegPdv.PdvSelecionado.Numeropdv, StrCaminhoLogo, frmFiltro.TurnoInicial, frmFiltro.TurnoFinal)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao imprimir a movimentação.", ex)
        End Try
    End Sub

    ''' <summary>The cash closing report of the terminal, for the dates and shifts chosen (frmFiltroRelatorioMovimentacao).</summary>
    Private Sub sbRelatorioFechamentoCaixa()
        Try
            Dim frmFiltro As New frmFiltroRelatorioMovimentacao
            If frmFiltro.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                objNegocio.sbRelatorioFechamentoCaixa(frmFiltro.DataInicio, frmFiltro.DataFinal, objNegPdv.PdvSelecionado.Numeropdv, StrCaminhoLogo, frmFiltro.TurnoInicial, frmFiltro.TurnoFinal)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao imprimir o fechamento de caixa.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaves the sale screen: notes held in contingency are offered for sending first; a note rung up but not paid is
    ''' parked as awaiting payment, another note in progress is cancelled when the user agrees.
    ''' </summary>
    Private Sub sbSair()
        Try
            If fnVerificaExisteNotasContingencia() Then Exit Sub
            sbPagamentoPendente()
            If objNota IsNot Nothing AndAlso objNota.Id <> 0 AndAlso enmModoTela <> enm_ModoTela.EmissaoConcluida Then
                If MostraMsg.sbMsgSimNao("A NFC-e atual será cancelada, deseja realmente sair?", "NFCE", 1) <> MsgBoxResult.Yes Then Exit Sub
                sbCancelarNota(False)
            End If
            RaiseEvent evBtnSair()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

End Class
