'------------------------------------------------------------------------------
' Stand-in for the SEFAZ NF-e/NFC-e web services (status, authorisation, batch result, protocol query,
' events - cancellation and correction letter - and number voiding) and MDF-e web services (status, batch,
' batch result, query, manifests not closed, events - cancellation, closing, added driver), a local SOAP
' 1.1/1.2 server on HttpListener. It answers each request from what it carries: the signature of infNFe,
' infMDFe, infEvento and infInut is checked against the certificate in KeyInfo, the access key against the
' fields of the document, and the documents it authorised are kept (by key, with their protocol) for the
' queries and events that follow. Each authorised NF-e is also kept as its nfeProc, <key>.xml, in the folder
' of authorised notes (environment variable SEFAZ_STANDIN_DIR, else <drive root of the program>/Elroro/Sefaz),
' where the stand-ins of the portal's lookups read it, and the cancellation of one as its procEventoNFe,
' <key>-procEventoNFe.xml, beside it: a protocol query of that note answers 101 with it, also after a restart.
'------------------------------------------------------------------------------
Imports System.Net
Imports System.IO
Imports System.Text
Imports System.Security.Cryptography.Xml
Imports System.Security.Cryptography.X509Certificates

Public Class ServidorSefaz
    Implements IDisposable

    Private Const NS_NFE As String = "http://www.portalfiscal.inf.br/nfe"
    Private Const NS_MDFE As String = "http://www.portalfiscal.inf.br/mdfe"

    Private objListener As HttpListener
    Private objNotas As New Dictionary(Of String, String)       ' access key -> authorisation protocol
    Private objManifestos As New Dictionary(Of String, String)  ' MDF-e access key -> protocol, while not closed or cancelled
    Private objRecibos As New Dictionary(Of String, List(Of XElement))
    Private lngProtocolo As Long = 100000000000000
    Private strTpAmb As String = "2"

    ''' <summary>Requests received, in order (the root element of each message).</summary>
    Public ReadOnly Property Recebidos As New List(Of XElement)

    Public Sub New(ByVal ParamArray p_strPrefixos As String())
        objListener = New HttpListener
        For Each strPrefixo As String In p_strPrefixos
            objListener.Prefixes.Add(strPrefixo)
        Next
        objListener.Start()
        objListener.BeginGetContext(AddressOf sbAtender, Nothing)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            objListener.Close()
        Catch
        End Try
    End Sub

    Private Sub sbAtender(ByVal p_objResultado As IAsyncResult)
        Dim objContexto As HttpListenerContext
        Try
            objContexto = objListener.EndGetContext(p_objResultado)
        Catch
            Return
        End Try
        objListener.BeginGetContext(AddressOf sbAtender, Nothing)

        Dim strResposta As String
        Dim strTipo As String = objContexto.Request.ContentType
        Dim blnSoap12 As Boolean = strTipo IsNot Nothing AndAlso strTipo.Contains("soap+xml")
        Dim strSoap As String = If(blnSoap12, "http://www.w3.org/2003/05/soap-envelope", "http://schemas.xmlsoap.org/soap/envelope/")
        Try
            Dim xmlEnvelope As XDocument
            Using objLeitor As New StreamReader(objContexto.Request.InputStream, Encoding.UTF8)
                xmlEnvelope = XDocument.Parse(objLeitor.ReadToEnd)
            End Using
            Dim xmlDados As XElement = xmlEnvelope.Root.Elements.First(Function(e) e.Name.LocalName = "Body").Elements.First
            Dim xmlPedido As XElement = xmlDados.Elements.First
            SyncLock Recebidos
                Recebidos.Add(xmlPedido)
            End SyncLock

            ' Result element: nfeResultMsg in the 4.00 services, <operation>Result in the earlier ones.
            Dim strWsdl As String = xmlDados.Name.NamespaceName
            Dim strResultado As String = "nfeResultMsg"
            If Not strWsdl.EndsWith("4") OrElse strWsdl.Contains("/mdfe/") Then
                Dim strAcao As String = If(objContexto.Request.Headers("SOAPAction"), strTipo)
                strResultado = strAcao.Split("/"c).Last.Trim(""""c, " "c).Split(""""c)(0) & "Result"
            End If

            Dim xmlRetorno As XElement
            SyncLock objNotas
                xmlRetorno = fnResponder(xmlPedido)
            End SyncLock
            strResposta = New XElement(XName.Get("Envelope", strSoap),
                              New XElement(XName.Get("Body", strSoap),
                                  New XElement(XName.Get(strResultado, strWsdl), xmlRetorno))).ToString(SaveOptions.DisableFormatting)
            objContexto.Response.StatusCode = 200
        Catch ex As Exception
            strResposta = New XElement(XName.Get("Envelope", strSoap), New XElement(XName.Get("Body", strSoap),
                              New XElement(XName.Get("Fault", strSoap), New XElement("faultcode", "soap:Server"), New XElement("faultstring", ex.Message)))).ToString
            objContexto.Response.StatusCode = 500
        End Try

        Dim bytResposta As Byte() = Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & strResposta)
        objContexto.Response.ContentType = If(blnSoap12, "application/soap+xml; charset=utf-8", "text/xml; charset=utf-8")
        objContexto.Response.ContentLength64 = bytResposta.Length
        objContexto.Response.OutputStream.Write(bytResposta, 0, bytResposta.Length)
        objContexto.Response.Close()
    End Sub

    Private Function N(ByVal p_strNome As String) As XName
        Return XName.Get(p_strNome, NS_NFE)
    End Function

    Private Function fnValor(ByVal p_xmlGrupo As XElement, ByVal p_strNome As String) As String
        Dim xmlCampo = p_xmlGrupo.Descendants(XName.Get(p_strNome, p_xmlGrupo.Name.NamespaceName)).FirstOrDefault
        Return If(xmlCampo Is Nothing, "", xmlCampo.Value.Trim)
    End Function

    Private Function fnAgora() As String
        Return DateTimeOffset.Now.ToString("yyyy-MM-ddTHH:mm:sszzz")
    End Function

    Private Function fnNovoProtocolo() As String
        lngProtocolo += 1
        Return lngProtocolo.ToString
    End Function

    Private Function fnResponder(ByVal p_xmlPedido As XElement) As XElement
        ' The environment of every answer is whatever tpAmb the request carries, or the last one
        ' seen, so any environment is accepted here; the real SEFAZ service answers for the
        ' environment of its endpoint and refuses a request whose tpAmb differs from it.
        strTpAmb = If(fnValor(p_xmlPedido, "tpAmb") = "", strTpAmb, fnValor(p_xmlPedido, "tpAmb"))
        If p_xmlPedido.Name.NamespaceName = NS_MDFE Then Return fnResponderMDFe(p_xmlPedido)
        Select Case p_xmlPedido.Name.LocalName
            Case "consStatServ"
                Return New XElement(N("retConsStatServ"), New XAttribute("versao", p_xmlPedido.@versao),
                    New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"),
                    New XElement(N("cStat"), "107"), New XElement(N("xMotivo"), "Servico em Operacao"),
                    New XElement(N("cUF"), fnValor(p_xmlPedido, "cUF")), New XElement(N("dhRecbto"), fnAgora), New XElement(N("tMed"), "1"))
            Case "enviNFe"
                Return fnAutorizar(p_xmlPedido)
            Case "consReciNFe"
                Return fnConsultarRecibo(p_xmlPedido)
            Case "consSitNFe"
                Return fnConsultarNota(p_xmlPedido)
            Case "inutNFe"
                Return fnInutilizar(p_xmlPedido)
            Case "envEvento"
                Return fnRegistrarEventos(p_xmlPedido)
            Case Else
                Throw New Exception("Mensagem não reconhecida: " & p_xmlPedido.Name.LocalName)
        End Select
    End Function

    ''' <summary>
    ''' Checks the XML signature of the element with the given Id against the certificate of its KeyInfo.
    ''' Returns the DigestValue, or Nothing when the signature is missing or wrong.
    ''' </summary>
    Private Function fnVerificarAssinatura(ByVal p_xmlAssinado As XElement) As String
        Dim xmlDoc As New XmlDocument With {.PreserveWhitespace = True}
        xmlDoc.LoadXml(p_xmlAssinado.ToString(SaveOptions.DisableFormatting))
        Dim objAssinaturas = xmlDoc.GetElementsByTagName("Signature", "http://www.w3.org/2000/09/xmldsig#")
        If objAssinaturas.Count = 0 Then Return Nothing
        Dim objSignedXml As New SignedXml(xmlDoc)
        objSignedXml.LoadXml(CType(objAssinaturas(0), XmlElement))
        Dim objCertificado As X509Certificate2 = Nothing
        For Each objClausula In objSignedXml.KeyInfo
            If TypeOf objClausula Is KeyInfoX509Data Then objCertificado = CType(CType(objClausula, KeyInfoX509Data).Certificates(0), X509Certificate2)
        Next
        ' With True, CheckSignature only verifies the signature against the certificate found in
        ' KeyInfo, so a self-made certificate passes here, unlike SEFAZ, which also validates the
        ' certificate itself (its chain and validity) before accepting a signed document.
        If objCertificado Is Nothing OrElse Not objSignedXml.CheckSignature(objCertificado, True) Then Return Nothing
        Return CType(objAssinaturas(0), XmlElement).GetElementsByTagName("DigestValue", "http://www.w3.org/2000/09/xmldsig#")(0).InnerText
    End Function

    ''' <summary>Check digit of the 43 first digits of an access key (modulo 11, weights 2 to 9 from the right).</summary>
    Private Function fnDigitoChave(ByVal p_strChave43 As String) As Integer
        Dim intSoma As Integer = 0, intPeso As Integer = 2
        For intPosicao As Integer = p_strChave43.Length - 1 To 0 Step -1
            intSoma += CInt(p_strChave43(intPosicao).ToString) * intPeso
            intPeso = If(intPeso = 9, 2, intPeso + 1)
        Next
        Dim intDigito As Integer = 11 - (intSoma Mod 11)
        Return If(intDigito >= 10, 0, intDigito)
    End Function

    Private Function fnProtocolarNota(ByVal p_xmlNFe As XElement) As XElement
        Dim xmlInf As XElement = p_xmlNFe.Element(N("infNFe"))
        Dim strChave As String = xmlInf.@Id.Substring(3)
        Dim xmlIde As XElement = xmlInf.Element(N("ide"))
        Dim strEmitente As String = fnValor(xmlInf.Element(N("emit")), "CNPJ")
        Dim strCalculada As String = fnValor(xmlIde, "cUF") & strChave.Substring(2, 4) & strEmitente.PadLeft(14, "0"c) & fnValor(xmlIde, "mod") &
                                     fnValor(xmlIde, "serie").PadLeft(3, "0"c) & fnValor(xmlIde, "nNF").PadLeft(9, "0"c) & fnValor(xmlIde, "tpEmis") & fnValor(xmlIde, "cNF")
        Dim strDigest As String = fnVerificarAssinatura(p_xmlNFe)
        Dim strStat As String, strMotivo As String, strProtocolo As String = Nothing

        If strDigest Is Nothing Then
            strStat = "297" : strMotivo = "Rejeicao: Assinatura difere do calculado"
        ElseIf strChave.Length <> 44 OrElse strCalculada <> strChave.Substring(0, 43) OrElse fnDigitoChave(strCalculada) & "" <> strChave.Substring(43) OrElse fnValor(xmlIde, "cDV") <> strChave.Substring(43) Then
            strStat = "502" : strMotivo = "Rejeicao: Erro na Chave de Acesso - Campo Id nao corresponde a concatenacao dos campos correspondentes"
        ElseIf objNotas.ContainsKey(strChave) Then
            strStat = "204" : strMotivo = "Rejeicao: Duplicidade de NF-e [nProt:" & objNotas(strChave) & "]"
        Else
            strProtocolo = fnNovoProtocolo()
            objNotas(strChave) = strProtocolo
            strStat = "100" : strMotivo = "Autorizado o uso da NF-e"
        End If

        Dim xmlProtocolo As New XElement(N("protNFe"), New XAttribute("versao", "4.00"),
            New XElement(N("infProt"),
                New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"), New XElement(N("chNFe"), strChave),
                New XElement(N("dhRecbto"), fnAgora), If(strProtocolo Is Nothing, Nothing, New XElement(N("nProt"), strProtocolo)),
                If(strDigest Is Nothing, Nothing, New XElement(N("digVal"), strDigest)),
                New XElement(N("cStat"), strStat), New XElement(N("xMotivo"), strMotivo)))
        If strProtocolo IsNot Nothing Then
            Dim strPasta As String = fnPastaNotas()
            Directory.CreateDirectory(strPasta)
            Call New XElement(N("nfeProc"), New XAttribute("versao", "4.00"), p_xmlNFe, xmlProtocolo).Save(Path.Combine(strPasta, strChave & ".xml"), SaveOptions.DisableFormatting)
            ' A cancellation kept from an earlier note under the same key is no longer this note's.
            File.Delete(Path.Combine(strPasta, strChave & "-procEventoNFe.xml"))
        End If
        Return xmlProtocolo
    End Function

    ''' <summary>The folder of authorised notes: SEFAZ_STANDIN_DIR, else &lt;drive root of the program&gt;/Elroro/Sefaz.</summary>
    Private Function fnPastaNotas() As String
        Dim strPasta As String = Environment.GetEnvironmentVariable("SEFAZ_STANDIN_DIR")
        If String.IsNullOrEmpty(strPasta) Then strPasta = Path.Combine(Path.GetPathRoot(AppDomain.CurrentDomain.BaseDirectory), "Elroro", "Sefaz")
        Return strPasta
    End Function

    Private Function fnAutorizar(ByVal p_xmlPedido As XElement) As XElement
        Dim objProtocolos As List(Of XElement) = p_xmlPedido.Elements(N("NFe")).Select(Function(x) fnProtocolarNota(x)).ToList
        Dim xmlRetorno As New XElement(N("retEnviNFe"), New XAttribute("versao", p_xmlPedido.@versao),
            New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"))

        ' In synchronous mode every NF-e of the batch is protocolled and answered at once, however
        ' many the batch holds; SEFAZ accepts a synchronous batch only when it carries a single
        ' NF-e.
        If fnValor(p_xmlPedido, "indSinc") = "1" Then
            xmlRetorno.Add(New XElement(N("cStat"), "104"), New XElement(N("xMotivo"), "Lote processado"),
                           New XElement(N("dhRecbto"), fnAgora), objProtocolos)
        Else
            Dim strRecibo As String = fnNovoProtocolo()
            objRecibos(strRecibo) = objProtocolos
            xmlRetorno.Add(New XElement(N("cStat"), "103"), New XElement(N("xMotivo"), "Lote recebido com sucesso"),
                           New XElement(N("infRec"), New XElement(N("nRec"), strRecibo), New XElement(N("tMed"), "1")))
        End If
        Return xmlRetorno
    End Function

    Private Function fnConsultarRecibo(ByVal p_xmlPedido As XElement) As XElement
        Dim strRecibo As String = fnValor(p_xmlPedido, "nRec")
        Dim blnExiste As Boolean = objRecibos.ContainsKey(strRecibo)
        Return New XElement(N("retConsReciNFe"), New XAttribute("versao", p_xmlPedido.@versao),
            New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"), New XElement(N("nRec"), strRecibo),
            New XElement(N("cStat"), If(blnExiste, "104", "106")),
            New XElement(N("xMotivo"), If(blnExiste, "Lote processado", "Lote nao localizado")),
            If(blnExiste, objRecibos(strRecibo), Nothing))
    End Function

    Private Function fnConsultarNota(ByVal p_xmlPedido As XElement) As XElement
        Dim strChave As String = fnValor(p_xmlPedido, "chNFe")
        ' A cancelled note: 101, with the protocol of its authorisation and its cancellation (evento and retEvento).
        Dim strCancelamento As String = Path.Combine(fnPastaNotas(), strChave & "-procEventoNFe.xml")
        If File.Exists(strCancelamento) Then
            Return New XElement(N("retConsSitNFe"), New XAttribute("versao", p_xmlPedido.@versao),
                New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"),
                New XElement(N("cStat"), "101"), New XElement(N("xMotivo"), "Cancelamento de NF-e homologado"),
                New XElement(N("cUF"), strChave.Substring(0, 2)), New XElement(N("chNFe"), strChave),
                XElement.Load(Path.Combine(fnPastaNotas(), strChave & ".xml")).Element(N("protNFe")), XElement.Load(strCancelamento))
        End If
        ' objNotas lives only in memory, so after a restart a note without a saved cancellation
        ' file answers 217 here, whereas SEFAZ still finds it as authorised.
        Dim blnExiste As Boolean = objNotas.ContainsKey(strChave)
        Return New XElement(N("retConsSitNFe"), New XAttribute("versao", p_xmlPedido.@versao),
            New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"),
            New XElement(N("cStat"), If(blnExiste, "100", "217")),
            New XElement(N("xMotivo"), If(blnExiste, "Autorizado o uso da NF-e", "Rejeicao: NF-e nao consta na base de dados da SEFAZ")),
            New XElement(N("cUF"), strChave.Substring(0, Math.Min(2, strChave.Length))), New XElement(N("chNFe"), strChave),
            If(blnExiste, New XElement(N("protNFe"), New XAttribute("versao", "4.00"),
                New XElement(N("infProt"), New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"),
                    New XElement(N("chNFe"), strChave), New XElement(N("dhRecbto"), fnAgora), New XElement(N("nProt"), objNotas(strChave)),
                    New XElement(N("digVal"), Convert.ToBase64String(Encoding.ASCII.GetBytes(strChave.Substring(24, 20)))),
                    New XElement(N("cStat"), "100"), New XElement(N("xMotivo"), "Autorizado o uso da NF-e"))), Nothing))
    End Function

    Private Function fnInutilizar(ByVal p_xmlPedido As XElement) As XElement
        Dim xmlInf As XElement = p_xmlPedido.Element(N("infInut"))
        Dim blnAssinado As Boolean = fnVerificarAssinatura(p_xmlPedido) IsNot Nothing
        ' Only the number range is checked here; the year is not compared with the current one,
        ' though the refusal message names it, whereas SEFAZ does refuse a voiding whose year is
        ' later than the current year.
        Dim blnFaixa As Boolean = Val(fnValor(xmlInf, "nNFIni")) > 0 AndAlso Val(fnValor(xmlInf, "nNFIni")) <= Val(fnValor(xmlInf, "nNFFin"))
        Dim strStat As String = If(Not blnAssinado, "297", If(Not blnFaixa, "453", "102"))
        Return New XElement(N("retInutNFe"), New XAttribute("versao", p_xmlPedido.@versao),
            New XElement(N("infInut"),
                New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"), New XElement(N("cStat"), strStat),
                New XElement(N("xMotivo"), If(strStat = "102", "Inutilizacao de numero homologado", If(strStat = "297", "Rejeicao: Assinatura difere do calculado", "Rejeicao: Ano de inutilizacao nao pode ser superior ao Ano atual ou faixa invalida"))),
                New XElement(N("cUF"), fnValor(xmlInf, "cUF")), New XElement(N("ano"), fnValor(xmlInf, "ano")), New XElement(N("CNPJ"), fnValor(xmlInf, "CNPJ")),
                New XElement(N("mod"), fnValor(xmlInf, "mod")), New XElement(N("serie"), fnValor(xmlInf, "serie")),
                New XElement(N("nNFIni"), fnValor(xmlInf, "nNFIni")), New XElement(N("nNFFin"), fnValor(xmlInf, "nNFFin")),
                New XElement(N("dhRecbto"), fnAgora), If(strStat = "102", New XElement(N("nProt"), fnNovoProtocolo()), Nothing)))
    End Function

    Private Function fnRegistrarEventos(ByVal p_xmlPedido As XElement) As XElement
        Dim xmlRetorno As New XElement(N("retEnvEvento"), New XAttribute("versao", p_xmlPedido.@versao),
            New XElement(N("idLote"), fnValor(p_xmlPedido, "idLote")), New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"),
            New XElement(N("cOrgao"), fnValor(p_xmlPedido, "cOrgao")), New XElement(N("cStat"), "128"), New XElement(N("xMotivo"), "Lote de Evento Processado"))

        For Each xmlEvento As XElement In p_xmlPedido.Elements(N("evento"))
            Dim xmlInf As XElement = xmlEvento.Element(N("infEvento"))
            Dim strChave As String = fnValor(xmlInf, "chNFe")
            Dim strTipo As String = fnValor(xmlInf, "tpEvento")
            Dim strStat As String, strMotivo As String
            If fnVerificarAssinatura(xmlEvento) Is Nothing Then
                strStat = "297" : strMotivo = "Rejeicao: Assinatura difere do calculado"
            ElseIf Not objNotas.ContainsKey(strChave) Then
                strStat = "217" : strMotivo = "Rejeicao: NF-e nao consta na base de dados da SEFAZ"
            ElseIf strTipo = "110111" AndAlso fnValor(xmlInf, "nProt") <> objNotas(strChave) Then
                strStat = "222" : strMotivo = "Rejeicao: Protocolo de Autorizacao de Uso difere do cadastrado"
            ElseIf strTipo = "110111" OrElse strTipo = "110110" Then
                strStat = "135" : strMotivo = "Evento registrado e vinculado a NF-e"
            Else
                strStat = "490" : strMotivo = "Rejeicao: Tipo de evento nao reconhecido"
            End If
            Dim xmlRetEvento As New XElement(N("retEvento"), New XAttribute("versao", xmlEvento.@versao),
                New XElement(N("infEvento"),
                    New XElement(N("tpAmb"), strTpAmb), New XElement(N("verAplic"), "SEFAZ-LOCAL"), New XElement(N("cOrgao"), fnValor(xmlInf, "cOrgao")),
                    New XElement(N("cStat"), strStat), New XElement(N("xMotivo"), strMotivo), New XElement(N("chNFe"), strChave),
                    New XElement(N("tpEvento"), strTipo), New XElement(N("nSeqEvento"), fnValor(xmlInf, "nSeqEvento")),
                    New XElement(N("dhRegEvento"), fnAgora), If(strStat = "135", New XElement(N("nProt"), fnNovoProtocolo()), Nothing)))
            xmlRetorno.Add(xmlRetEvento)
            If strStat = "135" AndAlso strTipo = "110111" Then
                Call New XElement(N("procEventoNFe"), New XAttribute("versao", xmlEvento.@versao), xmlEvento, xmlRetEvento).Save(Path.Combine(fnPastaNotas(), strChave & "-procEventoNFe.xml"), SaveOptions.DisableFormatting)
            End If
        Next
        Return xmlRetorno
    End Function

#Region "MDF-e"

    Private Function M(ByVal p_strNome As String) As XName
        Return XName.Get(p_strNome, NS_MDFE)
    End Function

    Private Function fnResponderMDFe(ByVal p_xmlPedido As XElement) As XElement
        Dim strVersao As String = If(p_xmlPedido.@versao, "3.00")
        Dim xmlCabecalho As New List(Of XElement) From {New XElement(M("tpAmb"), strTpAmb), New XElement(M("verAplic"), "SEFAZ-LOCAL")}
        Select Case p_xmlPedido.Name.LocalName
            Case "consStatServMDFe"
                Return New XElement(M("retConsStatServMDFe"), New XAttribute("versao", strVersao), xmlCabecalho,
                    New XElement(M("cStat"), "107"), New XElement(M("xMotivo"), "Servico em Operacao"), New XElement(M("dhRecbto"), fnAgora), New XElement(M("tMed"), "1"))
            Case "enviMDFe"
                Dim strRecibo As String = fnNovoProtocolo()
                objRecibos(strRecibo) = p_xmlPedido.Elements(M("MDFe")).Select(Function(x) fnProtocolarManifesto(x)).ToList
                Return New XElement(M("retEnviMDFe"), New XAttribute("versao", strVersao), xmlCabecalho,
                    New XElement(M("cStat"), "103"), New XElement(M("xMotivo"), "Arquivo recebido com sucesso"),
                    New XElement(M("infRec"), New XElement(M("nRec"), strRecibo), New XElement(M("dhRecbto"), fnAgora), New XElement(M("tMed"), "1")))
            Case "consReciMDFe"
                Dim strRecibo As String = fnValor(p_xmlPedido, "nRec")
                Dim blnExiste As Boolean = objRecibos.ContainsKey(strRecibo)
                Return New XElement(M("retConsReciMDFe"), New XAttribute("versao", strVersao), xmlCabecalho, New XElement(M("nRec"), strRecibo),
                    New XElement(M("cStat"), If(blnExiste, "104", "106")), New XElement(M("xMotivo"), If(blnExiste, "Lote processado", "Lote nao localizado")),
                    If(blnExiste, objRecibos(strRecibo), Nothing))
            Case "consSitMDFe", "mdfeConsultaDFe"
                Dim strChave As String = fnValor(p_xmlPedido, "chMDFe")
                Dim blnExiste As Boolean = objManifestos.ContainsKey(strChave)
                Return New XElement(M("retConsSitMDFe"), New XAttribute("versao", strVersao), xmlCabecalho,
                    New XElement(M("cStat"), If(blnExiste, "100", "217")), New XElement(M("xMotivo"), If(blnExiste, "Autorizado o uso do MDF-e", "Rejeicao: MDF-e nao consta na base de dados da SEFAZ")),
                    New XElement(M("cUF"), strChave.Substring(0, Math.Min(2, strChave.Length))),
                    If(blnExiste, fnProtocoloMDFe(strChave, objManifestos(strChave), Nothing, "100", "Autorizado o uso do MDF-e"), Nothing))
            Case "consMDFeNaoEnc"
                Dim strCnpj As String = fnValor(p_xmlPedido, "CNPJ")
                Dim lstAbertos = objManifestos.Where(Function(k) k.Key.Substring(6, 14) = strCnpj).ToList
                Return New XElement(M("retConsMDFeNaoEnc"), New XAttribute("versao", strVersao), xmlCabecalho,
                    New XElement(M("cStat"), If(lstAbertos.Count > 0, "111", "112")),
                    New XElement(M("xMotivo"), If(lstAbertos.Count > 0, "Consulta nao encerrados localizou MDF-e", "Consulta nao encerrados nao localizou MDF-e")),
                    New XElement(M("cUF"), "91"), lstAbertos.Select(Function(k) New XElement(M("infMDFe"), New XElement(M("chMDFe"), k.Key), New XElement(M("nProt"), k.Value))))
            Case "eventoMDFe"
                Return fnRegistrarEventoMDFe(p_xmlPedido)
            Case Else
                Throw New Exception("Mensagem não reconhecida: " & p_xmlPedido.Name.LocalName)
        End Select
    End Function

    Private Function fnProtocoloMDFe(ByVal p_strChave As String, ByVal p_strProtocolo As String, ByVal p_strDigest As String, ByVal p_strStat As String, ByVal p_strMotivo As String) As XElement
        Return New XElement(M("protMDFe"), New XAttribute("versao", "3.00"),
            New XElement(M("infProt"),
                New XElement(M("tpAmb"), strTpAmb), New XElement(M("verAplic"), "SEFAZ-LOCAL"), New XElement(M("chMDFe"), p_strChave),
                New XElement(M("dhRecbto"), fnAgora), If(p_strProtocolo Is Nothing, Nothing, New XElement(M("nProt"), p_strProtocolo)),
                If(p_strDigest Is Nothing, Nothing, New XElement(M("digVal"), p_strDigest)),
                New XElement(M("cStat"), p_strStat), New XElement(M("xMotivo"), p_strMotivo)))
    End Function

    ''' <summary>Authorises one MDF-e of a batch: its signature and its key (from ide and emit) are checked.</summary>
    Private Function fnProtocolarManifesto(ByVal p_xmlMDFe As XElement) As XElement
        Dim xmlInf As XElement = p_xmlMDFe.Element(M("infMDFe"))
        Dim strChave As String = If(xmlInf.@Id, "").Replace("MDFe", "")
        Dim xmlIde As XElement = xmlInf.Element(M("ide"))
        Dim strCalculada As String = fnValor(xmlIde, "cUF") & If(strChave.Length = 44, strChave.Substring(2, 4), "") & fnValor(xmlInf.Element(M("emit")), "CNPJ").PadLeft(14, "0"c) &
                                     fnValor(xmlIde, "mod") & fnValor(xmlIde, "serie").PadLeft(3, "0"c) & fnValor(xmlIde, "nMDF").PadLeft(9, "0"c) & fnValor(xmlIde, "tpEmis") & fnValor(xmlIde, "cMDF")
        Dim strDigest As String = fnVerificarAssinatura(p_xmlMDFe)
        If strDigest Is Nothing Then Return fnProtocoloMDFe(strChave, Nothing, Nothing, "297", "Rejeicao: Assinatura difere do calculado")
        If strChave.Length <> 44 OrElse strCalculada <> strChave.Substring(0, 43) OrElse fnDigitoChave(strCalculada) & "" <> strChave.Substring(43) OrElse fnValor(xmlIde, "cDV") <> strChave.Substring(43) Then
            Return fnProtocoloMDFe(strChave, Nothing, strDigest, "252", "Rejeicao: Chave de Acesso difere da cadastrada")
        End If
        If objManifestos.ContainsKey(strChave) Then Return fnProtocoloMDFe(strChave, Nothing, strDigest, "204", "Rejeicao: Duplicidade de MDF-e")
        objManifestos(strChave) = fnNovoProtocolo()
        Return fnProtocoloMDFe(strChave, objManifestos(strChave), strDigest, "100", "Autorizado o uso do MDF-e")
    End Function

    ''' <summary>Cancellation (110111, by the protocol), closing (110112) and an added driver (110114) of an authorised MDF-e.</summary>
    Private Function fnRegistrarEventoMDFe(ByVal p_xmlPedido As XElement) As XElement
        Dim xmlInf As XElement = p_xmlPedido.Element(M("infEvento"))
        Dim strChave As String = fnValor(xmlInf, "chMDFe")
        Dim strTipo As String = fnValor(xmlInf, "tpEvento")
        Dim strStat As String, strMotivo As String
        If fnVerificarAssinatura(p_xmlPedido) Is Nothing Then
            strStat = "297" : strMotivo = "Rejeicao: Assinatura difere do calculado"
        ElseIf Not objManifestos.ContainsKey(strChave) Then
            strStat = "217" : strMotivo = "Rejeicao: MDF-e nao consta na base de dados da SEFAZ"
        ElseIf strTipo = "110111" AndAlso fnValor(xmlInf, "nProt") <> objManifestos(strChave) Then
            strStat = "222" : strMotivo = "Rejeicao: Protocolo de Autorizacao de Uso difere do cadastrado"
        ElseIf strTipo = "110111" OrElse strTipo = "110112" OrElse strTipo = "110114" Then
            strStat = "135" : strMotivo = "Evento registrado e vinculado a MDF-e"
            If strTipo <> "110114" Then objManifestos.Remove(strChave)
        Else
            strStat = "490" : strMotivo = "Rejeicao: Tipo de evento nao reconhecido"
        End If
        Return New XElement(M("retEventoMDFe"), New XAttribute("versao", If(p_xmlPedido.@versao, "3.00")),
            New XElement(M("infEvento"),
                New XElement(M("tpAmb"), strTpAmb), New XElement(M("verAplic"), "SEFAZ-LOCAL"), New XElement(M("cOrgao"), fnValor(xmlInf, "cOrgao")),
                New XElement(M("cStat"), strStat), New XElement(M("xMotivo"), strMotivo), New XElement(M("chMDFe"), strChave),
                New XElement(M("tpEvento"), strTipo), New XElement(M("nSeqEvento"), fnValor(xmlInf, "nSeqEvento")),
                New XElement(M("dhRegEvento"), fnAgora), If(strStat = "135", New XElement(M("nProt"), fnNovoProtocolo()), Nothing)))
    End Function

#End Region

End Class
