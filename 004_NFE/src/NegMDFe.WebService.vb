' Sends MDF-e XML messages to the SEFAZ web services and builds authorized MDF-e documents that
' carry their protocol. fnExecutarWebService chooses a generated SOAP client from the method enum
' and attaches a header built from the shared strUF and strVersao fields. It also attaches a
' client certificate over TLS 1.2 and turns the reply element back into an XDocument. The two
' fnAdicionaProtMDFE overloads take the access key and emission date from an enviMDFe and add
' protocol data read through RepNFE; both overwrite strVersao, so later service headers carry that
' version. sbGravaXmlMDFE wraps a stored MDFe and a receipt's protMDFe into mdfeProc before saving
' through objRepositorio.
Imports System.Net
Imports System.Xml
Imports System.Security.Cryptography.X509Certificates
Imports sa_glo_FuncoesGlobais

Partial Public Class NegMDFe

    ''' <summary>
    ''' Sends p_xmlEntrada to the client chosen by p_enmMetodo and returns the reply. The header's
    ''' cUF and versaoDados come from strUF and strVersao, so those fields must hold the target
    ''' state and layout version before the call.
    ''' </summary>
    Private Function fnExecutarWebService(p_xmlEntrada As XDocument, p_enmMetodo As NegGeral.enm_MetodoNfe) As XDocument
        Try
            ' This assignment replaces the whole protocol set for the process rather than adding
            ' to it, so every later HTTPS call in the process also uses only TLS 1.2.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
            'objSefaz-----------------------------------------------------------
            Dim objCabec As Object
            Dim ListResult As System.Xml.XmlElement = Nothing
            Dim xmlDoc As New XmlDocument()
            ' DisableFormatting serializes without indentation, so no whitespace is added to the
            ' document placed in the SOAP body.
            xmlDoc.LoadXml(p_xmlEntrada.ToString(SaveOptions.DisableFormatting))


            '------------------------------------------------------------------------

            'retorno dos servicos---------------------------------------------------
            Dim retorno As System.Xml.XmlElement
            '-----------------------------------------------------------------------

            Dim cert As X509Certificate
            Dim objNegAss As New NegAssinar
            ' The certificate comes from NegAssinar with an empty argument. A Nothing result stops
            ' the call before any client is configured.
            cert = objNegAss.BuscarCertificado("")

            If cert Is Nothing Then
                Throw New Exception("Nenhum certificado selecionado.")
            End If

            Select Case p_enmMetodo
                ' Four enum values share the event client and its mdfeRecepcaoEvento operation, so
                ' event, download, inutilization and protocol queries all go to the same endpoint.
                Case NegGeral.enm_MetodoNfe.RecepcaoEvento, NegGeral.enm_MetodoNfe.NfeDownloadNF, NegGeral.enm_MetodoNfe.NfeInutilizacao, NegGeral.enm_MetodoNfe.NfeConsultaProtocolo    'RecepcaoEvento
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeRecepcaoEvento.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeRecepcaoEvento.mdfeCabecMsgValue = objCabec
                    objMDFeRecepcaoEvento.ClientCertificates.Add(cert)
                    ' Only the event and status clients are forced to SOAP 1.2 with default
                    ' credentials; the other clients keep whatever their own settings are.
                    objMDFeRecepcaoEvento.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
                    objMDFeRecepcaoEvento.UseDefaultCredentials = True
                    ListResult = objMDFeRecepcaoEvento.mdfeRecepcaoEvento(xmlDoc)
                Case NegGeral.enm_MetodoNfe.NfeRecepcao
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeRecepcao.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeRecepcao.mdfeCabecMsgValue = objCabec
                    objMDFeRecepcao.ClientCertificates.Add(cert)
                    ListResult = objMDFeRecepcao.mdfeRecepcaoLote(xmlDoc)

                Case NegGeral.enm_MetodoNfe.NfeRetRecepcao 'RetRecepcao
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeRetRecepcao.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeRetRecepcao.mdfeCabecMsgValue = objCabec
                    objMDFeRetRecepcao.ClientCertificates.Add(cert)
                    ListResult = objMDFeRetRecepcao.mdfeRetRecepcao(xmlDoc)
                Case NegGeral.enm_MetodoNfe.NfeConsultaCadastro
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeConsulta.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeConsulta.mdfeCabecMsgValue = objCabec
                    objMDFeConsulta.ClientCertificates.Add(cert)
                    ListResult = objMDFeConsulta.mdfeConsultaMDF(xmlDoc)
                Case NegGeral.enm_MetodoNfe.NfeConsultaDest
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeConsultaNaoEnc.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeConsultaNaoEnc.mdfeCabecMsgValue = objCabec
                    objMDFeConsultaNaoEnc.ClientCertificates.Add(cert)
                    ListResult = objMDFeConsultaNaoEnc.mdfeConsNaoEnc(xmlDoc)
                Case NegGeral.enm_MetodoNfe.NfeStatusServico
                    'Adicionando cabeçalho e certificado do SEFAZ------------------------------------
                    objCabec = New wsMDFeStatusServico.mdfeCabecMsg
                    objCabec.cUF = Globais.fnCodigoUF(strUF)
                    objCabec.versaoDados = strVersao
                    objMDFeStatusServico.mdfeCabecMsgValue = objCabec
                    objMDFeStatusServico.ClientCertificates.Add(cert)
                    objMDFeStatusServico.SoapVersion = System.Web.Services.Protocols.SoapProtocolVersion.Soap12
                    objMDFeStatusServico.UseDefaultCredentials = True
                    ListResult = objMDFeStatusServico.mdfeStatusServicoMDF(xmlDoc)
                ' Any enum value not listed above ends here before a request is sent.
                Case Else
                    Throw New Exception("Metodo não encontrado.")
            End Select

            retorno = ListResult
            ' The reply is reparsed from OuterXml into LINQ to XML. If a client returned Nothing,
            ' the access to OuterXml throws, and the handler below logs and rethrows that
            ' exception.
            Return XDocument.Parse(retorno.OuterXml)
            'objSefaz--------------------------------------------------------

        Catch ex As Exception
            ' Every failure, including the missing-certificate and unknown-method cases, is logged
            ' under the configured user before it is rethrown.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds an mdfeProc without a namespace from an enviMDFe, containing the MDFe followed by a
    ''' protNFe filled from stored protocol data.
    ''' </summary>
    Public Function fnAdicionaProtMDFE(p_xmlentrada As XDocument) As XDocument
        Try
            ' The root must be enviMDFe in the mdfe namespace with a versao attribute; otherwise
            ' this line throws. Its value also replaces the shared strVersao.
            strVersao = p_xmlentrada.Element(XName.Get("enviMDFe", "http://www.portalfiscal.inf.br/mdfe")).Attribute("versao").Value.ToString.Trim

            Dim objMenXSTR As XDocument
            Dim Dados As DataSet

            Dim Versao_msg As String
            Dim strchvNFE As String
            Dim strdhRecbtoNFE As String

            ' Namespace declarations are removed as text so that the unqualified Elements lookups
            ' below match. Only these exact attribute strings are replaced by a space; any other
            ' prefix or schemaLocation text stays, and the lookups then find nothing.
            objMenXSTR = XDocument.Parse(p_xmlentrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/mdfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/mdfe procMDFe_v3.00.xsd""", " "))

            strchvNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").First.Attributes("Id").First.Value
            ' Example: an Id of "MDFe3519" becomes "MDFE3519" after ToUpper, and then "3519" once
            ' "MDFE" is removed.
            strchvNFE = strchvNFE.Trim.ToUpper.Replace("MDFE", "")

            ' Any version other than "2.00", for example "3.00", reads dhEmi and labels the
            ' protocol "4.00".
            If strVersao = "2.00" Then
                strdhRecbtoNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").Elements("ide").Elements("dEmi").Value.Trim
                Versao_msg = "2.00"
            Else
                strdhRecbtoNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").Elements("ide").Elements("dhEmi").Value.Trim
                Versao_msg = "4.00"
            End If

            ' The protocol number, verification code and status come from the document stored
            ' under this key for the current company; an unknown key throws.
            Dim objDados As New RepNFE(Configuracao.Config.Empresa)
            Dados = objDados.fnBuscaDadosCancelamento(objDados.fnBuscaSeqNFE(strchvNFE))

            ' Rows(0) needs at least one row from the lookup. tpAmb is fixed at "1", and dhRecbto
            ' receives the emission date read above. The empty Id is filled in afterwards.
            Dim xProt As XElement() = _
            New XElement(0) _
            {New XElement(XName.Get("mdfeProc"), _
            New XElement(XName.Get("protNFe"), _
            New XAttribute(XName.Get("versao"), Versao_msg), _
            New XElement(XName.Get("infProt"), _
            New XAttribute(XName.Get("Id"), ""), _
            New XElement(XName.Get("tpAmb"), "1"), _
            New XElement(XName.Get("verAplic"), "1"), _
            New XElement(XName.Get("chNFe"), strchvNFE), _
            New XElement(XName.Get("dhRecbto"), strdhRecbtoNFE), _
            New XElement(XName.Get("nProt"), Dados.Tables(0).Rows(0).Item("NumProOK").ToString), _
            New XElement(XName.Get("digVal"), Dados.Tables(0).Rows(0).Item("CodVerif").ToString), _
            New XElement(XName.Get("cStat"), Dados.Tables(0).Rows(0).Item("SttrOK")), _
            New XElement(XName.Get("xMotivo"), "Autorizado o uso da NF-e") _
            )))}

            Dim xRetenfeProc As New XDocument(xProt)

            ' Sets the placeholder Id to "Id" followed by the key, for example "Id3519".
            xRetenfeProc.Elements("mdfeProc").Elements("protNFe").Elements("infProt").First.Attributes("Id").First.SetValue("Id" & strchvNFE)
            ' AddFirst puts MDFe ahead of protNFe inside mdfeProc. Because MDFe already has a
            ' parent in objMenXSTR, LINQ to XML adds a copy of it.
            xRetenfeProc.Elements("mdfeProc").First.AddFirst(objMenXSTR.Elements("enviMDFe").Elements("MDFe"))
            Return xRetenfeProc
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up the stored document for the company and sequence and returns only a namespaced
    ''' protMDFe. It returns Nothing when no record is found or when its XmlMDFE text is blank.
    ''' </summary>
    Public Function fnAdicionaProtMDFE(p_intEmpresa As Integer, p_strSeq As String) As XDocument
        Try
            Dim objMenXSTR As XDocument = Nothing
            Dim Dados As DataSet
            Dim strchvNFE As String
            Dim strdhRecbtoNFE As String
            Dim Versao_msg As String
            Dim objDados As RepNFE
            objDados = New RepNFE(p_intEmpresa)
            Dim dcMDFE As Sa_Glo_FuncoesGlobais.clsDicionario

            dcMDFE = objDados.fnBuscaDadosDocumentoNFE(p_intEmpresa, p_strSeq)

            If Not dcMDFE Is Nothing Then
                If dcMDFE.Valor("XmlMDFE").Trim <> "" Then
                    Dim objEntrada As XDocument
                    objEntrada = XDocument.Parse(dcMDFE.Valor("XmlMDFE").Trim)
                    Try
                        ' Tries the namespaced enviMDFe root first and then an unqualified one.
                        ' Only when both fail does the caller get the Portuguese "tag missing"
                        ' message.
                        strVersao = objEntrada.Element(XName.Get("enviMDFe", "http://www.portalfiscal.inf.br/mdfe")).Attribute("versao").Value.ToString.Trim
                    Catch exx As Exception
                        Try
                            strVersao = objEntrada.Element("enviMDFe").Attribute("versao").Value.ToString.Trim
                        Catch ex As Exception
                            Throw New Exception("Tag <enviMDFe> não existente neste xml")
                        End Try
                    End Try

                    objMenXSTR = XDocument.Parse(objEntrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/mdfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/mdfe procMDFe_v3.00.xsd""", " "))

                    strchvNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").First.Attributes("Id").First.Value
                    strchvNFE = strchvNFE.Trim.ToUpper.Replace("MDFE", "")

                    If strVersao = "2.00" Then
                        strdhRecbtoNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").Elements("ide").Elements("dEmi").Value.Trim
                        Versao_msg = "2.00"
                    Else
                        strdhRecbtoNFE = objMenXSTR.Elements("enviMDFe").Elements("MDFe").Elements("infMDFe").Elements("ide").Elements("dhEmi").Value.Trim
                        Versao_msg = "4.00"
                    End If

                    ' Unlike the other overload, the sequence is passed in directly instead of
                    ' being looked up from the key.
                    Dados = objDados.fnBuscaDadosCancelamento(p_strSeq)

                    ' tpAmb comes from configuration, and the stored values are trimmed. The
                    ' element has no Id attribute and is not wrapped in mdfeProc.
                    Dim xProt As XElement() = _
                New XElement(0) _
                {New XElement(XName.Get("protMDFe", "http://www.portalfiscal.inf.br/mdfe"), _
                New XAttribute("xmlns", "http://www.portalfiscal.inf.br/mdfe"), _
                New XAttribute(XName.Get("versao"), Versao_msg), _
                New XElement(XName.Get("infProt", "http://www.portalfiscal.inf.br/mdfe"), _
                New XElement(XName.Get("tpAmb", "http://www.portalfiscal.inf.br/mdfe"), Configuracao.Config.IN_TipoAmbienteNFe), _
                New XElement(XName.Get("verAplic", "http://www.portalfiscal.inf.br/mdfe"), "1"), _
                New XElement(XName.Get("chMDFe", "http://www.portalfiscal.inf.br/mdfe"), strchvNFE), _
                New XElement(XName.Get("dhRecbto", "http://www.portalfiscal.inf.br/mdfe"), strdhRecbtoNFE), _
                New XElement(XName.Get("nProt", "http://www.portalfiscal.inf.br/mdfe"), Dados.Tables(0).Rows(0).Item("NumProOK").ToString.Trim), _
                New XElement(XName.Get("digVal", "http://www.portalfiscal.inf.br/mdfe"), Dados.Tables(0).Rows(0).Item("CodVerif").ToString.Trim), _
                New XElement(XName.Get("cStat", "http://www.portalfiscal.inf.br/mdfe"), Dados.Tables(0).Rows(0).Item("SttrOK").ToString.Trim), _
                New XElement(XName.Get("xMotivo", "http://www.portalfiscal.inf.br/mdfe"), "Autorizado o uso da MDF-e") _
                ))}
                    Return New XDocument(xProt)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves with an empty key.
    ''' </summary>
    Public Sub sbGravaXmlMDFE(p_intEmpresa As Integer, p_intId As Integer, p_xmlEntrada As XDocument)
        sbGravaXmlMDFE(p_intEmpresa, p_intId, p_xmlEntrada, "")
    End Sub
    Public Sub sbGravaXmlMDFE(p_intEmpresa As Integer, p_intId As Integer, p_xmlEntrada As XDocument, chave As String)
        Try

            ' The record must exist for the company and id; otherwise the not-found exception is
            ' logged and rethrown.
            If objRepositorio.fnVerificaMDFE(p_intEmpresa, p_intId) Then
                Dim objXML As XDocument
                Dim xRetenfeProc As XDocument


                ' Assembly happens only when the root is retConsReciMDFe in the mdfe namespace and
                ' it holds a protMDFe. Any other document is saved unchanged.
                If Not p_xmlEntrada.Element(XName.Get("retConsReciMDFe", "http://www.portalfiscal.inf.br/mdfe")) Is Nothing AndAlso Not p_xmlEntrada.Element(XName.Get("retConsReciMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("protMDFe", "http://www.portalfiscal.inf.br/mdfe")) Is Nothing Then
                    'monta nf-e autorizada
                    objXML = objRepositorio.fnBuscaXmlMDFE(p_intId)

                    Dim xProt As XElement() = _
                                   New XElement(0) _
                                   {New XElement(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe"), _
                                   New XAttribute("xmlns", "http://www.portalfiscal.inf.br/mdfe"), _
                                   New XAttribute(XName.Get("versao"), "4.00"), _
                                   String.Empty) _
                       }

                    xRetenfeProc = New XDocument(xProt)
                    xRetenfeProc.Element(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe")).Add(objXML.Elements)

                    xRetenfeProc.Element(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe")).Add(p_xmlEntrada.Elements)

                    Try

                        ' On an XDocument, Elements sees only the root, so this works only when
                        ' the stored root is MDFe itself. It replaces the xRetenfeProc built
                        ' above.
                        Dim xProt2 As XElement() = _
                                   New XElement(0) _
                                   {New XElement(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe"), _
                                   New XAttribute("xmlns", "http://www.portalfiscal.inf.br/mdfe"), _
                                   New XAttribute(XName.Get("versao"), "4.00"), _
                                   objXML.Elements(XName.Get("MDFe", "http://www.portalfiscal.inf.br/mdfe")).First _
                            ) _
                       }
                        xRetenfeProc = New XDocument(xProt2)

                    Catch ex As Exception
                        ' Runs only when the first construction throws; it takes MDFe from inside
                        ' an enviMDFe or an mdfeProc from an earlier call.
                        Dim xProt2 As XElement() = _
                                 New XElement(0) _
                                 {New XElement(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe"), _
                                 New XAttribute("xmlns", "http://www.portalfiscal.inf.br/mdfe"), _
                                 New XAttribute(XName.Get("versao"), "4.00"), _
                                 objXML.Descendants(XName.Get("MDFe", "http://www.portalfiscal.inf.br/mdfe")).First _
                          ) _
                     }
                        xRetenfeProc = New XDocument(xProt2)


                    End Try

                    ' Appends the receipt's protMDFe after the MDFe, giving mdfeProc with MDFe
                    ' followed by protMDFe. Version "4.00" is written whatever the input version
                    ' was.
                    xRetenfeProc.Element(XName.Get("mdfeProc", "http://www.portalfiscal.inf.br/mdfe")).Add(p_xmlEntrada.Element(XName.Get("retConsReciMDFe", "http://www.portalfiscal.inf.br/mdfe")).Element(XName.Get("protMDFe", "http://www.portalfiscal.inf.br/mdfe")))

                Else
                    ' Non-receipt input, such as an unsigned or already wrapped document, is
                    ' stored exactly as received.
                    xRetenfeProc = p_xmlEntrada
                End If

                ' The chosen document is stored together with chave, which is empty when the
                ' three-argument overload was used.
                objRepositorio.sbGravarXmlMDFE(p_intId, xRetenfeProc, chave)
            Else
                Throw New Exception("Documento nao encontrado: ")
            End If
        Catch ex As Exception
            ' Only the exception message is logged here, under the RepMDFEvb.sbGravaXmlMDFE label,
            ' before the rethrow.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario, "Erro ", ex.Message, "MDFE", "RepMDFEvb.sbGravaXmlMDFE", True, 0)
            Throw ex
        End Try

    End Sub

    Public Sub sbAtualizaStatusMDFE(p_intEmpresa As Integer, p_intId As Integer, sttr As Integer, mensagem As String)
    End Sub

End Class
