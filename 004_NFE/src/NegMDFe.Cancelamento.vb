' Builds, submits and records a cancellation event for an MDF-e manifest. It reads the manifest
' key, protocol, issuer and justification from the input XML and builds an eventoMDFe document. It
' then signs the document, sends it through fnExecutarWebService and stores the returned status
' through objRepositorio. The signed request and the service response are copied into both the
' caller's input document and a RETORNO document that is returned.
Imports System.Text
Imports System.ServiceModel
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml.Schema
Imports NFE.NegGeral
Imports sa_log_Documento.NegLog
Imports BancoDados
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes


Partial Public Class NegMDFe
#Region "Manifesto"

    ''' <summary>
    ''' pEntradaXml is changed in place: XMLENVIO and RETORNOSEFAZ children are appended under its
    ''' MDFE node. pAmbiente is not read here; the environment comes from TPAMBIENTE in the input.
    ''' </summary>
    Private Function fnMDFeCancelamento(ByVal pEntradaXml As XDocument, ByVal pAmbiente As enm_AmbienteNfe) As XDocument
        Dim objAssinar = New NegAssinar
        Try
            Dim strNumeroNfe As String
            Dim strAmbienteNfe As String
            Dim strProtocolo As String
            Dim strCNPJ As String
            Dim strOrgaoNfe As String
            Dim strDataEmissao As String
            Dim strNumeroEvento As String
            Dim strJustificativa As String
            Dim strCodigoUf As String
            Dim strCMDFE As String
            Dim strDataHoraEvento As String
            strNumeroNfe = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CHAVE>.Value
            strAmbienteNfe = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<TPAMBIENTE>.Value
            strProtocolo = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<NPROTOCOLO>.Value
            ' Value is Nothing when the element is absent, so a missing CNPJ or ORGAO makes Trim
            ' throw, which goes to the Catch block.
            strCNPJ = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CNPJ>.Value.Trim
            strOrgaoNfe = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ORGAO>.Value.Trim
            strDataEmissao = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<DATAEMISSAO>.Value
            strNumeroEvento = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<SEQEVENTO>.Value
            strJustificativa = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<JUSTIFICATIVA>.Value
            strCodigoUf = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value
            ' The Trim function, unlike the Trim method, returns an empty string for a missing
            ' CMDFE instead of throwing.
            strCMDFE = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CMDFE>.Value)
            ' Unrecognised letters in the pattern are copied as-is, so T stays literal and zzz
            ' adds the offset, such as -03:00.
            strDataHoraEvento = Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
            ' Only the Id pads the sequence to two digits. SEQEVENTO "1" gives an Id ending in
            ' "01", while nSeqEvento below gets "1".
            Dim strId As String = "ID110111" & strNumeroNfe.Trim & strNumeroEvento.PadLeft(2, "0")
            Dim DocEvento = <?xml version="1.0" encoding="UTF-8"?>
                            <eventoMDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao="3.00">
                                <infEvento Id=<%= strId.Trim %>>
                                    <cOrgao><%= strOrgaoNfe.Trim %></cOrgao>
                                    <tpAmb><%= strAmbienteNfe.Trim %></tpAmb>
                                    <CNPJ><%= strCNPJ.PadLeft(14, "0") %></CNPJ>
                                    <chMDFe><%= strNumeroNfe.Trim %></chMDFe>
                                    <dhEvento><%= strDataHoraEvento.Trim %></dhEvento>
                                    <tpEvento>110111</tpEvento>
                                    <nSeqEvento><%= strNumeroEvento.Trim %></nSeqEvento>
                                    <detEvento versaoEvento="3.00">
                                        <evCancMDFe>
                                            <descEvento>Cancelamento</descEvento>
                                            <nProt><%= strProtocolo.Trim %></nProt>
                                            <xJust><%= strJustificativa.Trim %></xJust>
                                        </evCancMDFe>
                                    </detEvento>
                                </infEvento>
                            </eventoMDFe>

            ' The string passed on is "infEvento", the element whose Id attribute was set above.
            ' The returned text is parsed back into a document.
            Dim xmlAssinado As XDocument = New XDocument(DocEvento)
            xmlAssinado = XDocument.Parse(objAssinar.fnAssinarXML(xmlAssinado.ToString, "infEvento"))

            Dim xmlRetorno As XDocument = fnExecutarWebService(xmlAssinado, enm_MetodoNfe.NfeDownloadNF)
            ' Assigning cStat to an Integer converts the text, so a missing or non-numeric value
            ' throws.
            Dim intCodigoRetorno As Integer = xmlRetorno.Element("{http://www.portalfiscal.inf.br/mdfe}retEventoMDFe").Element("{http://www.portalfiscal.inf.br/mdfe}infEvento").Element("{http://www.portalfiscal.inf.br/mdfe}cStat").Value
            Dim strMotivoRetorno As String = xmlRetorno.Element("{http://www.portalfiscal.inf.br/mdfe}retEventoMDFe").Element("{http://www.portalfiscal.inf.br/mdfe}infEvento").Element("{http://www.portalfiscal.inf.br/mdfe}xMotivo").Value
            Dim strProtocoloEvento As String
            ' Only cStat 135 reads nProt and records a cancellation. Any other code goes to
            ' sbAtualizaErro with the code and reason. Both calls are keyed by CMDFE.
            If intCodigoRetorno = 135 Then
                strProtocoloEvento = xmlRetorno.Element("{http://www.portalfiscal.inf.br/mdfe}retEventoMDFe").Element("{http://www.portalfiscal.inf.br/mdfe}infEvento").Element("{http://www.portalfiscal.inf.br/mdfe}nProt").Value
                objRepositorio.sbAtualizaCancelamento(strCMDFE, strProtocoloEvento, intCodigoRetorno, strMotivoRetorno)
            Else
                objRepositorio.sbAtualizaErro(strCMDFE, intCodigoRetorno, strMotivoRetorno)
            End If

            ' SITUACAO 00 and the message are fixed for every return. The service's own outcome is
            ' only in RETORNOSEFAZ and in the repository update.
            Dim xmlRet = New XDocument(<RETORNO>
                                           <XMLENVIO></XMLENVIO>
                                           <RETORNOSEFAZ></RETORNOSEFAZ>
                                           <XMLENTRADA></XMLENTRADA>
                                           <SITUACAO>00</SITUACAO>
                                           <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                                       </RETORNO>)

            ' XDocument.Elements yields the root element. Adding an element that already has a
            ' parent adds a copy, so the same nodes can go to several places.
            xmlRet.<RETORNO>.<XMLENVIO>.First.Add(xmlAssinado.Elements)
            xmlRet.<RETORNO>.<RETORNOSEFAZ>.First.Add(xmlRetorno.Elements)

            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(<XMLENVIO><%= xmlAssinado.Elements %></XMLENVIO>)
            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(<RETORNOSEFAZ><%= xmlRetorno.Elements %></RETORNOSEFAZ>)

            ' This runs after the two Adds above, so XMLENTRADA also holds the appended XMLENVIO
            ' and RETORNOSEFAZ.
            xmlRet.<RETORNO>.<XMLENTRADA>.First.Add(pEntradaXml.Elements)

            Return xmlRet
        Catch ex As Exception
            ' The error is logged under the configured user and then thrown again to the caller.
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function


#End Region

End Class
