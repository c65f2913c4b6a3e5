' Each test makes a one-nut sale through fnEmitir or direct calls and then checks the return's
' SITUACAO, the stored rows, the kept XML or the till balance. fnEmitir runs in a fixed order:
' open a note on terminal 12, record its payment with fnReceber (which needs the note's Id),
' attach the returned cash id and transactions, add the single item, persist, then emit. A
' ServidorSefaz from EmissaoNFCETests.fnSefaz is held open around each emission that must reach
' the service; leaving it out makes the emission run with the service down.
Imports BancoDados
Imports sa_pdv_Recebimento

''' <summary>
''' A sale paid through the payment screen's class (negRecebimento.fnReceber, no card terminal joined) and issued as an
''' NFC-e (negNFCE.fnEmitirNFCE) on the database of EmissaoNFCETests: by card, beside a supply slip of the till, with
''' cents, and in contingency, then sent from the pending notes as frmContingencia sends them.
''' </summary>
Public Class PagamentoContingenciaNFCETests

    Shared Sub New()
        ' Runs EmissaoNFCETests' shared constructor before the inserts below, so that the database
        ' those tests prepare exists when these rows are written.
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(EmissaoNFCETests).TypeHandle)
        ' A product of its own, so that the stock EmissaoNFCETests counts is left alone.
        Call New Dados().sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, NBM, NATOPER, QTDITATU) Values (1, '000020', 'PORCA', 'UN', '01', 0, 0, 0, 0, '73181600', 102, 50)", False)
        Call New Dados().sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, CODREF, DISPON) Values (1, '000020', '000020', 'PORCA', 'UN', '01', 1, 1, '', 0)", False)
        ' Terminal 12 is used by fnEmitir and terminal 13 by the supply test, so their cash rows
        ' never mix; both start with turn 1 open.
        For intPdv = 12 To 13
            Call New Dados().sbExecutaComando("Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO)" &
                                              " Values (1, " & intPdv & ", 'PDV', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 1, 'ABERTO')", False)
        Next
    End Sub

    ''' <summary>A sale of one nut at p_dblValor on terminal 12, paid as p_strTipo through the payment screen's class and issued (not printed: the page receipt is EmissaoNFCETests').</summary>
    Private Shared Function fnEmitir(ByVal p_dblValor As Double, ByVal p_strTipo As String, ByVal p_strContingencia As String, ByRef p_xmlRetorno As XDocument) As calnoTec.basNFCEExtendida
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        Dim objNota As calnoTec.basNFCEExtendida = objNegocio.fnIniciaNota(12)
        ' The single payment equals the full value, so fnReceber has no change to return and no
        ' change row is added here.
        Dim objRetorno As clsRecebimentoRetorno = New negRecebimento(1).fnReceber(12, objNota.Id, p_dblValor, False,
            New List(Of basCaixa) From {New basCaixa With {.Tipotransacao = p_strTipo, .Descricao = "PAGAMENTO", .Valortransacao = p_dblValor}})
        ' The cash id from fnReceber ties the note to its payment rows; without it the note would
        ' have no link to the cash that paid it.
        objNota.Id_caixa = objRetorno.IdCaixa
        objNota.Transacoes = objRetorno.Transacoes
        objNota.Itens = New List(Of calnoTec.basNFCEITEM) From {
            New calnoTec.basNFCEITEM With {.Empresa = 1, .Numeropdv = 12, .Sequencia = 1, .Codequiv = "000020", .Codmat = "000020", .Descricao = "PORCA", .Unidade = "UN",
                                           .Qtdunidade = 1, .Quantidade = 1, .Valorunitario = p_dblValor, .Valortotal = p_dblValor, .Valorfinal = p_dblValor, .Status = "OK", .CFOP = 5102}}
        objNota.Tipomovimento = 652
        objNota.Valorprodutos = p_dblValor
        objNota.Valortotal = p_dblValor
        ' The caller passes "SIM" or "NAO"; the emission below and the stored tpEmis follow from
        ' it.
        objNota.contingencia = p_strContingencia
        ' The note is stored before it is emitted; the tests afterwards query SATBPDV_NFCE by its
        ' Id, and TBDUP and TBXMLNFE by its Seqdoc.
        objNegocio.fnPersistir(objNota)
        ' Only "SIM" gives the label "Contingência"; any other value, such as "NAO", gives
        ' "Emissão".
        p_xmlRetorno = objNegocio.fnEmitirNFCE(objNota, False, True, "OBRIGADO", "", If(p_strContingencia = "SIM", "Contingência", "Emissão"), "")
        Return objNota
    End Function

    <Fact>
    Public Sub Venda_no_cartao_sem_tef_e_emitida()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim xmlRetorno As XDocument = Nothing
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(40, CStr(basCaixa.enmTipoTransacao.rcvMoneyCartaoCredito), "NAO", xmlRetorno)

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            ' "3" is the same STATUS the contingency test expects once the late send succeeds.
            Assert.Equal("3", EmissaoNFCETests.fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And ID = " & objNota.Id & " And NUMEROPDV = 12"))
        End Using
    End Sub

    <Fact>
    Public Sub Suprimento_fica_no_caixa_depois_de_uma_venda()
        Dim strHoje As String = sa_glo_FuncoesGlobais.Globais.fnConverterData(Now)
        ' fnInserir returns the supply's cash number, which the sale below reuses as its note
        ' number to prove the two stay apart.
        Dim intSuprimento As Integer = New negCAIXA(1, "TESTE").fnInserir(New basCaixa With {.Empresa = 1, .Numeropdv = 13, .Sequencial = 1, .Turno = 1, .Descricao = "SUPRIMENTO",
                                                                                           .Codigotransacao = 800, .Tipotransacao = "5", .Operacao = "D", .Valortransacao = 100, .Data = strHoje, .Hora = "100000"})
        ' A later sale whose note has the supply's number, paid by card.
        Dim objRetorno As clsRecebimentoRetorno = New negRecebimento(1).fnReceber(13, intSuprimento, 30, False,
            New List(Of basCaixa) From {New basCaixa With {.Tipotransacao = "4", .Descricao = "CARTAO", .Valortransacao = 30}})

        ' Even with a note number equal to the supply's cash, the sale must receive a cash id of
        ' its own.
        Assert.NotEqual(intSuprimento, objRetorno.IdCaixa)
        ' Each row is reduced to "description|value", so the supply's cash must hold exactly one
        ' row: the supply of 100.
        Assert.Equal({"SUPRIMENTO|100"}, New negCAIXA(1, "TESTE").fnConsulta01(1, intSuprimento, 13).Select(Function(Movimento) Movimento.Descricao.Trim & "|" & Movimento.Valortransacao))
        ' The balance line with transaction code 800 for terminal 13, today and turn 1 must still
        ' read 100 after the card sale of 30.
        Assert.Equal(100.0, New negCAIXA(1, "TESTE").fnConsultaValorAtualCaixa(1, 13, strHoje, 1).Find(Function(Saldo) Saldo.Codigotransacao = 800).Valortransacao)
    End Sub

    <Fact>
    Public Sub Nota_com_centavos_gera_o_titulo_a_receber()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim xmlRetorno As XDocument = Nothing
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(13.5, CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro), "NAO", xmlRetorno)

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            ' Example: a 13.5 sale must give receivables on TBDUP that sum to 13.5, so the cents
            ' are not lost.
            Assert.Equal(13.5, CDbl(EmissaoNFCETests.fnValor("Select Sum(VALDUP) From TBDUP Where EMPRESA = 1 And ACCDOC = " & objNota.Seqdoc)))
        End Using
    End Sub

    <Fact>
    Public Sub Nota_em_contingencia_e_assinada_listada_e_enviada_depois()
        ' Issued with the service down: signed with tpEmis 9, kept as a contingency note, not sent.
        Dim xmlRetorno As XDocument = Nothing
        ' No ServidorSefaz is open here, so the note cannot be sent and takes the contingency
        ' path.
        Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(20, CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro), "SIM", xmlRetorno)
        Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"

        ' The return still reports "00" even though nothing was sent.
        Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
        Dim xmlGuardado As XDocument = XDocument.Parse(EmissaoNFCETests.fnValor("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        Assert.Equal("9", xmlGuardado.Descendants(ns + "tpEmis").Single.Value)
        Assert.Single(xmlGuardado.Descendants(XName.Get("Signature", "http://www.w3.org/2000/09/xmldsig#")))
        ' An empty nProt means the note was kept without any authorization protocol.
        Assert.Equal("", xmlGuardado.Descendants(ns + "nProt").Single.Value)
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        ' The note must appear exactly once among terminal 12's pending notes.
        Dim objPendente As calnoTec.basNFCE = objNegocio.fnConsultaPendencias(1, 12).Single(Function(Nota) Nota.Id = objNota.Id)
        Assert.Equal(calnoTec.enm_StatusNFCE.Contingencia, objPendente.Status)

        ' Sent from the pending notes once the service answers.
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            ' The send uses the pending row's Seqdoc together with the note reloaded by its Id,
            ' not the object fnEmitir returned.
            Dim xmlEnvio As XDocument = objNegocio.fnEnviaContingencia(objPendente.Seqdoc, objNegocio.fnConsultaExtendido(1, objNota.Id, 12), False, True, "", "")
            Assert.Equal("00", xmlEnvio.<RETORNO>.<SITUACAO>.Value)
        End Using
        Assert.Equal("3", EmissaoNFCETests.fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And ID = " & objNota.Id & " And NUMEROPDV = 12"))
        Assert.Equal("12", EmissaoNFCETests.fnValor("Select STTRNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        ' Once sent, the note must leave the pending list, so it is not sent a second time.
        Assert.DoesNotContain(objNegocio.fnConsultaPendencias(1, 12), Function(Nota) Nota.Id = objNota.Id)
    End Sub

End Class
