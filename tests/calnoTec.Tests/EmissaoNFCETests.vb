Imports System.IO
Imports System.Threading
Imports BancoDados
Imports Configuracao

' The tests of this part share one database (CaixaNFCETests) and its one transaction: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The NFC-e of a sale as the point of sale issues it (negNFCE.fnEmitirNFCE) on the database of CaixaNFCETests: its
''' document posted through 017, its taxes from the product's taxation, signed with the laid-out certificate and
''' authorised by the SEFAZ stand-in at the address of \Elroro\Config (.ci/layout), stored, its receipt printed on the
''' PDF printer and on the thermal port (/tmp/ttyTermica, .ci/printers.sh); then cancelled.
''' </summary>
Public Class EmissaoNFCETests

    Shared Sub New()
        Runtime.CompilerServices.RuntimeHelpers.RunClassConstructor(GetType(CaixaNFCETests).TypeHandle)
        Dim objDados As New Dados
        For Each strComando In {"Update TBPAR Set INSCESTAD = '111222333444', CSCNFCE = '1;0123456789ABCDEF' Where EMPRESA = 1",
                                "Insert Into TBCLI (EMPRESA, CODCLIENTE, RAZSOCIAL, NOMEFANT, CGCCPF, UF, CIDADE, CODCIDADE, ENDERECO, BAIRRO, CEP, PAIS) Values (1, 500, 'CONSUMIDOR FINAL', 'CONSUMIDOR', '', 'SP', 'SAO PAULO', 3550308, 'RUA A', 'CENTRO', '01001000', 'BRASIL')",
                                "Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, NBM, NATOPER, QTDITATU) Values (1, '000010', 'PARAFUSO', 'UN', '01', 0, 0, 0, 0, '73181500', 102, 50)",
                                "Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, CODREF, DISPON) Values (1, '000010', '000010', 'PARAFUSO', 'UN', '01', 1, 1, '', 0)",
                                "Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS) Values (1, '652', '2', '65')",
                                "Insert Into SATBFIS_TRIBUTACAO (EMPRESA, ID_TRIBUTACAO, DESCRICAO, TIPO, CSOSN, CST_ICMS, ALIQUOTA_ICMS, CST_PIS, CST_COFINS, CST_IPI) Values (1, 1, 'VENDA', 'SAI', '102', '00', 0, '49', '49', '53')",
                                "Insert Into SATBFIS_SITUACAO (EMPRESA, ID_SITUACAO, ID_TRIBUTACAO, DESCRICAO, OPERACAO, PADRAO, PONTUACAO, ORIGEMPRODUTO) Values (1, 1, 1, 'VENDA', 'SAI', 'SIM', 0, 0)",
                                "Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO) Values (1, 11, 'PDV 11', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 1, 'ABERTO')"}
            ' Seeds the company's state registration and CSC, walk-in customer 500, product 000010
            ' with stock 50, movement type 652, a taxation with CSOSN 102 and terminal 11.
            objDados.sbExecutaComando(strComando, False)
        Next
        Config.Empresa = 1 : Config.Usuario = "TESTE"
        Config.IN_ClienteAvulsoNFCE = "500"
        Config.IN_AmbienteNFCE = enm_AmbienteNFCE.Homologacao
        ' Receipts for the thermal printer are written to this port; the tests read what the port
        ' produced from /tmp/termica.bin.
        Config.IN_PortaImpressoraNFCE = "/tmp/ttyTermica"
    End Sub

    Friend Shared Function fnValor(ByVal p_strComando As String) As String
        ' Returns the first column of the first row, trimmed; it throws if the query returns no
        ' row.
        Return New Dados().fnExecutaComando(p_strComando).Tables(0).Rows(0)(0).ToString.Trim
    End Function

    ''' <summary>The SEFAZ stand-in at the address of the endpoint list, once another test run lets its port go.</summary>
    Friend Shared Function fnSefaz() As Sefaz.ServidorSefaz
        ' Tries once a second for up to 120 seconds. The filter lets the last failure propagate
        ' instead of swallowing it.
        For i = 1 To 120
            Try
                Return New Sefaz.ServidorSefaz("http://127.0.0.1:18914/")
            Catch ex As Exception When i < 120
                Thread.Sleep(1000)
            End Try
        Next
        Return Nothing
    End Function

    ''' <summary>A sale of two screws at 12,50 paid in cash on terminal 11, issued as an NFC-e and its receipt printed.</summary>
    Private Shared Function fnEmitir(ByVal p_objNegocio As calnoTec.negNFCE, ByRef p_xmlRetorno As XDocument) As calnoTec.basNFCEExtendida
        Dim objNota As calnoTec.basNFCEExtendida = fnNota(p_objNegocio, "000010", "PARAFUSO")
        p_objNegocio.fnPersistir(objNota)
        ' Stored before it is issued, with printing on and OBRIGADO as the message.
        p_xmlRetorno = p_objNegocio.fnEmitirNFCE(objNota, True, True, "OBRIGADO", "", "", "")
        Return objNota
    End Function

    ''' <summary>A sale on terminal 11 of two of the product p_strCodigo at 12,50, paid in cash, not yet stored.</summary>
    Friend Shared Function fnNota(ByVal p_objNegocio As calnoTec.negNFCE, ByVal p_strCodigo As String, ByVal p_strDescricao As String) As calnoTec.basNFCEExtendida
        ' Opened on terminal 11, whose turn 1 the cash movement below also uses.
        Dim objNota As calnoTec.basNFCEExtendida = p_objNegocio.fnIniciaNota(11)
        ' The payment in cash, handed to the note as the sale screen hands it the payment screen's movements.
        Dim objDinheiro As New sa_pdv_Recebimento.basCaixa With {.Empresa = 1, .Numeropdv = 11, .Sequencial = 1, .Turno = 1, .Descricao = "DINHEIRO", .Codigotransacao = 1,
                                               .Tipotransacao = sa_pdv_Recebimento.basCaixa.enmTipoTransacao.rcvMoneyDinheiro, .Operacao = "D", .Valortransacao = 25, .Data = Now.ToString("yyyyMMdd"), .Hora = "100000", .Operador = "TESTE"}
        ' Records 25 in cash (2 × 12,50) in the till, dated today, and keeps the cash Id on the
        ' note.
        objNota.Id_caixa = New sa_pdv_Recebimento.negCAIXA(1, "TESTE").fnInserir(objDinheiro)
        objNota.Transacoes = New List(Of sa_pdv_Recebimento.basCaixa) From {objDinheiro}
        objNota.Itens = New List(Of calnoTec.basNFCEITEM) From {
            New calnoTec.basNFCEITEM With {.Empresa = 1, .Numeropdv = 11, .Sequencia = 1, .Codequiv = p_strCodigo, .Codmat = p_strCodigo, .Descricao = p_strDescricao, .Unidade = "UN",
                                           .Qtdunidade = 1, .Quantidade = 2, .Valorunitario = 12.5, .Valortotal = 25, .Valorfinal = 25, .Status = "OK", .CFOP = 5102}}
        ' 652 is the movement type seeded for NFC-e in the shared constructor.
        objNota.Tipomovimento = 652
        objNota.Valorprodutos = 25
        objNota.Valortotal = 25
        objNota.contingencia = "NAO"
        Return objNota
    End Function

    ''' <summary>The text of the first PDF printed since p_dtmInicio that holds p_strMarca.</summary>
    Friend Shared Function fnTextoImpresso(ByVal p_dtmInicio As Date, ByVal p_strMarca As String) As String
        ' Polls 60 times, 500 ms apart, for about 30 seconds, and returns an empty string if no
        ' PDF matches.
        For i = 1 To 60
            For Each strPdf In Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio)
                Dim strTexto As String = Path.GetTempFileName()
                ' pdftotext -raw writes the text in content order to a temporary file, which is
                ' then searched for the marker.
                Process.Start("pdftotext", "-raw """ & strPdf & """ """ & strTexto & """").WaitForExit()
                If File.ReadAllText(strTexto).Contains(p_strMarca) Then Return File.ReadAllText(strTexto)
            Next
            Thread.Sleep(500)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub Nfce_emitida_autorizada_guardada_e_impressa_no_pdf_e_na_termica()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
                Dim dtmInicio As Date = Now.AddSeconds(-1)
                ' The thermal output's length before this test, so only bytes written during this
                ' test are read.
                Dim lngTermica As Long = New FileInfo("/tmp/termica.bin").Length
                Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
                Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
                Dim xmlRetorno As XDocument = Nothing
                Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, xmlRetorno)

                Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
                Assert.Equal(44, objNota.Chavenfce.Length)
                Assert.Equal("3", fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And ID = " & objNota.Id & " And NUMEROPDV = 11"))
                ' The note as authorised, with the item's situation from the product's taxation (CSOSN of the Simples Nacional).
                Dim xmlGuardado As XDocument = XDocument.Parse(fnValor("Select XMLNFE From TBXMLNFE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
                Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
                Assert.Equal(objNota.Chavenfce, xmlGuardado.Descendants(ns + "chNFe").Single.Value)
                Assert.Equal("102", xmlGuardado.Descendants(ns + "CSOSN").Single.Value)
                ' The document item carries the same 102 as the CSOSN in the stored XML, both
                ' taken from the seeded taxation.
                Assert.Equal("102", fnValor("Select CODSITTRIB From TBDOCIT Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
                ' The document posted: its two screws out of stock.
                Assert.Equal(48.0, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = '000010'")))
                Dim strImpresso As String = fnTextoImpresso(dtmInicio, objNota.Chavenfce)
                Assert.Contains("PARAFUSO", strImpresso)
                Assert.Contains("Dinheiro", strImpresso)

                ' Printed again on the thermal printer.
                Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech
                ' Reprints from the stored document with the printer type now thermal.
                objNegocio.sbImprimir(objNota.Seqdoc, objNota.Numnfce, True, True, False, "", "OBRIGADO", "", "", "VENDEDOR")
                Thread.Sleep(1000)
                Dim bytTermica As Byte() = File.ReadAllBytes("/tmp/termica.bin").Skip(CInt(lngTermica)).ToArray
                ' ASCII suffices to find the digits of the 44-character key in the raw bytes.
                Assert.Contains(objNota.Chavenfce, Text.Encoding.ASCII.GetString(bytTermica))
                Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
        End Using
    End Sub

    <Fact>
    Public Sub Cupom_da_termica_traz_bairro_desconto_do_item_pagamento_sem_detpag_e_qrcode_sem_consumidor()
        ' A receipt of the layout whose pag holds tPag and vPag itself, reprinted from its XML on the thermal printer: an
        ' item of 25,00 with 1,50 off, paid 23,50 in cash, to an unidentified consumer.
        Dim xmlNota As XDocument =
            <?xml version="1.0" encoding="UTF-8"?>
            <nfeProc>
                <NFe>
                    <infNFe>
                        <ide><cNF>00000001</cNF><serie>1</serie><nNF>321</nNF><dhEmi>2026-12-15T10:00:00-03:00</dhEmi></ide>
                        <emit><CNPJ>11222333000181</CNPJ><IE>111222333444</IE>
                            <enderEmit><xLgr>RUA A</xLgr><nro>10</nro><xBairro>CENTRO</xBairro><xMun>SAO PAULO</xMun><UF>SP</UF></enderEmit>
                        </emit>
                        <det nItem="1"><prod><cProd>000010</cProd><cEAN>SEM GTIN</cEAN><xProd>PARAFUSO</xProd><qCom>2.0000</qCom><uCom>UN</uCom>
                                <vUnCom>12.50</vUnCom><vProd>25.00</vProd><vDesc>1.50</vDesc></prod></det>
                        <total><ICMSTot><vDesc>1.50</vDesc><vNF>23.50</vNF><vICMS>0.00</vICMS><vTotTrib>0.00</vTotTrib></ICMSTot></total>
                        <pag><tPag>01</tPag><vPag>23.50</vPag></pag>
                    </infNFe>
                </NFe>
                <protNFe><infProt><tpAmb>2</tpAmb><chNFe>35261211222333000181650010000003211000000017</chNFe><nProt>135260000000321</nProt><digVal>ZGlnZXN0</digVal></infProt></protNFe>
            </nfeProc>
        ' Length first, so only this receipt's bytes are decoded.
        Dim lngTermica As Long = New FileInfo("/tmp/termica.bin").Length
        Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech
        Try
            ' The extras give the QR code's base address and CSC, so the receipt builds its QR
            ' link from the XML above.
            Call New calnoTec.negImpNFCE().sbImprimirTermica(xmlNota, True, New calnoTec.clsDadosExtrasImpNFCE With {.EnderecoSEFAZqrcode = "http://127.0.0.1/qrcode?", .CSC = "0123456789ABCDEF"})
        Finally
            Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Jato
        End Try
        Thread.Sleep(1000)
        Dim strTermica As String = Text.Encoding.GetEncoding(850).GetString(File.ReadAllBytes("/tmp/termica.bin").Skip(CInt(lngTermica)).ToArray)
        Assert.Contains("RUA A, 10 - CENTRO - SAO PAULO - SP", strTermica)
        ' The item's 1,50 discount must appear as its own line on the receipt.
        Assert.Matches("DESCONTO -\s+1,50", strTermica)
        Assert.Matches("Dinheiro\s+23,50", strTermica)
        ' No consumer: the QR code goes without cDest.
        Assert.Contains("chNFe=35261211222333000181650010000003211000000017&nVersao=100&tpAmb=2&dhEmi=", strTermica)
    End Sub

    <Fact>
    Public Sub Nfce_cancelada_na_sefaz_cancela_o_documento_e_devolve_o_estoque()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
                Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
                ' Stock before the sale, so the check does not depend on what other tests sold.
                Dim dblEstoque As Double = CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = '000010'"))
                Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, Nothing)

                ' A 10×10 bitmap is enough as the image argument.
                Assert.True(objNegocio.fnCancelarNFCESefaz(objNota, "CANCELAMENTO DE TESTE DA NOTA", New Drawing.Bitmap(10, 10), False))
                Assert.Equal("4", fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And ID = " & objNota.Id & " And NUMEROPDV = 11"))
                Assert.Equal("2", fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
                Assert.Equal("15", fnValor("Select STTRNFE From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
                ' Cancelling returns the two screws, so the stock matches its value before the
                ' sale.
                Assert.Equal(dblEstoque, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = '000010'")))
        End Using
    End Sub

    <Fact>
    Public Sub Nfce_cancelada_pelo_web_service_da_nfce_chega_a_sefaz_e_cancela_o_documento()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz(), objServico As New WebServiceNFCE.ServidorNFCE("http://127.0.0.1:18917/")
            objServico.Iniciar()
            Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
            Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, Nothing)
            ' The previous values are saved and put back in Finally, so later tests do not go
            ' through the web service.
            Dim blnServico As Boolean = Config.IN_UtilizaWebServiceNFCE
            Dim strEndereco As String = Config.IN_EnderecoWebserviceNFCE
            Try
                ' As frmConfiguracaoNFCE stores them: web service Sim, at the stand-in's address.
                Config.IN_UtilizaWebServiceNFCE = True
                Config.IN_EnderecoWebserviceNFCE = "http://127.0.0.1:18917/"
                Assert.True(objNegocio.fnCancelarNFCESefaz(objNota, "CANCELAMENTO PELO WEB SERVICE", New Drawing.Bitmap(10, 10), False))
            Finally
                Config.IN_UtilizaWebServiceNFCE = blnServico
                Config.IN_EnderecoWebserviceNFCE = strEndereco
            End Try

            Assert.Equal("4", fnValor("Select STATUS From SATBPDV_NFCE Where EMPRESA = 1 And ID = " & objNota.Id & " And NUMEROPDV = 11"))
            Assert.Equal("2", fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            Assert.Equal("135", fnValor("Select STTRCANINU From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
            ' The SEFAZ stand-in got the note's cancel event.
            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Assert.Contains(objSefaz.Recebidos, Function(x) x.Name = ns + "envEvento" AndAlso x.Descendants(ns + "chNFe").Single.Value = objNota.Chavenfce)
        End Using
    End Sub

    <Fact>
    Public Sub Numeracao_inutilizada_cancela_o_documento()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
                Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
                Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(objNegocio, Nothing)

                ' Called with the document's sequence, note number and series.
                Assert.True(objNegocio.fnCancelarDocumento(objNota.Seqdoc, objNota.Numnfce, objNota.Serienfce))
                Assert.Equal("2", fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
                Assert.Equal("102", fnValor("Select STTRCANINU From TBDOCNE Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        End Using
    End Sub

    <Fact>
    Public Sub Protocolo_da_nfce_recuperado_pelo_danfe()
        Using objSefaz As Sefaz.ServidorSefaz = fnSefaz()
                Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(New calnoTec.negNFCE(1, "TESTE"), Nothing)
                Dim objDocumento = New sa_log_Documento.negDocumento(1, "TESTE").fnConsultaDocumentoCompleto(1, objNota.Seqdoc)

                Dim xmlRetorno As XDocument = New Danfe.negDanfe(1, "TESTE").fnConsultaProtocoloNCFe(objDocumento)
                Assert.Equal("00", xmlRetorno.<RETORNO>.<SITUACAO>.Value)
                Assert.Equal("4", fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = " & objNota.Seqdoc))
        End Using
    End Sub

    ''' <summary>A sale with no client (0) while the walk-in client of the settings is not registered: refused with the
    ''' message that says so.</summary>
    <Fact>
    Public Sub Nfce_sem_cliente_com_o_cliente_avulso_nao_cadastrado_e_recusada_com_a_mensagem()
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        Dim objNota As calnoTec.basNFCEExtendida = fnNota(objNegocio, "000010", "PARAFUSO")
        ' Client 0 makes the note fall back to the walk-in client of the settings.
        objNota.Cliente = 0
        objNegocio.fnPersistir(objNota)
        ' Changed after the note is stored. Only client 500 is seeded, so 999 is not registered.
        Config.IN_ClienteAvulsoNFCE = "999"
        Try
            ' ThrowsAny accepts any exception type; only its message is checked.
            Assert.Equal("Cliente avulso não cadastrado", Assert.ThrowsAny(Of Exception)(Function() objNegocio.fnEmitirNFCE(objNota, False, True, "OBRIGADO", "", "", "")).Message)
        Finally
            ' Restored so later tests find walk-in client 500 again.
            Config.IN_ClienteAvulsoNFCE = "500"
        End Try
    End Sub

End Class
