' The frmVenda partial class runs part of a sales screen. sbExecutaMenu routes menu keys to
' handlers that toggle contingency mode, record a return (devolução) and emit the current note.
' The handlers share objNota (the note in progress), blnContingencia, enmModoTela,
' objTipoMovimento and the objNegocio business object. Emission runs sbEmiteNota, then
' fnEmitirNFCE, then sbVerificarRetornoEmissaoNFCE, which reads the RETORNO/SITUACAO code and may
' call sbTransfereContigencia to move the sale into a new note in contingency. evStatusServico
' reports to listeners whether the service is online and whether contingency is active.
Imports calnoTec.basNFCE
Imports BancoDados.TiposBasicos
Imports calnoTec.negNFCE
Imports sa_cad_Produto
Imports sa_glo_Componentes
Imports calnoTec.negNFCEITEM
Imports calnoTec.basNFCEITEM
Imports sa_cad_Empresa
Imports sa_pdv_Recebimento
Imports NFE.XMLs.TEnviNFe
Imports sa_pdv_PDV
Imports Calculo
Imports sa_glo_FuncoesGlobais
Imports sa_log_Documento
Imports sa_cad_TipoMovimento.negTipoMovimento
Imports sa_seg_Seguranca
Imports System.Windows.Controls.Primitives
Imports System.ServiceModel
Imports System.Windows.Threading
Imports System.Windows.Interop
Imports System.Drawing.Printing
Imports System.Drawing
Imports sa_cad_CadastroGeral.negCadastroGeral
Imports Impressao.NegImpressao
Imports System.Reflection.Assembly

Partial Public Class frmVenda
    Inherits System.Windows.Controls.UserControl


#Region "Variáveis"
    ''' <summary>
    ''' Passed as the logo path argument to each of the three fnEmitirNFCE calls in sbEmiteNota.
    ''' </summary>
    Dim StrCaminhoLogo As String
    Private objNegRecebimento As negRecebimento
    ''' <summary>
    ''' sbEmiteNota reads this as a gate: emission goes ahead only when it equals
    ''' PagamentoRealizado.
    ''' </summary>
    Private enmModoTela As enm_ModoTela
    ''' <summary>
    ''' The note being sold. It is replaced by an empty basNFCEExtendida after a completed emission,
    ''' and by a clone with a new Id when sbTransfereContigencia runs.
    ''' </summary>
    Private objNota As basNFCEExtendida
    Private objNegPdv As negPDV
    ''' <summary>
    ''' Holds the user name that the permission check returns when entering contingency. An empty
    ''' string means the permission was refused.
    ''' </summary>
    Private strUsuario As String
    ''' <summary>
    ''' Set by sbIniciaContingencia and sbTransfereContigencia, and cleared only when the user
    ''' confirms leaving in sbIniciaContingencia. When true, sbEmiteNota skips the service check and
    ''' marks notes with contingencia "SIM".
    ''' </summary>
    Private blnContingencia As Boolean
