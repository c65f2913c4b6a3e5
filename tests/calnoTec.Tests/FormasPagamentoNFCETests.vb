Imports BancoDados
Imports sa_pdv_Recebimento

''' <summary>
''' The kinds of payment of a sale (on the database and stand-in of EmissaoNFCETests), taken as the payment screen takes
''' them (frmRecebimento: a credit card financed at sight "A", a debit card not at all), written by its class
''' (negRecebimento.fnReceber) and issued: each reaches the note with its tPag and the receivable of its value; the
''' change given back in cash, written as the sale screen writes it (frmVenda.sbConfirmaRecebimento); and the payment
''' of a recalled note given up as the sale screen gives it up (sbCancelarRecebimento).
''' </summary>
Public Class FormasPagamentoNFCETests

    Shared Sub New()
        ' The nut sold by PagamentoContingenciaNFCETests, on terminals of their own.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(PagamentoContingenciaNFCETests).TypeHandle)
        For intPdv = 14 To 15
            Call New Dados().sbExecutaComando("Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO)" &
                                              " Values (1, " & intPdv & ", 'PDV', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 1, 'ABERTO')", False)
        Next
    End Sub

    ''' <summary>A sale of p_dblValor on terminal p_intPdv paid with p_objPagamento (and its change, as the sale screen writes it).</summary>
    Private Shared Function fnVenda(ByVal p_intPdv As Integer, ByVal p_dblValor As Double, ByVal p_objPagamento As basCaixa) As calnoTec.basNFCEExtendida
        Dim objNota As calnoTec.basNFCEExtendida = New calnoTec.negNFCE(1, "TESTE").fnIniciaNota(p_intPdv)
        Dim objRetorno As clsRecebimentoRetorno = New negRecebimento(1).fnReceber(p_intPdv, objNota.Id, p_dblValor, True, New List(Of basCaixa) From {p_objPagamento})
        objNota.Id_caixa = objRetorno.IdCaixa
        objNota.Transacoes = objRetorno.Transacoes
        If objRetorno.Troco > 0 Then
            objNota.Transacoes.Add(New basCaixa With {.Empresa = 1, .Numeropdv = p_intPdv, .Turno = 1, .Sequencial = objNota.Transacoes.Last.Sequencial + 1, .Id = objNota.Id_caixa,
                                                      .Tipotransacao = basCaixa.enmTipoTransacao.Troco, .Valortransacao = objRetorno.Troco, .Descricao = "TROCO", .Operacao = "C",
                                                      .Codigotransacao = 0, .Data = Now.ToString("yyyyMMdd"), .Hora = "100000"})
            Call New negCAIXA(1, "TESTE").fnPersistir(objNota.Transacoes.Last)
        End If
        objNota.Itens = New List(Of calnoTec.basNFCEITEM) From {
            New calnoTec.basNFCEITEM With {.Empresa = 1, .Numeropdv = p_intPdv, .Sequencia = 1, .Codequiv = "000020", .Codmat = "000020", .Descricao = "PORCA", .Unidade = "UN",
                                           .Qtdunidade = 1, .Quantidade = 1, .Valorunitario = p_dblValor, .Valortotal = p_dblValor, .Valorfinal = p_dblValor, .Status = "OK", .CFOP = 5102}}
        objNota.Tipomovimento = 652
        objNota.Valorprodutos = p_dblValor
        objNota.Valortotal = p_dblValor
        objNota.contingencia = "NAO"
        Return objNota
    End Function

    ''' <summary>The sale issued: "tPag vPag" of each payment of the note sent, its vTroco and indFinal, and its receivables.</summary>
    Private Shared Function fnEmitida(ByVal p_dblValor As Double, ByVal p_strTipo As String, ByVal p_strFinanciamento As String, ByVal p_dblPago As Double) As String
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        Dim objNota As calnoTec.basNFCEExtendida = fnVenda(14, p_dblValor, New basCaixa With {.Tipotransacao = p_strTipo, .Tipofinanciamento = p_strFinanciamento, .Descricao = "PAGAMENTO", .Valortransacao = p_dblPago})
        objNegocio.fnPersistir(objNota)
        Assert.Equal("00", objNegocio.fnEmitirNFCE(objNota, False, True, "OBRIGADO", "", "", "").<RETORNO>.<SITUACAO>.Value)
        Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        Dim xmlEnviado As XDocument = XDocument.Parse(EmissaoNFCETests.fnValor("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        Return String.Join(" ", xmlEnviado.Descendants(ns + "detPag").Select(Function(Pag) Pag.Element(ns + "tPag").Value & " " & Pag.Element(ns + "vPag").Value)) &
               " troco " & xmlEnviado.Descendants(ns + "vTroco").SingleOrDefault?.Value & " final " & xmlEnviado.Descendants(ns + "indFinal").Single.Value &
               " titulo " & CDbl(EmissaoNFCETests.fnValor("Select Sum(VALDUP) From TBDUP Where EMPRESA = 1 And ACCDOC = " & objNota.Seqdoc))
    End Function

    <Fact>
    Public Sub Cartoes_e_cheque_vao_com_seu_tpag_e_titulo()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Assert.Equal("03 12.00 troco  final 1 titulo 12", fnEmitida(12, CStr(basCaixa.enmTipoTransacao.rcvMoneyCartaoCredito), "A", 12))
            Assert.Equal("04 5.80 troco  final 1 titulo 5,8", fnEmitida(5.8, CStr(basCaixa.enmTipoTransacao.rcvMoneyCartaoDebito), "", 5.8))
            Assert.Equal("02 7.25 troco  final 1 titulo 7,25", fnEmitida(7.25, CStr(basCaixa.enmTipoTransacao.rcvMoneyCheque), "", 7.25))
        End Using
    End Sub

    <Fact>
    Public Sub Dinheiro_com_troco_guarda_o_total_da_nota()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Assert.Equal("01 20.00 troco 6.50 final 1 titulo 13,5", fnEmitida(13.5, CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro), "", 20))
        End Using
    End Sub

    <Fact>
    Public Sub Pagamento_cancelado_de_nota_recuperada_deixa_o_suprimento()
        ' A supply in a cash of the note's number.
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        Dim objNota As calnoTec.basNFCEExtendida = fnVenda(15, 9, New basCaixa With {.Tipotransacao = "5", .Descricao = "DINHEIRO", .Valortransacao = 9})
        Dim intSuprimento As Integer = objNota.Id
        Call New negCAIXA(1, "TESTE").fnPersistir(New basCaixa With {.Empresa = 1, .Numeropdv = 15, .Id = intSuprimento, .Sequencial = 1, .Turno = 1, .Descricao = "SUPRIMENTO",
                                                                   .Codigotransacao = 800, .Tipotransacao = "5", .Operacao = "D", .Valortransacao = 50, .Data = Now.ToString("yyyyMMdd"), .Hora = "100000"})
        objNegocio.fnPersistir(objNota)

        ' Recalled (frmVenda.sbAbreConsultaNFCE) with the payments of its cash, then the payment given up (sbCancelarRecebimento).
        Dim objRecuperada As calnoTec.basNFCEExtendida = objNegocio.fnConsultaExtendido(1, objNota.Id, 15)
        objRecuperada.Transacoes = New negCAIXA(1, "TESTE").fnConsulta01(1, objRecuperada.Id_caixa, 15)
        Assert.Equal(9.0, objRecuperada.Transacoes.Single.Valortransacao)
        Call New negCAIXA(1, "TESTE").sbDeletar(objRecuperada.Empresa, objRecuperada.Id_caixa, objRecuperada.Numeropdv)

        Assert.Empty(New negCAIXA(1, "TESTE").fnConsulta01(1, objNota.Id_caixa, 15))
        Assert.Equal({"SUPRIMENTO|50"}, New negCAIXA(1, "TESTE").fnConsulta01(1, intSuprimento, 15).Select(Function(Movimento) Movimento.Descricao.Trim & "|" & Movimento.Valortransacao))
    End Sub

End Class
