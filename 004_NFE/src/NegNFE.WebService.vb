' Builds and checks NF-e access keys, sends request XML to the NF-e SOAP web services, and
' assembles protocol (protNFe) XML for notes already authorised. fnCalculaDigitoChaveNFE joins the
' key fields and passes the 43-character body to fnCalculaMOD11ChaveNFe; both report validation
' failures as strings beginning with "99/" rather than throwing. fnExecutarWebService turns the
' request into an XmlDocument, attaches the certificate and calls one of the client fields chosen
' by the method value. The two fnAdicionaProtNFE overloads read a stored note and its database
' protocol data. Both set the class field strVersao, which fnExecutarWebService later sends as the
' header version for the older services.
Imports System.Xml
Imports System.Net
Imports System.Web.Services.Protocols
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_glo_Componentes
Imports Configuracao

Partial Public Class NegNFE

    ''' <summary>
    ''' Returns the 44-character access key, or a message starting "99/" when a field is invalid or
    ''' the assembled body is not 43 characters. Only the series, number and final code are padded
    ''' and cut, to 3, 9 and 8 digits. The UF code, model and emission type are only trimmed, so the
    ''' caller must supply 2, 2 and 1 characters or the length check in fnCalculaMOD11ChaveNFe
    ''' fails. With every part at full width the body is 2+4+14+2+3+9+1+8 = 43 characters.
    ''' </summary>
    Private Function fnCalculaDigitoChaveNFE(ByVal pCodUF As String, ByVal pDataEmissao As String, ByVal pCNPJ As String, ByVal pMODELO As String, ByVal pSerieNF As String, ByVal pNumeroNF As String, ByVal pTipoEmissao As String, ByVal pNumeroDoc As String) As String
        Try

            Dim strRetorno As String

            Dim strChaveNFE As String = pCodUF.Trim

            ' Val returns 0 for empty or non-numeric text, so a blank or letter-only UF code is
            ' rejected here.
            If Val(pCodUF.Trim) = 0 Then Return "99/Campo Código do UF  do Emitente com conteúdo invalido (" & pCodUF.Trim & ")"

            ' Takes characters 3 to 6 of the date text. The emptiness check runs after the append,
            ' but an early return discards the partial key anyway.
            strChaveNFE += Mid(pDataEmissao, 3, 4)
            If pDataEmissao.Trim = "" Then Return "99/Campo Data da Emissão do Documento com conteúdo invalido (" & Trim(pDataEmissao) & ")"

            ' Val turns the CNPJ into a number that Format pads with leading zeros to 14 digits,
            ' so the caller should pass digits only.
            strChaveNFE += Format(Val(pCNPJ), "00000000000000")
            If pCNPJ.Trim = "" Then Return "99/Campo CNPJ do Emitente com conteúdo invalido (" & Trim(pCNPJ) & ")"

            strChaveNFE += pMODELO.Trim

            If Val(pMODELO) = 0 Then Return "99/Campo MODELO do Documento com conteúdo invalido (" & Val(pMODELO) & ")"

            ' PadLeft followed by Right keeps exactly 3 characters: "1" becomes "001", while
            ' "1234" keeps only "234".
            strChaveNFE += Right(Trim(pSerieNF).PadLeft(3, "0"c), 3)
            strChaveNFE += Right(Trim(pNumeroNF).PadLeft(9, "0"c), 9)
            ' The emission type is appended as given, so it must already be a single character.
            strChaveNFE += pTipoEmissao.Trim
            ' Same pad-and-cut rule at 8 characters: "42" becomes "00000042".
            strChaveNFE += Right(Trim(pNumeroDoc).PadLeft(8, "0"c), 8)
            Dim strDigito As String = fnCalculaMOD11ChaveNFe(Trim(strChaveNFE))
            ' A result without the "00/" prefix is an error from the check-digit routine and is
            ' returned unchanged.
            If Left(strDigito, 3) <> "00/" Then Return strDigito
            ' The digit is the 4th character of "00/d". It is always a single digit, because
            ' results of 10 and 11 are turned into 0.
            strRetorno = strChaveNFE & Mid(strDigito, 4, 1)

            Return strRetorno

        Catch ex As Exception

            ' The error is logged with its stack trace and rethrown, so callers see exceptions as
            ' well as the "99/" strings.
            NegLog.sbGravaLog(Config.Usuario, "ERRO : " & ex.Message & " - " & ex.Source.ToString & " - " & ex.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaDigitoChaveNFE", True, 0)
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Computes the modulo-11 check digit of the 43-character key body and returns it as "00/d", or
    ''' a "99/" message when the trimmed length is not 43. Weights run 2, 3 … 9 from the rightmost
    ''' character and then restart at 2, so the 9th character from the right is weighted 2 again.
    ''' Val yields 0 for a non-digit character, so such a character adds nothing to the sum.
    ''' </summary>
    Private Function fnCalculaMOD11ChaveNFe(ByVal pNumero As String)
        Try

            NegLog.sbGravaLog(Config.Usuario, "Inicio : " & pNumero, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", False, 0)

            Dim i As Integer
            Dim intEscala As Integer
            Dim intDigito As Integer
            Dim lngSoma As Long

            If Len(Trim(pNumero)) <> 43 Then
                Return "99/Erro MOD11(Numeros de caracteres diferente de 43)"
            End If

            ' The weight starts at 2 for the last character and is reset after 9, inside the loop.
            intEscala = 2
            lngSoma = 0
            For i = Len(Trim(pNumero)) To 1 Step -1
                lngSoma += Val(Mid(pNumero, i, 1)) * intEscala
                intEscala += 1
                If intEscala > 9 Then intEscala = 2
            Next

            ' Example: a sum of 105 gives 105 Mod 11 = 6 and a digit of 11 - 6 = 5. A sum of 100
            ' gives remainder 1 and 10, and remainder 0 gives 11; both become 0.
            intDigito = 11 - (lngSoma Mod 11)
            If intDigito >= 10 Then intDigito = 0
            Return "00" & "/" & intDigito

        Catch ex As Exception

            NegLog.sbGravaLog(Config.Usuario, "ERRO  : " & ex.Message & " - " & ex.Source.ToString & " - " & ex.StackTrace.ToString, "", "NegNotaFiscalComercio", "fnCalculaMOD11ChaveNFe", True, 0)
            Throw ex

        End Try


    End Function

    ''' <summary>
    ''' Sends the request XML to the NF-e service chosen by p_enmMetodo and returns the response
    ''' element as a new XDocument. The client objects are class fields, so settings made on them
    ''' persist between calls on the same instance. Any error, including an unknown method, is
    ''' logged and rethrown.
    ''' </summary>
    Private Function fnExecutarWebService(ByVal p_xmlEntrada As XDocument, _
                                          ByVal p_enmMetodo As NegGeral.enm_MetodoNfe) As XDocument

        Try

            ' ServicePointManager applies this protocol to the whole process, not just this
            ' request. It must be set before any SOAP call below opens its connection.
            ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12

            Dim objCabecMsg As Object
            Dim xmlNode As XmlElement = Nothing

            Dim xmlDoc As New XmlDocument()
            ' The SOAP clients take an XmlDocument, so the XDocument is serialised without
            ' formatting and reloaded, which adds no indentation whitespace to the message.
            xmlDoc.LoadXml(p_xmlEntrada.ToString(SaveOptions.DisableFormatting))

            Dim objAssinatura As New NegAssinar

            ' The certificate returned by NegAssinar is added to every client's ClientCertificates
            ' for TLS client authentication. Without a certificate no call is attempted.
            Dim objCertificado = objAssinatura.BuscarCertificado("")

            If objCertificado Is Nothing Then
                Throw New Exception("Nenhum certificado selecionado.")
            End If

            Select Case p_enmMetodo

                ' Event reception, cancellation and correction letter all go through the same
                ' event client.
                Case NegGeral.enm_MetodoNfe.RecepcaoEvento,
                        NegGeral.enm_MetodoNfe.Cancelamento,
                        NegGeral.enm_MetodoNfe.NFeCartaCorrecao

                    With objNfeRecepcaoEvento4
                        .ClientCertificates.Add(objCertificado)
                        ' The version-4 clients use SOAP 1.2 and send no nfeCabecMsg header,
                        ' unlike the older clients below.
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeRecepcaoEvento(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeRecepcao

                    ' The older services need the nfeCabecMsg SOAP header, filled with the numeric
                    ' UF code from strUF and the data version from strVersao. strVersao holds
                    ' whatever an earlier call on this instance set, such as fnAdicionaProtNFE.
                    objCabecMsg = New wsNfeRecepcao.nfeCabecMsg
                    objCabecMsg.cUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(Me.strUF)
                    objCabecMsg.versaoDados = Me.strVersao

                    With objNfeRecepcao
                        .nfeCabecMsgValue = objCabecMsg
                        .ClientCertificates.Add(objCertificado)

                        xmlNode = .nfeRecepcaoLote2(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeRetRecepcao

                    objCabecMsg = New wsNfeRetRecepcao.nfeCabecMsg
                    objCabecMsg.cUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(Me.strUF)
                    objCabecMsg.versaoDados = Me.strVersao

                    With objNfeRetRecepcao
                        .nfeCabecMsgValue = objCabecMsg
                        .ClientCertificates.Add(objCertificado)

                        xmlNode = .nfeRetRecepcao2(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeConsultaCadastro

                    objCabecMsg = New wsNfeConsultaCadastro.nfeCabecMsg
                    objCabecMsg.cUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(Me.strUF)
                    objCabecMsg.versaoDados = Me.strVersao

                    With objNfeConsultaCadastro
                        .nfeCabecMsgValue = objCabecMsg
                        .ClientCertificates.Add(objCertificado)

                        xmlNode = .consultaCadastro2(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeConsultaDest

                    objCabecMsg = New wsNfeConsultaDest.nfeCabecMsg
                    objCabecMsg.cUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(Me.strUF)
                    objCabecMsg.versaoDados = Me.strVersao

                    With objNfeConsultaDest
                        .nfeCabecMsgValue = objCabecMsg
                        .ClientCertificates.Add(objCertificado)

                        xmlNode = .nfeConsultaNFDest(xmlDoc)
                    End With
                Case NegGeral.enm_MetodoNfe.NfeDownloadNF

                    objCabecMsg = New wsNfeDownloadNF.nfeCabecMsg
                    objCabecMsg.cUF = sa_glo_FuncoesGlobais.Globais.fnCodigoUF(Me.strUF)
                    objCabecMsg.versaoDados = Me.strVersao

                    With objNfeDownloadNF
                        .nfeCabecMsgValue = objCabecMsg
                        .ClientCertificates.Add(objCertificado)

                        xmlNode = .nfeDownloadNF(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeInutilizacao

                    With objNfeInutilizacao4
                        .ClientCertificates.Add(objCertificado)
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeInutilizacaoNF(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeConsultaProtocolo

                    With objNfeConsultaProtocolo4
                        .ClientCertificates.Add(objCertificado)
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeConsultaNF(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NfeStatusServico

                    With objNfeStatusServico4
                        .ClientCertificates.Add(objCertificado)
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeStatusServicoNF(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NFeAutorizacao

                    With objNfeAutorizacao4
                        .ClientCertificates.Add(objCertificado)
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeAutorizacaoLote(xmlDoc)
                    End With

                Case NegGeral.enm_MetodoNfe.NFeRetAutorizacao

                    With objNfeRetAutorizacao4
                        .ClientCertificates.Add(objCertificado)
                        .SoapVersion = SoapProtocolVersion.Soap12
                        .UseDefaultCredentials = True

                        xmlNode = .nfeRetAutorizacaoLote(xmlDoc)
                    End With

                Case Else

                    ' Reached for any enum value that has no client. The Catch below logs it and
                    ' rethrows it.
                    Throw New Exception("Metodo não encontrado.")

            End Select

            ' The response element is serialised and parsed back so callers get a LINQ to XML
            ' document.
            Return XDocument.Parse(xmlNode.OuterXml)

        Catch ex As Exception

            NegLog.sbGravaLog(Config.Usuario, ex)
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds an nfeProc document from an enviNFe batch and the protocol data stored in the
    ''' database: the batch's NFe elements first, then a protNFe block. The version is read from the
    ''' enviNFe root in the NF-e namespace, which also sets the class field strVersao; a missing
    ''' root or versao attribute throws. Only the first infNFe supplies the key and date.
    ''' </summary>
    Public Function fnAdicionaProtNFE(ByVal p_xmlentrada As XDocument) As XDocument

        Dim dsRet As DataSet

        Try

            strVersao = p_xmlentrada.Element(XName.Get("enviNFe", "http://www.portalfiscal.inf.br/nfe")).Attribute(XName.Get("versao")).Value.ToString.Trim

            ' Removing these namespace declarations by text replacement lets the lookups below use
            ' names with an empty namespace. Each declaration becomes a single space, so the
            ' markup still parses.
            Dim xml = XDocument.Parse(p_xmlentrada.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ") _
                                                           .Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                           .Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                           .Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ") _
                                                           .Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

            Dim xmlChave = xml.Elements(XName.Get("enviNFe", "")). _
                               Elements(XName.Get("NFe", "")). _
                               Elements(XName.Get("infNFe", "")). _
                               First.Attributes(XName.Get("Id")).First.Value
            ' The Id attribute holds "NFe" followed by the key, so removing "NFE" after ToUpper
            ' leaves only the digits.
            xmlChave = xmlChave.Trim.ToUpper.Replace("NFE", "")
            Dim strAutorizacao As String

            Dim strVersaoDados As String
            ' Layout 2.00 keeps the emission date in dEmi and later layouts in dhEmi. That value
            ' is reused below as dhRecbto. If the element is absent, Value is Nothing and Trim
            ' throws.
            If strVersao = "2.00" Then
                strAutorizacao = xml.Elements(XName.Get("enviNFe", "")). _
                                   Elements(XName.Get("NFe", "")). _
                                   Elements(XName.Get("infNFe", "")). _
                                   Elements(XName.Get("ide", "")). _
                                   Elements(XName.Get("dEmi", "")).Value.Trim
                strVersaoDados = "2.00"
            Else
                strAutorizacao = xml.Elements(XName.Get("enviNFe", "")). _
                                   Elements(XName.Get("NFe", "")). _
                                   Elements(XName.Get("infNFe", "")). _
                                   Elements(XName.Get("ide", "")). _
                                   Elements(XName.Get("dhEmi", "")).Value.Trim
                strVersaoDados = "4.00"
            End If

            ' Protocol number, verification code and status come from the note stored under this
            ' key for the current company. An unknown key throws.
            Dim objBd As New RepNFE(Config.Empresa)
            dsRet = objBd.fnBuscaDadosCancelamento(objBd.fnBuscaSeqNFE(xmlChave))

            ' No element here has a namespace. tpAmb and verAplic are fixed at "1" and xMotivo is
            ' fixed text, while nProt, digVal and cStat come from the first row of the first
            ' table.
            Dim xmlSaida As New XDocument( _
                    New XElement(XName.Get("nfeProc", ""), _
                                New XElement(XName.Get("protNFe", ""), _
                                             New XAttribute(XName.Get("versao", ""), strVersaoDados), _
                                             New XElement(XName.Get("infProt", ""), _
                                                         New XAttribute(XName.Get("Id", ""), ""), _
                                                         New XElement(XName.Get("tpAmb", ""), "1"), _
                                                         New XElement(XName.Get("verAplic", ""), "1"), _
                                                         New XElement(XName.Get("chNFe", ""), xmlChave), _
                                                         New XElement(XName.Get("dhRecbto", ""), strAutorizacao), _
                                                         New XElement(XName.Get("nProt", ""), dsRet.Tables(0).Rows(0).Item("NumProOK").ToString()), _
                                                         New XElement(XName.Get("digVal", ""), dsRet.Tables(0).Rows(0).Item("CodVerif").ToString()), _
                                                         New XElement(XName.Get("cStat", ""), dsRet.Tables(0).Rows(0).Item("SttrOK")), _
                                                         New XElement(XName.Get("xMotivo", ""), "Autorizado o uso da NF-e")))))

            ' The Id attribute is created empty above and filled here with "Id" plus the key.
            xmlSaida.Elements(XName.Get("nfeProc", "")). _
                     Elements(XName.Get("protNFe", "")). _
                     Elements(XName.Get("infProt", "")). _
                     First.Attributes(XName.Get("Id")). _
                     First.SetValue("Id" & xmlChave)

            ' AddFirst places the batch's NFe elements ahead of protNFe, giving the order NFe then
            ' protNFe inside nfeProc.
            xmlSaida.Elements(XName.Get("nfeProc", "")). _
                     First.AddFirst(xml.Elements(XName.Get("enviNFe", "")). _
                                        Elements(XName.Get("NFe", "")))

            Return xmlSaida

        Catch ex As Exception

            ' Errors are rethrown without logging, unlike in fnExecutarWebService.
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Builds a standalone protNFe element in the NF-e namespace for the note stored under company
    ''' p_intEmpresa and sequence p_strSeq. Returns Nothing when no document is found or its stored
    ''' XML is blank, because Exit Try skips the assignment. Unlike the other overload, the result
    ''' holds no NFe element and no Id attribute, tpAmb comes from Config.IN_TipoAmbienteNFe, and
    ''' the protocol values are trimmed. p_strSeq must be numeric, or CInt and CLng throw.
    ''' </summary>
    Public Function fnAdicionaProtNFE(ByVal p_intEmpresa As Integer, ByVal p_strSeq As String) As XDocument

        Dim objBd As RepNFE
        Dim xmlSaida As XDocument
        Dim dsRet As DataSet

        Try

            objBd = New RepNFE(p_intEmpresa)
            Dim objRet = objBd.fnBuscaDadosDocumentoNFE(p_intEmpresa, CInt(p_strSeq))

            ' Not applies to the whole comparison, so this exits when the stored XML is empty
            ' after trimming.
            If objRet Is Nothing OrElse Not objRet.Valor("XmlNFE").Trim <> "" Then
                Exit Try
            End If

            Dim xmlExistente = XDocument.Parse(objRet.Valor("XmlNFE").Trim)

            Try

                ' Tries the version attribute on an enviNFe root in the NF-e namespace first and
                ' falls back to an unqualified enviNFe. If both fail, the note is reported as
                ' lacking the enviNFe tag.
                strVersao = xmlExistente.Element(XName.Get("enviNFe", "http://www.portalfiscal.inf.br/nfe")).Attribute(XName.Get("versao")).Value.ToString.Trim

            Catch ex As Exception

                Try
                    strVersao = xmlExistente.Element(XName.Get("enviNFe", "")).Attribute(XName.Get("versao")).Value.ToString.Trim
                Catch exc As Exception
                    Throw New Exception("Tag <enviNFe> não existente neste xml")
                End Try

            End Try


            ' Same text-based namespace stripping as the other overload, so the lookups below can
            ' use empty-namespace names.
            Dim xml = XDocument.Parse(xmlExistente.ToString.Replace("xmlns=""http://www.portalfiscal.inf.br/nfe""", " ") _
                                                           .Replace("xmlns:ds=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                           .Replace("xmlns=""http://www.w3.org/2000/09/xmldsig#""", " ") _
                                                           .Replace("xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance""", " ") _
                                                           .Replace("xsi:schemaLocation=""http://www.portalfiscal.inf.br/nfe procNFe_v2.00.xsd""", " "))

            Dim _strChaveNFe = xml.Elements(XName.Get("enviNFe", "")). _
                               Elements(XName.Get("NFe", "")). _
                               Elements(XName.Get("infNFe", "")). _
                               First.Attributes(XName.Get("Id")).First.Value
            ' Strips the "NFe" prefix from the Id attribute, leaving the key digits.
            _strChaveNFe = _strChaveNFe.Trim.ToUpper.Replace("NFE", "")
            Dim _strVersaoDados As String
            Dim _strAutorizacao As String
            ' Same date rule as the other overload: dEmi for layout 2.00, dhEmi otherwise, reused
            ' as dhRecbto.
            If strVersao = "2.00" Then

                _strAutorizacao = xml.Elements(XName.Get("enviNFe", "")). _
                                   Elements(XName.Get("NFe", "")). _
                                   Elements(XName.Get("infNFe", "")). _
                                   Elements(XName.Get("ide", "")). _
                                   Elements(XName.Get("dEmi", "")).Value.Trim
                _strVersaoDados = "2.00"
            Else
                _strAutorizacao = xml.Elements(XName.Get("enviNFe", "")). _
                                   Elements(XName.Get("NFe", "")). _
                                   Elements(XName.Get("infNFe", "")). _
                                   Elements(XName.Get("ide", "")). _
                                   Elements(XName.Get("dhEmi", "")).Value.Trim
                _strVersaoDados = "4.00"
            End If

            ' Protocol data is looked up by the sequence directly, without resolving it from the
            ' key.
            dsRet = objBd.fnBuscaDadosCancelamento(CLng(p_strSeq))

            ' Every element is in the NF-e namespace, unlike the unqualified nfeProc built by the
            ' other overload, and infProt carries no Id attribute.
            xmlSaida = New XDocument( _
                    New XElement(XName.Get("protNFe", "http://www.portalfiscal.inf.br/nfe"), _
                                 New XAttribute(XName.Get("xmlns", ""), "http://www.portalfiscal.inf.br/nfe"), _
                                 New XAttribute(XName.Get("versao", ""), _strVersaoDados), _
                                 New XElement(XName.Get("infProt", "http://www.portalfiscal.inf.br/nfe"), _
                                              New XElement(XName.Get("tpAmb", "http://www.portalfiscal.inf.br/nfe"), Config.IN_TipoAmbienteNFe), _
                                              New XElement(XName.Get("verAplic", "http://www.portalfiscal.inf.br/nfe"), "1"), _
                                              New XElement(XName.Get("chNFe", "http://www.portalfiscal.inf.br/nfe"), _strChaveNFe), _
                                              New XElement(XName.Get("dhRecbto", "http://www.portalfiscal.inf.br/nfe"), _strAutorizacao), _
                                              New XElement(XName.Get("nProt", "http://www.portalfiscal.inf.br/nfe"), dsRet.Tables(0).Rows(0).Item("NumProOK").ToString().Trim), _
                                              New XElement(XName.Get("digVal", "http://www.portalfiscal.inf.br/nfe"), dsRet.Tables(0).Rows(0).Item("CodVerif").ToString().Trim), _
                                              New XElement(XName.Get("cStat", "http://www.portalfiscal.inf.br/nfe"), dsRet.Tables(0).Rows(0).Item("SttrOK").ToString().Trim), _
                                              New XElement(XName.Get("xMotivo", "http://www.portalfiscal.inf.br/nfe"), "Autorizado o uso da NF-e"))))

        Catch ex As Exception
            Throw ex
        End Try

        ' xmlSaida is still Nothing here when the early exit was taken.
        Return xmlSaida

    End Function

End Class
