' Turns the flat ENTRADA document into a signed NF-e 4.00 enviNFe batch, sends it, and returns a
' RETORNO that pairs the request with the authority's reply. fnNfeAutorizacao and fnNfeRecepcao
' both build through fnMontaEnviNFe, which reads the NFE register and assembles ide, emit, dest,
' det, total, transp, pag and infAdic with small builders for taxes, addresses and documents.
' Field reads go through fnCampo, which falls back to a default for a missing or blank tag, and
' amounts through fnValor, which fixes the decimals with an invariant point. The shared strUF,
' strVersao and strContingencia fields are read during the build and the send, so they must
' already hold the current state, layout version and contingency mode.
Option Strict Off
Option Explicit On

Imports NFE.NegGeral
Imports Configuracao.Config
Imports sa_glo_Componentes
Imports System.Globalization
Imports sa_glo_FuncoesGlobais

Partial Public Class NegNFE

#Region " Emissão "

    ''' <summary>
    ''' Builds the NF-e/NFC-e 4.00 of ENTRADA/DADOS/REG/NFE, signs infNFe, adds the NFC-e QR code (model 65,
    ''' with the CSC "id;code" of AUXILIAR/REG/CSC and the address of the endpoint list under NfeConsultaQR; the
    ''' offline form for a note issued in contingency),
    ''' sends the batch synchronously and wraps the request sent and the authority's reply in a RETORNO.
    ''' </summary>
    Private Function fnNfeAutorizacao(ByVal pEntradaXml As XDocument, ByVal pAmbiente As enm_AmbienteNfe, ByVal p_blnContingenciaNFCe As Boolean) As XDocument
        Try

            ' True makes fnMontaEnviNFe add indSinc=1, marking the batch as synchronous so the
            ' reply carries the result rather than a receipt.
            Dim xDocEnvioSefaz As XDocument = fnMontaEnviNFe(pEntradaXml, True)

            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            ' The signed document is reparsed by fnMontaEnviNFe, so the infNFe reached here is the
            ' one covered by the signature.
            Dim xmlInfNFe As XElement = xDocEnvioSefaz.Root.Element(ns + "NFe").Element(ns + "infNFe")
            ' A missing CSC tag gives Nothing and skips the QR code even for model 65; an empty
            ' CSC tag gives "" and does not skip it.
            Dim strCSC As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CSC>.Value

            If xmlInfNFe.Element(ns + "ide").Element(ns + "mod").Value = "65" AndAlso strCSC IsNot Nothing Then
                ' The Id is "NFe" followed by the 44-digit key, so Substring(3) leaves the bare
                ' key for the QR code.
                Dim strChave As String = xmlInfNFe.@Id.Substring(3)
                ' The QR base address comes from the endpoint list for the state, environment,
                ' version and contingency mode held in the shared fields.
                Dim strURLQRCode As String = objEnderecos(strUF, pAmbiente, "NfeConsultaQR", strVersao, strContingencia)
                ' infNFeSupl is added after signing as the sibling directly following infNFe, so
                ' it is not inside the signed element; urlChave drops any trailing question marks
                ' from the QR base address.
                xmlInfNFe.AddAfterSelf(
                    <infNFeSupl xmlns="http://www.portalfiscal.inf.br/nfe">
                        <qrCode><%= fnMontaQrCode(strURLQRCode, strCSC, CInt(pAmbiente).ToString, strChave, xDocEnvioSefaz, p_blnContingenciaNFCe) %></qrCode>
                        <urlChave><%= strURLQRCode.TrimEnd("?"c) %></urlChave>
                    </infNFeSupl>)
            End If

            ' An NFC-e issued in offline contingency is signed and kept to be sent once the service answers: no answer yet.
            If p_blnContingenciaNFCe Then Return fnMontaRetorno(xDocEnvioSefaz, New XDocument)

            ' Reached only outside NFC-e contingency, using the synchronous authorization method.
            Dim xmlRetorno As XDocument = fnExecutarWebService(xDocEnvioSefaz, enm_MetodoNfe.NFeAutorizacao)

            Return fnMontaRetorno(xDocEnvioSefaz, xmlRetorno)

        Catch ex As Exception
            ' The failure is logged with the current user and rethrown to the caller.
            NegLog.sbGravaLog(Usuario, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The same batch through the reception service of the earlier layouts, answered by a receipt number
    ''' that NfeRetRecepcao then queries.
    ''' </summary>
    Private Function fnNfeRecepcao(ByVal pEntradaXml As XDocument, ByVal pAmbiente As enm_AmbienteNfe) As XDocument
        Try

            ' False leaves indSinc out, so the batch goes in the asynchronous form that
            ' NfeRetRecepcao later queries.
            Dim xDocEnvioSefaz As XDocument = fnMontaEnviNFe(pEntradaXml, False)
            Dim xmlRetorno As XDocument = fnExecutarWebService(xDocEnvioSefaz, enm_MetodoNfe.NfeRecepcao)

            Return fnMontaRetorno(xDocEnvioSefaz, xmlRetorno)

        Catch ex As Exception
            NegLog.sbGravaLog(Usuario, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' SITUACAO 00 and the success message are fixed whatever the reply says, so callers must read
    ''' RETORNOSEFAZ for the real outcome; with an empty reply document, as in contingency,
    ''' RETORNOSEFAZ stays empty.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_xmlEnvio As XDocument, ByVal p_xmlRetornoSefaz As XDocument) As XDocument
        Dim xmlRetorno As New XDocument(<RETORNO>
                                            <XMLENVIO></XMLENVIO>
                                            <RETORNOSEFAZ></RETORNOSEFAZ>
                                            <SITUACAO>00</SITUACAO>
                                            <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                                        </RETORNO>)
        ' Elements that already belong to another document are attached as copies, so the request
        ' and reply passed in are left unchanged.
        xmlRetorno.<RETORNO>.<XMLENVIO>.First.Add(p_xmlEnvio.Elements())
        xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Add(p_xmlRetornoSefaz.Elements)
        Return xmlRetorno
    End Function

    ''' <summary>
    ''' enviNFe with the signed NFe of ENTRADA/DADOS/REG/NFE. The access key is built from the document's
    ''' fields (fnCalculaDigitoChaveNFE), values go with a point and two decimals.
    ''' </summary>
    Private Function fnMontaEnviNFe(ByVal pEntradaXml As XDocument, ByVal p_blnSincrono As Boolean) As XDocument

        Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
        ' First throws when there is no NFE register or no EMITENTE; DESTINATARIO and TOTAIS may
        ' be absent, in which case fnCampo and fnValor give defaults and every total becomes 0.00.
        Dim xmlNota As XElement = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<NFE>.First
        Dim xmlEmit As XElement = xmlNota.<EMITENTE>.First
        Dim xmlDest As XElement = xmlNota.<DESTINATARIO>.FirstOrDefault
        Dim xmlTot As XElement = xmlNota.<TOTAIS>.FirstOrDefault
        ' The document keeps the day of emission only; the time is the moment the note is built.
        Dim dtmEmissao As Date = Globais.fnConverterData(xmlNota.<DTEMISSAO>.Value).Date.Add(Now.TimeOfDay)
        Dim strModelo As String = xmlNota.<MODELO>.Value.Trim
        ' tpEmis defaults to 1 and the same value goes into both the key and ide, so the two
        ' always agree.
        Dim strTpEmis As String = fnCampo(xmlNota, "TPEMIS", "1")
        ' cNF is zero-padded and cut to its last 8 characters, e.g. "123" gives "00000123" and
        ' "1234567890" gives "34567890"; a missing CNF tag throws on Trim.
        Dim strCNF As String = Right(xmlNota.<CNF>.Value.Trim.PadLeft(8, "0"c), 8)
        ' CRT defaults to 3; fnICMS treats 1 as Simples Nacional and writes CSOSN groups.
        Dim strCRT As String = fnCampo(xmlEmit, "CRT", "3")

        ' The key is built from the same UF, emission date, CNPJ, model, series, number, tpEmis
        ' and cNF that are written into ide, so the Id and the ide fields match.
        Dim strChave As String = fnCalculaDigitoChaveNFE(xmlNota.<CODUF>.Value, dtmEmissao.ToString("yyyyMMdd"), Globais.fnRetiraMascara(xmlNota.<CNPJ>.Value),
                                                         strModelo, xmlNota.<SERIE>.Value, xmlNota.<NUMNF>.Value, strTpEmis, strCNF)
        ' A key of any other length stops the build before anything is signed or sent.
        If strChave.Length <> 44 Then
            Throw New Exception("Chave de acesso inválida: " & strChave)
        End If

        ' serie and nNF go through Val, so "001" becomes 1 and text that is not numeric becomes 0;
        ' dhSaiEnt appears only for model 55 with a DTENTSAI; idDest is 1 with no recipient or the
        ' same UF as the issuer (a recipient without UF counts as the same), 3 for UF "EX" and 2
        ' otherwise; cDV is the key's last character; indFinal is 1 when CLIENTEFINAL is missing,
        ' "1" or "TRUE" in any case, else 0.
        Dim xmlIde As New XElement(ns + "ide",
            New XElement(ns + "cUF", xmlNota.<CODUF>.Value.Trim),
            New XElement(ns + "cNF", strCNF),
            New XElement(ns + "natOp", fnCampo(xmlNota, "DESCCFOP", "VENDA")),
            New XElement(ns + "mod", strModelo),
            New XElement(ns + "serie", CInt(Val(xmlNota.<SERIE>.Value))),
            New XElement(ns + "nNF", CLng(Val(xmlNota.<NUMNF>.Value))),
            New XElement(ns + "dhEmi", fnDataHora(dtmEmissao)),
            If(strModelo = "55" AndAlso fnCampo(xmlNota, "DTENTSAI", "") <> "", New XElement(ns + "dhSaiEnt", fnDataHora(Globais.fnConverterData(xmlNota.<DTENTSAI>.Value))), Nothing),
            New XElement(ns + "tpNF", fnCampo(xmlNota, "TPNF", "1")),
            New XElement(ns + "idDest", If(xmlDest Is Nothing OrElse fnCampo(xmlDest, "UF", fnCampo(xmlEmit, "UF", "")) = fnCampo(xmlEmit, "UF", ""), "1", If(fnCampo(xmlDest, "UF", "") = "EX", "3", "2"))),
            New XElement(ns + "cMunFG", fnCampo(xmlNota, "CODMUN", fnCampo(xmlEmit, "CODMUN", ""))),
            New XElement(ns + "tpImp", fnCampo(xmlNota, "TPIMP", "1")),
            New XElement(ns + "tpEmis", strTpEmis),
            New XElement(ns + "cDV", strChave.Substring(43, 1)),
            New XElement(ns + "tpAmb", xmlNota.<TPAMBIENTE>.Value.Trim),
            New XElement(ns + "finNFe", fnCampo(xmlNota, "FINNFE", "1")),
            New XElement(ns + "indFinal", If({"TRUE", "1"}.Contains(fnCampo(xmlNota, "CLIENTEFINAL", "1").ToUpper), "1", "0")),
            New XElement(ns + "indPres", fnCampo(xmlNota, "INDICADORDEPRESENCA", "1")),
            New XElement(ns + "procEmi", fnCampo(xmlNota, "PROCEMISSAO", "0")),
            New XElement(ns + "verProc", fnCampo(xmlNota, "VERSAOPROCESSO", "1")))

        ' The issuer document falls back to the note's CNPJ when CNPJCPF is blank; optional parts
        ' built as Nothing are dropped by the XElement constructor, so absent values leave no
        ' empty tags.
        Dim xmlInfNFe As New XElement(ns + "infNFe", New XAttribute("Id", "NFe" & strChave), New XAttribute("versao", "4.00"),
            xmlIde,
            New XElement(ns + "emit",
                fnDocumento(ns, fnCampo(xmlEmit, "CNPJCPF", xmlNota.<CNPJ>.Value)),
                New XElement(ns + "xNome", fnCampo(xmlEmit, "RAZSOCIAL", "")),
                If(fnCampo(xmlEmit, "NOMEFANT", "") <> "", New XElement(ns + "xFant", fnCampo(xmlEmit, "NOMEFANT", "")), Nothing),
                fnEndereco(ns, "enderEmit", xmlEmit),
                New XElement(ns + "IE", Globais.fnRetiraMascara(fnCampo(xmlEmit, "INSCESTCOM", ""))),
                New XElement(ns + "CRT", strCRT)))

        ' dest is written only when the recipient has a CNPJCPF; an IE that is numeric after
        ' fnRetiraMascara gives indIEDest 1 plus the IE, anything else, including blank, gives 9
        ' and no IE.
        If xmlDest IsNot Nothing AndAlso fnCampo(xmlDest, "CNPJCPF", "") <> "" Then
            Dim strIE As String = Globais.fnRetiraMascara(fnCampo(xmlDest, "INSCESTCOM", ""))
            xmlInfNFe.Add(New XElement(ns + "dest",
                fnDocumento(ns, fnCampo(xmlDest, "CNPJCPF", "")),
                If(fnCampo(xmlDest, "RAZSOCIAL", "") <> "", New XElement(ns + "xNome", fnCampo(xmlDest, "RAZSOCIAL", "")), Nothing),
                If(fnCampo(xmlDest, "ENDERECO", "") <> "", fnEndereco(ns, "enderDest", xmlDest), Nothing),
                New XElement(ns + "indIEDest", If(IsNumeric(strIE), "1", "9")),
                If(IsNumeric(strIE), New XElement(ns + "IE", strIE), Nothing),
                If(fnCampo(xmlDest, "EMAIL", "") <> "", New XElement(ns + "email", fnCampo(xmlDest, "EMAIL", "")), Nothing)))
        End If

        ' nItem counts from 1 in the order the ITEM elements appear.
        Dim intItem As Integer = 0
        For Each xmlItem As XElement In xmlNota.<ITEM>
            intItem += 1
            ' qCom and qTrib use 4 decimals and the unit prices 10; the tax-unit fields fall back
            ' to the commercial ones when blank, uTrib ending at "UN"; freight, insurance,
            ' discount and other charges appear only when their value is above zero, and indTot is
            ' always 1.
            xmlInfNFe.Add(New XElement(ns + "det", New XAttribute("nItem", intItem),
                New XElement(ns + "prod",
                    New XElement(ns + "cProd", fnCampo(xmlItem, "CODPRODUTO", "")),
                    New XElement(ns + "cEAN", fnCampo(xmlItem, "EAN", "SEM GTIN")),
                    New XElement(ns + "xProd", fnCampo(xmlItem, "DESCRICAO", "")),
                    New XElement(ns + "NCM", Globais.fnRetiraMascara(fnCampo(xmlItem, "NCM", "00000000"))),
                    If(fnCampo(xmlItem, "CEST", "") <> "", New XElement(ns + "CEST", Globais.fnRetiraMascara(fnCampo(xmlItem, "CEST", ""))), Nothing),
                    New XElement(ns + "CFOP", Globais.fnRetiraMascara(fnCampo(xmlItem, "CFOP", ""))),
                    New XElement(ns + "uCom", fnCampo(xmlItem, "UNDCOMERCIAL", "UN")),
                    New XElement(ns + "qCom", fnValor(xmlItem, "QTDITEM", 4)),
                    New XElement(ns + "vUnCom", fnValor(xmlItem, "VALUNIT", 10)),
                    New XElement(ns + "vProd", fnValor(xmlItem, "VALPROD", 2)),
                    New XElement(ns + "cEANTrib", fnCampo(xmlItem, "EANTRIB", "SEM GTIN")),
                    New XElement(ns + "uTrib", fnCampo(xmlItem, "UNDTRIB", fnCampo(xmlItem, "UNDCOMERCIAL", "UN"))),
                    New XElement(ns + "qTrib", fnValor(xmlItem, If(fnCampo(xmlItem, "QTDTRIB", "") <> "", "QTDTRIB", "QTDITEM"), 4)),
                    New XElement(ns + "vUnTrib", fnValor(xmlItem, If(fnCampo(xmlItem, "VALUNITTRIB", "") <> "", "VALUNITTRIB", "VALUNIT"), 10)),
                    If(Val(fnCampo(xmlItem, "VALFRETE", "0")) > 0, New XElement(ns + "vFrete", fnValor(xmlItem, "VALFRETE", 2)), Nothing),
                    If(Val(fnCampo(xmlItem, "VALSEGURO", "0")) > 0, New XElement(ns + "vSeg", fnValor(xmlItem, "VALSEGURO", 2)), Nothing),
                    If(Val(fnCampo(xmlItem, "VALDESC", "0")) > 0, New XElement(ns + "vDesc", fnValor(xmlItem, "VALDESC", 2)), Nothing),
                    If(Val(fnCampo(xmlItem, "VALDESPACESS", "0")) > 0, New XElement(ns + "vOutro", fnValor(xmlItem, "VALDESPACESS", 2)), Nothing),
                    New XElement(ns + "indTot", "1")),
                New XElement(ns + "imposto",
                    If(Val(fnCampo(xmlItem, "VALORAPROXIMADOIMPOSTOS", "0")) > 0, New XElement(ns + "vTotTrib", fnValor(xmlItem, "VALORAPROXIMADOIMPOSTOS", 2)), Nothing),
                    fnICMS(ns, xmlItem.<ICMS>.FirstOrDefault, strCRT),
                    fnIPI(ns, xmlItem.<IPI>.FirstOrDefault),
                    fnPISCOFINS(ns, "PIS", xmlItem.<PIS>.FirstOrDefault),
                    fnPISCOFINS(ns, "COFINS", xmlItem.<COFINS>.FirstOrDefault))))
        Next

        ' Totals are copied from TOTAIS as given, not summed from the items; the FCP, relief and
        ' returned-IPI totals are fixed at 0.00 and modFrete defaults to 9 when there is no
        ' TRANSPORTE.
        xmlInfNFe.Add(New XElement(ns + "total",
            New XElement(ns + "ICMSTot",
                New XElement(ns + "vBC", fnValor(xmlTot, "BASEICMS", 2)),
                New XElement(ns + "vICMS", fnValor(xmlTot, "VALICMS", 2)),
                New XElement(ns + "vICMSDeson", "0.00"),
                New XElement(ns + "vFCP", "0.00"),
                New XElement(ns + "vBCST", fnValor(xmlTot, "BASESUB", 2)),
                New XElement(ns + "vST", fnValor(xmlTot, "VALSUB", 2)),
                New XElement(ns + "vFCPST", "0.00"),
                New XElement(ns + "vFCPSTRet", "0.00"),
                New XElement(ns + "vProd", fnValor(xmlTot, "VALPRODUTO", 2)),
                New XElement(ns + "vFrete", fnValor(xmlTot, "VALFRETE", 2)),
                New XElement(ns + "vSeg", fnValor(xmlTot, "VALSEGURO", 2)),
                New XElement(ns + "vDesc", fnValor(xmlTot, "VALDESC", 2)),
                New XElement(ns + "vII", fnValor(xmlTot, "VALIMPORTACAO", 2)),
                New XElement(ns + "vIPI", fnValor(xmlTot, "VALIPI", 2)),
                New XElement(ns + "vIPIDevol", "0.00"),
                New XElement(ns + "vPIS", fnValor(xmlTot, "VALPIS", 2)),
                New XElement(ns + "vCOFINS", fnValor(xmlTot, "VALCOFINS", 2)),
                New XElement(ns + "vOutro", fnValor(xmlTot, "VALOUTROS", 2)),
                New XElement(ns + "vNF", fnValor(xmlTot, "VALORTOTAL", 2)))),
            New XElement(ns + "transp", New XElement(ns + "modFrete", fnCampo(xmlNota.<TRANSPORTE>.FirstOrDefault, "RESPFRETE", "9"))))

        ' Each PAGAMENTO becomes a detPag, its type zero-padded to two digits, e.g. "1" gives
        ' "01"; a missing type gives 99.
        Dim xmlPag As New XElement(ns + "pag")
        For Each xmlPagamento As XElement In xmlNota.<PAGAMENTO>
            xmlPag.Add(New XElement(ns + "detPag",
                New XElement(ns + "tPag", fnCampo(xmlPagamento, "TIPOPAGAMENTO", "99").PadLeft(2, "0"c)),
                New XElement(ns + "vPag", fnValor(xmlPagamento, "VALORPAGAMENTO", 2))))
        Next
        ' With no PAGAMENTO at all, a single detPag of type 90 and value 0.00 is written.
        If Not xmlPag.HasElements Then
            xmlPag.Add(New XElement(ns + "detPag", New XElement(ns + "tPag", "90"), New XElement(ns + "vPag", "0.00")))
        End If
        ' What is paid beyond the total is the change given back.
        Dim dblTroco As Double = Math.Round(xmlNota.<PAGAMENTO>.Sum(Function(x) Val(fnValor(x, "VALORPAGAMENTO", 2))) - Val(fnValor(xmlTot, "VALORTOTAL", 2)), 2)
        ' E.g. payments of 50.00 against a total of 42.30 give 7.70 and vTroco "7.70"; the
        ' rounding removes floating-point residue, and zero or negative change writes nothing.
        If dblTroco > 0 Then
            xmlPag.Add(New XElement(ns + "vTroco", dblTroco.ToString("F2", CultureInfo.InvariantCulture)))
        End If
        xmlInfNFe.Add(xmlPag)

        Dim xmlInfAdic As XElement = xmlNota.<INFADICIONAL>.FirstOrDefault
        ' infAdic is added only when at least one of the two texts is non-blank, and each child
        ' only when its own text is.
        If xmlInfAdic IsNot Nothing AndAlso (fnCampo(xmlInfAdic, "INFADICIONALFISCO", "") <> "" OrElse fnCampo(xmlInfAdic, "INFCPL", "") <> "") Then
            xmlInfNFe.Add(New XElement(ns + "infAdic",
                If(fnCampo(xmlInfAdic, "INFADICIONALFISCO", "") <> "", New XElement(ns + "infAdFisco", fnCampo(xmlInfAdic, "INFADICIONALFISCO", "")), Nothing),
                If(fnCampo(xmlInfAdic, "INFCPL", "") <> "", New XElement(ns + "infCpl", fnCampo(xmlInfAdic, "INFCPL", "")), Nothing)))
        End If

        ' idLote is the IDLOTE value as a whole number, zero-padded to 15 digits, e.g. "42" gives
        ' "000000000000042".
        Dim strIdLote As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<IDLOTE>.Value
        ' The enviNFe version is the shared strVersao, while infNFe always carries 4.00.
        Dim xmlEnvio As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing),
            New XElement(ns + "enviNFe", New XAttribute("versao", strVersao.Trim),
                New XElement(ns + "idLote", CLng(Val(strIdLote)).ToString.PadLeft(15, "0"c)),
                If(p_blnSincrono, New XElement(ns + "indSinc", "1"), Nothing),
                New XElement(ns + "NFe", xmlInfNFe)))

        ' The signer gets the unformatted text, so no indentation enters what is signed, and the
        ' name infNFe; its string result is parsed back into the returned document.
        Dim objAssinar As New NegAssinar
        Return XDocument.Parse(objAssinar.fnAssinarXML(xmlEnvio.ToString(SaveOptions.DisableFormatting), "infNFe"))

    End Function

    ''' <summary>
    ''' Origin defaults to 0 and the tax situation to 102 under CRT 1, otherwise to 00.
    ''' </summary>
    Private Function fnICMS(ByVal ns As XNamespace, ByVal p_xmlICMS As XElement, ByVal p_strCRT As String) As XElement
        Dim strOrigem As String = fnCampo(p_xmlICMS, "ORIGEM", "0")
        Dim strCST As String = fnCampo(p_xmlICMS, "SITTRIB", If(p_strCRT = "1", "102", "00"))

        If p_strCRT = "1" Then
            ' Simples Nacional: the CSOSN goes without values (102, 103, 300, 400; 500 and 900 are the others).
            Dim strGrupo As String = If(strCST = "500", "ICMSSN500", If(strCST = "900", "ICMSSN900", "ICMSSN102"))
            ' Any CSOSN other than 500 or 900, such as 101, is written in the ICMSSN102 group with
            ' only origin and CSOSN.
            Return New XElement(ns + "ICMS", New XElement(ns + strGrupo, New XElement(ns + "orig", strOrigem), New XElement(ns + "CSOSN", strCST)))
        End If

        ' The CST is normalized to two characters, e.g. "0" gives "00" and "040" gives "40".
        strCST = Right(strCST.PadLeft(2, "0"c), 2)
        Select Case strCST
            ' These situations carry only origin and CST, with no base or rate.
            Case "40", "41", "50"
                Return New XElement(ns + "ICMS", New XElement(ns + "ICMS40", New XElement(ns + "orig", strOrigem), New XElement(ns + "CST", strCST)))
            Case "60"
                Return New XElement(ns + "ICMS", New XElement(ns + "ICMS60", New XElement(ns + "orig", strOrigem), New XElement(ns + "CST", strCST)))
            ' Every other CST, including 10, 51 or 90, goes in the ICMS00 group; only 20 goes in
            ' ICMS20 and adds the reduction percentage; modBC defaults to 3.
            Case Else
                Return New XElement(ns + "ICMS", New XElement(ns + ("ICMS" & If(strCST = "20", "20", "00")),
                    New XElement(ns + "orig", strOrigem),
                    New XElement(ns + "CST", strCST),
                    New XElement(ns + "modBC", fnCampo(p_xmlICMS, "MODBASEICMS", "3")),
                    If(strCST = "20", New XElement(ns + "pRedBC", fnValor(p_xmlICMS, "PERCREDBASE", 4)), Nothing),
                    New XElement(ns + "vBC", fnValor(p_xmlICMS, "BASEICMS", 2)),
                    New XElement(ns + "pICMS", fnValor(p_xmlICMS, "PERCICMS", 4)),
                    New XElement(ns + "vICMS", fnValor(p_xmlICMS, "VALICMS", 2))))
        End Select
    End Function

    ''' <summary>
    ''' With no IPI group or a blank CST the result is Nothing, and the imposto element then omits
    ''' IPI.
    ''' </summary>
    Private Function fnIPI(ByVal ns As XNamespace, ByVal p_xmlIPI As XElement) As XElement
        Dim strCST As String = fnCampo(p_xmlIPI, "CST", "")
        If strCST = "" Then Return Nothing

        ' Only 00, 49, 50 and 99 carry base, rate and value; the CST is compared as written, with
        ' no padding; cEnq defaults to 999 in both forms.
        If {"00", "49", "50", "99"}.Contains(strCST) Then
            Return New XElement(ns + "IPI", New XElement(ns + "cEnq", fnCampo(p_xmlIPI, "CODENQ", "999")),
                New XElement(ns + "IPITrib", New XElement(ns + "CST", strCST), New XElement(ns + "vBC", fnValor(p_xmlIPI, "BASEIPI", 2)),
                    New XElement(ns + "pIPI", fnValor(p_xmlIPI, "PERCIPI", 4)), New XElement(ns + "vIPI", fnValor(p_xmlIPI, "VALIPI", 2))))
        End If
        Return New XElement(ns + "IPI", New XElement(ns + "cEnq", fnCampo(p_xmlIPI, "CODENQ", "999")), New XElement(ns + "IPINT", New XElement(ns + "CST", strCST)))
    End Function

    ''' <summary>
    ''' PIS or COFINS of an item (the tags of ENTRADA end in the tax name: BASEPIS, PERCCOFINS...).
    ''' </summary>
    Private Function fnPISCOFINS(ByVal ns As XNamespace, ByVal p_strTributo As String, ByVal p_xmlTributo As XElement) As XElement
        ' A missing CST defaults to 07, which lands in the non-taxed group; the CST is normalized
        ' to two characters as in fnICMS.
        Dim strCST As String = Right(fnCampo(p_xmlTributo, "CST", "07").PadLeft(2, "0"c), 2)

        Select Case strCST
            ' The value tags are built from the tax name, e.g. BASEPIS, PERCPIS and VALPIS for
            ' PIS, written in PISAliq.
            Case "01", "02"
                Return New XElement(ns + p_strTributo, New XElement(ns + (p_strTributo & "Aliq"), New XElement(ns + "CST", strCST),
                    New XElement(ns + "vBC", fnValor(p_xmlTributo, "BASE" & p_strTributo, 2)),
                    New XElement(ns + ("p" & p_strTributo), fnValor(p_xmlTributo, "PERC" & p_strTributo, 4)),
                    New XElement(ns + ("v" & p_strTributo), fnValor(p_xmlTributo, "VAL" & p_strTributo, 2))))
            ' These situations write only the CST, in PISNT or COFINSNT.
            Case "04", "05", "06", "07", "08", "09"
                Return New XElement(ns + p_strTributo, New XElement(ns + (p_strTributo & "NT"), New XElement(ns + "CST", strCST)))
            ' Every remaining CST, e.g. 49 or 99, uses the Outr group with the same base, rate and
            ' value tags as the Aliq case.
            Case Else
                Return New XElement(ns + p_strTributo, New XElement(ns + (p_strTributo & "Outr"), New XElement(ns + "CST", strCST),
                    New XElement(ns + "vBC", fnValor(p_xmlTributo, "BASE" & p_strTributo, 2)),
                    New XElement(ns + ("p" & p_strTributo), fnValor(p_xmlTributo, "PERC" & p_strTributo, 4)),
                    New XElement(ns + ("v" & p_strTributo), fnValor(p_xmlTributo, "VAL" & p_strTributo, 2))))
        End Select
    End Function

    ''' <summary>
    ''' The number defaults to "S/N" and the country to 1058 and Brasil; complement and phone appear
    ''' only when present, and the other tags are always written, empty if missing.
    ''' </summary>
    Private Function fnEndereco(ByVal ns As XNamespace, ByVal p_strGrupo As String, ByVal p_xmlCadastro As XElement) As XElement
        Return New XElement(ns + p_strGrupo,
            New XElement(ns + "xLgr", fnCampo(p_xmlCadastro, "ENDERECO", "")),
            New XElement(ns + "nro", fnCampo(p_xmlCadastro, "NUMERO", "S/N")),
            If(fnCampo(p_xmlCadastro, "COMPLEMENTO", "") <> "", New XElement(ns + "xCpl", fnCampo(p_xmlCadastro, "COMPLEMENTO", "")), Nothing),
            New XElement(ns + "xBairro", fnCampo(p_xmlCadastro, "BAIRRO", "")),
            New XElement(ns + "cMun", fnCampo(p_xmlCadastro, "CODMUN", "")),
            New XElement(ns + "xMun", fnCampo(p_xmlCadastro, "CIDADE", "")),
            New XElement(ns + "UF", fnCampo(p_xmlCadastro, "UF", "")),
            New XElement(ns + "CEP", Globais.fnRetiraMascara(fnCampo(p_xmlCadastro, "CEP", ""))),
            New XElement(ns + "cPais", fnCampo(p_xmlCadastro, "CODPAIS", "1058")),
            New XElement(ns + "xPais", fnCampo(p_xmlCadastro, "PAIS", "Brasil")),
            If(fnCampo(p_xmlCadastro, "TELEFONE1", "") <> "", New XElement(ns + "fone", Globais.fnRetiraMascara(fnCampo(p_xmlCadastro, "TELEFONE1", ""))), Nothing))
    End Function

    ''' <summary>
    ''' CNPJ with 14 digits, CPF with 11.
    ''' </summary>
    Private Function fnDocumento(ByVal ns As XNamespace, ByVal p_strDocumento As String) As XElement
        ' After fnRetiraMascara, 11 characters or fewer make a CPF padded to 11, e.g. "1234567890"
        ' gives "01234567890"; longer values make a CNPJ padded to 14, and PadLeft never shortens
        ' one past 14.
        Dim strDocumento As String = Globais.fnRetiraMascara(p_strDocumento)
        Return New XElement(ns + If(strDocumento.Length <= 11, "CPF", "CNPJ"), strDocumento.PadLeft(If(strDocumento.Length <= 11, 11, 14), "0"c))
    End Function

    Private Shared Function fnCampo(ByVal p_xmlGrupo As XElement, ByVal p_strCampo As String, ByVal p_strPadrao As String) As String
        ' The tag is looked up without a namespace, as in ENTRADA; a Nothing group, a missing tag
        ' or whitespace-only text all return the default.
        If p_xmlGrupo Is Nothing OrElse p_xmlGrupo.Element(p_strCampo) Is Nothing OrElse p_xmlGrupo.Element(p_strCampo).Value.Trim = "" Then
            Return p_strPadrao
        End If
        Return p_xmlGrupo.Element(p_strCampo).Value.Trim
    End Function

    ''' <summary>
    ''' Values come written with a point (or a comma) and go with a point and p_intCasas decimals.
    ''' </summary>
    Private Shared Function fnValor(ByVal p_xmlGrupo As XElement, ByVal p_strCampo As String, ByVal p_intCasas As Integer) As String
        ' Commas become points before Val, which reads only a point, e.g. "12,5" with 2 decimals
        ' gives "12.50"; unreadable text gives 0 and "0.00", and extra decimals are rounded, e.g.
        ' "2.34567" with 4 gives "2.3457".
        Return Val(fnCampo(p_xmlGrupo, p_strCampo, "0").Replace(",", ".")).ToString("F" & p_intCasas, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function fnDataHora(ByVal p_dtmData As Date) As String
        ' The offset appended is that of the current moment in local time, e.g. "-03:00", not one
        ' computed for p_dtmData, and the date itself is written as local time.
        Return p_dtmData.ToString("yyyy-MM-ddTHH:mm:ss") & DateTimeOffset.Now.ToString("zzz")
    End Function

#End Region

End Class
