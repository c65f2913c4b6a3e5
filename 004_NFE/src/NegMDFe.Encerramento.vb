' Builds, signs and sends the event that closes (encerramento) an MDF-e manifest, then records the
' outcome and returns a combined XML report. fnMDFeEncerramento reads the manifest data from the
' caller's ENTRADA document and builds an eventoMDFe document. It signs that document with
' NegAssinar and sends it through fnExecutarWebService. Depending on the returned cStat, it calls
' objRepositorio to store either the protocol or the error. Finally it nests the signed request,
' the SEFAZ response and the enriched input inside a RETORNO document.
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.ServiceModel.Description
Imports sa_glo_Componentes.NegLog
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Net.Mail
Imports System.Web.Services
Imports NFE.NegGeral
Imports System.Security.Cryptography

Partial Public Class NegMDFe

    ''' <summary>
    ''' Função executa o evento de encerramento de manifesto.
    ''' </summary>
    ''' <param name="pEntradaXml">XDocument</param>
    ''' <param name="pAmbiente">enm_AmbienteNfe</param>
    ''' <returns>XDocument</returns>
    Private Function fnMDFeEncerramento(pEntradaXml As XDocument, ByVal pAmbiente As enm_AmbienteNfe) As XDocument
        Dim __objAssinar As New NegAssinar
        Dim __xmlRetorno As XDocument
        Dim __stAmbiente, __stNProtocolo As String
        Dim __xDocAssinado, __xRetorno As XDocument
        Dim __stChave, __stCNPJ, __stOrgao, __stTipoEvento, __stSeqEvento, __stData As String

        Try
            ' The Value axis property yields Nothing when the path is absent, so a missing CNPJ or
            ' ORGAO fails at Trim and goes to the Catch block.
            __stChave = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CHAVE>.Value
            __stAmbiente = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<TPAMBIENTE>.Value
            __stNProtocolo = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<NPROTOCOLO>.Value
            __stCNPJ = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CNPJ>.Value.Trim
            __stOrgao = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ORGAO>.Value.Trim
            __stData = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<DATAEMISSAO>.Value
            __stSeqEvento = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<SEQEVENTO>.Value
            Dim __stIdLote As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<IDLOTE>.Value
            Dim __stCodUF As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value
            Dim __stDataEnc As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ENCERRAMENTO>.<DATA>.Value
            Dim __stEncUF As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ENCERRAMENTO>.<UF>.Value
            Dim __stEncMun As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ENCERRAMENTO>.<CODMUN>.Value
            Dim __stId As String = Trim(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CMDFE>.Value)

            ' The local time includes its UTC offset through zzz, so the result looks like
            ' yyyy-MM-ddTHH:mm:ss-03:00.
            Dim __stDataEvento = Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
            ' The input closing date goes through fnConverterData and is reformatted to the
            ' date-only yyyy-MM-dd form written into dtEnc.
            __stDataEnc = sa_glo_FuncoesGlobais.Globais.fnConverterData(__stDataEnc).ToString("yyyy-MM-dd")

            'montagem da ID do evento
            Dim __stIDEvento = "ID" & "110112" & __stChave.Trim & __stSeqEvento.PadLeft(2, "0"c)

            'monta XML do EVENTO
            Dim __doc As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            ' The CNPJ is left-padded with zeros to 14 characters, so "123" becomes
            ' "00000000000123"; the other values are only trimmed.
            __doc.Add(<eventoMDFe xmlns="http://www.portalfiscal.inf.br/mdfe" versao="3.00">
                          <infEvento Id=<%= __stIDEvento.Trim %>>
                              <cOrgao><%= __stOrgao.Trim %></cOrgao>
                              <tpAmb><%= __stAmbiente.Trim %></tpAmb>
                              <CNPJ><%= __stCNPJ.PadLeft(14, "0"c) %></CNPJ>
                              <chMDFe><%= __stChave.Trim %></chMDFe>
                              <dhEvento><%= __stDataEvento.Trim %></dhEvento>
                              <tpEvento><%= "110112" %></tpEvento>
                              <nSeqEvento><%= __stSeqEvento.Trim %></nSeqEvento>
                              <detEvento versaoEvento="3.00">
                                  <evEncMDFe>
                                      <descEvento>Encerramento</descEvento>
                                      <nProt><%= __stNProtocolo.Trim %></nProt>
                                      <dtEnc><%= __stDataEnc.Trim %></dtEnc>
                                      <cUF><%= __stEncUF.Trim %></cUF>
                                      <cMun><%= __stEncMun.Trim %></cMun>
                                  </evEncMDFe>
                              </detEvento>
                          </infEvento>
                      </eventoMDFe>)

            __xDocAssinado = New XDocument(__doc)

            'faz a chamada da função de assinatura
            __xDocAssinado = XDocument.Parse(__objAssinar.fnAssinarXML(__xDocAssinado.ToString, "infEvento"))

            __xRetorno = fnExecutarWebService(__xDocAssinado, NegGeral.enm_MetodoNfe.NfeInutilizacao)

            ' The cStat text is converted to Integer implicitly, so a non-numeric value or a
            ' missing retEventoMDFe/infEvento path throws and ends in the Catch block.
            Dim __cStat As Integer = __xRetorno.Element(XName.Get("retEventoMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("infEvento", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("cStat", "http://www.portalfiscal.inf.br/mdfe")).Value
            Dim __xMotivo As String = __xRetorno.Element(XName.Get("retEventoMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("infEvento", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("xMotivo", "http://www.portalfiscal.inf.br/mdfe")).Value

            ' Only status 135 is handled as accepted, and only then is the returned nProt stored;
            ' any other status is stored as an error with its xMotivo.
            If __cStat = 135 Then
                Dim __stProtocolo As String = __xRetorno.Element(XName.Get("retEventoMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("infEvento", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("nProt", "http://www.portalfiscal.inf.br/mdfe")).Value
                ' CMDFE must hold an integer, because CInt is used to pick the repository record.
                objRepositorio.sbAtualizaEncerramento(CInt(__stId), __stProtocolo, __cStat, __xMotivo)
            Else
                objRepositorio.sbAtualizaErro(CInt(__stId), __cStat, __xMotivo)
            End If

            'monta o documento de retorno em TXT
            Dim __xDadosEntrada As XElement

            ' SITUACAO "00" and the success message are set once the call and its parsing finish,
            ' whatever cStat was; the empty placeholders are filled below.
            __xmlRetorno = New XDocument(
                    <RETORNO>
                        <XMLENVIO>
                            <%= "" %>
                        </XMLENVIO>
                        <RETORNOSEFAZ>
                            <%= "" %>
                        </RETORNOSEFAZ>
                        <XMLENTRADA>
                            <%= "" %>
                        </XMLENTRADA>
                        <SITUACAO><%= "00" %></SITUACAO>
                        <MENSAGEM><%= "Operacao concluida com sucesso." %></MENSAGEM>
                    </RETORNO>)

            __xmlRetorno.<RETORNO>.<XMLENVIO>.First.Add(__xDocAssinado.Elements)
            __xmlRetorno.<RETORNO>.<RETORNOSEFAZ>.First.Add(__xRetorno.Elements)

            __xDadosEntrada = <XMLENVIO>
                                  <%= __xDocAssinado.Elements %>
                              </XMLENVIO>

            ' XDocument is a reference type, so this Add and the one below also change the
            ' caller's document by appending XMLENVIO and RETORNOSEFAZ under MDFE.
            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(__xDadosEntrada)


            Dim __xRetornoSefaz As XElement = <RETORNOSEFAZ>
                                                  <%= __xRetorno.Elements %>
                                              </RETORNOSEFAZ>

            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(__xRetornoSefaz)

            ' These elements already have a parent, so LINQ to XML adds copies, and XMLENTRADA
            ' gets the input as it stands after the two additions above.
            __xmlRetorno.<RETORNO>.<XMLENTRADA>.First.Add(pEntradaXml.Elements)


            ' The namespace and schema declarations are replaced with spaces and the text is
            ' reparsed, so the plain literal axis path on the next line can find the SEFAZ
            ' elements.
            pEntradaXml = XDocument.Parse(pEntradaXml.ToString().Replace("xmlns=""http://www.portalfiscal.inf.br/mdfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace(
                              "xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace(
                              "xsi:schemaLocation=""http://www.portalfiscal.inf.br/mdfe procMDFe_v3.00.xsd""", " "))

            __stCodUF = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<RETORNOSEFAZ>.<retEventoMDFe>.<infEvento>.<cStat>.Value.Trim

        Catch ex As Exception
            ' The error is logged under the configured user before it is thrown again, so callers
            ' still get the exception.
            sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try

        Return __xmlRetorno
    End Function

End Class