#End Region

    ''' <summary>
    ''' The key is trimmed and upper-cased before matching, so " nfce " runs sbEmiteNota. An unknown
    ''' key does nothing. The bare Throw passes the exception on with its original stack trace.
    ''' </summary>
    Private Sub sbExecutaMenu(p_strMenu As String)
        Try
            Select Case p_strMenu.Trim.ToUpper
                Case "RECEBIMENTO"
                    sbCarregarRecebimento()
                Case "SAIR"
                    sbSair()
                Case "PEDIDO"
                    sbCarregarPedido()
                Case "CANCELAR"
                    sbCancelarNota(True)
                Case "LISTA"
                    sbSelecionarLista()
                Case "CLIENTE"
                    sbSelecionarCliente("")
                Case "VENDEDOR"
                    sbSelecionarVendedor()
                Case "NFCE"
                    sbEmiteNota()
                Case "CONFIGURACAO"
                    sbConfiguracao()
                Case "CONSULTA"
                    sbAbreConsultaNFCE()
                Case "SUPRIMENTO"
                    sbSuprimento()
                Case "SANGRIA"
                    sbSangria()
                Case "MENU"
                    sbAbreMenu()
                Case "TEFADM"
                    sbFuncoesAdministrativasTEF()
                Case "RELMOVIMENTACAO"
                    sbRelatorioMovimentacao()
                Case "RELFECHAMENTOCAIXA"
                    sbRelatorioFechamentoCaixa()
                Case "DEVOLUCAO"
                    sbDevolucao()
                Case "CONTINGENCIA"
                    sbIniciaContingencia()
                Case "TURNO"
                    sbAbreTelaTurno()
                Case "PAGAMENTOCONFIRMADO"
                    sbAbreTelaPagamentoConfirmado()
                Case "ABRIRGAVETA"
                    sbAbreGaveta()
                Case "AGRUPAMENTODEPRODUTO"
                    sbGrupoDeProduto()
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Business object for the note: it checks the service, inserts and persists notes, starts new
    ''' notes and emits them.
    ''' </summary>
    Private WithEvents objNegocio As negNFCE
    ''' <summary>
    ''' When set and its Nfemiss trims to "55", the movement counts as an NF-e. Contingency is then
    ''' refused, the configured observation is offered, and the success message says NF-e.
    ''' </summary>
    Private objTipoMovimento As sa_cad_TipoMovimento.basTipoMovimentoExtendido
    ''' <summary>
    ''' Each raise in this class passes the sender, a service-online flag and the current
    ''' blnContingencia.
    ''' </summary>
    Public Event evStatusServico As evStatusServicoEventHandler

    ''' <summary>
    ''' Toggles contingency. Leaving needs a Yes answer. Entering is refused for model 55. With
    ''' IN_EmiteSempreContingencia set to "SIM", it enters with no question and no permission check.
    ''' Otherwise it asks the user and needs a non-empty user from fnPermissaoUsuario.
    ''' </summary>
    Private Sub sbIniciaContingencia()
        Try
            'Funçãoo para iniciar e/ou cancelar o modo de contingencia.
            If blnContingencia Then
                'Se entrou neste trecho, ele quer sair do modo de contingência.
                Dim msgRetorno As MsgBoxResult
                msgRetorno = MostraMsg.sbMsgSimNao(msg:="Deseja sair do modo de contingência?", strCriador:="NFCE", img:=ImagemMsg.Informacao)
                If msgRetorno = MsgBoxResult.Yes Then
                    blnContingencia = False
                    ' On leaving, the real service state from fnVerificaServico is reported rather
                    ' than assuming it is online. Entering always reports True.
                    RaiseEvent evStatusServico(Me, objNegocio.fnVerificaServico, blnContingencia)
                End If
            Else
                'Não está em modo de contingência, vamos verificar.
                'Por enquanto, o único caso que não permite o modo de contingência é a NFE
                Dim msgRetorno As MsgBoxResult
                If Not objTipoMovimento Is Nothing AndAlso objTipoMovimento.Nfemiss.Trim = "55" Then
                    MostraMsg.sbMsgOk(strMsg:="Não é possível utilizar contigência na emissão de NFE.", strCriador:="NFCE", img:=ImagemMsg.Erro)
                Else
                    ' Exact, case-sensitive comparison with no Trim. "sim" or "SIM " falls through
                    ' to the question.
                    If Configuracao.Config.IN_EmiteSempreContingencia = "SIM" Then
                        blnContingencia = True
                        RaiseEvent evStatusServico(Me, True, blnContingencia)
                    Else
                        msgRetorno = MostraMsg.sbMsgSimNao(msg:="Deseja entrar no modo de contingência?", strCriador:="NFCE", img:=ImagemMsg.Informacao)
                        If msgRetorno = MsgBoxResult.Yes Then
                            ' A non-empty result is the only path to contingency in this branch. A
                            ' refusal leaves blnContingencia False and shows an error.
                            strUsuario = negSeguranca.fnPermissaoUsuario("CALNOTEC", "CONTINGENCIA")
                            If strUsuario <> "" Then
                                blnContingencia = True
                                RaiseEvent evStatusServico(Me, True, blnContingencia)
                            Else
                                MostraMsg.sbMsgErro("Usuário sem permissão", "NFCE", Configuracao.Config.Usuario)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Opens frmContingencia modally with the PDV, business object and current note. It returns
    ''' True only when the dialog ends with OK. Any failure is wrapped with the message "Erro ao
    ''' abrir tela de contingência.".
    ''' </summary>
    Private Function fnContingencia() As Boolean
        Dim objNegNFEITEM As New calnoTec.negNFCEITEM(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
        Dim objNegDevolucao As New sa_pdv_Recebimento.negDEVOLUCAO(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
        Try
            Dim blnRetorno As Boolean = False

            Dim tela As New frmContingencia(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objNegPdv, objNegocio, objNota)
            If tela.ShowDialog = Windows.Forms.DialogResult.OK Then
                blnRetorno = True
            End If
            ' The form is disposed before the result is returned, so the caller only sees the
            ' Boolean.
            tela.Dispose()
            Return blnRetorno
        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de contingência.", ex)
        End Try
    End Function

    ''' <summary>
    ''' Records a return: it opens the return screen, and if a document was chosen it inserts a
    ''' refund note and its items. It then stamps the document with the PDV and new note Id, inserts
    ''' a basDEVOLUCAO row that points to the original document, and prints the refund coupon. Any
    ''' failure surfaces as "Erro ao abrir tela de devolução." with the cause inside.
    ''' </summary>
    Private Sub sbDevolucao()
        Try
            Dim objbasDoc As New sa_log_Documento.basDocumento
            Dim objNegDoc As New sa_log_Documento.negDocumento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objBasDocExt As New sa_log_Documento.basDocumentoExtendido
            Dim objItembasdoc As sa_log_Documento.basItemDocumento

            Dim telaDevolucao As basDocumentoTela
            Dim objNotadeDev As basNFCE
            Dim objNotadeDevitem As basNFCEITEM
            Dim objnegitens As List(Of basNFCEITEM)
            Dim intSeqItem As Integer = 1
            Dim objNegNotadeDevITem As New negNFCEITEM(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objNegDevolucao As New sa_pdv_Recebimento.negDEVOLUCAO(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim objBasDevolucao As sa_pdv_Recebimento.basDEVOLUCAO

            Dim objFor As New sa_cad_fornecedor.basTBFOR
            Dim objNegFOr As New sa_cad_fornecedor.negFornecedor(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

#Region "TELaCupom"

            ' Called with blnEntrada False and p_telaNfce True. The returned object carries the
            ' supplier code, totals, items, Seq and SeqOriginal used below.
            telaDevolucao = sa_log_Documento.negDocumento.fnAbreTelaDevolucao(Configuracao.Config.Empresa, Configuracao.Config.Usuario, blnEntrada:=False, p_telaNfce:=True)

            ' Runs before the Seq check, so the lookup happens even when nothing was chosen. The
            ' supplier's Cgccpf becomes the refund note's CPFCNPJ.
            objFor = objNegFOr.fnConsultarFornecedor(Configuracao.Config.Empresa, telaDevolucao.Codfc)

#End Region

            Dim objnegimpnfce As New negImpNFCE

            objnegitens = New List(Of basNFCEITEM)

            ' Seq 0 means no document was chosen. Nothing is saved and no message is shown.
            If telaDevolucao.Seq <> 0 Then
                ' .First throws when the original document is not found, before anything is
                ' saved, and the error comes out as "Erro ao abrir tela de devolução."
                objbasDoc = objNegDoc.fnConsulta01(Configuracao.Config.Empresa, telaDevolucao.SeqOriginal).First
                'monta cabeçalho


                objNotadeDev = New basNFCE() With {
                .Cartaodesconto = "",
                .Cartaofidelidade = "",
                .Chavenfce = "",
                .Cliente = telaDevolucao.Codfc,
                .CPFCNPJ = objFor.Cgccpf,
                .Data = "",
                .Datainicio = Date.Now.ToString("yyyyMMdd"),
                .Empresa = Configuracao.Config.Empresa,
                .Hora = "",
                .Horainicio = Date.Now.ToString("HHmmss"),
                .Id = 0,
                .Id_caixa = 0,
                .Numeropdv = objNegPdv.PdvSelecionado.Numeropdv,
                .Numnfce = "0",
                .Operador = Configuracao.Config.Usuario,
                .Seqdoc = telaDevolucao.Seq,
                .Serienfce = "",
                .Status = enm_StatusNFCE.Devolução,
                .Statuscalces = "PENDENTE",
                .Statusvertis = "PENDENTE",
                .Tipomovimento = telaDevolucao.Tpmov,
                .Turno = objNegPdv.PdvSelecionado.Turno,
                .Valoracrescimo = telaDevolucao.Valacres,
                .Valordesconto = telaDevolucao.Valdesc,
                .Valorprodutos = telaDevolucao.Valtotprod,
                .Valortotal = telaDevolucao.Valtotprod - telaDevolucao.Valdesc + telaDevolucao.Valacres,
                .Vendedor = telaDevolucao.Vendedor,
                .Tipo = "DEVOLUCAO"
            }

                ' fnInserir returns the new Id, which must be stored before the loop, because each
                ' item's Id_nfce and the later NumCupom and IdNfceDevolucao come from it. The
                ' header total is products - discount + surcharge, e.g. 100 - 10 + 2 = 92.
                objNotadeDev.Id = objNegocio.fnInserir(objNotadeDev)

                'para cada item monta Item da Nota 

                For Each objItembasdoc In telaDevolucao.Itens

                    ' Items get Status "9" and Sequencia 1, 2, 3… in screen order. Valorfinal =
                    ' Valitem - Valdesc + Valacresc, e.g. 50 - 5 + 1 = 46. Valortotal is copied
                    ' unchanged from the document item.
                    objNotadeDevitem = New basNFCEITEM() With {
                        .CFOP = objItembasdoc.Natoper,
                        .Cnpjconvenio = "",
                        .Codequiv = objItembasdoc.Codmat2,
                        .Codigoabastecimento = 0,
                        .Codigobico = 0,
                        .Codmat = objItembasdoc.Codmat,
                        .Descricao = objItembasdoc.Dscmat,
                        .Empresa = objItembasdoc.Empresa,
                        .Foneprepago = "",
                        .Id_nfce = objNotadeDev.Id,
                        .Nsuprepago = "",
                        .Numeropdv = objNegPdv.PdvSelecionado.Numeropdv,
                        .Operadoraprepago = "",
                        .Qtdunidade = objItembasdoc.Qtdund,
                        .Quantidade = objItembasdoc.Qtdmat,
                        .Status = "9",
                        .Sequencia = intSeqItem,
                        .Tipoautorizacao = 0,
                        .Tipoconvenio = objItembasdoc.Tipoconv,
                        .Tipopreco = 0,
                        .Unidade = objItembasdoc.Undmat,
                        .Valoracrescimos = objItembasdoc.Valacresc,
                        .Valordesconto = objItembasdoc.Valdesc,
                        .Valorereembolsoconvenio = 0,
                        .Valorfinal = objItembasdoc.Valitem - objItembasdoc.Valdesc + objItembasdoc.Valacresc,
                        .Valorreceberconvenio = 0,
                        .Valortotal = objItembasdoc.Valtotal,
                        .Valorunitario = objItembasdoc.Valunit
                    }
                    ' Each item is saved as soon as it is built. The same objects are kept in
                    ' objnegitens for the printed coupon.
                    objNegNotadeDevITem.sbInserir(objNotadeDevitem)


                    ' intSeqItem moves only after the insert, so the numbering stays contiguous.
                    objnegitens.Add(objNotadeDevitem)
                    intSeqItem += 1
                Next

                'atualiza o objDocumento com o número do pdv e o número do cupom gerado  
                objBasDocExt = objNegDoc.fnConsultaDocumentoCompleto(Configuracao.Config.Empresa, telaDevolucao.Seq)
                ' The full document is reloaded by the refund Seq, then given the PDV number and
                ' the refund note Id. It is wrapped in a basDocumento for sbAlterar.
                objBasDocExt.Numpdv = objNotadeDev.Numeropdv
                objBasDocExt.NumCupom = objNotadeDev.Id
                Dim objBasDocee As New sa_log_Documento.basDocumento(objBasDocExt)
                objNegDoc.sbAlterar(objBasDocee)

                ' The original document read from SeqOriginal supplies Empresa_ncfe, Serienfce and
                ' Numeronfce. Valor is the refund note's Valortotal, and NfceVinculado starts at
                ' 0.
                objBasDevolucao = New sa_pdv_Recebimento.basDEVOLUCAO With {
                    .Empresa = Configuracao.Config.Empresa,
                    .Numeropdv = objNegPdv.PdvSelecionado.Numeropdv,
                    .Status = "0",
                    .Numeropdv_nfce = objNotadeDev.Numeropdv,
                    .Empresa_ncfe = objbasDoc.Empresa,
                    .Serienfce = objbasDoc.Serienf,
                    .Numeronfce = objbasDoc.Numnf,
                    .Data = Date.Now.ToString("yyyyMMdd"),
                    .Hora = Date.Now.ToString("HHmmss"),
                    .Valor = objNotadeDev.Valortotal,
                    .Operador = Configuracao.Config.Usuario,
                    .Statuscalces = "PENDENTE",
                    .Statusvertis = "PENDENTE",
                    .IdNfceDevolucao = objNotadeDev.Id,
                    .NfceVinculado = 0
                }

                objNegDevolucao.sbInserir(objBasDevolucao)

                ' Printing runs only after every record above has been saved. The success message
                ' shows telaDevolucao.Seq, not the new note Id.
                objnegimpnfce.sbGerarCumpomDevolucaoNFCE(objNotadeDev, objnegitens, telaDevolucao, objNegPdv)
                MostraMsg.sbMsgOk("Documento Faturado com sucesso! Número do documento gerado: " & telaDevolucao.Seq, sa_log_Documento.negDocumento.NomeDaAplicacao, ImagemMsg.Informacao)

            End If


        Catch ex As Exception
            Throw New Exception("Erro ao abrir tela de devolução.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Emits the current note when payment is done. It sets the contingency mark, works out the
    ''' enviar flag and the optional observation, requires a vendor when configured, then hands the
    ''' XML result to sbVerificarRetornoEmissaoNFCE.
    ''' </summary>
    Private Sub sbEmiteNota()
        Try
            Dim xmlRetorno As XDocument
            Dim enviar As Boolean
            Dim objVencedor As New sa_cad_Vendedor.basVendedor
            Dim strObs As String
            strObs = ""
            ' With no note, or a note whose Id is 0, the method returns with no message.
            If Not objNota Is Nothing AndAlso objNota.Id <> 0 Then
                'Ta no ponto de chamar a emissão da nota...

                'verifica estado da tela
                If enmModoTela <> enm_ModoTela.PagamentoRealizado Then Exit Sub

                ' Espera is shown while working. Each failure path below sets PagamentoRealizado
                ' again so the user can retry.
                sbMudaModoTela(enm_ModoTela.Espera, True)
                ' OrElse short-circuits, so in contingency fnVerificaServico is not called at all.
                If blnContingencia = True OrElse objNegocio.fnVerificaServico = True Then
                    ' RecebimentosDiversos notes keep whatever contingencia value they already
                    ' have. The later IIf reads that field to pick "Contingência" or "Emissão".
                    If objNota.Status <> enm_StatusNFCE.RecebimentosDiversos Then

                        If blnContingencia = True Then
                            objNota.contingencia = "SIM"
                        Else
                            objNota.contingencia = "NAO"
                        End If
                    End If

                    ' Manual mode lets frmSelecaoTipoImp's dialog result decide enviar.
                    ' ContingenciaSimplificada forces True, and any other setting gives False.
                    If Configuracao.Config.IN_TipoEmissaoPadraoNFCE = Configuracao.enm_TipoEmissaoPadraoNFCE.SelecionarManualmente Then
                        Dim formTipoImp As New frmSelecaoTipoImp
                        enviar = formTipoImp.ShowDialog

                    ElseIf Configuracao.Config.IN_TipoEmissaoPadraoNFCE = Configuracao.enm_TipoEmissaoPadraoNFCE.ContingenciaSimplificada Then
                        enviar = True
                        'realizar emissão NFCE

                    Else
                        enviar = False
                    End If

                    'Verifica se existe observação para ser incluida na nota
                    If Not objTipoMovimento Is Nothing AndAlso objTipoMovimento.Nfemiss.Trim = "55" _
                        AndAlso objTipoMovimento.Observacoes.Count > 0 AndAlso
                        sa_glo_Componentes.MostraMsg.sbMsgSimNao("Existe uma observação configurada para este tipo de movimento, deseja incluí-la na nota?", "Emissão", ImagemMsg.Pergunta, 0) = MsgBoxResult.Yes Then
                        ' Only for model 55 and a Yes answer: the first configured observation,
                        ' trimmed, is used. Otherwise strObs stays "".
                        strObs = objTipoMovimento.Observacoes.First.Obs.Trim
                    End If


                    ' The Finally block also calls sbFinalizaMsgAguarde, so the wait message
                    ' closes on errors and on paths that return early.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Emitindo aguarde...")
                    ' When no vendor is required, emission goes ahead even if Vendedor is 0.
                    If Configuracao.Config.IN_ExigeCodigoVendedor = False Then
                        xmlRetorno = New XDocument
                        xmlRetorno = objNegocio.fnEmitirNFCE(objNota, True, enviar, objNegPdv.PdvSelecionado.Mensagem, StrCaminhoLogo, IIf(objNota.contingencia = "SIM", "Contingência", "Emissão"), strObs)
                        MostraMsg.sbFinalizaMsgAguarde()
                        sbVerificarRetornoEmissaoNFCE(xmlRetorno)
                    Else
                        'VERIFICA E SOLICITA QUE SELECIONE O VENDEDOR QUANDO NÃO HOUVER VENDEDOR INTEGRADO NA VENDA!
                        If objNota.Vendedor <> 0 Then
                            xmlRetorno = objNegocio.fnEmitirNFCE(objNota, True, enviar, objNegPdv.PdvSelecionado.Mensagem, StrCaminhoLogo, IIf(objNota.contingencia = "SIM", "Contingência", "Emissão"), strObs)
                            MostraMsg.sbFinalizaMsgAguarde()
                            sbVerificarRetornoEmissaoNFCE(xmlRetorno)
                        Else
                            'Pede para informar o vendedor...
                            sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
                            ' The mode is set back to PagamentoRealizado before the vendor lookup
                            ' opens. The chosen Codvend is written into objNota before emitting.
                            ' If no vendor is chosen, the note is left unchanged and an error is
                            ' shown.
                            objVencedor = sa_cad_Vendedor.negVendedor.fnChamaTelaConsulta(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True)
                            If Not objVencedor Is Nothing Then
                                objNota.Vendedor = objVencedor.Codvend
                                xmlRetorno = objNegocio.fnEmitirNFCE(objNota, True, enviar, objNegPdv.PdvSelecionado.Mensagem, StrCaminhoLogo, IIf(objNota.contingencia = "SIM", "Contingência", "Emissão"), strObs)
                                MostraMsg.sbFinalizaMsgAguarde()
                                sbVerificarRetornoEmissaoNFCE(xmlRetorno)
                            Else
                                sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
                                MostraMsg.sbMsgOk(strMsg:="Vendedor obrigatório para Emissão de Nota, por favor informe-o.", strCriador:="NFCE", img:=ImagemMsg.Erro)
                            End If
                        End If
                    End If
                Else
                    'Serviço Offline
                    sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
                    MostraMsg.sbMsgOk("Serviço OFFLINE." & vbNewLine & "Se o problema persistir, contate o administrador do sistema. ", "NFCE", ImagemMsg.Documento)
                    ' Reports the service as offline but leaves blnContingencia as it was.
                    RaiseEvent evStatusServico(Me, False, blnContingencia)
                End If
            End If
        Catch ex As Exception
            ' Any error restores PagamentoRealizado before it is rethrown, so the sale can be
            ' emitted again.
            sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
            Throw ex
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub

    ''' <summary>
    ''' Interprets RETORNO/SITUACAO. Codes "00" and "23" both finish the sale: "00" shows success
    ''' and "23" shows the returned MENSAGEM. "11" on a non-55 note moves the sale into contingency.
    ''' "99" points to the system log. Any other code shows the code and its message.
    ''' </summary>
    Private Sub sbVerificarRetornoEmissaoNFCE(p_xmlAuxRetorno As XDocument)
        Try
            Dim xmlRetornoAux As XDocument = p_xmlAuxRetorno
            ' Raised as online before the result is read, since a reply was received.
            RaiseEvent evStatusServico(Me, True, blnContingencia)
            If xmlRetornoAux.<RETORNO>.<SITUACAO>.Value = "00" Or xmlRetornoAux.<RETORNO>.<SITUACAO>.Value = "23" Then
                If xmlRetornoAux.<RETORNO>.<SITUACAO>.Value <> "23" Then
                    ' verifica se tem base de movimentação config
                    If Not objTipoMovimento Is Nothing Then
                        ' verifica se é NFE
                        If objTipoMovimento.Nfemiss.Trim = "55" Then
                            ' Emissão realizada com SUCESSO !!
                            sa_glo_Componentes.MostraMsg.sbMsgOk("NF-e Emitida com sucesso", "NFCE")
                        Else
                            ' Emissão realizada com SUCESSO !!
                            sa_glo_Componentes.MostraMsg.sbMsgOk("NFC-e Emitida com sucesso", "NFCE")
                        End If
                    Else
                        ' Emissão realizada com SUCESSO !!
                        sa_glo_Componentes.MostraMsg.sbMsgOk("NFC-e Emitida com sucesso", "NFCE")
                    End If
                Else
                    sa_glo_Componentes.MostraMsg.sbMsgOk(xmlRetornoAux.<RETORNO>.<MENSAGEM>.Value, "NFCE")
                End If
                ' TEF is finalized with the note's Id and Data before objNota is replaced on the
                ' next line. Swapping the two lines would send the empty note's values.
                objNegRecebimento.fnFinalizaTef(negRecebimento.TransacaoTEF.VendaComprovante, objNota.Id, objNota.Data)
                objNota = New basNFCEExtendida
                'Apresenta popup perguntando se deve limpar, configuração no parâmetros. 
                If Configuracao.Config.IN_ConfirmacaoNovoCupom.Trim.ToUpper = "SIM" Then
                    sbMudaModoTela(enm_ModoTela.EmissaoConcluida, True)
                Else
                    sbLimparTela()
                End If
            ElseIf xmlRetornoAux.<RETORNO>.<SITUACAO>.Value = "11" And objNota.Modelo.Trim <> "55" Then
                sa_glo_Componentes.MostraMsg.sbMsgOk("Sem resposta da Sefaz, ativando o modo de contigência.", "NFCE")
                sbTransfereContigencia()
                sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
            ElseIf xmlRetornoAux.<RETORNO>.<SITUACAO>.Value <> "99" Then
                'Exibe qual o erro
                sa_glo_Componentes.MostraMsg.sbMsgOk(strMsg:="Erro na emissão da " & IIf(objNota.Modelo.Trim = "55", "NF-e", "NFC-e") & ": " & vbNewLine & xmlRetornoAux.<RETORNO>.<SITUACAO>.Value & " - " & xmlRetornoAux.<RETORNO>.<MENSAGEM>.Value, strCriador:="NFCE")
                sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
            Else
                sa_glo_Componentes.MostraMsg.sbMsgOk(strMsg:="Erro na emissão da " & IIf(objNota.Modelo.Trim = "55", "NF-e", "NFC-e") & ", favor verifica o log de sistema.", strCriador:="NFCE", img:=ImagemMsg.Erro)
                sbMudaModoTela(enm_ModoTela.PagamentoRealizado, True)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Moves the sale into a new note for contingency. The current note is marked
    ''' CancelamentoPendente, its Id_caixa is cleared and it is persisted. A clone then takes a
    ''' fresh Id, empty key and number, and status PagamentoConfirmado, becomes objNota and is
    ''' persisted.
    ''' </summary>
    Private Sub sbTransfereContigencia()
        Try
            objNota.Status = enm_StatusNFCE.CancelamentoPendente
            Dim objNotaNova As basNFCEExtendida
            ' The clone is taken before Id_caixa is zeroed, so the new note keeps the original
            ' cash-register link while the old one loses it.
            objNotaNova = objNota.Clone()
            objNotaNova.Seqdoc = 0
            objNotaNova.Chavenfce = ""
            objNota.Id_caixa = 0
            objNegocio.fnPersistir(objNota)

            ' In the shown code only the Id of the note from fnIniciaNota is used. objNota is
            ' overwritten by the clone a few lines later, so its other fields are dropped.
            objNota = objNegocio.fnIniciaNota(objNotaNova.Numeropdv)
            objNotaNova.Id = objNota.Id
            objNotaNova.Seqdoc = 0
            objNotaNova.Numnfce = ""
            objNotaNova.Status = enm_StatusNFCE.PagamentoConfirmado
            objNota = objNotaNova
            objNegocio.fnPersistir(objNota)

            ' Contingency stays on until the user leaves it through sbIniciaContingencia. The
            ' caller returns the screen to PagamentoRealizado so the new note can be emitted.
            blnContingencia = True
            RaiseEvent evStatusServico(Me, True, blnContingencia)
        Catch ex As Exception
            Throw
        End Try



    End Sub

End Class
