' Builds, signs and sends an MDF-e driver-inclusion event, then hands back the request and the
' reply in one result document. The same request and reply are also appended to the caller's
' input, and a rejected status is recorded on the manifest through objRepositorio.
' sbInicializaEndPoint picks the web-service URL and creates the SOAP client before a call; it
' reads the fields strUF, strVersao and strContingencia, which must already be set.
' fnCalculaDigitoChaveMDFe builds the 43-digit access key and appends the check digit computed by
' fnCalculaMOD11ChaveMDFe.
Imports System.Security.Cryptography.X509Certificates

Imports System.Xml.Serialization
Imports sa_glo_Componentes

Partial Public Class NegMDFe

    Private Function fnMDFeInclusaoCondutor(ByVal pEntradaXml As XDocument,
                                                     ByVal pAmbiente As NegGeral.enm_AmbienteNfe) As XDocument

        ' Any failure in this method, including a missing input element whose Value is Nothing and
        ' then trimmed, is logged with the configured user and rethrown to the caller.
        Try
            Dim objAssinar As NegAssinar = New NegAssinar()

            'Trata Chave
            Dim strChave As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CHAVE>.Value
            Dim strAMBIENTE As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<TPAMBIENTE>.Value
            Dim strProt As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<NPROTOCOLO>.Value
            ' CNPJ and ORGAO are trimmed as soon as they are read, so either element must be
            ' present or this line throws.
            Dim strCNPJ As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CNPJ>.Value.Trim
            Dim strCODUF As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<ORGAO>.Value.Trim
            Dim strDataEmissao As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<DATAEMISSAO>.Value
            Dim strNumerSeqEvento As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<SEQEVENTO>.Value
            Dim strIdlote As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<IDLOTE>.Value
            Dim strCODUF2 As String = pEntradaXml.<ENTRADA>.<AUXILIAR>.<REG>.<CODUF>.Value

            Dim strNomeCondutor As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CONDUTOR>.<NOME>.Value
            Dim strCPFCondutor As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CONDUTOR>.<CPF>.Value
            Dim strDataHoraEvento As String
            ' The "zzz" specifier adds the local UTC offset in "+hh:mm" form, so the event time
            ' carries its time zone.
            strDataHoraEvento = Microsoft.VisualBasic.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")

            ' The Id joins the event type 110114, the key and the sequence padded to two digits,
            ' e.g. sequence "1" gives "...01". PadLeft never shortens, so "123" would stay three
            ' digits.
            Dim strID As String = "ID" & "110114" & strChave.Trim & strNumerSeqEvento.PadLeft(2, "0")

            Dim x_Literal As XDocument = New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))


            ' The explicit xmlns attribute matches the namespace of every XName, so the tree
            ' serializes with a single default namespace and no prefixes. Both the event and
            ' detEvento are declared as version 3.00.
            x_Literal.Add(New XElement(XName.Get("eventoMDFe", "http://www.portalfiscal.inf.br/mdfe"),
                                  New XAttribute(XName.Get("xmlns"), "http://www.portalfiscal.inf.br/mdfe"), New XAttribute(XName.Get("versao"), "3.00"),
                                      New XElement(XName.Get("infEvento", "http://www.portalfiscal.inf.br/mdfe"),
                                                   New XAttribute(XName.Get("Id"), strID.Trim),
                                                   New XElement(XName.Get("cOrgao", "http://www.portalfiscal.inf.br/mdfe"), strCODUF.Trim),
                                                   New XElement(XName.Get("tpAmb", "http://www.portalfiscal.inf.br/mdfe"), strAMBIENTE.Trim),
                                                   New XElement(XName.Get("CNPJ", "http://www.portalfiscal.inf.br/mdfe"), strCNPJ.PadLeft(14, "0")),
                                                   New XElement(XName.Get("chMDFe", "http://www.portalfiscal.inf.br/mdfe"), strChave.Trim),
                                                   New XElement(XName.Get("dhEvento", "http://www.portalfiscal.inf.br/mdfe"), strDataHoraEvento.Trim),
                                                   New XElement(XName.Get("tpEvento", "http://www.portalfiscal.inf.br/mdfe"), "110114"),
                                                   New XElement(XName.Get("nSeqEvento", "http://www.portalfiscal.inf.br/mdfe"), strNumerSeqEvento),
                                           New XElement(XName.Get("detEvento", "http://www.portalfiscal.inf.br/mdfe"),
                                           New XAttribute(XName.Get("versaoEvento"), "3.00"),
                                               New XElement(XName.Get("evIncCondutorMDFe", "http://www.portalfiscal.inf.br/mdfe"),
                                               New XElement(XName.Get("descEvento", "http://www.portalfiscal.inf.br/mdfe"), "Inclusao Condutor"),
                                               New XElement(XName.Get("condutor", "http://www.portalfiscal.inf.br/mdfe"),
                                                     New XElement(XName.Get("xNome", "http://www.portalfiscal.inf.br/mdfe"), strNomeCondutor.Trim),
                                                     New XElement(XName.Get("CPF", "http://www.portalfiscal.inf.br/mdfe"), strCPFCondutor.Trim)))))))


            ' Signing works on text: the document is serialized, signed over the infEvento element
            ' (the one that carries the Id attribute), then parsed back.
            Dim xmlDocPost As XDocument = New XDocument(x_Literal)

            'ASSINAR MENSAGEMM
            xmlDocPost = XDocument.Parse(objAssinar.fnAssinarXML(xmlDocPost.ToString(), "infEvento"))

            'TRANSMITIR

            Dim xmlRet = fnExecutarWebService(xmlDocPost, NegGeral.enm_MetodoNfe.NfeConsultaProtocolo)

            'FIM TRANSMITIR

            Dim xmlSaidaNFE As XDocument = New XDocument(New XElement(XName.Get("RETORNO"),
                                                                  New XElement(XName.Get("XMLENVIO"), ""),
                                                                  New XElement(XName.Get("RETORNOSEFAZ"), ""),
                                                                  New XElement(XName.Get("XMLENTRADA"), ""),
                                                                  New XElement(XName.Get("SITUACAO"), "00"),
                                                                  New XElement(XName.Get("MENSAGEM"), "Operacao concluida com sucesso.")))

            ' LINQ to XML copies a node that already belongs to a tree, so the same request and
            ' reply can be placed here and in the input document without being moved.
            xmlSaidaNFE.Elements(XName.Get("RETORNO")).First.Elements(XName.Get("XMLENVIO")).First().Add(xmlDocPost.Elements)
            xmlSaidaNFE.Elements(XName.Get("RETORNO")).First.Elements(XName.Get("RETORNOSEFAZ")).First().Add(xmlRet.Elements)

            ' These two additions must come before XMLENTRADA is filled. That way the echoed input
            ' already contains the request and the reply. Because this mutates the caller's
            ' document, the caller sees both elements too.
            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(New XElement(XName.Get("XMLENVIO"), xmlDocPost.Elements))
            pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.First.Add(New XElement(XName.Get("RETORNOSEFAZ"), xmlRet.Elements))

            xmlSaidaNFE.Elements(XName.Get("RETORNO")).First.Elements(XName.Get("XMLENTRADA")).First().Add(pEntradaXml.Elements)

            ' The namespace declarations are removed as plain text and the result is reparsed.
            ' This lets the unqualified XML axis below find retEventoMDFe and cStat. Only the
            ' local copy is reparsed; the output built above keeps its namespaces.
            pEntradaXml = XDocument.Parse(pEntradaXml.ToString().Replace("xmlns=""http://www.portalfiscal.inf.br/mdfe""", " ").Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ").Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ").Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/mdfe procMDFe_v3.00.xsd""", " "))
            'manutencao no retorno

            Dim strCodigoStatus As String = pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<RETORNOSEFAZ>.<retEventoMDFe>.<infEvento>.<cStat>.Value.Trim

            ' As with the cancellation and the closing, a status other than 135 is stored on the
            ' manifest as an error with its reason. SITUACAO and MENSAGEM are fixed.
            If strCodigoStatus <> "135" Then
                ' CMDFE and the status are converted with CInt, so a non-numeric CMDFE throws here
                ' and is logged by the handler below.
                objRepositorio.sbAtualizaErro(CInt(pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<CMDFE>.Value), CInt(strCodigoStatus), pEntradaXml.<ENTRADA>.<DADOS>.<REG>.<MDFE>.<RETORNOSEFAZ>.<retEventoMDFe>.<infEvento>.<xMotivo>.Value)
            End If
            Return xmlSaidaNFE

        Catch x As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, x)
            Throw x

        End Try

    End Function

    ''' <summary>
    ''' Gives "&lt;address&gt;?chMDFe=&lt;key&gt;&amp;tpAmb=&lt;environment&gt;". Only the address
    ''' is trimmed; the key and environment are used as passed.
    ''' </summary>
    Private Function fnMontaQrCode(ByVal p_strEnderecoSEFAZQRCode As String, ByVal p_strAmbiente As String, ByVal p_strChave As String) As String

        Try

            Return p_strEnderecoSEFAZQRCode.Trim & "?chMDFe=" & p_strChave & "&tpAmb=" & p_strAmbiente

        Catch x As Exception
            Throw x
        End Try

    End Function

    ''' <summary>
    ''' All four event kinds (cancellation, closing, driver inclusion and generic event) resolve to
    ''' the RecepcaoEvento address and share one event client. Every other method looks up an
    ''' address by its own enum name.
    ''' </summary>
    Private Sub sbInicializaEndPoint(ByVal p_enmMetodo As NegGeral.enm_MetodoMDFe, ByVal p_enmAmbiente As NegGeral.enm_AmbienteNfe)
        Dim variable As String

        Try
            'Trata EndPoint
            If p_enmMetodo <> NegGeral.enm_MetodoMDFe.Cancelamento And
                p_enmMetodo <> NegGeral.enm_MetodoMDFe.Encerramento And
                p_enmMetodo <> NegGeral.enm_MetodoMDFe.InclusaoCondutor And
                p_enmMetodo <> NegGeral.enm_MetodoMDFe.RecepcaoEvento Then

                ' The URL lookup and the log entry run before the Select below, so an unsupported
                ' method still triggers a lookup before it is rejected.
                variable = objEnderecos.URL(strUF, p_enmAmbiente, p_enmMetodo.ToString, strVersao, strContingencia)

                NegLog.sbGravaLog("", "Endereço Url:" & variable & "   ;UF: " & strUF & "   Ambiente: " & p_enmAmbiente & "   EnumMetodo:" & p_enmMetodo.ToString & "   Versao: " & strVersao, "", "MDFe", "sbInicializaEndPoint", False, 0)

            Else
                variable = objEnderecos.URL(strUF, p_enmAmbiente, NegGeral.enm_MetodoMDFe.RecepcaoEvento.ToString, strVersao, strContingencia)

                NegLog.sbGravaLog("", "Endereço Url:" & variable & "   ;UF: " & strUF & "   Ambiente: " & p_enmAmbiente & "   EnumMetodo: RecepcaoEvento       Versao: " & strVersao & "   Contingencia:" & strContingencia, "", "NFE", "sbInicializaEndPoint", False, 0)

            End If


            Select Case p_enmMetodo

                Case NegGeral.enm_MetodoMDFe.RecepcaoEvento,
                     NegGeral.enm_MetodoMDFe.Cancelamento,
                     NegGeral.enm_MetodoMDFe.Encerramento,
                     NegGeral.enm_MetodoMDFe.InclusaoCondutor
                    ' Each call replaces the client for its service. The 600000 ms timeout is ten
                    ' minutes.
                    objMDFeRecepcaoEvento = New wsMDFeRecepcaoEvento.MDFeRecepcaoEvento
                    objMDFeRecepcaoEvento.Url = variable
                    objMDFeRecepcaoEvento.Timeout = 600000

                Case NegGeral.enm_MetodoMDFe.MDFeRecepcao
                    objMDFeRecepcao = New wsMDFeRecepcao.MDFeRecepcao
                    objMDFeRecepcao.Url = variable
                    objMDFeRecepcao.Timeout = 600000

                Case NegGeral.enm_MetodoMDFe.MDFeRetRecepcao
                    objMDFeRetRecepcao = New wsMDFeRetRecepcao.MDFeRetRecepcao
                    objMDFeRetRecepcao.Url = variable
                    objMDFeRetRecepcao.Timeout = 600000

                Case NegGeral.enm_MetodoMDFe.MDFeConsulta
                    objMDFeConsulta = New wsMDFeConsulta.MDFeConsulta
                    objMDFeConsulta.Url = variable
                    objMDFeConsulta.Timeout = 600000

                Case NegGeral.enm_MetodoMDFe.MDFeConsNaoEnc
                    objMDFeConsultaNaoEnc = New wsMDFeConsultaNaoEnc.MDFeConsNaoEnc
                    objMDFeConsultaNaoEnc.Url = variable
                    objMDFeConsultaNaoEnc.Timeout = 600000


                Case NegGeral.enm_MetodoMDFe.MDFeStatusServico
                    objMDFeStatusServico = New wsMDFeStatusServico.MDFeStatusServico
                    objMDFeStatusServico.Url = variable
                    objMDFeStatusServico.Timeout = 600000

                Case Else
                    ' Reached for any method without a client of its own; the exception is logged
                    ' and rethrown.
                    Throw New Exception("Metodo não encontrado.")
            End Select

        Catch x As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, x)
            Throw x
        End Try


    End Sub

    ''' <summary>
    ''' Concatenates UF, characters 3 to 6 of the emission date, CNPJ as 14 digits, model, series
    ''' (3), number (9), emission type (1) and numeric code (8). For a two-digit UF and model that
    ''' is 2+4+14+2+3+9+1+8 = 43 digits, then the check digit makes 44.
    ''' </summary>
    Private Function fnCalculaDigitoChaveMDFe(ByVal pCodUF As String, ByVal pDataEmissao As String, ByVal pCNPJ As String, ByVal pMODELO As String,
                                        ByVal pSerieNF As String, ByVal pNumeroNF As String, ByVal pTipoEmissao As String, ByVal pNumeroDoc As String) As String

        Try

            Dim strRETURN As String = pCodUF.Trim
            If Val(pCodUF.Trim) = 0 Then
                Dim strTRATAMENTO As String
                strTRATAMENTO = "99/Campo Código do UF  do Emitente com conteúdo invalido (" & pCodUF.Trim & ")"
            End If

            ' For a year-first date such as yyyyMMdd, characters 3 to 6 are the two-digit year
            ' followed by the month.
            strRETURN = strRETURN & Mid(pDataEmissao, 3, 4)

            If pDataEmissao.Trim = "" Then
                Dim strTRATAMENTO As String
                strTRATAMENTO = "99/Campo Data da Emissão do Documento com conteúdo invalido (" & Trim(pDataEmissao) & ")"
            End If

            ' Val plus the 14-zero format left-pads the numeric CNPJ, e.g. "123" becomes
            ' "00000000000123".
            strRETURN = strRETURN & Format(Val(pCNPJ), "00000000000000")
            If pCNPJ.Trim = "" Then
                Dim strTRATAMENTO As String
                strTRATAMENTO = "99/Campo CNPJ do Emitente com conteúdo invalido (" & Trim(pCNPJ) & ")"
            End If

            ' UF and model are appended unpadded, so they must already be two characters or the
            ' total length misses 43.
            strRETURN = strRETURN & pMODELO.Trim
            If Val(pMODELO) = 0 Then
                Dim strTRATAMENTO As String
                strTRATAMENTO = "99/Campo MODELO do Documento com conteúdo invalido (" & Val(pMODELO) & ")"
            End If

            ' Right over PadLeft both pads and truncates: series "1" becomes "001", while "12345"
            ' becomes "345". The number and code fields follow the same rule at widths 9 and 8.
            strRETURN = strRETURN & Right(Trim(pSerieNF).PadLeft(3, "0"), 3)
            strRETURN = strRETURN & Right(Trim(pNumeroNF).PadLeft(9, "0"), 9)
            strRETURN = strRETURN & pTipoEmissao.Trim
            strRETURN = strRETURN & Right(Trim(pNumeroDoc).PadLeft(8, "0"), 8)

            Dim strRETMOD As String
            strRETMOD = fnCalculaMOD11ChaveMDFe(Trim(strRETURN))
            ' A result not starting with "00/" (e.g. the length error) is rethrown with that text
            ' as its message.
            If Left(strRETMOD, 3) <> "00/" Then
                Throw New Exception(strRETMOD)
            End If

            Dim strRETORNO As String
            ' The check digit is the single character after the "00/" prefix.
            strRETORNO = strRETURN & Mid(strRETMOD, 4, 1)

            Return strRETORNO
        Catch x As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, "ERRO : " & x.Message & " - " & x.Source.ToString & " - " & x.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaDigitoChaveNFE", True, 0)
            Throw x
        End Try


    End Function
    ''' <summary>
    ''' Returns "00/&lt;digit&gt;" on success or a "99/" message when the input, after trimming, is
    ''' not exactly 43 characters.
    ''' </summary>
    Private Function fnCalculaMOD11ChaveMDFe(ByVal pNumero As String)

        Dim vValor As Integer

        Try
            NegLog.sbGravaLog(Configuracao.Config.Usuario, "Inicio : " & pNumero, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", False, 0)
            Dim Count As Integer
            Dim vFator As Integer

            Dim vTotal As Long
            Dim vResultado As String

            If Len(Trim(pNumero)) <> 43 Then
                Return "99/Erro MOD11(Numeros de caracteres diferente de 43)"
            End If

            Dim Laco_For As Integer

            vFator = 2
            vTotal = 0

            Laco_For = Len(Trim(pNumero))

            ' Walks from the rightmost digit leftward with weights 2,3,...,9, then wraps back to
            ' 2. A non-digit character contributes 0 because Val returns 0 for it.
            For Count = Laco_For To 1 Step -1
                vTotal = vTotal + (Val(Mid(pNumero, Count, 1)) * vFator)

                vFator = vFator + 1
                If vFator > 9 Then
                    vFator = 2
                End If
            Next

            ' A remainder of 0 or 1 gives 11 or 10, which become 0. For example, a total of 100
            ' leaves remainder 1, so the digit is 0. A total of 101 leaves remainder 2, so the
            ' digit is 9.
            vValor = 11 - (vTotal Mod 11)
            If vValor >= 10 Then vValor = 0

            vResultado = "00/" & vValor


            Return vResultado
        Catch ex As Exception
            NegLog.sbGravaLog(Configuracao.Config.Usuario, "ERRO  : " & ex.Message & " - " & ex.Source.ToString & " - " & ex.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", True, 0)
            Throw ex
        End Try
    End Function

End Class
