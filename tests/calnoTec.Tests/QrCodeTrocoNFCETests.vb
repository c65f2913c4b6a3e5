Imports Configuracao
Imports sa_pdv_Recebimento

''' <summary>
''' The NFC-e as it goes to the SEFAZ (on the database and stand-in of EmissaoNFCETests): its QR code from the company's
''' CSC (TBPAR.CSCNFCE), the time of emission, the change of a payment above the total; and its page receipt whole.
''' </summary>
Public Class QrCodeTrocoNFCETests

    Shared Sub New()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(EmissaoNFCETests).TypeHandle)
        ' A product of its own, so that the stock EmissaoNFCETests counts stays its own.
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, NBM, NATOPER, QTDITATU) Values (1, '000030', 'ARRUELA', 'UN', '01', 0, 0, 0, 0, '73182200', 102, 50)", False)
        objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, CODREF, DISPON) Values (1, '000030', '000030', 'ARRUELA', 'UN', '01', 1, 1, '', 0)", False)
    End Sub

    <Fact>
    Public Sub Nfce_paga_com_troco_vai_com_qrcode_hora_e_troco_e_o_recibo_sai_inteiro()
        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim dtmInicio As Date = Now.AddSeconds(-1)
            Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = objNegocio.fnIniciaNota(11)
            objNota.Itens = New List(Of calnoTec.basNFCEITEM) From {
                New calnoTec.basNFCEITEM With {.Empresa = 1, .Numeropdv = 11, .Sequencia = 1, .Codequiv = "000030", .Codmat = "000030", .Descricao = "ARRUELA", .Unidade = "UN",
                                               .Qtdunidade = 1, .Quantidade = 2, .Valorunitario = 12.5, .Valortotal = 25, .Valorfinal = 25, .Status = "OK", .CFOP = 5102}}
            objNota.Tipomovimento = 652
            objNota.Valorprodutos = 25
            objNota.Valortotal = 25
            objNota.contingencia = "NAO"
            ' Paid with 30 in cash, as the sale screen takes it from the payment screen, with the change it writes.
            Dim objRetorno As clsRecebimentoRetorno = New negRecebimento(1).fnReceber(11, objNota.Id, 25, True,
                New List(Of basCaixa) From {New basCaixa With {.Tipotransacao = "5", .Descricao = "DINHEIRO", .Valortransacao = 30}})
            objNota.Id_caixa = objRetorno.IdCaixa
            objNota.Transacoes = objRetorno.Transacoes
            objNota.Transacoes.Add(New basCaixa With {.Empresa = 1, .Numeropdv = 11, .Turno = 1, .Sequencial = objNota.Transacoes.Last.Sequencial + 1, .Id = objNota.Id_caixa,
                                                      .Tipotransacao = basCaixa.enmTipoTransacao.Troco, .Valortransacao = objRetorno.Troco, .Descricao = "TROCO", .Operacao = "C",
                                                      .Data = Now.ToString("yyyyMMdd"), .Hora = "100000"})
            Call New negCAIXA(1, "TESTE").fnPersistir(objNota.Transacoes.Last)
            objNegocio.fnPersistir(objNota)
            Dim xmlRetorno As XDocument = objNegocio.fnEmitirNFCE(objNota, True, True, "OBRIGADO", "", "", "")

            Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
            Dim xmlEnviado As XDocument = XDocument.Parse(EmissaoNFCETests.fnValor("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            ' The note as sent and authorised: the QR code of the key, environment 2 and CSC id 1, with its hash; the time of emission; the change.
            Assert.Contains("?p=" & objNota.Chavenfce & "|2|2|1|", xmlEnviado.Descendants(ns + "qrCode").Single.Value)
            Assert.Equal(Now.ToString("yyyy-MM-dd"), xmlEnviado.Descendants(ns + "dhEmi").Single.Value.Substring(0, 10))
            Assert.NotEqual("00:00:00", xmlEnviado.Descendants(ns + "dhEmi").Single.Value.Substring(11, 8))
            Assert.Equal("5.00", xmlEnviado.Descendants(ns + "vTroco").Single.Value)
            Assert.Equal("30.00", xmlEnviado.Descendants(ns + "vPag").Single.Value)

            ' The page receipt: the access key whole (the receipt is found by it), the change, the time of emission.
            Dim strImpresso As String = EmissaoNFCETests.fnTextoImpresso(dtmInicio, objNota.Chavenfce)
            Assert.Contains("Protocolo de Autoriza", strImpresso)
            Assert.Contains("Troco", strImpresso)
            Assert.Contains("5,00", strImpresso)
            Assert.DoesNotContain(" 00:00:00", strImpresso)
        End Using
    End Sub

End Class
