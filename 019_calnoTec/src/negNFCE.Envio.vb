Imports sa_glo_Componentes
Imports sa_log_Documento

Partial Public Class negNFCE

    ''' <summary>
    ''' Sends the document as an NFC-e to SEFAZ: the ENTRADA of the NFC-e is built and sent by the same routine that
    ''' 001 (Danfe.negDanfe.fnEnviaEmissao) keeps for it, through 004. The observation given goes into the note's
    ''' additional information. Gives back RETORNO with the authorised nfeProc in DADOS/XMLNFE, the service's answer in
    ''' DADOS/RETORNOSEFAZ, SITUACAO and MENSAGEM. A note in contingency (p_blnContingencia) is built and signed with
    ''' its tpEmis (p_intTipoEmissao) and not sent: it comes back ("00") with no protocol number, to be sent later from
    ''' frmContingencia (fnEnviaContingencia).
    ''' </summary>
    Private Function fnEnviaEmissao(ByVal p_objDocumento As basDocumentoExtendido,
                                    ByVal p_blnContingencia As Boolean,
                                    ByVal p_intTipoEmissao As Integer,
                                    ByVal p_objNFCE As basNFCEExtendida,
                                    ByVal p_strObservacao As String) As XDocument
        Try
            ' The document's NF-e record stands from the first attempt, with no key yet, so that a note kept in
            ' contingency or refused can be queried, voided or cancelled later; the authorisation fills it in.
            If p_objDocumento.NotaFiscalEletronica Is Nothing Then
                p_objDocumento.NotaFiscalEletronica = fnAtualizaTBDOCNFE(p_objDocumento, "", "", "0", 0, sa_glo_FuncoesGlobais.Globais.fnConverterData(Now),
                                                                         sa_glo_FuncoesGlobais.Globais.fnConverterHora(Now), "", 0, "")
            End If
            If p_strObservacao IsNot Nothing AndAlso p_strObservacao.Trim <> "" Then
                p_objDocumento.Obs = (If(p_objDocumento.Obs, "").Trim & " " & p_strObservacao.Trim).Trim
            End If

            ' The change given back (Troco, in the note's cash) goes with the cash paid.
            Dim dblTrocoNota As Double = objNegCaixa.fnConsulta01(Config.Empresa, p_objNFCE.Id_caixa, p_objNFCE.Numeropdv).
                FindAll(Function(Caixa) Caixa.Tipotransacao = sa_pdv_Recebimento.basCaixa.enmTipoTransacao.Troco).Sum(Function(Caixa) Caixa.Valortransacao)
            Dim xmlRetorno As XDocument = New Danfe.negDanfe(Config.Empresa, Config.Usuario).fnEnviaEmissao(p_objDocumento, objEmpresa, p_intTipoEmissao, p_blnContingencia, dblTrocoNota)

            ' The routine keeps inside XMLNFE the request sent (XMLENVIO, the enviNFe) and the service's answer
            ' (RETORNOSEFAZ); the callers read the nfeProc, the note with its protocol, in XMLNFE and the answer in
            ' DADOS/RETORNOSEFAZ. A note the service didn't authorise (no protocol of status 100 or 150) comes back
            ' with the service's status and reason.
            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Dim xmlNFE As XElement = xmlRetorno.<RETORNO>.<DADOS>.<XMLNFE>.First
            Dim xmlResposta As XElement = If(xmlNFE.Element("RETORNOSEFAZ"), New XElement("RETORNOSEFAZ"))
            Dim xmlProtocolo As XElement = xmlResposta.Descendants(ns + "protNFe").FirstOrDefault
            Dim strStatus As String = If(xmlProtocolo?.Descendants(ns + "cStat").FirstOrDefault, xmlResposta.Descendants(ns + "cStat").FirstOrDefault)?.Value
            xmlRetorno.<RETORNO>.<DADOS>.First.Add(New XElement("RETORNOSEFAZ", xmlResposta.Elements))
            If p_blnContingencia AndAlso xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then
                ' Signed and not sent: the note comes back as its nfeProc with a protocol that holds only its key, which
                ' the receipt prints as issued in contingency (no protocol number) and the protocol recovery fills in.
                Dim xmlNota As XElement = xmlNFE.Descendants(ns + "NFe").First
                xmlNFE.ReplaceNodes(New XElement(ns + "nfeProc", New XAttribute("versao", "4.00"), xmlNota,
                                                 New XElement(ns + "protNFe", New XAttribute("versao", "4.00"),
                                                              New XElement(ns + "infProt", New XElement(ns + "tpAmb", xmlNota.Descendants(ns + "tpAmb").First.Value),
                                                                           New XElement(ns + "chNFe", xmlNota.Element(ns + "infNFe").@Id.Substring(3)),
                                                                           New XElement(ns + "nProt", ""), New XElement(ns + "digVal", "")))))
            ElseIf strStatus = "100" OrElse strStatus = "150" Then
                xmlNFE.ReplaceNodes(New XElement(ns + "nfeProc", New XAttribute("versao", "4.00"), xmlNFE.Descendants(ns + "NFe").First, xmlProtocolo))
                ' The document's NF-e record takes the key, the protocol and the time of the authorisation, which the
                ' cancellation and the queries read.
                Dim xmlInfProt As XElement = xmlProtocolo.Element(ns + "infProt")
                Dim dtmRecebimento As Date = DateTimeOffset.Parse(xmlInfProt.Element(ns + "dhRecbto").Value, Globalization.CultureInfo.InvariantCulture).DateTime
                fnAtualizaTBDOCNFE(p_objDocumento, "", xmlInfProt.Element(ns + "chNFe").Value, CStr(enm_RespostaSefaz.Autorizada), CInt(strStatus),
                                   sa_glo_FuncoesGlobais.Globais.fnConverterData(dtmRecebimento), sa_glo_FuncoesGlobais.Globais.fnConverterHora(dtmRecebimento), xmlInfProt.Element(ns + "nProt").Value, 0,
                                   xmlInfProt.Element(ns + "xMotivo").Value)
            ElseIf xmlRetorno.<RETORNO>.<SITUACAO>.Value = "00" Then
                xmlNFE.RemoveNodes()
                xmlRetorno.<RETORNO>.<SITUACAO>.Value = If(strStatus, "99")
                xmlRetorno.<RETORNO>.<MENSAGEM>.Value = If(If(xmlProtocolo, xmlResposta).Descendants(ns + "xMotivo").FirstOrDefault?.Value, "")
            End If
            Return xmlRetorno
        Catch ex As Exception
            NegLog.sbGravaLog(Config.Usuario, "Rotina: fnEnviaEmissao", ex)
            Throw ex
        End Try
    End Function

End Class
