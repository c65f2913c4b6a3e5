' Implements the sale screen's selection actions: permission-gated cash supply and withdrawal
' dialogs, picking the customer and seller for the open note, selecting the first live item tile,
' and loading a previously issued note from the NFC-e query dialog. The shared state is objNota
' (the current note), objNegocio and objNegPdv (the note and PDV business objects), and the item
' and payment tile lists that feed the stkItens panel. sbAbreConsultaNFCE is the main path. It may
' cancel the open note and clear the screen. It then rebuilds the chosen note, persists it,
' redraws its items and payments, and switches the screen mode through sbMudaModoTela. Every
' method rethrows its errors to the caller, and sbAbreConsultaNFCE wraps them in its own message.
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_glo_Componentes
Imports sa_glo_MenuElroro
Imports sa_glo_FuncoesGlobais
Imports Configuracao.Config
Imports sa_seg_Seguranca
Imports sa_pdv_PDV
Imports Newtonsoft.Json
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography
Imports System.Windows
Imports System.Windows.Controls

Imports sa_cad_Empresa
Imports sa_cad_Cliente
Imports System.Drawing
Imports sa_cad_fornecedor
Imports sa_cad_CFOP
Imports System.Data.SqlClient
Imports BancoDados.DBConexao
Imports System.ServiceModel
Imports sa_cad_CadastroGeral
Imports sa_cad_Vendedor
Imports sa_pdv_Recebimento

Partial Public Class frmVenda
    Inherits UserControl

#Region "Constantes"

#End Region

#Region "Atributos"

#End Region

#Region " Eventos "

#End Region

#Region " Controles "

#End Region

#Region " Propriedades "
#End Region

#Region " Objetos "

#End Region

