' Queries the tax authority for the current state of one NFC-e and brings the local records in
' line with the answer. fnConsultaProtocoloNCFe loads the full document for the NFC-e's Seqdoc and
' gives it an access key if it has none. It then sends a protocol query through NFE.NegNFE and
' reads cStat and xMotivo from the reply. For cStat 100 and 150, and for the group 218, 101, 135,
' 136 and 128, it re-sends the emission through fnEnviaEmissao, stamps the returned XML with the
' queried protocol, digest and key, and saves it with the invoice row, the NFC-e record and the
' document status. Other answers can lead, after a yes/no message box, to cancelling the document,
' and the caller learns the outcome only from SITUACAO and MENSAGEM in the returned RETORNO
' document.
Imports System.Xml.Serialization
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_glo_PaisesCidades
Imports System.Xml.Linq
Imports sa_seg_Seguranca
Imports sa_seg_Seguranca.Seguranca
Imports System.Data.SqlClient
Imports Newtonsoft.Json
Imports System.ServiceModel
Imports sa_cad_TipoMovimento
Imports sa_cad_Cliente
Imports sa_cad_CFOP
Imports sa_cad_Produto
Imports sa_log_Documento
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink

Partial Public Class negNFCE

    ''' <summary>
    ''' Monta o xml para consultar situação e retorno da NFCE.
    ''' </summary>
    ''' <param name="p_objNFCE">Dados da NFCE</param>
    ''' <param name="p_intTipoambiente">Tipo de ambiente da NFC-e (1 produção, 2 homologação).</param>
    Public Function fnConsultaProtocoloNCFe(ByVal p_objNFCE As basNFCEExtendida, ByVal p_intTipoambiente As Integer) As XDocument


        ' SITUACAO ends as 00 for cStat 100 or 150, 15 for the five codes handled together, 11 for 217
        ' when no prompt is shown, 16 whenever a cancel prompt was answered, the raw cStat for
        ' other codes, 99, 109, or empty when fnVerificaServico fails. The Catch only rethrows, so
        ' any failure in a lookup, XML navigation or save reaches the caller with its original
        ' stack trace and no reply document.
        Try

            ' Reply handed back to the caller. Only SITUACAO and MENSAGEM are ever written in this
            ' function, so DADOS, XMLNFE and RETORNOSEFAZ always come back empty; the emitted XML
            ' is saved through NegXmlNFE instead of being returned.
            Dim XMLResposta As XDocument
            Dim objRetorno As XDocument
            ' Set only in the two re-send cases, to Autorizada or Cancelada. It is written into
            ' Sttrnfe and picks the NFC-e and document status paths after the re-send.
            Dim intStatus As Integer

            ' The XML literal is wrapped in a one-element Object array and passed to the XDocument
            ' constructor, so RETORNO becomes the document root that the later Elements("RETORNO")
            ' calls find.
            Dim argumentos(0) As Object
            argumentos(0) = <RETORNO>
                                <DADOS>
                                    <XMLNFE></XMLNFE>
                                    <RETORNOSEFAZ></RETORNOSEFAZ>
                                </DADOS>
                                <SITUACAO></SITUACAO>
                                <MENSAGEM></MENSAGEM>
                            </RETORNO>
            XMLResposta = New XDocument(argumentos)

            ' Protocol number and digest taken from the query reply. After a successful re-send
            ' they replace nProt and digVal in the re-sent XML and are stored in Numprook and
            ' Numrec.
            Dim strProtocoloCons As String = ""
            Dim strDigVal As String = ""
            ' Starts False and becomes True only in the two re-send cases of the Select.
            Dim blnEfetuaEmissao As Boolean
            ' Snapshot of the key that was queried. It is written back onto NotaFiscalEletronica
            ' after fnEnviaEmissao returns, so later saves and the chNFe overwrite use this key.
            Dim strNumeroNFE As String = ""


            ' Every later step, including the lookups, the query and all message boxes, runs only
            ' when fnVerificaServico returns True.
            If fnVerificaServico() = True Then
                ' Loads by the company in the configuration and the NFC-e's Seqdoc. A Nothing
                ' result skips the query and ends in the 109 branch at the bottom.
                Dim objDodcumento As basDocumentoExtendido = objNegocioDocumento.fnConsultaDocumentoCompleto(Configuracao.Config.Empresa, p_objNFCE.Seqdoc)


                If objDodcumento IsNot Nothing Then


                    ' Nomenop is rebuilt from Natoper on this in-memory document, which is the
                    ' same object later handed to fnEnviaEmissao.
                    objDodcumento.Nomenop = Globais.fnVerificaCFOP(objDodcumento.Natoper)

                    ' A document without NotaFiscalEletronica is never queried; it goes straight
                    ' to the cancel prompt at the bottom.
                    If objDodcumento.NotaFiscalEletronica IsNot Nothing Then

                        ' A blank key is computed from the company's UF code and CNPJ, the
                        ' document date, model "65", series, number and Seq. It is only set in
                        ' memory here; a later sbPersistir of NotaFiscalEletronica writes it.
                        If objDodcumento.NotaFiscalEletronica.Numnfe.Trim = "" Then
                            'Geração do Numero para gerar a Chave da Nota

                            objDodcumento.NotaFiscalEletronica.Numnfe = fnCalculaDigitoChaveNFE(Globais.fnCodigoUF(objEmpresa.Uf),
                                                                                            objDodcumento.Dtemdoc,
                                                                                            objEmpresa.Cgc,
                                                                                            "65",
                                                                                            objDodcumento.Serienf,
                                                                                            objDodcumento.Numnf,
                                                                                             1,
                                                                                            objDodcumento.Seq)
                        End If

                        ' Taken after the key may have been generated, so the snapshot always
                        ' matches the CHNFE sent below.
                        strNumeroNFE = objDodcumento.NotaFiscalEletronica.Numnfe.Trim


                        Dim argumentos3(0) As Object
                        ' DADOS carries the key and the ambiente passed in, while AUXILIAR carries
                        ' the configured ambiente, so the two TPAMBIENTE values can differ.
                        ' INTEGRADO becomes VERDADEIRO only when IN_ElroroIntegrado is exactly
                        ' "SIM"; any other value, empty included, gives FALSO.
                        argumentos3(0) = <ENTRADA>
                                             <DADOS>
                                                 <REG>
                                                     <NFE>
                                                         <CHNFE><%= objDodcumento.NotaFiscalEletronica.Numnfe %></CHNFE>
                                                         <TPAMBIENTE><%= p_intTipoambiente %></TPAMBIENTE>
                                                     </NFE>
                                                 </REG>
                                             </DADOS>
                                             <AUXILIAR>
                                                 <REG>
                                                     <CODUF><%= Globais.fnCodigoUF(objEmpresa.Uf) %></CODUF>
                                                     <OPERADOR><%= Configuracao.Config.Usuario %></OPERADOR>
                                                     <TPAMBIENTE><%= CInt(Configuracao.Config.IN_AmbienteNFCE) %></TPAMBIENTE>
                                                     <TPEMIS>1</TPEMIS>
                                                     <WEBSERVICE><%= objEmpresa.Uf %></WEBSERVICE>
                                                     <CONTINGENCIA>NAO</CONTINGENCIA>
                                                     <VERSAO>4.00</VERSAO>
                                                     <INTEGRADO><%= IIf(Configuracao.Config.IN_ElroroIntegrado = "SIM", "VERDADEIRO", "FALSO") %></INTEGRADO>
                                                 </REG>
                                             </AUXILIAR>
                                         </ENTRADA>

                        Dim xml2nfe = New XDocument(argumentos3)

                        Dim negNota As NFE.NegNFE

                        ' The third constructor flag is True only when Nfemiss trims to "65". A
                        ' Nothing TipoMovimento or Nfemiss throws here, before anything is sent or
                        ' saved.
                        If objDodcumento.TipoMovimento.Nfemiss.Trim = "65" Then
                            negNota = New NFE.NegNFE(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True)
                        Else
                            negNota = New NFE.NegNFE(Configuracao.Config.Empresa, Configuracao.Config.Usuario, False)
                        End If

                        ' The two log calls bracket the query. If fnExecutarNfe throws, only the
                        ' input is logged, and a Nothing reply makes ToString on the next log line
                        ' throw.
                        NegLog.sbGravaLog(Configuracao.Config.Usuario, "LOG NFCE ENTRADA", xml2nfe.ToString, "calnoTec", "sbConsultaNCFe")
                        objRetorno = negNota.fnExecutarNfe(xml2nfe, NFE.NegGeral.enm_MetodoNfe.NfeConsultaProtocolo)
                        NegLog.sbGravaLog(Configuracao.Config.Usuario, "LOG NFCE SAIDA", objRetorno.ToString, "calnoTec", "sbConsultaNCFe")


                        ' Value on the element sequence gives the first SITUACAO, or Nothing when
                        ' there is none. Nothing compares as an empty string, so a reply without
                        ' SITUACAO goes to the 99 branch.
                        If objRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "00" Then

                            Dim strsituacao As String = ""
                            Dim strmotivo As String = ""

                            ' First throws when the reply has no RETORNOSEFAZ under RETORNO, and a
                            ' missing retConsSitNFe, cStat or xMotivo makes the chained Element
                            ' call hit Nothing. Either way the exception reaches the caller and
                            ' nothing has been saved yet.
                            strsituacao = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}cStat").Value
                            strmotivo = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}xMotivo").Value
                            'filtra retorno para verificar se efetua a emissao
                            blnEfetuaEmissao = False

                            ' Only cStat 100, 150 and the five codes of the second case set
                            ' blnEfetuaEmissao. 217 and all other codes never trigger the re-send.
                            Select Case strsituacao.Trim
                                ' Both codes take the same path: protocol data comes from
                                ' protNFe/infProt of the query, and intStatus becomes Autorizada.
                                Case "100", "150"
                                    'Efetua emissao
                                    Dim dtEnvio As String = CDate(objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}dhRecbto").Value.Replace("T", " ")).ToString("yyyyMMdd")
                                    Dim strHoraEnvio As String = CDate(objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}dhRecbto").Value.Replace("T", " ")).ToString("HH:mm:ss")
                                    ' nProt and digVal are trimmed, because they are copied
                                    ' verbatim into the re-sent XML and the invoice row.
                                    strProtocoloCons = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value.Trim
                                    strDigVal = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}digVal").Value.Trim
                                    intStatus = enm_RespostaSefaz.Autorizada

                                    ' This 00 and message are provisional: when the re-send's
                                    ' SITUACAO is not 00, both are replaced by the re-send's
                                    ' values.
                                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = "00"
                                    XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = strmotivo


                                    blnEfetuaEmissao = True

                                ' These five codes re-send with intStatus Cancelada. Only for 101
                                ' does the code try to read real protocol and event data; the
                                ' other four keep the fallbacks set just below.
                                Case "218", "101", "135", "136", "128"
                                    'Efetua emissao por NF de referência
                                    Dim dtEnvio As String = Now.ToString("yyyyMMdd")
                                    Dim strHoraEnvio As String = Now.ToString("HH:mm:ss")
                                    ' Fallback protocol with an empty digest. For 218, 135, 136
                                    ' and 128, and for 101 when the read fails, nProt becomes
                                    ' 9999999999 and digVal and Numrec end up empty after the
                                    ' re-send.
                                    strProtocoloCons = "9999999999"
                                    strDigVal = ""
                                    intStatus = enm_RespostaSefaz.Cancelada
                                    If strsituacao.Trim = "101" Then
                                        ' Each of the three reads has its own empty Catch, so a
                                        ' missing element only leaves the earlier value in place:
                                        ' the fallback protocol, the xMotivo read before the
                                        ' Select, or the date and time from Now.
                                        Try
                                            strProtocoloCons = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}retEvento").Element("{http://www.portalfiscal.inf.br/nfe}infEvento").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value.Trim
                                        Catch ex As Exception

                                        End Try
                                        Try
                                            strmotivo = objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}xMotivo").Value.Trim
                                        Catch ex As Exception

                                        End Try
                                        ' Date and time share one Try. If the second parse fails,
                                        ' dtEnvio already holds the event date while strHoraEnvio
                                        ' keeps the time taken from Now.
                                        Try
                                            dtEnvio = CDate(objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}detEvento").Element("{http://www.portalfiscal.inf.br/nfe}dhEvento").Value.Replace("T", " ")).ToString("yyyyMMdd")
                                            strHoraEnvio = CDate(objRetorno.Elements("RETORNO").Elements("RETORNOSEFAZ").First.Element("{http://www.portalfiscal.inf.br/nfe}retConsSitNFe").Element("{http://www.portalfiscal.inf.br/nfe}procEventoNFe").Element("{http://www.portalfiscal.inf.br/nfe}evento").Element("{http://www.portalfiscal.inf.br/nfe}detEvento").Element("{http://www.portalfiscal.inf.br/nfe}dhEvento").Value.Replace("T", " ")).ToString("HH:mm:ss")
                                        Catch ex As Exception

                                        End Try

                                    End If


                                    ' 15 marks the cancelled-group outcome for the caller, and the
                                    ' re-send result can still replace it.
                                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = "15"
                                    XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = strmotivo
                                    blnEfetuaEmissao = True

                                ' 217 never re-sends. Only the message box, if shown and answered,
                                ' changes anything stored.
                                Case "217"
                                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = "11"

                                    ' A document whose Status is "2" gets no prompt: it keeps
                                    ' SITUACAO 11 with the not-found message. Any other Status
                                    ' asks whether to cancel.
                                    If objDodcumento.Status <> "2" Then


                                        ' The ambiente label comes from the parameter: 1 reads
                                        ' produção, and any other value reads Homologação.
                                        If MostraMsg.sbMsgSimNao("NFC-e não encontrada na base de dados da Sefaz no ambiente de " & IIf(p_intTipoambiente = 1, "produção", "Homologação") & " Deseja cancelar o documento?") = MsgBoxResult.Yes Then

                                            ' Saves run in this order: the document is cancelled,
                                            ' the NFC-e record is saved as Cancelado, then the
                                            ' invoice row is saved with Sttrnfe 14. Nothing here
                                            ' rolls back an earlier save when a later one throws.
                                            objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                            fnPersistir(p_objNFCE)

                                            objDodcumento.NotaFiscalEletronica.Sttrnfe = 14
                                            objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)

                                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento cancelado com sucesso."

                                            ' The integer 16 is converted to the string "16" when
                                            ' assigned to Value, and the same value is used
                                            ' whether the user answers yes or no.
                                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16

                                        Else
                                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não cancelado."

                                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16
                                        End If

                                    Else
                                        XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "NFC-e não encontrada na base de dados da Sefaz no ambiente de " & IIf(p_intTipoambiente = 1, "produção", "Homologação")
                                    End If
                                ' Any other cStat is copied into SITUACAO as it is, so a caller
                                ' sees the SEFAZ code itself unless an answered prompt replaces it
                                ' with 16.
                                Case Else
                                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = strsituacao

                                    ' The rule matches the 217 case: Status "2" only reports
                                    ' xMotivo, and any other Status asks whether to cancel, with
                                    ' the SEFAZ message as the question.
                                    If objDodcumento.Status <> "2" Then

                                        ' Yes runs the same three saves in the same order as the
                                        ' 217 branch; no only sets the message.
                                        If MostraMsg.sbMsgSimNao(strmotivo & " Deseja cancelar o documento?") = MsgBoxResult.Yes Then
                                            objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                            fnPersistir(p_objNFCE)


                                            objDodcumento.NotaFiscalEletronica.Sttrnfe = 14
                                            objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)

                                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento cancelado com sucesso"

                                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16


                                        Else
                                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não cancelado "
                                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16
                                        End If

                                    Else
                                        XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = strmotivo
                                    End If

                            End Select


                            ' The re-send passes True, a mode that is Contigencia only when the
                            ' NFC-e's contingencia is "SIM" (Normal otherwise) and an empty
                            ' string. It works on the same objDodcumento loaded above.
                            If blnEfetuaEmissao = True Then
                                'Emite novamente a NFE
                                Dim xmlResposta2 As XDocument = fnEnviaEmissao(objDodcumento,
                                                                                True,
                                                                                IIf(p_objNFCE.contingencia = "SIM", EnumModoEletronicoCertificado.Contigencia, EnumModoEletronicoCertificado.Normal),
                                                                                p_objNFCE, "")

                                ' Whatever Numnfe holds after fnEnviaEmissao returns is replaced
                                ' by the queried key before it goes into chNFe, Chvnfe and
                                ' Chavenfce.
                                objDodcumento.NotaFiscalEletronica.Numnfe = strNumeroNFE

                                ' When the re-send's SITUACAO is not 00, nothing is saved and
                                ' the caller gets the SITUACAO and message of the re-send.
                                If xmlResposta2.Elements("RETORNO").Elements("SITUACAO").Value = "00" Then

                                    ' Cancelada path, used by the five-code group. The re-sent XML
                                    ' and invoice row are overwritten with the query's protocol
                                    ' and digest, so the stored protocol is the cancellation nProt
                                    ' or the 9999999999 fallback.
                                    If intStatus = enm_RespostaSefaz.Cancelada Then
                                        ' Each overwrite walks XMLNFE/nfeProc/protNFe/infProt of
                                        ' the re-send reply. If any of those is missing the call
                                        ' throws, even though the re-send itself returned 00, and
                                        ' nothing below is saved.
                                        xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value = strProtocoloCons
                                        xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}digVal").Value = strDigVal
                                        xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}chNFe").Value = objDodcumento.NotaFiscalEletronica.Numnfe
                                        ' The digest goes into Numrec, and Sttrnfe takes the
                                        ' numeric value of intStatus.
                                        objDodcumento.NotaFiscalEletronica.Numprook = strProtocoloCons
                                        objDodcumento.NotaFiscalEletronica.Sttrnfe = intStatus
                                        objDodcumento.NotaFiscalEletronica.Numrec = strDigVal
                                        objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)


                                        ' Archive record of the emitted XML. Xmlnfe wraps the
                                        ' children of XMLNFE in a new XDocument, which allows only
                                        ' one root element, so XMLNFE must hold exactly one child
                                        ' element or this throws.
                                        Dim objXML As New basXmlNFE
                                        objXML.Empresa = Configuracao.Config.Empresa
                                        objXML.Chvnfe = objDodcumento.NotaFiscalEletronica.Numnfe
                                        objXML.Numped = p_objNFCE.Numnfce
                                        objXML.Seq = objDodcumento.Seq
                                        objXML.Numnf = objDodcumento.Numnf
                                        objXML.Serienf = objDodcumento.Serienf
                                        objXML.Xmlnfe = New XDocument(xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Elements())
                                        objXML.Status = 0
                                        objXML.Tpmov = objDodcumento.Tpmov
                                        objXML.Tipofc = objDodcumento.Tipofc
                                        objXML.Codfc = objDodcumento.Codfc
                                        objXML.Datainclusao = Globais.fnConverterData(Now)
                                        objXML.Horainclusao = Globais.fnConverterHora(Now)
                                        objXML.Usuario = Configuracao.Config.Usuario

                                        objNegocioDocumento.NegXmlNFE.sbPersistir(objXML)

                                        ' Inside this branch intStatus is Cancelada, so the NFC-e
                                        ' record is saved as Cancelado.
                                        If intStatus = enm_RespostaSefaz.Autorizada Then
                                            p_objNFCE.Status = enm_StatusNFCE.Ok
                                        Else
                                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                        End If

                                        ' The NFC-e record gets the queried key and the current
                                        ' date and time, converted by Globais, before it is saved.
                                        p_objNFCE.Chavenfce = objDodcumento.NotaFiscalEletronica.Numnfe

                                        p_objNFCE.Data = Globais.fnConverterData(Now)
                                        p_objNFCE.Hora = Globais.fnConverterHora(Now)
                                        fnPersistir(p_objNFCE)


                                        ' Document status follows intStatus. Autorizada sets "4"
                                        ' and accessories "1". Otherwise a document not at Status
                                        ' "2" is cancelled, while one already at "2" is set to "2"
                                        ' with accessories "2".
                                        If intStatus = enm_RespostaSefaz.Autorizada Then
                                            objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "4")
                                            objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "1")
                                        Else
                                            If objDodcumento.Status <> "2" Then
                                                objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                            Else
                                                objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "2")
                                                objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "2")
                                            End If
                                        End If


                                    Else
                                        ' Within this Else intStatus is not Cancelada. A value
                                        ' other than Autorizada asks before stamping and saving;
                                        ' Autorizada goes to the final Else without a prompt.
                                        If intStatus <> enm_RespostaSefaz.Autorizada Then
                                            ' Unlike the other prompts, this one passes a title
                                            ' and a question icon. Yes repeats the same stamping
                                            ' and saves as the Cancelada path.
                                            If MostraMsg.sbMsgSimNao("NFC-e não encontrada na base da SEFAZ, Deseja Cancelar?", "NFC-e", ImagemMsg.Pergunta) = MsgBoxResult.Yes Then
                                                ' Same three overwrites as in the Cancelada path,
                                                ' with the same failure when the
                                                ' nfeProc/protNFe/infProt chain is missing.
                                                xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value = strProtocoloCons
                                                xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}digVal").Value = strDigVal
                                                xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}chNFe").Value = objDodcumento.NotaFiscalEletronica.Numnfe
                                                objDodcumento.NotaFiscalEletronica.Numprook = strProtocoloCons
                                                objDodcumento.NotaFiscalEletronica.Sttrnfe = intStatus
                                                objDodcumento.NotaFiscalEletronica.Numrec = strDigVal
                                                objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)


                                                ' Built field for field like the archive record of
                                                ' the Cancelada path, from the re-send XML that has
                                                ' just been stamped.
                                                Dim objXML As New basXmlNFE
                                                objXML.Empresa = Configuracao.Config.Empresa
                                                objXML.Chvnfe = objDodcumento.NotaFiscalEletronica.Numnfe
                                                objXML.Numped = p_objNFCE.Numnfce
                                                objXML.Seq = objDodcumento.Seq
                                                objXML.Numnf = objDodcumento.Numnf
                                                objXML.Serienf = objDodcumento.Serienf
                                                objXML.Xmlnfe = New XDocument(xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Elements())
                                                objXML.Status = 0
                                                objXML.Tpmov = objDodcumento.Tpmov
                                                objXML.Tipofc = objDodcumento.Tipofc
                                                objXML.Codfc = objDodcumento.Codfc
                                                objXML.Datainclusao = Globais.fnConverterData(Now)
                                                objXML.Horainclusao = Globais.fnConverterHora(Now)
                                                objXML.Usuario = Configuracao.Config.Usuario

                                                objNegocioDocumento.NegXmlNFE.sbPersistir(objXML)


                                                ' Picks Ok or Cancelado from intStatus, then stamps
                                                ' the key, date and time on the NFC-e record before
                                                ' saving it.
                                                If intStatus = enm_RespostaSefaz.Autorizada Then
                                                    p_objNFCE.Status = enm_StatusNFCE.Ok
                                                Else
                                                    p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                                End If
                                                p_objNFCE.Chavenfce = objDodcumento.NotaFiscalEletronica.Numnfe

                                                p_objNFCE.Data = Globais.fnConverterData(Now)
                                                p_objNFCE.Hora = Globais.fnConverterHora(Now)
                                                fnPersistir(p_objNFCE)


                                                ' Same document-status rule as after the Cancelada
                                                ' save.
                                                If intStatus = enm_RespostaSefaz.Autorizada Then
                                                    objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "4")
                                                    objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "1")
                                                Else
                                                    If objDodcumento.Status <> "2" Then
                                                        objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                                    Else
                                                        objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "2")
                                                        objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "2")
                                                    End If

                                                End If
                                            Else
                                                ' A no answer saves nothing from the re-send.
                                                ' SITUACAO takes the re-send's value, which is 00
                                                ' inside this branch, until an answered cancel
                                                ' prompt below replaces it with 16.
                                                XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = xmlResposta2.Elements("RETORNO").Elements("SITUACAO").Value
                                                If objDodcumento.Status <> "2" Then

                                                    ' The question reuses the re-send's MENSAGEM. Yes
                                                    ' runs the same three cancel saves as the 217
                                                    ' branch.
                                                    If MostraMsg.sbMsgSimNao(xmlResposta2.Elements("RETORNO").Elements("MENSAGEM").Value & " Deseja cancelar o documento?") = MsgBoxResult.Yes Then
                                                        objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                                        p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                                        fnPersistir(p_objNFCE)


                                                        objDodcumento.NotaFiscalEletronica.Sttrnfe = 14
                                                        objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)

                                                        XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento cancelado com sucesso."
                                                        XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16

                                                    Else
                                                        XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não cancelado"

                                                        XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16
                                                    End If
                                                Else
                                                    ' For a document at Status "2" the caller only gets
                                                    ' the re-send's message, with SITUACAO left at the
                                                    ' re-send's value.
                                                    XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = xmlResposta2.Elements("RETORNO").Elements("MENSAGEM").Value

                                                End If
                                            End If

                                        Else
                                            ' Autorizada path: the re-sent XML and invoice row get
                                            ' the nProt and digVal read from protNFe/infProt of
                                            ' the query, together with the queried key.
                                            xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}nProt").Value = strProtocoloCons
                                            xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}digVal").Value = strDigVal
                                            xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Element("{http://www.portalfiscal.inf.br/nfe}nfeProc").Element("{http://www.portalfiscal.inf.br/nfe}protNFe").Element("{http://www.portalfiscal.inf.br/nfe}infProt").Element("{http://www.portalfiscal.inf.br/nfe}chNFe").Value = objDodcumento.NotaFiscalEletronica.Numnfe
                                            objDodcumento.NotaFiscalEletronica.Numprook = strProtocoloCons
                                            objDodcumento.NotaFiscalEletronica.Sttrnfe = intStatus
                                            objDodcumento.NotaFiscalEletronica.Numrec = strDigVal
                                            objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)


                                            ' Archive record built the same way as in the other
                                            ' two save paths, so the same one-root rule for XMLNFE
                                            ' applies.
                                            Dim objXML As New basXmlNFE
                                            objXML.Empresa = Configuracao.Config.Empresa
                                            objXML.Chvnfe = objDodcumento.NotaFiscalEletronica.Numnfe
                                            objXML.Numped = p_objNFCE.Numnfce
                                            objXML.Seq = objDodcumento.Seq
                                            objXML.Numnf = objDodcumento.Numnf
                                            objXML.Serienf = objDodcumento.Serienf
                                            objXML.Xmlnfe = New XDocument(xmlResposta2.Elements("RETORNO").Elements("DADOS").Elements("XMLNFE").First.Elements())
                                            objXML.Status = 0
                                            objXML.Tpmov = objDodcumento.Tpmov
                                            objXML.Tipofc = objDodcumento.Tipofc
                                            objXML.Codfc = objDodcumento.Codfc
                                            objXML.Datainclusao = Globais.fnConverterData(Now)
                                            objXML.Horainclusao = Globais.fnConverterHora(Now)
                                            objXML.Usuario = Configuracao.Config.Usuario

                                            objNegocioDocumento.NegXmlNFE.sbPersistir(objXML)


                                            ' With intStatus Autorizada this sets the NFC-e record
                                            ' to Ok before the key, date and time are stamped.
                                            If intStatus = enm_RespostaSefaz.Autorizada Then
                                                p_objNFCE.Status = enm_StatusNFCE.Ok
                                            Else
                                                p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                            End If
                                            p_objNFCE.Chavenfce = objDodcumento.NotaFiscalEletronica.Numnfe

                                            p_objNFCE.Data = Globais.fnConverterData(Now)
                                            p_objNFCE.Hora = Globais.fnConverterHora(Now)
                                            fnPersistir(p_objNFCE)


                                            ' Autorizada moves the document to "4" with
                                            ' accessories "1"; the other arm applies when
                                            ' intStatus is anything else.
                                            If intStatus = enm_RespostaSefaz.Autorizada Then
                                                objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "4")
                                                objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "1")
                                            Else
                                                ' Unlike the matching block after the Cancelada
                                                ' save, this one also saves the NFC-e as Cancelado
                                                ' again and overwrites Sttrnfe with 14, after the
                                                ' row was saved with intStatus.
                                                If objDodcumento.Status <> "2" Then
                                                    objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                                                    p_objNFCE.Status = enm_StatusNFCE.Cancelado
                                                    fnPersistir(p_objNFCE)
                                                    objDodcumento.NotaFiscalEletronica.Sttrnfe = 14
                                                    objNegocioDocumento.NegNotaEletronicaFiscal.sbPersistir(objDodcumento.NotaFiscalEletronica)
                                                Else
                                                    objNegocioDocumento.sbAtualizarStatus(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, "2")
                                                    objNegocioDocumento.sbAtualizarStatusAcessorios(Configuracao.Config.Empresa, p_objNFCE.Seqdoc, 0, "2")
                                                End If

                                            End If
                                        End If
                                    End If

                                Else
                                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = xmlResposta2.Elements("RETORNO").Elements("SITUACAO").Value
                                    XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = xmlResposta2.Elements("RETORNO").Elements("MENSAGEM").Value
                                End If

                            End If

                        Else
                            ' Any query SITUACAO other than 00 ends here with 99. The query's own
                            ' message is not copied, so the caller always reads "Documento não
                            ' encontrado.".
                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 99

                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não encontrado."

                        End If
                    Else

                        ' With no NotaFiscalEletronica there is no invoice row to mark, so yes
                        ' only cancels the document and saves the NFC-e as Cancelado. Unlike the
                        ' other prompts, no Status "2" check comes first.
                        If MostraMsg.sbMsgSimNao("NFC-e não encontrada na base de dados da Sefaz no ambiente de " & IIf(p_intTipoambiente = 1, "produção", "Homologação") & " Deseja cancelar o documento?") = MsgBoxResult.Yes Then

                            objNegocioDocumento.fnCancelarDoc(p_objNFCE.Seqdoc)
                            p_objNFCE.Status = enm_StatusNFCE.Cancelado
                            fnPersistir(p_objNFCE)

                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento cancelado com sucesso."
                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16

                        Else
                            XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Documento não cancelado"
                            XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 16

                        End If


                    End If
                Else
                    ' Reached when the document lookup returns Nothing: SITUACAO 109 is set with
                    ' the offline message, and no query is sent.
                    XMLResposta.Elements("RETORNO").Elements("SITUACAO").First.Value = 109
                    XMLResposta.Elements("RETORNO").Elements("MENSAGEM").First.Value = "Serviço OFFLINE"

                End If
            End If

            ' SITUACAO stays empty only when fnVerificaServico returned False; every other path
            ' that gets here has written it.
            Return XMLResposta

        Catch ex As Exception
            Throw
        End Try

    End Function

End Class
