' Four private MDF-e operations of the partial class NegMDFe each read fields from an ENTRADA
' input document and build a request in the portal fiscal MDF-e namespace. The versao attribute
' comes from the shared strVersao field. The request goes through fnExecutarWebService, and on
' success the request and reply are wrapped in a RETORNO document whose SITUACAO is fixed at "00".
' Only the receipt query acts on the reply: it records either the protocol or the error in
' objRepositorio and stores the returned XML. Every function logs any exception through NegLog and
' rethrows it.
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports sa_log_Documento
Imports BancoDados
Imports DAMDFE
Imports System.Xml.Serialization
Imports MdfeNFe
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.Security
Imports System.Web.Services
Imports System.ServiceModel
Imports <xmlns:mdfe="http://www.portalfiscal.inf.br/mdfe">

Partial Public Class NegMDFe

#Region " fnMDFeRetRecepcaoLote "

    ''' <summary>
    ''' Queries the result of a submitted lot by receipt number and records the outcome against the
    ''' entry whose id is in CMDFE.
    ''' </summary>
    Private Function fnMDFeRetRecepcaoLote(ByVal pEntradaXml As XDocument,
                                        ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Try
            Dim strTpAmbiente As String
            Dim strCoduf As String
            Dim strNROREC As String
            Dim strLanId As String
            Dim objXmlParam As XDocument
            Dim objXmlReturn As XDocument

            strNROREC = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<NRECIBO>.Value
            ' CMDFE is trimmed because it is later passed through CInt. A non-numeric value throws
            ' in the inner block, where it is logged, then logged again by the outer catch.
            strLanId = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CMDFE>.Value)
            strCoduf = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value

            strTpAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<TPAMBIENTE>.Value

            ' tpAmb comes from the input document, not from pAmbiente. If NRECIBO or TPAMBIENTE is
            ' missing, Value is Nothing and Trim throws, so the request is never sent.
            objXmlParam = New XDocument(<?xml version="1.0" encoding="UTF-8"?>
                                        <consReciMDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao=<%= strVersao.Trim %>>
                                            <tpAmb><%= strTpAmbiente.Trim %></tpAmb>
                                            <nRec><%= strNROREC.Trim %></nRec>
                                        </consReciMDFe>)

            objXmlReturn = fnExecutarWebService(objXmlParam, NegGeral.enm_MetodoNfe.NfeRetRecepcao)
            Try
                Dim intStatus As Integer
                Dim strMotivo As String

                ' The lot-level cStat and xMotivo are read first. When protMDFe is present, its
                ' infProt values replace them. For example, a lot cStat of 104 and an infProt
                ' cStat of 100 leave intStatus at 100.
                intStatus = CInt(objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "cStat").Value)
                strMotivo = objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "xMotivo").Value
                If Not objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe") Is Nothing Then
                    intStatus = CInt(objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe").Element(GetXmlNamespace(mdfe) + "infProt").Element(GetXmlNamespace(mdfe) + "cStat").Value)
                    strMotivo = objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe").Element(GetXmlNamespace(mdfe) + "infProt").Element(GetXmlNamespace(mdfe) + "xMotivo").Value
                End If

                ' Success is decided by whether infProt carries an nProt, not by the value of
                ' cStat. With a protocol, the entry is marked OK and the full reply is saved.
                ' Without one, the status and reason chosen above are recorded as an error.
                If Not objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe") Is Nothing AndAlso Not objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe").Element(GetXmlNamespace(mdfe) + "infProt").Element(GetXmlNamespace(mdfe) + "nProt") Is Nothing Then
                    Dim strNroProtocolo As String = objXmlReturn.Element(GetXmlNamespace(mdfe) + "retConsReciMDFe").Element(GetXmlNamespace(mdfe) + "protMDFe").Element(GetXmlNamespace(mdfe) + "infProt").Element(GetXmlNamespace(mdfe) + "nProt").Value
                    ' If retConsReciMDFe or cStat is absent, the chained Element calls throw a
                    ' NullReferenceException before either repository update runs.
                    objRepositorio.sbAtualizaOk(CInt(strLanId), strNroProtocolo, intStatus, strMotivo)
                    Call sbGravaXmlMDFE(Configuracao.Config.Empresa, CInt(strLanId), objXmlReturn)
                Else
                    objRepositorio.sbAtualizaErro(CInt(strLanId), intStatus, strMotivo)
                End If
            Catch Ex As Exception
                NegLog.sbGravaLog(Configuracao.Config.Usuario, Ex)
                Throw Ex
            End Try

            ' SITUACAO "00" only means the call completed, even when the reply rejected the
            ' manifest. Callers must read RETORNOSEFAZ for the real outcome.
            Dim objParam(0) As Object
            objParam(0) = <RETORNO>
                              <XMLENVIO></XMLENVIO>
                              <RETORNOSEFAZ></RETORNOSEFAZ>
                              <SITUACAO>00</SITUACAO>
                              <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                          </RETORNO>

            Dim xml_ As XDocument
            xml_ = New XDocument(objParam)

            ' The roots of the request and reply already belong to their own documents, so Add
            ' places copies of them in the placeholders.
            xml_.Elements("RETORNO").Elements("XMLENVIO").First().Add(objXmlParam.Elements())
            xml_.Elements("RETORNO").Elements("RETORNOSEFAZ").First().Add(objXmlReturn.Elements())

            Return xml_
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region " fnMDFeConsultaDF "

    ''' <summary>
    ''' Consults one MDF-e by its access key. Unlike the other three functions in this file, it
    ''' validates the request with NegGeral.sbValidarXmlMDFe before sending it.
    ''' </summary>
    Private Function fnMDFeConsultaDF(ByVal pEntradaXml As XDocument,
                                      ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim objAssinar As New NegAssinar
        Try
            Dim strTpAmbiente As String
            Dim strChave As String

            Dim objXmlParam As XDocument
            Dim objXmlReturn As XDocument

            strChave = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CHAVE>.Value
            ' TPAMBIENTE is read from AUXILIAR here and in the non-closed query. The receipt and
            ' status queries read it from DADOS/REG/MDFE, so the input must carry it in the place
            ' each function expects.
            strTpAmbiente = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value

            Dim objParam(0) As Object
            objParam(0) = <mdfeConsultaDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao=<%= strVersao.Trim %>>
                              <tpAmb><%= strTpAmbiente.Trim %></tpAmb>
                              <xServ>CONSULTAR</xServ>
                              <chMDFe><%= strChave.Trim %></chMDFe>
                          </mdfeConsultaDFe>

            objXmlParam = New XDocument(objParam)

            ' Validation runs before the web service call, so a request that fails it with an
            ' exception is never sent.
            Call NegGeral.sbValidarXmlMDFe(objXmlParam, strVersao)
            ' Each function passes a different enm_MetodoNfe member, and that member is the only
            ' thing telling fnExecutarWebService which operation to call.
            objXmlReturn = fnExecutarWebService(objXmlParam, NegGeral.enm_MetodoNfe.NfeConsultaCadastro)

            Dim objResult(0) As Object
            objResult(0) = <RETORNO>
                               <XMLENVIO></XMLENVIO>
                               <RETORNOSEFAZ></RETORNOSEFAZ>
                               <SITUACAO>00</SITUACAO>
                               <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                           </RETORNO>

            Dim xml_ As XDocument
            xml_ = New XDocument(objResult)

            ' The reply is returned as received. It is not inspected here, and the repository is
            ' not touched.
            xml_.Elements("RETORNO").Elements("XMLENVIO").First().Add(objXmlParam.Elements())
            xml_.Elements("RETORNO").Elements("RETORNOSEFAZ").First().Add(objXmlReturn.Elements())

            Return xml_
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region " fnMDFeConsultaDF Não Encerrado "

    ''' <summary>
    ''' Lists MDF-e documents that have not been closed for the CNPJ given in DADOS/REG/MDFE. The
    ''' result is returned unchanged inside the RETORNO envelope.
    ''' </summary>
    Private Function fnMDFeConsultaDFNaoEnc(ByVal pEntradaXml As XDocument,
                                      ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument
        Dim objAssinar As New NegAssinar
        Try
            Dim strTpAmbiente As String
            Dim strCnpj As String

            Dim objXmlParam As XDocument
            Dim objXmlReturn As XDocument

            strCnpj = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CNPJ>.Value
            strTpAmbiente = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<TPAMBIENTE>.Value

            Dim objParam(0) As Object
            ' The xServ text is built as a literal string, non-ASCII characters included, with
            ' only the CNPJ and environment taken from the input.
            objParam(0) = <consMDFeNaoEnc xmlns="http://www.portalfiscal.inf.br/mdfe" versao=<%= strVersao.Trim %>>
                              <tpAmb><%= strTpAmbiente.Trim %></tpAmb>
                              <xServ>CONSULTAR NÃO ENCERRADOS</xServ>
                              <CNPJ><%= strCnpj.Trim %></CNPJ>
                          </consMDFeNaoEnc>

            objXmlParam = New XDocument(objParam)
            ' This request is sent without schema validation, unlike the single-key query above.
            objXmlReturn = fnExecutarWebService(objXmlParam, NegGeral.enm_MetodoNfe.NfeConsultaDest)

            Dim objResult(0) As Object
            objResult(0) = <RETORNO>
                               <XMLENVIO></XMLENVIO>
                               <RETORNOSEFAZ></RETORNOSEFAZ>
                               <SITUACAO>00</SITUACAO>
                               <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                           </RETORNO>

            Dim xml_ As XDocument
            xml_ = New XDocument(objResult)
            xml_.Elements("RETORNO").Elements("XMLENVIO").First().Add(objXmlParam.Elements())
            xml_.Elements("RETORNO").Elements("RETORNOSEFAZ").First().Add(objXmlReturn.Elements())

            Return xml_
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function

#End Region

#Region " fnMDFeStatusServico "

    ''' <summary>
    ''' Asks the service for its operating status. Apart from the version, only the environment type
    ''' is sent.
    ''' </summary>
    Private Function fnMDFeStatusServico(ByVal pEntradaXml As XDocument, ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument

        Try
            Dim strTpAmbiente As String
            Dim strCoduf As String

            Dim objXmlParam As XDocument
            Dim objXmlReturn As XDocument

            strCoduf = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value
            strTpAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<TPAMBIENTE>.Value

            ' An XML literal that starts with a declaration produces an XDocument, so it can be
            ' assigned directly without wrapping.
            objXmlParam = <?xml version="1.0" encoding="UTF-8"?>
                          <consStatServMDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao=<%= strVersao.Trim %>>
                              <tpAmb><%= strTpAmbiente.Trim %></tpAmb>
                              <xServ>STATUS</xServ>
                          </consStatServMDFe>

            Dim xml_ As XDocument
            ' The XDocument constructor makes a deep copy. From here on, xml_ is both what is sent
            ' and what is echoed back in XMLENVIO.
            xml_ = New XDocument(objXmlParam)

            objXmlReturn = fnExecutarWebService(xml_, NegGeral.enm_MetodoNfe.NfeStatusServico)

            Dim objResult(0) As Object
            objResult(0) = <RETORNO>
                               <XMLENVIO></XMLENVIO>
                               <RETORNOSEFAZ></RETORNOSEFAZ>
                               <SITUACAO>00</SITUACAO>
                               <MENSAGEM>Operacao concluida com sucesso.</MENSAGEM>
                           </RETORNO>

            Dim xmlFinal As XDocument
            xmlFinal = New XDocument(objResult)
            ' Uses xml_ rather than objXmlParam. Both hold the same content, but only xml_ was
            ' passed to the web service.
            xmlFinal.Elements("RETORNO").Elements("XMLENVIO").First().Add(xml_.Elements())
            xmlFinal.Elements("RETORNO").Elements("RETORNOSEFAZ").First().Add(objXmlReturn.Elements())

            Return xmlFinal
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function

#End Region

End Class