#Region " Metodos Privados "

    ''' <summary>
    ''' Opens the cash supply screen only in code-entry mode and only for users holding "SUPRI" on
    ''' CALNOTEC.
    ''' </summary>
    Private Sub sbSuprimento()
        ' The Finally always closes the wait message, whether permission is denied, the dialog
        ' closes or an exception escapes.
        Try
            ' Outside code-entry mode the call does nothing and shows no message.
            If enmModoTela = enm_ModoTela.Codigo Then
                If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALNOTEC", "SUPRI") Then
                    ' The dialog is bound to the currently selected PDV's number and shift, so
                    ' objNegPdv.PdvSelecionado must be set before this runs.
                    Dim frmNovo As New frmSuprimento(objNegPdv.PdvSelecionado.Numeropdv, objNegPdv.PdvSelecionado.Turno, StrCaminhoLogo, objNegocio.Empresa)
                    frmNovo.ShowDialog()
                Else
                    MostraMsg.sbMsgOk("Usuário sem permissão.", "NFC-e", ImagemMsg.Erro)
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the cash withdrawal screen only in code-entry mode and only for users holding "SANG"
    ''' on CALNOTEC.
    ''' </summary>
    Private Sub sbSangria()
        Try
            ' Same gating as sbSuprimento: nothing happens outside code-entry mode.
            If enmModoTela = enm_ModoTela.Codigo Then
                If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Empresa, Usuario, "CALNOTEC", "SANG") Then
                    ' The current moment is passed through fnConverterData as the withdrawal date,
                    ' together with the selected PDV's number and shift.
                    Dim frmNovo As New frmSangria(objNegPdv.PdvSelecionado.Numeropdv, objNegPdv.PdvSelecionado.Turno, fnConverterData(Now), False, StrCaminhoLogo, objNegocio.Empresa, False)
                    frmNovo.ShowDialog()
                Else
                    MostraMsg.sbMsgOk("Usuário sem permissão.", "NFC-e", ImagemMsg.Erro)
                End If
            End If

        Catch ex As Exception
            Throw ex
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    ''' <summary>
    ''' Selects the first item tile whose item status, trimmed and upper-cased, is "OK". With an
    ''' empty list nothing is called. If no tile matches, List.Find returns Nothing, and that
    ''' Nothing is what sbSelecionarItem receives.
    ''' </summary>
    Private Sub sbSelecionarLista()

        Try

            If objListaItens.Count > 0 Then

                sbSelecionarItem(objListaItens.Find(Function(Item) Item.Item.Status.Trim.ToUpper = "OK"))

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sets the customer of the open note, and does nothing unless objNota exists and has a nonzero
    ''' Id. With no CPF/CNPJ the capture screen is opened. Otherwise the first register match for
    ''' the document is used.
    ''' </summary>
    Private Sub sbSelecionarCliente(Optional p_strCpfCnpj As String = "")

        Dim objNegCliente As New negCliente(Empresa, Usuario)
        Dim objCliente As basCliente

        Try

            If Not objNota Is Nothing Then

                If objNota.Id <> 0 Then

                    ' An empty argument means interactive capture; any other value is treated as a
                    ' document number to look up.
                    If p_strCpfCnpj = "" Then

                        objCliente = objNegCliente.fnChamarTelaCaptura(Empresa, Usuario)

                    Else

                        objCliente = objNegCliente.fnConsultaCPFCNPJ(Empresa, p_strCpfCnpj).FirstOrDefault

                    End If

                    ' A found customer replaces the note's customer code and the label shows "code
                    ' - trade name". The note's CPFCNPJ is left untouched on this path.
                    If Not objCliente Is Nothing Then

                        objNota.Cliente = objCliente.Codcliente
                        Me.lblCliente.Content = objCliente.Codcliente & " - " & objCliente.Nomefant

                    Else ' se for nulo, não encontrou nenhum cliente

                        ' Without a match the note falls back to the configured walk-in customer
                        ' code. CInt fails if that setting is not numeric.
                        objNota.Cliente = CInt(IN_ClienteAvulsoNFCE) ' define como não informado

                        ' Example: sbSelecionarCliente("12345678901") with no register match gives
                        ' Cliente = walk-in code, CPFCNPJ = "12345678901", and a formatted label.
                        ' A cancelled capture screen gives the walk-in code and "Não informado".
                        If p_strCpfCnpj = "" Then

                            Me.lblCliente.Content = "Não informado"

                        Else

                            objNota.CPFCNPJ = p_strCpfCnpj
                            Me.lblCliente.Content = fnFormataCPFouCNPJ(p_strCpfCnpj)

                        End If

                    End If

                End If

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Sets the seller of the open note from the seller query screen. It is skipped when there is
    ''' no note or its Id is 0. Closing the screen without a choice clears the seller and shows "Não
    ''' informado".
    ''' </summary>
    Private Sub sbSelecionarVendedor()

        Dim objVendedor As basVendedor

        Try

            If Not objNota Is Nothing Then

                If objNota.Id <> 0 Then

                    objVendedor = negVendedor.fnChamaTelaConsulta(Empresa, Usuario, True)

                    If Not objVendedor Is Nothing Then

                        objNota.Vendedor = objVendedor.Codvend
                        Me.lblVendedor.Content = objVendedor.Codvend & " - " & objVendedor.Nome

                    Else ' se for nulo

                        objNota.Vendedor = Nothing
                        Me.lblVendedor.Content = "Não informado"

                    End If

                End If

            End If

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Loads a note picked in the NFC-e query dialog into this screen. Any open note is cancelled
    ''' first, with the user's confirmation. Status decides the path: an Olive-status note is
    ''' reopened on this PDV with its surcharge turned into tip items; an Ok or Cancelado note is
    ''' copied into a brand new note; any other note becomes the current note as it is.
    ''' </summary>
    Private Sub sbAbreConsultaNFCE()

        Try

            ' Used only on the copy path to persist each copied item under the new note.
            Dim objNegocioNFCEItem As New negNFCEITEM(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim frmNovo As New frmConsultaNFCE(objNegocio, StrCaminhoLogo, objNegPdv)
            Dim blnConfirmado As Boolean = False
            Dim objCadCliente As basCliente
            Dim objVendedor As basVendedor
            Dim objRecebimento As negCAIXA

            frmNovo.txtChaveNFCE.Focus()
            ' Only an OK result loads anything. Any other result skips straight to the
            ' movement-type check at the end.
            If frmNovo.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                If Not objNota Is Nothing AndAlso objNota.Id <> 0 Then

                    ' The prompt says NF-e or NFC-e depending on whether the open note's Modelo is
                    ' "65". Answering No leaves blnConfirmado False, so nothing is loaded and the
                    ' open note is kept.
                    If MostraMsg.sbMsgSimNao("Atençao a " & If(objNota.Modelo.Trim() = "65", "NFC-e", "NF-e") & " atual será cancelado, deseja realmente iniciar uma nova NFC-e?", "NFCE", 1) = MsgBoxResult.Yes Then

                        sbCancelarNota(False)
                        blnConfirmado = True

                    End If

                Else
                    ' With no open note, or one whose Id is 0, loading proceeds without asking.
                    blnConfirmado = True
                End If

                If blnConfirmado Then

                    ' The screen is cleared before the selected note is read and any tiles are
                    ' rebuilt.
                    sbLimparTela()
                    Dim objNfceDevolucao As basNFCEExtendida = frmNovo.NFCESelecionado

                    ' Reopening: the note becomes Aberto in code-entry mode. Its start date and
                    ' time are restamped as yyyyMMdd and HHmmss strings. Movement type and
                    ' customer are reset to the configured defaults, and shift and PDV are taken
                    ' from the current PDV.
                    If objNfceDevolucao.Status = enm_StatusNFCE.Olive Then
                        objNfceDevolucao.Status = enm_StatusNFCE.Aberto
                        objNfceDevolucao.StatusTela = enm_ModoTela.Codigo
                        objNfceDevolucao.Datainicio = Now.ToString("yyyyMMdd")
                        objNfceDevolucao.Horainicio = Now.ToString("HHmmss")
                        objNfceDevolucao.Tipomovimento = fnToDbl(Configuracao.Config.IN_TpMovNFCE)
                        objNfceDevolucao.Cliente = fnToDbl(Configuracao.Config.IN_ClienteAvulsoNFCE)
                        objNfceDevolucao.Turno = objNegPdv.PdvSelecionado.Turno
                        ' The note's previous PDV number is kept here because sbAlterarPdv
                        ' receives it alongside a copy that already carries the current PDV.
                        Dim strNumeroPDV As Integer = objNfceDevolucao.Numeropdv

                        objNfceDevolucao.Numeropdv = objNegPdv.PdvSelecionado.Numeropdv

                        ' The surcharge is kept locally and cleared on the note, so it is
                        ' re-entered below as tip items instead of as a note-level surcharge.
                        Dim dblValorAcrescimo As Double = objNfceDevolucao.Valoracrescimo
                        objNfceDevolucao.Valoracrescimo = Nothing

                        Dim dblValorDesconto As Double = objNfceDevolucao.Valordesconto

                        objNegocio.sbAlterarPdv(New basNFCE(objNfceDevolucao), strNumeroPDV)

                        ' Every item is marked "OK" before persisting, including items that had
                        ' another status.
                        objNfceDevolucao.Itens.ForEach(Sub(Item As basNFCEITEM)

                                                           Item.Status = "OK"

                                                       End Sub)

                        ' A positive surcharge requires the configured tip product. Without it an
                        ' exception is thrown, wrapped by the outer Catch, and the note is not
                        ' persisted. Each tip item uses the product's first equivalence, unit
                        ' "UN", CFOP 5102, quantity 1 and no discount or surcharge.
                        If dblValorAcrescimo > 0 Then
                            Dim objProduto = objNegocioProduto.fnConsultaItemCompletoEquivUnico(Empresa, IN_ProdutoGorjetaNFCE.Trim.ToUpper)
                            If Not objProduto Is Nothing Then
                                ' The surcharge is measured against Valortotal minus the
                                ' surcharge. Example: Valortotal 110 with surcharge 10 gives
                                ' 10/100 = 0.1, so one item of 10 is added.
                                If (dblValorAcrescimo / (objNfceDevolucao.Valortotal - dblValorAcrescimo)) <= 0.1 Then
                                    objNfceDevolucao.Itens.Add(New basNFCEITEM)
                                    objNfceDevolucao.Itens.Last().Empresa = objNfceDevolucao.Empresa
                                    objNfceDevolucao.Itens.Last().Id_nfce = objNfceDevolucao.Id
                                    objNfceDevolucao.Itens.Last().Status = "OK"
                                    objNfceDevolucao.Itens.Last().Numeropdv = objNfceDevolucao.Numeropdv
                                    objNfceDevolucao.Itens.Last().Codmat = objProduto.Coditem
                                    objNfceDevolucao.Itens.Last().Codequiv = objProduto.Equivalencias.First.Codequiv
                                    objNfceDevolucao.Itens.Last().Tipopreco = objProduto.Equivalencias.First.Tipo
                                    objNfceDevolucao.Itens.Last().Unidade = "UN"
                                    objNfceDevolucao.Itens.Last().Qtdunidade = 1
                                    objNfceDevolucao.Itens.Last().CFOP = "5102"
                                    objNfceDevolucao.Itens.Last().Quantidade = 1
                                    objNfceDevolucao.Itens.Last().Valoracrescimos = 0
                                    objNfceDevolucao.Itens.Last().Valordesconto = 0
                                    objNfceDevolucao.Itens.Last().Valorunitario = dblValorAcrescimo
                                    objNfceDevolucao.Itens.Last().Valortotal = dblValorAcrescimo
                                    objNfceDevolucao.Itens.Last().Valorfinal = dblValorAcrescimo

                                    ' Only an exact ratio of 0.1 is labelled "Gorjeta 10%"; a
                                    ' smaller one, such as 5 on a base of 100, is labelled
                                    ' "Gorjeta".
                                    If (dblValorAcrescimo / (objNfceDevolucao.Valortotal - dblValorAcrescimo)) = 0.1 Then
                                        objNfceDevolucao.Itens.Last().Descricao = "Gorjeta 10%"
                                    Else
                                        objNfceDevolucao.Itens.Last().Descricao = "Gorjeta"
                                    End If

                                    ' Sequence is the item count after the Add, so each tip item
                                    ' is numbered as the last position.
                                    objNfceDevolucao.Itens.Last().Sequencia = objNfceDevolucao.Itens.Count
                                Else
                                    ' Above 10% the surcharge is split. Example: Valortotal 115
                                    ' with surcharge 15 gives a base of 100, so valorExcedeu = 15
                                    ' - 10 = 5 and dblValorAcrescimo becomes 10. That yields a
                                    ' "Gorjeta 10%" item of 10 and a "Gorjeta Excedente" item of
                                    ' 5.
                                    Dim valorExcedeu As Double = dblValorAcrescimo - ((objNfceDevolucao.Valortotal - dblValorAcrescimo) * 0.1)
                                    dblValorAcrescimo = dblValorAcrescimo - valorExcedeu
                                    objNfceDevolucao.Itens.Add(New basNFCEITEM)
                                    objNfceDevolucao.Itens.Last().Empresa = objNfceDevolucao.Empresa
                                    objNfceDevolucao.Itens.Last().Id_nfce = objNfceDevolucao.Id
                                    objNfceDevolucao.Itens.Last().Status = "OK"
                                    objNfceDevolucao.Itens.Last().Numeropdv = objNfceDevolucao.Numeropdv
                                    objNfceDevolucao.Itens.Last().Codmat = objProduto.Coditem
                                    objNfceDevolucao.Itens.Last().Codequiv = objProduto.Equivalencias.First.Codequiv
                                    objNfceDevolucao.Itens.Last().Tipopreco = objProduto.Equivalencias.First.Tipo
                                    objNfceDevolucao.Itens.Last().Unidade = "UN"
                                    objNfceDevolucao.Itens.Last().Qtdunidade = 1
                                    objNfceDevolucao.Itens.Last().CFOP = "5102"
                                    objNfceDevolucao.Itens.Last().Quantidade = 1
                                    objNfceDevolucao.Itens.Last().Valoracrescimos = 0
                                    objNfceDevolucao.Itens.Last().Valordesconto = 0
                                    objNfceDevolucao.Itens.Last().Valorunitario = dblValorAcrescimo
                                    objNfceDevolucao.Itens.Last().Valortotal = dblValorAcrescimo
                                    objNfceDevolucao.Itens.Last().Valorfinal = dblValorAcrescimo

                                    objNfceDevolucao.Itens.Last().Descricao = "Gorjeta 10%"
                                    objNfceDevolucao.Itens.Last().Sequencia = objNfceDevolucao.Itens.Count

                                    objNfceDevolucao.Itens.Add(New basNFCEITEM)
                                    objNfceDevolucao.Itens.Last().Empresa = objNfceDevolucao.Empresa
                                    objNfceDevolucao.Itens.Last().Id_nfce = objNfceDevolucao.Id
                                    objNfceDevolucao.Itens.Last().Status = "OK"
                                    objNfceDevolucao.Itens.Last().Numeropdv = objNfceDevolucao.Numeropdv
                                    objNfceDevolucao.Itens.Last().Codmat = objProduto.Coditem
                                    objNfceDevolucao.Itens.Last().Codequiv = objProduto.Equivalencias.First.Codequiv
                                    objNfceDevolucao.Itens.Last().Tipopreco = objProduto.Equivalencias.First.Tipo
                                    objNfceDevolucao.Itens.Last().Unidade = "UN"
                                    objNfceDevolucao.Itens.Last().Qtdunidade = 1
                                    objNfceDevolucao.Itens.Last().CFOP = "5102"
                                    objNfceDevolucao.Itens.Last().Quantidade = 1
                                    objNfceDevolucao.Itens.Last().Valoracrescimos = 0
                                    objNfceDevolucao.Itens.Last().Valordesconto = 0
                                    objNfceDevolucao.Itens.Last().Valorunitario = valorExcedeu
                                    objNfceDevolucao.Itens.Last().Valortotal = valorExcedeu
                                    objNfceDevolucao.Itens.Last().Valorfinal = valorExcedeu

                                    objNfceDevolucao.Itens.Last().Descricao = "Gorjeta Excedente"
                                    objNfceDevolucao.Itens.Last().Sequencia = objNfceDevolucao.Itens.Count
                                End If
                            Else
                                Throw New Exception("Produto de gorjeta não cadastrdo.")
                            End If
                        End If
                        ' Saves the reopened note, including any tip items just added.
                        objNegocio.fnPersistir(objNfceDevolucao)
                    End If

                    ' Ok or Cancelado notes are not reopened. A fresh note is started on the
                    ' current PDV, and the customer, seller and items are carried into it.
                    If objNfceDevolucao.Status = enm_StatusNFCE.Cancelado Or
                       objNfceDevolucao.Status = enm_StatusNFCE.Ok Then

                        'Caso seja a consulta da NFCE (F5)
                        objNota = objNegocio.fnIniciaNota(objNegPdv.PdvSelecionado.Numeropdv)

                        objNota.Cliente = objNfceDevolucao.Cliente
                        objNota.Vendedor = objNfceDevolucao.Vendedor


                        objNota.Itens = objNfceDevolucao.Itens
                        ' The new note gets document sequence 0 and no note-level discount.
                        objNota.Seqdoc = 0
                        objNota.Valordesconto = Nothing

                        ' Each item is rebound to the new note's company, Id and PDV. Its discount
                        ' is zeroed and its final value is reset to its total. Items with status
                        ' "CANC" are not persisted.
                        For Each objItem In objNota.Itens
                            objItem.Empresa = objNota.Empresa
                            objItem.Id_nfce = objNota.Id
                            objItem.Numeropdv = objNota.Numeropdv
                            objItem.Valordesconto = 0
                            objItem.Valorfinal = objItem.Valortotal

                            If objItem.Status <> "CANC" Then
                                objNegocioNFCEItem.sbPersistir(objItem)
                            End If
                        Next

                        objNota.StatusTela = enm_ModoTela.Codigo

                    Else
                        'Caso seja o F8 ou F6
                        objNota = objNfceDevolucao
                    End If

                    ' The customer label is filled only for a customer other than the walk-in
                    ' code, and only if the register lookup finds one.
                    If objNota.Cliente <> CDbl(IN_ClienteAvulsoNFCE) Then

                        objCadCliente = New negCliente(Empresa, Usuario).fnConsultaUnico(Empresa, objNota.Cliente)

                        If Not objCadCliente Is Nothing Then
                            Me.lblCliente.Content = objCadCliente.Codcliente & " - " & objCadCliente.Nomefant
                        End If
                        objCadCliente = Nothing

                    End If

                    ' The seller label is filled only when the note carries a seller that the
                    ' register lookup finds.
                    If objNota.Vendedor <> Nothing Then

                        objVendedor = New negVendedor(Empresa, Usuario).fnConsultaUnico(Empresa, objNota.Vendedor)

                        If Not objVendedor Is Nothing Then
                            Me.lblVendedor.Content = objVendedor.Codvend & " - " & objVendedor.Nome
                        End If
                        objVendedor = Nothing
                    End If

                    ' Rebuilds the item panel: a header tile, a blank tile, then one product tile
                    ' per non-"CANC" item. Each product tile has its evCancelar wired to
                    ' evCancelarItem.
                    stkItens.Children.Clear()

                    stkItens.Children.Add(New uscTarjaCabecalho(StrCaminhoLogo, objNegocio.Empresa) With {.Margin = New Thickness(0, 0, 0, 0)})
                    stkItens.Children.Add(New uscTarjaVazia With {.Margin = New Thickness(0, 0, 0, 0)})

                    For Each item In objNota.Itens
                        If item.Status <> "CANC" Then
                            objListaItens.Add(New uscTarjaProduto(item))
                            AddHandler objListaItens.Last().evCancelar, AddressOf evCancelarItem
                            objListaItens.Last.Margin = New Thickness(0)

                            objListaItens.Last().HorizontalAlignment = System.Windows.HorizontalAlignment.Stretch
                            stkItens.Children.Add(objListaItens.Last)
                            objListaItens.Last.Visibility = Visibility.Visible
                            ' The panel width follows the scroll viewer's current width each time
                            ' a tile is added.
                            stkItens.Width = scrItens.ActualWidth

                            ' A discount tile follows any item with a discount. On the copy path
                            ' all discounts were zeroed above, so none appear there.
                            If item.Valordesconto > 0 Then

                                Dim objNovaTarjaDesconto = New uscTarjaDesconto(item)
                                objListaDescontos.Add(objNovaTarjaDesconto)
                                stkItens.Children.Add(objNovaTarjaDesconto)

                            End If
                            scrItens.ScrollToEnd()
                        End If
                    Next

                    ' Totals are recalculated after the tiles are built and before the payment
                    ' check below, which compares against objNota.Valortotal.
                    sbCalculaNota()
                    'Busca os dados de pagamento ja realizados
                    If objNota.Id_caixa <> 0 Then
                        objRecebimento = New negCAIXA(Empresa, Usuario)
                        objNota.Transacoes = objRecebimento.fnConsulta01(objNota.Empresa, objNota.Id_caixa, objNota.Numeropdv)
                        objRecebimento = Nothing
                        If objNota.Transacoes.Count > 0 Then
                            Dim dblValorPago As Double = 0
                            Dim dblValorTroco As Double = 0
                            'Popula com os pagamentos feitos
                            For Each transacao As basCaixa In objNota.Transacoes

                                ' Transactions with Operacao "D" count as paid and each gets a
                                ' tile. Other transactions add to the change total only when their
                                ' type is Troco.
                                If transacao.Operacao = "D" Then
                                    objTarjaRecebimentos.Add(New uscTarjaPagamento(transacao.Descricao, transacao.Valortransacao))

                                    stkItens.Children.Add(objTarjaRecebimentos.Last)
                                    scrItens.ScrollToEnd()
                                    dblValorPago += transacao.Valortransacao
                                ElseIf transacao.Tipotransacao = enmTipoTransacao.Troco Then
                                    dblValorTroco += transacao.Valortransacao
                                End If

                            Next

                            'Verifica se está tudo pago
                            If Math.Round(dblValorPago, 2) >= Math.Round(objNota.Valortotal, 2) Then
                                txtDescricao.Visibility = Visibility.Hidden

                                objTotalTroco = New uscTotalTroco(dblValorPago, dblValorTroco)
                                grdDescricao.Children.Add(objTotalTroco)

                                'Adiciona os valores embaixo dos pagamentos
                                stkItens.Children.Add(New uscTarjaVazia)
                                stkItens.Children.Add(New uscTarjaPagamento("Total pago: ", dblValorPago))
                                If dblValorTroco > 0 Then
                                    ' The change line shows paid minus total, so 110 - 100 = 10 in
                                    ' the example, not the summed Troco transactions. The line
                                    ' appears only when that sum is positive.
                                    stkItens.Children.Add(New uscTarjaPagamento("Troco: ", dblValorPago - objNota.Valortotal))
                                End If
                                ' A fully paid note opens in payment-done mode; a partly paid or
                                ' unpaid one goes back to code entry.
                                objNota.StatusTela = enm_ModoTela.PagamentoRealizado
                            Else
                                objNota.StatusTela = enm_ModoTela.Codigo
                            End If
                        Else
                            objNota.StatusTela = enm_ModoTela.Codigo
                        End If
                    End If

                    ' A note in waiting mode is always shown in code-entry mode.
                    If objNota.StatusTela = enm_ModoTela.Espera Then
                        objNota.StatusTela = enm_ModoTela.Codigo
                    End If

                    ' Applies the mode decided above as the final step of loading.
                    sbMudaModoTela(objNota.StatusTela, True)
                End If

            End If

            If Not objNota Is Nothing Then
                objNegTipoMovimento = New negTipoMovimento(Empresa, Usuario)
                objNegTipoMovimento.Dispose()
                objNegTipoMovimento = Nothing

                ' This runs after the dialog whatever its result, as long as a note exists. For a
                ' movement type that issues model "55" while contingency is on, contingency is
                ' switched off and listeners receive fnVerificaServico's result with the new False
                ' flag.
                If Not objTipoMovimento Is Nothing Then
                    If objTipoMovimento.Nfemiss.Trim() = "55" Then
                        If blnContingencia Then
                            blnContingencia = False
                            RaiseEvent evStatusServico(Me, objNegocio.fnVerificaServico(), blnContingencia)
                        End If
                    End If
                End If
            End If

            frmNovo = Nothing
        Catch ex As Exception
            ' Any failure, including a missing tip product, reaches the caller wrapped in this
            ' message, with the original exception as the inner exception.
            Throw New Exception("Erro ao abrir consulta NFCE.", ex)
        End Try

    End Sub

#End Region

End Class
