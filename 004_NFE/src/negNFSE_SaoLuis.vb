' Builds the XML requests for a municipal NFS-e LoteRps SOAP service, sends them and turns each
' reply into a common RETORNO document with DADOS, STATUS and MENSAGEM children. The constructor
' picks the endpoint from a municipality code and creates the single service client and the
' NegAssinar instance that every public function then shares, so an instance must be constructed
' before any call. fnEnviarLoteNFSE turns the RPS list of an ENTRADA/DADOS input into one Lote,
' stamps each RPS with a value from fnCriaAssinatura, signs the whole Lote and sends it to the
' production or test operation. fnCancelarNFSE signs and sends a cancellation Lote,
' fnBuscaLoteNFSE queries a Lote by number, and fnConsultaSequenciaRPS returns the last RPS number
' the service reports. A reply that cannot be parsed as XML comes back as STATUS 99 carrying the
' raw text; any other failure is rethrown to the caller.
Imports System.Xml.Serialization
Imports System.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Xml
Imports sa_glo_FuncoesGlobais.Globais
Imports BancoDados.cDados
Imports sa_glo_Componentes.NegDadosSistema
Imports sa_glo_Componentes

''' <summary>
''' One instance talks to one endpoint chosen at construction, so serving another municipality means
''' creating another instance rather than changing a field.
''' </summary>
Public Class negNFSE_SaoLuis

    ''' <summary>
    ''' Typed client for the LoteRps service, created once in the constructor and used by every
    ''' public function; all calls go through Task.Run on it.
    ''' </summary>
    Dim objWebService As ISSDigitalSaoLuis.LoteRps
    ''' <summary>
    ''' Signer used by the cancel and send paths; both pass it the serialized request and the name
    ''' "Lote" of the element whose Id they set just before.
    ''' </summary>
    Dim objAssinar As NegAssinar

    ''' <summary>
    ''' Chooses the endpoint, builds a BasicHttpBinding whose security mode follows the address
    ''' scheme, and creates the signer and the client; a Nothing municipality code throws on Trim
    ''' before the Try is reached.
    ''' </summary>
    Public Sub New(ByVal p_strCodMunicipio As String)
        Dim endereco As String
        Dim endereco_base_wsdl As System.ServiceModel.EndpointAddress
        Dim binding_base_wsdl As System.ServiceModel.BasicHttpBinding

        ' Only the exact code 3170206, after trimming surrounding spaces, selects the first
        ' address; every other value, including an empty or unknown code, falls through to the
        ' second one.
        If p_strCodMunicipio.Trim = "3170206" Then
            endereco = "http://udigital.uberlandia.mg.gov.br/WsNFe2/LoteRps.jws" 'Uberlandia
        Else
            endereco = "https://www.issdigitalslz.com.br/WsNFe2/LoteRps.jws" 'Sao Luiz
        End If
        ' The address and binding are built outside the Try, so only the signer and client
        ' construction are covered by the Catch below.
        endereco_base_wsdl = New System.ServiceModel.EndpointAddress(endereco)
        binding_base_wsdl = New System.ServiceModel.BasicHttpBinding

        Try
            ' Created before the client so a failure here leaves objWebService unset and the
            ' constructor throws, rather than producing a half-built instance.
            objAssinar = New NegAssinar()

            binding_base_wsdl.Name = "LoteRps"
            ' São Luís is reached over https, which needs transport security; Uberlândia is plain http, and
            ' BasicHttpBinding with transport security refuses an http address, so it takes mode None.
            binding_base_wsdl.Security.Mode = If(endereco.StartsWith("https:"), System.ServiceModel.BasicHttpSecurityMode.Transport, System.ServiceModel.BasicHttpSecurityMode.None)

            ' Each call to the service runs on a pool thread (Task.Run): under Mono the request resumes on the caller's
            ' synchronization context, and on a screen's thread, which waits for the reply, it would stay stuck until the timeout.
            objWebService = New ISSDigitalSaoLuis.LoteRpsClient(binding_base_wsdl, endereco_base_wsdl)
        Catch ex As Exception
            ' Any failure building the signer or client propagates to whoever created the
            ' instance.
            Throw (ex)
        End Try
    End Sub

#Region " Busca Lote "

    ''' <summary>
    ''' Reads city, CNPJ and lote number from the input, sends a ReqConsultaLote, and maps the
    ''' reply's Erros into DADOS/ListaErro and its ListaNFSe into DADOS/ListaNFSE; STATUS stays 00
    ''' even when errors are listed, so callers must inspect ListaErro.
    ''' </summary>
    Public Function fnBuscaLoteNFSE(ByVal p_EntradaXml As XDocument) As XDocument
        Dim ListaRetorno As XDocument = Nothing
        Dim strMensagem As String = ""
        Dim strCodErro As String
        Try
            ' Each value reads the first matching element; assigning to Integer converts the text,
            ' so a non-numeric CodSIAFI or NumLote throws InvalidCastException and reaches the
            ' caller through the outer Catch.
            Dim intCodCidade As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value
            Dim strCNPJ As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            Dim intNumLote As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<Chaves>.<NumLote>.Value

            'Envio Lote **************************
            Dim oConsultaLoteRq As New ISSDigitalSaoLuis.consultarLoteRequest
            ' The XDeclaration is kept on the document but ToString leaves it out, so the message
            ' text sent to the service starts at the root element.
            Dim xDocConsultaLote As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            With xDocConsultaLote
                ' Only the root is placed in the lote namespace; the xmlns attribute binds it to
                ' the ns1 prefix, so the root serializes as ns1:ReqConsultaLote while unqualified
                ' children such as Cabecalho stay unprefixed and in no namespace.
                .Add(New XElement(XName.Get("ReqConsultaLote", "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("ns1", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("tipos", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/tp"),
                                   New XAttribute(XName.Get("xsi", "http://www.w3.org/2000/xmlns/"), "http://www.w3.org/2001/XMLSchema-instance"),
                                   New XAttribute(XName.Get("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance"), "http://localhost:8080/WsNFe2/lote  http://localhost:8080/WsNFe2/xsd/ReqConsultaLote.xsd"),
                                  New XElement(XName.Get("Cabecalho"),
                                               New XElement(XName.Get("CodCidade"), intCodCidade),
                                               New XElement(XName.Get("CPFCNPJRemetente"), strCNPJ),
                                               New XElement(XName.Get("Versao"), "1"),
                                               New XElement(XName.Get("NumeroLote"), intNumLote))))
            End With

            ' The copy constructor clones the whole tree; the request text is taken from this
            ' copy, so edits to the copy never touch the template above.
            Dim objXml As New XDocument(xDocConsultaLote)
            oConsultaLoteRq.mensagemXml = objXml.ToString()
            ' The call runs on a pool thread and the caller blocks until it returns;
            ' GetAwaiter.GetResult rethrows the original exception rather than an
            ' AggregateException, so the outer Catch sees the service fault itself.
            Dim oRetorno As ISSDigitalSaoLuis.consultarLoteResponse = Task.Run(Function() objWebService.consultarLote(oConsultaLoteRq)).GetAwaiter.GetResult

            Dim xDocRetornoBusca As XDocument
            Try
                ' A reply that is not well-formed XML, such as a plain error text from the
                ' service, is not an exception for the caller; it becomes a STATUS 99 result.
                xDocRetornoBusca = XDocument.Parse(oRetorno.consultarLoteReturn)
            Catch ex As Exception
                ' MENSAGEM carries the raw reply text so the caller can show what the service
                ' actually answered.
                ListaRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "99"), New XElement("MENSAGEM", oRetorno.consultarLoteReturn)))
                Return ListaRetorno
            End Try

            ' Starts optimistic; the blocks below only add ListaErro or ListaNFSE under DADOS and
            ' never change STATUS or MENSAGEM.
            Dim objRetorno As New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "00"), New XElement("MENSAGEM", "OK")))

            ' The reply root is looked up in the lote namespace while Erros and Erro are looked up
            ' with no namespace; if the root is missing, Element returns Nothing and the chained
            ' call throws into the outer Catch.
            If xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count > 0 Then
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaErro", ""))
                For Erros As Integer = 0 To xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count - 1
                    strCodErro = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(Erros).Elements(XName.Get("Codigo")).Value
                    strMensagem = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(Erros).Elements(XName.Get("Descricao")).Value
                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaErro")).First.Add(New XElement("Erro",
                                                                                                                                                   New XElement("Codigo", strCodErro),
                                                                                                                                                   New XElement("Mensagem", strMensagem)))
                    ' Each service error is logged with the city code as well as returned, with
                    ' the error flag set to True.
                    Grava_Log("Erro na busca de NFSE (Tipo SL): Cidade: " & intCodCidade & " - Erro = " & strCodErro & " Descricao " & strMensagem, "", "fnEnviarLoteNFSE", True)
                Next
            End If

            ' Each ConsultaNFSe entry becomes one NFSE element; a reply with no ListaNFSe leaves
            ' DADOS without a ListaNFSE child.
            If xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe")).Count > 0 Then
                Dim strInscricaoMunicipal, strCodigoVerificacao As String
                Dim intNumeroNota, intNumeroRps As Integer
                Dim strSerieRps, strDataEmissaoRps, strRazaoSocial, strTipoRecolhimento As String
                Dim dblValorDeduzir, dblValorTotal, dblAliquota As Double

                ' The container is added once before the loop, and each iteration appends to its
                ' first instance via First.
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaNFSE", ""))

                ' The index reads use VB's indexer on the element sequence, which picks the
                ' Nota-th ConsultaNFSe in document order.
                For Nota As Integer = 0 To xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe")).Count - 1
                    strInscricaoMunicipal = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("InscricaoPrestador")).Value
                    ' NumeroNFe and NumeroRPS are converted to Integer, so a non-numeric value
                    ' from the service throws and aborts the whole query.
                    intNumeroNota = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("NumeroNFe")).Value
                    strCodigoVerificacao = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("CodigoVerificacao")).Value
                    strSerieRps = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("SerieRPS")).Value
                    intNumeroRps = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("NumeroRPS")).Value
                    strDataEmissaoRps = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("DataEmissaoRPS")).Value
                    strRazaoSocial = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("RazaoSocialPrestador")).Value
                    strTipoRecolhimento = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("TipoRecolhimento")).Value
                    ' These three amounts are converted to Double from the reply text using the
                    ' current culture's rules for the decimal separator.
                    dblValorDeduzir = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("ValorDeduzir")).Value
                    dblValorTotal = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("ValorTotal")).Value
                    dblAliquota = xDocRetornoBusca.Element(XName.Get("RetornoConsultaLote", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("ListaNFSe")).Elements(XName.Get("ConsultaNFSe"))(Nota).Elements(XName.Get("Aliquota")).Value

                    ' Descricao takes whatever strMensagem holds: the description of the last
                    ' error from the loop above, or an empty string when the reply had no errors,
                    ' so every NFSE of a reply gets the same text.
                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaNFSE")).First.Add(New XElement("NFSE",
                                                                                                                                                     New XElement("Descricao", strMensagem),
                                                                                                                                                     New XElement("IndentificacaoNFSE",
                                                                                                                                                                  New XElement("Numero", intNumeroNota),
                                                                                                                                                                  New XElement("CodVerificacao", strCodigoVerificacao),
                                                                                                                                                                  New XElement("DataNFSE", strDataEmissaoRps)),
                                                                                                                                                     New XElement("IndentificacaoRPS",
                                                                                                                                                                  New XElement("Numero", intNumeroRps),
                                                                                                                                                                  New XElement("Serie", strSerieRps)),
                                                                                                                                                     New XElement("PrestadorServico",
                                                                                                                                                                  New XElement("RazaoSocial", strRazaoSocial),
                                                                                                                                                                  New XElement("IndentificaoPrestador",
                                                                                                                                                                               New XElement("InscricaoMunicipal", strInscricaoMunicipal)))))

                Next
            End If

            ' Returned with STATUS 00 whether or not the reply listed errors or notes.
            Return objRetorno


        Catch ex As Exception
            ' Failures other than an unparseable reply, such as a missing root or a bad numeric
            ' conversion, propagate to the caller.
            Throw (ex)
        End Try
    End Function
#End Region
#Region " Consulta Sequencia RPS "
    ''' <summary>
    ''' Asks the service for the last RPS number used by the provider in series 99 and returns it as
    ''' an Integer, which fnEnviarLoteNFSE's callers can use to continue numbering.
    ''' </summary>
    Public Function fnConsultaSequenciaRPS(ByVal p_strCodCidade As String, ByVal p_strCNPJ As String, ByVal p_strInscMunicipal As String) As Integer
        Dim iRetorno As Integer

        Try
            Dim oConsultaSeqRpsRq As New ISSDigitalSaoLuis.consultarSequencialRpsRequest

            Dim xDocSolicitaNumSeq As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))

            With xDocSolicitaNumSeq
                ' Unlike the other requests, this one names the city element CodCid and sends the
                ' municipal registration as IMPrestador; SeriePrestacao is fixed at 99, matching
                ' the series fnEnviarLoteNFSE sends.
                .Add(New XElement(XName.Get("ConsultaSeqRps", "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("ns1", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("tipos", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/tp"),
                                   New XAttribute(XName.Get("xsi", "http://www.w3.org/2000/xmlns/"), "http://www.w3.org/2001/XMLSchema-instance"),
                                   New XAttribute(XName.Get("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance"), "http://localhost:8080/WsNFe2/lote http://localhost:8080/WsNFe2/xsd/ConsultaSeqRps.xsd"),
                                  New XElement(XName.Get("Cabecalho"),
                                               New XElement(XName.Get("CodCid"), p_strCodCidade),
                                               New XElement(XName.Get("IMPrestador"), p_strInscMunicipal),
                                               New XElement(XName.Get("CPFCNPJRemetente"), p_strCNPJ),
                                               New XElement(XName.Get("SeriePrestacao"), "99"),
                                               New XElement(XName.Get("Versao"), "1"))))
            End With


            Dim objXml As New XDocument(xDocSolicitaNumSeq)
            oConsultaSeqRpsRq.mensagemXml = objXml.ToString()
            ' Blocks the caller until the pool-thread call returns; a service fault surfaces as
            ' its original exception.
            Dim oRetorno As ISSDigitalSaoLuis.consultarSequencialRpsResponse = Task.Run(Function() objWebService.consultarSequencialRps(oConsultaSeqRpsRq)).GetAwaiter.GetResult

            Dim xDocSeq As XDocument
            ' This reply has no STATUS 99 fallback: text that is not XML makes Parse throw, and
            ' the exception reaches the caller.
            xDocSeq = XDocument.Parse(oRetorno.consultarSequencialRpsReturn)
            ' RetornoConsultaSeqRps is matched by local name with no namespace; the text of
            ' NroUltimoRps is converted to Integer on assignment, so a non-numeric value throws.
            iRetorno = xDocSeq.Elements(XName.Get("RetornoConsultaSeqRps")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("NroUltimoRps")).Value

        Catch ex As Exception
            Throw (ex)
        End Try
        ' Only reached when the Try completed, so the value is always the one read from the reply.
        Return iRetorno
    End Function
#End Region
#Region " Cancelar NFSE "
    ''' <summary>
    ''' Builds a ReqCancelamentoNFSe whose Lote holds one Nota per input NFSE, signs and sends it,
    ''' and maps cancelled notes to ListaNFSE, errors to ListaErro and alerts to ListaAlerta; STATUS
    ''' stays 00 when the service lists errors.
    ''' </summary>
    Public Function fnCancelarNFSE(ByVal P_EntradaXML As XDocument) As XDocument
        Dim strInscricaoPrestador As String = ""
        Dim strLote As String = ""
        Dim strIdNota As String = ""
        Dim strCodVerificacao As String = ""
        Dim strMotCancelamento As String = ""
        Dim strCodigoErro As String = ""
        Dim strDescricaoErro As String = ""
        Dim objRetorno As XDocument = Nothing
        Dim objxDocCancelamento As XDocument
        Dim xDocCancelamentoRetorno As XDocument
        Dim xDocAux As XDocument
        Dim oCancelarRq As ISSDigitalSaoLuis.cancelarRequest
        Dim oRetorno As ISSDigitalSaoLuis.cancelarResponse
        Try

            ' City code is converted to Integer, so a non-numeric CodSIAFI throws; the provider's
            ' registration is reused for every Nota in the Lote.
            Dim intCodCidade As Integer = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value
            Dim strCNPJ As String = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            strInscricaoPrestador = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            Dim strRazaoSocial As String = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<RazaoSocial>.Value

            oCancelarRq = New ISSDigitalSaoLuis.cancelarRequest
            Dim xDoc As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))

            With xDoc
                ' The Lote is created with an empty Id and empty content; both are filled after
                ' the loop, because the Id depends on the last note and the signer needs it in
                ' place. The header's transacao is sent as true.
                .Add(New XElement(XName.Get("ReqCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("ns1", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("tipos", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/tp"),
                                   New XAttribute(XName.Get("xsi", "http://www.w3.org/2000/xmlns/"), "http://www.w3.org/2001/XMLSchema-instance"),
                                   New XAttribute(XName.Get("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance"), "http://localhost:8080/WsNFe2/lote http://localhost:8080/WsNFe2/xsd/ReqCancelamentoNFSe.xsd"),
                                  New XElement(XName.Get("Cabecalho"),
                                               New XElement(XName.Get("CodCidade"), intCodCidade),
                                               New XElement(XName.Get("CPFCNPJRemetente"), strCNPJ),
                                               New XElement(XName.Get("transacao"), "true"),
                                               New XElement(XName.Get("Versao"), "1")),
                                  New XElement(XName.Get("Lote"),
                                               New XAttribute(XName.Get("Id"), ""), "")))

            End With

            ' Notes are added to this copy, which is what gets signed and sent; the template in
            ' xDoc stays empty.
            objxDocCancelamento = New XDocument(xDoc)
            ' Default Id suffix when the input has no NFSE: the Lote is then sent as lote1 with no
            ' Nota children.
            strLote = 1

            ' One Nota per input NFSE, in input order; the count is taken once when the loop
            ' starts.
            For i As Integer = 0 To P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.Count - 1
                strIdNota = P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>(i).<NumeroNFSE>.Value
                strCodVerificacao = P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>(i).<CodVerificacao>.Value
                strMotCancelamento = P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>(i).<MotCancelamento>.Value
                ' Built in a throwaway document so its Id can be set before it is copied into the
                ' Lote.
                xDocAux = New XDocument(New XElement(XName.Get("Nota"),
                                                 New XAttribute(XName.Get("Id"), ""),
                                                 New XElement(XName.Get("InscricaoMunicipalPrestador"), strInscricaoPrestador),
                                                 New XElement(XName.Get("NumeroNota"), strIdNota),
                                                 New XElement(XName.Get("CodigoVerificacao"), strCodVerificacao),
                                                 New XElement(XName.Get("MotivoCancelamento"), strMotCancelamento)))

                ' The Id is the text "nota: " plus the number, so note 123 gets "nota: 123".
                xDocAux.Elements(XName.Get("Nota")).First.Attribute("Id").Value = "nota: " & strIdNota
                ' Overwritten on every pass, so after the loop it holds the number of the last
                ' NFSE in the input.
                strLote = strIdNota
                ' The Nota already has a parent in xDocAux, so Add places a clone into the Lote
                ' and leaves xDocAux untouched.
                objxDocCancelamento.Element(XName.Get("ReqCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Lote")).First.Add(xDocAux.Elements())
            Next
            ' With notes 120 and 123 in that order the Lote Id becomes "lote123"; it must be set
            ' before signing because the signer is given the Lote element name.
            objxDocCancelamento.Element(XName.Get("ReqCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Lote")).First.Attribute("Id").Value = "lote" & strLote

            ' The signed text replaces the unsigned XML; only the signer's output is sent.
            oCancelarRq.mensagemXml = objAssinar.fnAssinarXML(objxDocCancelamento.ToString(), "Lote")

            ' Blocks until the pool-thread call finishes; a service fault is rethrown as itself by
            ' GetResult.
            oRetorno = Task.Run(Function() objWebService.cancelar(oCancelarRq)).GetAwaiter.GetResult

            Try
                ' A reply that is not well-formed XML does not throw to the caller; it is returned
                ' as STATUS 99 with the raw text.
                xDocCancelamentoRetorno = XDocument.Parse(oRetorno.cancelarReturn)
            Catch ex As Exception
                objRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "99"), New XElement("MENSAGEM", oRetorno.cancelarReturn)))
                Return objRetorno
            End Try

            ' The three blocks below add independent lists under DADOS; a reply can carry
            ' cancelled notes, errors and alerts at the same time. The root is looked up in the
            ' lote namespace, so a reply with another root makes Element return Nothing and the
            ' next line throw.
            objRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "00"), New XElement("MENSAGEM", "OK")))
            'Sucesso
            If xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("NotasCanceladas")).Elements(XName.Get("Nota")).Count > 0 Then

                ' Added once, then each NotasCanceladas/Nota is appended to its first instance.
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaNFSE", ""))

                ' Each cancelled note is reported with number, verification code and registration
                ' taken from the reply, not from the input.
                For i As Integer = 0 To xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("NotasCanceladas")).Elements(XName.Get("Nota")).Count - 1
                    strInscricaoPrestador = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("NotasCanceladas")).Elements(XName.Get("Nota"))(i).Elements(XName.Get("InscricaoMunicipalPrestador")).Value
                    strIdNota = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("NotasCanceladas")).Elements(XName.Get("Nota"))(i).Elements(XName.Get("NumeroNota")).Value
                    strCodVerificacao = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("NotasCanceladas")).Elements(XName.Get("Nota"))(i).Elements(XName.Get("CodigoVerificacao")).Value

                    ' The provider block here is named IdentificacaoPrestador, while
                    ' fnBuscaLoteNFSE writes IndentificaoPrestador; callers reading both results
                    ' must use each spelling.
                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaNFSE")).First.Add(New XElement("NFSE",
                                                                                                                                                     New XElement("IndentificacaoNFSE",
                                                                                                                                                                  New XElement("Numero", strIdNota),
                                                                                                                                                                  New XElement("CodVerificacao", strCodVerificacao)),
                                                                                                                                                     New XElement("PrestadorServico",
                                                                                                                                                                  New XElement("IdentificacaoPrestador",
                                                                                                                                                                               New XElement("InscricaoMunicipal", strInscricaoPrestador)))))
                Next

            End If
            ' Errors go to ListaErro with Codigo and Mensagem children and are logged with the
            ' error flag True.
            If xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count <> 0 Then
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaErro", ""))
                For i As Integer = 0 To xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count - 1

                    strCodigoErro = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(i).Elements(XName.Get("Codigo")).Value
                    strDescricaoErro = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(i).Elements(XName.Get("Descricao")).Value

                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaErro")).First.Add(New XElement("Erro",
                                                                                                                                                     New XElement("Codigo", strCodigoErro),
                                                                                                                                                     New XElement("Mensagem", strDescricaoErro)))
                    ' Logged once per error with the city code from the input.
                    Grava_Log("Erro no cancelamento de NFSE (Tipo SL): Cidade: " & intCodCidade & " - Erro = " & strCodigoErro & " Descricao " & strDescricaoErro, "", "fnEnviarLoteNFSE", True)

                Next
            End If

            ' Every alert is logged, but only the ones matched below are also returned, under
            ' ListaAlerta as JaCancelada entries.
            If xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta")).Count <> 0 Then
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaAlerta", ""))
                For i As Integer = 0 To xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta")).Count - 1
                    strCodigoErro = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(i).Elements(XName.Get("Codigo")).Value
                    strDescricaoErro = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(i).Elements(XName.Get("Descricao")).Value

                    ' Matches on either code 1301 or the trimmed, upper-cased description;
                    ' comparing the code string with a number converts it to a number, so Codigo
                    ' is expected to be numeric.
                    If strCodigoErro = 1301 Or strDescricaoErro.Trim.ToUpper = "NFSE JA CANCELADA." Then
                        ' The number and code of the alerted note are in the alert's own ChaveNFe.
                        strIdNota = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(i).Elements(XName.Get("ChaveNFe")).Elements(XName.Get("NumeroNFe")).Value
                        strCodVerificacao = xDocCancelamentoRetorno.Element(XName.Get("RetornoCancelamentoNFSe", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(i).Elements(XName.Get("ChaveNFe")).Elements(XName.Get("CodigoVerificacao")).Value
                        ' Reported with the NumeroNFe and CodigoVerificacao read from the alert
                        ' itself, so the caller can mark those notes as cancelled.
                        objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaAlerta")).First.Add(New XElement("JaCancelada",
                                                                                                                   New XElement("Numero", strIdNota),
                                                                                                                   New XElement("CodigoVerificacao", strCodVerificacao)))

                    End If
                    ' Logged whether or not the alert matched, with the error flag False so it is
                    ' recorded as a warning.
                    Grava_Log("Alerta no cancelamento de NFSE (Tipo SL): Cidade: " & intCodCidade & " - Alerta =" & strCodigoErro & " Descricao " & strDescricaoErro, "", "fnEnviarLoteNFSE", False)

                Next
            End If

            ' STATUS 00 is returned even when ListaErro is present; the caller decides success
            ' from the lists.
            Return objRetorno
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
#End Region
#Region " Enviar Lote NFSE "
    ''' <summary>
    ''' Turns the input RPS list into one signed ReqEnvioLoteRPS, sends it to enviar or, in
    ''' homologation, to testeEnviar, and returns the lote number, a Seq-to-RPS map and any errors
    ''' and alerts; values are computed per RPS and totals and dates per lote.
    ''' </summary>
    Public Function fnEnviarLoteNFSE(ByVal p_EntradaXml As XDocument, ByVal p_blnHomologacao As Boolean) As XDocument
        Try
            Dim objRetorno As XDocument = Nothing

            'Envio Lote **************************
            Dim oEnviarRq As New ISSDigitalSaoLuis.enviarRequest
            Dim oEnviarTesteRq As New ISSDigitalSaoLuis.testeEnviarRequest

            ' Provider data is read once and reused for every RPS; the RazaoSocial read here feeds
            ' both RazaoSocialRemetente in the header and RazaoSocialPrestador in each RPS.
            Dim intCodCidade As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value
            Dim strCNPJ As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            Dim strInscricaoMunicipal As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            Dim strCidadePrestador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<Cidade>.Value
            Dim strCNPJPrestador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<RazaoSocial>.Value
            Dim strRazaoSocialPrestador As String = strCNPJPrestador

            ' The CNAE code is right-padded with zeros and cut to nine characters: "6201501"
            ' becomes "620150100", an empty code becomes "000000000", and a longer one keeps only
            ' its first nine.
            Dim strCodAtividade As String = p_EntradaXml.<ENTRADA>.<DADOS>.<Chaves>.<CodCNAE>.Value
            strCodAtividade = strCodAtividade.Trim & StrDup(9, "0")
            strCodAtividade = strCodAtividade.Substring(0, 9)

            ' Provider phone: the first two characters are taken as the area code and formatted to
            ' three digits, the rest from the fourth character on is the number; "98 32221234"
            ' gives "098" and "32221234". A missing or shorter phone throws.
            Dim strDDDPrestador As String = Format(CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(0, 2)), "000")
            Dim strTelPrestador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(3)
            ' Series 99 is sent in every RPS as SeriePrestacao, the same series
            ' fnConsultaSequenciaRPS asks about.
            Dim strSeriePrestacao As String = "99"

            Dim intNumLote As Integer
            Try
                ' Value reads the first RPS's Numero, so the Lote is named after the first RPS; a
                ' missing or non-numeric number throws and the send is abandoned.
                intNumLote = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.<IdentificacaoRps>.<Numero>.Value.Trim
            Catch ex As Exception
                Throw (ex)
            End Try

            Dim xDocEnvio As New XDocument(New XDeclaration("1.0", "UTF-8", Nothing))
            With xDocEnvio
                ' Header values that depend on the RPS loop (date range and totals) are created
                ' empty here and filled after the loop; QtdRPS is the RPS count of the input.
                .Add(New XElement(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("ns1", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/lote"),
                                  New XAttribute(XName.Get("tipos", "http://www.w3.org/2000/xmlns/"), "http://localhost:8080/WsNFe2/tp"),
                                  New XAttribute(XName.Get("xsi", "http://www.w3.org/2000/xmlns/"), "http://www.w3.org/2001/XMLSchema-instance"),
                                  New XAttribute(XName.Get("schemaLocation", "http://www.w3.org/2001/XMLSchema-instance"), "http://localhost:8080/WsNFe2/lote http://localhost:8080/WsNFe2/xsd/ReqEnvioLoteRPS.xsd"),
                                  New XElement(XName.Get("Cabecalho"),
                                               New XElement(XName.Get("CodCidade"), intCodCidade),
                                               New XElement(XName.Get("CPFCNPJRemetente"), strCNPJ),
                                               New XElement(XName.Get("RazaoSocialRemetente"), strCNPJPrestador),
                                               New XElement(XName.Get("transacao")),
                                               New XElement(XName.Get("dtInicio"), ""),
                                               New XElement(XName.Get("dtFim"), ""),
                                               New XElement(XName.Get("QtdRPS"), p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.Count),
                                               New XElement(XName.Get("ValorTotalServicos"), ""),
                                               New XElement(XName.Get("ValorTotalDeducoes"), ""),
                                               New XElement(XName.Get("Versao"), "1"),
                                               New XElement(XName.Get("MetodoEnvio"), "WS"),
                                               New XElement(XName.Get("VersaoComponente"), "1.0.0.6")),
                                               New XElement(XName.Get("Lote"),
                                                   New XAttribute(XName.Get("Id"), ""), "")))
            End With

            ' The Lote is built in this copy; xDocEnvio stays as the empty template.
            Dim xDocLote As New XDocument(xDocEnvio)
            ' The Id is set after construction. The first RPS numbered 1500 gives "lote1500": the signature refers to it, so it must be an XML name (no space or colon).
            xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Lote")).First.Attribute("Id").Value = "lote" & intNumLote

            ' Collects one Seq/NumeroRPS pair per input RPS; it is appended to DADOS of the result
            ' so the caller can match its Seq values to the RPS numbers sent.
            Dim xDocResumo As New XDocument(New XElement(XName.Get("ListaNumRPS", ""), ""))
            Dim dblTotalServicosLote As Double = 0
            Dim dblTotalDeducoesLote As Double = 0
            Dim intIdRps As Integer
            Dim strTipoRps As String
            Dim strSerieRps As String

            Dim strDataEmis As String = ""
            Dim strDataMin As String = ""
            Dim strDataMax As String = ""
            Dim dtDataAux As Date
            Dim strDataFormat As String

            ' Each pass builds one RPS element with its items and signature, adds it to the Lote
            ' and adds its items to the lote total.
            For i As Integer = 0 To p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.Count - 1
                ' Every RPS is sent with type RPS and series NF; these are also the values hashed
                ' into its signature.
                strTipoRps = "RPS"
                strSerieRps = "NF"

                ' The trimmed text is converted to Integer, so "0015" becomes 15 and a non-numeric
                ' number throws.
                intIdRps = Trim(CStr(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<IdentificacaoRps>.<Numero>.Value))

                ' Seq is copied as given from the input, without checks.
                xDocResumo.Element(XName.Get("ListaNumRPS")).Add(New XElement("RPS",
                                                                                  New XElement("Seq", p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<IdentificacaoRps>.<Seq>.Value),
                                                                                  New XElement("NumeroRPS", intIdRps)))
                ' The emission date is rebuilt as zero-padded yyyy-MM-dd, a day-only value that is
                ' used for the lote range and as the date part of DataEmissaoRPS.
                dtDataAux = fnFormataData(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<IdentificacaoRps>.<DataRPS>.Value)
                strDataEmis = Format(dtDataAux.Year, "0000") & "-" & Format(dtDataAux.Month, "00") & "-" & Format(dtDataAux.Day, "00")

                ' The first RPS sets both bounds; later ones replace them only when smaller or
                ' larger.
                If strDataMin.Trim = "" Then
                    strDataMin = strDataEmis
                Else
                    ' Zero padding makes text order equal date order: month 09 sorts before month
                    ' 10 here, which unpadded 9 and 10 would not.
                    If strDataEmis < strDataMin Then
                        strDataMin = strDataEmis
                    End If
                End If

                If strDataMax.Trim = "" Then
                    strDataMax = strDataEmis
                Else
                    If strDataEmis > strDataMax Then
                        strDataMax = strDataEmis
                    End If
                End If
                ' The RPS date is combined with the current local clock time, so all RPS of one
                ' call share the time of sending, not their own time.
                strDataFormat = strDataEmis & "T" & Format(Now, "HH:mm:ss")
                ' Input status 2 is sent as situation C; any other status, including an empty one,
                ' as N.
                Dim strSituacaoRps As String = IIf(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<IdentificacaoRps>.<Status>.Value.ToString.Trim = "2", "C", "N")

                Dim strSerieRpsSubs As String = ""
                Dim intNumRpsSubs As Integer = 0
                Dim intNumNFSESubs As Integer = 0
                ' The replacement fields are always sent as empty series, zeros and this fixed
                ' date, so every RPS goes out as not replacing another.
                Dim strDataEmisNfseSub As String = "1900-01-01"

                Dim strRazaoSocialTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<RazaoSocial>.Value
                ' A blank taker name is sent as Consumidor.
                If strRazaoSocialTomador.Trim = "" Then
                    strRazaoSocialTomador = "Consumidor"
                End If

                Dim strInspTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<IdentificacaoTomador>.<InscricaoMunicipal>.Value
                Dim strCidadeTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Cidade>.Value

                ' The taker's municipal registration is dropped when it is shorter than five
                ' characters, reads ISENTO in any case, or the taker's city name differs from the
                ' provider's after trimming and upper-casing.
                If strInspTomador.Length < 5 Or strInspTomador.Trim.ToUpper = "ISENTO" Or strCidadePrestador.Trim.ToUpper <> strCidadeTomador.Trim.ToUpper Then
                    strInspTomador = ""
                End If

                Dim strCpfCnpj As String
                ' A present Cpf element wins over Cnpj; Value is Nothing only when the element is
                ' absent, so an empty Cpf still takes this branch.
                If p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cpf>.Value IsNot Nothing Then
                    strCpfCnpj = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cpf>.Value
                    ' A document that reads as zero, including an empty one, is replaced by eleven
                    ' sevens; the same filler is used in the Cnpj branch.
                    If Val(strCpfCnpj) = 0 Then
                        strCpfCnpj = "77777777777"
                    Else
                        ' Val reads only the leading numeric part, so the document is expected as
                        ' digits; "123" becomes "00000000123".
                        strCpfCnpj = Format(Val(strCpfCnpj), "00000000000")
                    End If
                Else
                    strCpfCnpj = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cnpj>.Value
                    If Val(strCpfCnpj) = 0 Then
                        strCpfCnpj = "77777777777"
                    Else
                        ' CNPJ is zero-padded to 14 digits, so "1234" becomes "00000000001234".
                        strCpfCnpj = Format(Val(strCpfCnpj), "00000000000000")
                    End If
                End If

                ' The street type is never taken from the input: a blank address gives "-" and any
                ' other address gives RUA.
                Dim strTipoLogTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Endereco>.Value

                If Trim(strTipoLogTomador) = "" Then
                    strTipoLogTomador = "-"
                Else
                    strTipoLogTomador = "RUA"
                End If

                ' Blank address parts are sent as "-" rather than left empty.
                Dim strLogradouroTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Endereco>.Value
                If Trim(strLogradouroTomador) = "" Then
                    strLogradouroTomador = "-"
                End If
                Dim strNumEnderecoTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Numero>.Value
                If Trim(strNumEnderecoTomador) = "" Then
                    strNumEnderecoTomador = "-"
                End If

                Dim strComplementoEndTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Complemento>.Value
                If Trim(strComplementoEndTomador) = "" Then
                    strComplementoEndTomador = "-"
                End If
                Dim strBainroTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Bairro>.Value
                Dim strTipoBairroTomador As String = "Bairro"

                ' A blank district turns both the district type and name into "-".
                If Trim(strBainroTomador) = "" Then
                    strTipoBairroTomador = "-"
                    strBainroTomador = "-"
                End If

                ' The SIAFI code is normalized through Integer, so "0921" is sent as "921"; a zero
                ' code becomes "-". A non-numeric code throws.
                Dim strCodigoCidTomador As String = CStr(CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<CodSIAFI>.Value))
                If Val(strCodigoCidTomador) = 0 Then
                    strCodigoCidTomador = "-"
                End If
                strCidadeTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Cidade>.Value
                If Trim(strCidadeTomador) = "" Then
                    strCidadeTomador = "-"
                End If

                ' A CEP that reads as zero, including an empty one, is sent as eight zeros; any
                ' other value is sent as typed.
                Dim intCepTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Cep>.Value
                If Val(intCepTomador) = 0 Then
                    intCepTomador = "00000000"
                End If
                Dim strEmailTomadorServico As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Contato>.<Email>.Value
                If Trim(strEmailTomadorServico) = "" Then
                    strEmailTomadorServico = "-"
                End If

                ' The RPS rate is converted to Double with the current culture; it is written
                ' later with any comma replaced by a dot.
                Dim dblAliquotaAtividade As Double = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<Aliquota>.Value
                ' IssRetido 2 gives collection type A, anything else R; the signature later maps A
                ' to N and every other value to S.
                Dim strTipoRecolhimento As String = IIf(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<IssRetido>.Value = 2, "A", "R")
                Dim intCodSiafiCidadeTomadorServico As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<CodSIAFI>.Value
                ' Both the place of service and its name are taken from the taker's address, not
                ' the provider's.
                Dim strCidadeIncidencia As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Endereco>.<Cidade>.Value
                Dim strOperacao As String = "B"
                Dim strTributacao As String
                ' A positive rate gives T, changed to E when taker and provider cities differ by
                ' trimmed, upper-cased name; a zero or negative rate gives C.
                If p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<Aliquota>.Value > 0 Then
                    strTributacao = "T"
                    If (strCidadePrestador.Trim.ToUpper <> strCidadeTomador.Trim.ToUpper) Then
                        strTributacao = "E"
                    End If
                Else
                    strTributacao = "C"
                End If

                ' All federal tax values and rates pass through fnFormataValor before being
                ' written with a dot as decimal separator.
                Dim dblValorPis As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<ValorPis>.Value)
                Dim dblValorCofins As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<ValorCofins>.Value)
                Dim dblValorINSS As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<ValorInss>.Value)
                Dim dblValorIR As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<ValorIr>.Value)
                Dim dblValorCSLL As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<ValorCsll>.Value)
                Dim dblAliquotaPIS As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<AliquotaPis>.Value)
                Dim dblAliquotaCofins As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<AliquotaCofins>.Value)
                Dim dblAliquotaInss As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<AliquotaInss>.Value)
                Dim dblAliquotaIr As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<AliquotaIr>.Value)
                Dim dblAliquotaCsll As Double = fnFormataValor(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<Valores>.<AliquotaCsll>.Value)

                Dim strDescricaoRps As String = ""
                ' Taker phone: the first three characters are the area code, so it is expected
                ' with a leading zero, e.g. "09832221234" gives "098" and "32221234"; this differs
                ' from the provider's two-character split.
                Dim strDDDTomador As String = Format(CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(0, 3)), "000")
                Dim strTelTomador As String = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<TomadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(3)
                Dim strMotCancelamento As String = ""
                Dim strCNPJCPFIntermediario As String = ""
                ' Item count drives the item loop; an RPS with no items is sent with empty Itens
                ' and a zero total.
                Dim intNumeroItens As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<ListaItens>.<Item>.Count

                ' Element order here is the order the service receives; Assinatura starts empty
                ' and is filled once the item total is known, and Deducoes is sent empty.
                Dim xDocAux As New XDocument(New XElement(XName.Get("RPS"),
                                                         New XAttribute(XName.Get("Id"), ""),
                                                         New XElement(XName.Get("Assinatura"), ""),
                                                         New XElement(XName.Get("InscricaoMunicipalPrestador"), strInscricaoMunicipal),
                                                         New XElement(XName.Get("RazaoSocialPrestador"), fnLimpaCaracteres(strRazaoSocialPrestador)),
                                                         New XElement(XName.Get("TipoRPS"), strTipoRps),
                                                         New XElement(XName.Get("SerieRPS"), strSerieRps.Trim),
                                                         New XElement(XName.Get("NumeroRPS"), intIdRps),
                                                         New XElement(XName.Get("DataEmissaoRPS"), strDataFormat),
                                                         New XElement(XName.Get("SituacaoRPS"), strSituacaoRps),
                                                         New XElement(XName.Get("SerieRPSSubstituido"), strSerieRpsSubs),
                                                         New XElement(XName.Get("NumeroRPSSubstituido"), intNumRpsSubs),
                                                         New XElement(XName.Get("NumeroNFSeSubstituida"), intNumNFSESubs),
                                                         New XElement(XName.Get("DataEmissaoNFSeSubstituida"), strDataEmisNfseSub),
                                                         New XElement(XName.Get("SeriePrestacao"), strSeriePrestacao),
                                                         New XElement(XName.Get("InscricaoMunicipalTomador"), strInspTomador),
                                                         New XElement(XName.Get("CPFCNPJTomador"), strCpfCnpj),
                                                         New XElement(XName.Get("RazaoSocialTomador"), fnLimpaCaracteres(strRazaoSocialTomador)),
                                                         New XElement(XName.Get("TipoLogradouroTomador"), strTipoLogTomador),
                                                         New XElement(XName.Get("LogradouroTomador"), fnLimpaCaracteres(strLogradouroTomador)),
                                                         New XElement(XName.Get("NumeroEnderecoTomador"), strNumEnderecoTomador),
                                                         New XElement(XName.Get("ComplementoEnderecoTomador"), strComplementoEndTomador),
                                                         New XElement(XName.Get("TipoBairroTomador"), strTipoBairroTomador),
                                                         New XElement(XName.Get("BairroTomador"), fnLimpaCaracteres(strBainroTomador)),
                                                         New XElement(XName.Get("CidadeTomador"), fnLimpaCaracteres(strCodigoCidTomador)),
                                                         New XElement(XName.Get("CidadeTomadorDescricao"), fnLimpaCaracteres(strCidadeTomador)),
                                                         New XElement(XName.Get("CEPTomador"), intCepTomador),
                                                         New XElement(XName.Get("EmailTomador"), strEmailTomadorServico),
                                                         New XElement(XName.Get("CodigoAtividade"), strCodAtividade),
                                                         New XElement(XName.Get("AliquotaAtividade"), dblAliquotaAtividade.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("TipoRecolhimento"), strTipoRecolhimento),
                                                         New XElement(XName.Get("MunicipioPrestacao"), intCodSiafiCidadeTomadorServico),
                                                         New XElement(XName.Get("MunicipioPrestacaoDescricao"), fnLimpaCaracteres(strCidadeIncidencia)),
                                                         New XElement(XName.Get("Operacao"), strOperacao),
                                                         New XElement(XName.Get("Tributacao"), strTributacao),
                                                         New XElement(XName.Get("ValorPIS"), dblValorPis.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("ValorCOFINS"), dblValorCofins.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("ValorINSS"), dblValorINSS.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("ValorIR"), dblValorIR.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("ValorCSLL"), dblValorCSLL.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("AliquotaPIS"), dblAliquotaPIS.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("AliquotaCOFINS"), dblAliquotaCofins.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("AliquotaINSS"), dblAliquotaInss.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("AliquotaIR"), dblAliquotaIr.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("AliquotaCSLL"), dblAliquotaCsll.ToString.Replace(",", ".")),
                                                         New XElement(XName.Get("DescricaoRPS"), strDescricaoRps),
                                                         New XElement(XName.Get("DDDPrestador"), strDDDPrestador),
                                                         New XElement(XName.Get("TelefonePrestador"), strTelPrestador),
                                                         New XElement(XName.Get("DDDTomador"), strDDDTomador),
                                                         New XElement(XName.Get("TelefoneTomador"), strTelTomador),
                                                         New XElement(XName.Get("MotCancelamento"), strMotCancelamento),
                                                         New XElement(XName.Get("CPFCNPJIntermediario"), strCNPJCPFIntermediario),
                                                         New XElement(XName.Get("Deducoes")),
                                                         New XElement(XName.Get("Itens"), "")))

                ' The RPS Id is "rps: " plus its number, e.g. "rps: 1500".
                xDocAux.Elements(XName.Get("RPS")).First.Attribute("Id").Value = "rps: " & intIdRps

                Dim dblValorUnitario As Double
                Dim dblQuantidade As Double
                Dim strDescServ As String
                Dim strTributavel As String
                Dim strAssinatura As String
                Dim dblTotalServico As Double = 0
                Dim dblTotalDeducoes As Double = 0

                ' Each item adds one Item element and its total to both the RPS total and the lote
                ' total.
                For iItens As Integer = 0 To intNumeroItens - 1
                    strDescServ = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<ListaItens>.<Item>(iItens).<Discriminacao>.Value

                    ' Only descriptions longer than 80 characters after trimming are cut to 80 and
                    ' passed through fnLimpaCaracteresEspeciais; shorter ones are sent as typed,
                    ' trimmed.
                    If strDescServ.Trim.Length > 80 Then
                        strDescServ = fnLimpaCaracteresEspeciais(strDescServ.Trim.Substring(0, 80))
                    End If
                    ' The unit value goes through fnToDbl and then fnFormataValor; the quantity
                    ' only through fnToDbl.
                    dblQuantidade = fnToDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<ListaItens>.<Item>(iItens).<Qtd>.Value)
                    dblValorUnitario = fnFormataValor(fnToDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<ListaItens>.<Item>(iItens).<ValorUnit>.Value))
                    ' Each item is marked taxable S when its own rate is positive, otherwise N,
                    ' independently of the RPS-level tributação.
                    If p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>(i).<Servico>.<ListaItens>.<Item>(iItens).<Aliquota>.Value > 0 Then
                        strTributavel = "S"
                    Else
                        strTributavel = "N"
                    End If

                    ' ToString follows the current culture, so a comma decimal separator is
                    ' replaced by a dot: 31,5 is written as 31.5.
                    xDocAux.Element(XName.Get("RPS")).Elements(XName.Get("Itens")).First.Add(New XElement("Item",
                                                                                                           New XElement("DiscriminacaoServico", strDescServ.Trim),
                                                                                                           New XElement("Quantidade", dblQuantidade.ToString.Replace(",", ".")),
                                                                                                           New XElement("ValorUnitario", dblValorUnitario.ToString.Replace(",", ".")),
                                                                                                           New XElement("ValorTotal", fnFormataValor((dblValorUnitario * dblQuantidade)).ToString.Replace(",", ".")),
                                                                                                           New XElement("Tributavel", strTributavel)))

                    ' Both sums add the formatted item total, e.g. quantity 3 at 10.5 adds
                    ' fnFormataValor(31.5); the per-RPS sum feeds the signature, the lote sum the
                    ' header.
                    dblTotalServicosLote = dblTotalServicosLote + fnFormataValor((dblValorUnitario * dblQuantidade))
                    dblTotalServico = dblTotalServico + fnFormataValor((dblValorUnitario * dblQuantidade))
                Next

                ' The signature is computed from the same values written in the RPS, with the
                ' sending date converted through fnConverterData; the deduction total passed is
                ' zero, since no code in the loop adds to it.
                strAssinatura = fnCriaAssinatura(strInscricaoMunicipal,
                                                 strSerieRps,
                                                 intIdRps,
                                                 fnConverterData(CDate(strDataFormat)),
                                                 strTributacao,
                                                 strSituacaoRps,
                                                 strTipoRecolhimento,
                                                 dblTotalServico.ToString,
                                                 dblTotalDeducoes.ToString,
                                                 strCodAtividade,
                                                 strCpfCnpj)

                ' Setting Value on the sequence writes into the first Assinatura of this RPS.
                xDocAux.Elements(XName.Get("RPS")).Elements(XName.Get("Assinatura")).Value = strAssinatura

                ' The RPS already belongs to xDocAux, so Add copies it into the Lote; later
                ' changes to xDocAux would not reach the Lote.
                xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Lote")).First.Add(xDocAux.Elements())
            Next

            ' The empty header fields are filled now that the loop has seen every RPS: earliest
            ' and latest emission days and the sums of item totals.
            xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("dtInicio")).Value = strDataMin
            xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("dtFim")).Value = strDataMax
            ' Totals use a dot as decimal separator regardless of the current culture.
            xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("ValorTotalServicos")).Value = dblTotalServicosLote.ToString.Replace(",", ".")
            xDocLote.Element(XName.Get("ReqEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("ValorTotalDeducoes")).Value = dblTotalDeducoesLote.ToString.Replace(",", ".")


            ' The Lote is logged before signing, so the log shows the content without the signer's
            ' changes.
            sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario,
                                                 "XML Enviado: " & xDocLote.ToString,
                                                 "", "NegNFSE_SaoLuiz", "fnEnviarLoteNFSE", False, 0)

            Dim strStatusEnvioLote As String
            ' Homologation goes to testeEnviar and production to enviar; both sign the same text
            ' and return their reply string.
            If p_blnHomologacao = False Then
                oEnviarRq.mensagemXml = objAssinar.fnAssinarXML(xDocLote.ToString(), "Lote")
                strStatusEnvioLote = Task.Run(Function() objWebService.enviar(oEnviarRq)).GetAwaiter.GetResult.enviarReturn
            Else
                oEnviarTesteRq.mensagemXml = objAssinar.fnAssinarXML(xDocLote.ToString(), "Lote")
                strStatusEnvioLote = Task.Run(Function() objWebService.testeEnviar(oEnviarTesteRq)).GetAwaiter.GetResult.testeEnviarReturn
            End If
            Dim xDocRetEnvioLoteRps As XDocument
            Try
                ' The reply is logged only when it parses; unparseable text is returned as STATUS
                ' 99 without being logged here.
                xDocRetEnvioLoteRps = XDocument.Parse(strStatusEnvioLote)
                sa_glo_Componentes.NegLog.sbGravaLog(Configuracao.Config.Usuario,
                                                     "Retorno XML Enviado: " & strStatusEnvioLote,
                                                     "", "NegNFSE_SaoLuiz", "fnEnviarLoteNFSE", False, 0)
            Catch ex As Exception
                ' A non-XML reply does not reach the caller as an exception; its raw text becomes
                ' MENSAGEM.
                objRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", ""), New XElement("STATUS", "99"), New XElement("MENSAGEM", strStatusEnvioLote)))
                Return objRetorno
            End Try

            ' Header fields are read from the namespaced reply root; a reply with another root
            ' makes Element return Nothing and this line throw into the outer Catch.
            Dim strAssincrono As String = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("Assincrono")).Value
            Dim strSucessoEnvioLoteRps As String = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("Sucesso")).Value
            ' Numeric header fields convert on assignment, so an empty or non-numeric NumeroLote
            ' or count throws; error and alert counts come from counting elements.
            Dim intNumLoteGerado As Integer = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("NumeroLote")).Value
            Dim intNumNotasProcessadas As Integer = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("QtdNotasProcessadas")).Value
            Dim dblValorTotServicos As Double = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("ValorTotalServicos")).Value
            Dim dblValorDeducoes As Double = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Cabecalho")).Elements(XName.Get("ValorTotalDeducoes")).Value
            Dim intQtdErro As Integer = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count
            Dim intQtdAlerta As Integer = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta")).Count

            ' Assincrono S logs the lote as asynchronous without a processed count; any other
            ' value logs the processed note count.
            If strAssincrono = "S" Then
                Grava_Log("Lote RPS Enviado (Tipo SL): Cidade: " & intCodCidade & " - Lote Gerado : " & intNumLoteGerado & "  Erros : " & intQtdErro & "  Alertas : " & intQtdAlerta & " - Processamento Assincrono.", "", "fnEnviarLoteNFSE", False)
            Else
                Grava_Log("Lote RPS Enviado (Tipo SL): Cidade: " & intCodCidade & " - Lote Gerado : " & intNumLoteGerado & "  Notas Processadas : " & intNumNotasProcessadas & " Erros : " & intQtdErro & " Alertas : " & intQtdAlerta & " - Processamento Sincrono.", "", "fnEnviarLoteNFSE", False)
            End If

            ' CodVerificacao carries the lote number returned by the service. DataRecebimento is
            ' local time in dd/MM/yyyy followed by "T" and a 24-hour clock time (HH:mm:ss).
            objRetorno = New XDocument(New XElement("RETORNO", New XElement("DADOS", New XElement("NumeroLote", intNumLoteGerado), New XElement("CodVerificacao", intNumLoteGerado), New XElement("DataRecebimento", Format(Now, "dd/MM/yyyy") & "T" & Format(Now, "HH:mm:ss"))), New XElement("STATUS", "00"), New XElement("MENSAGEM", "Ok")))
            ' The summary element has a parent, so Add inserts a copy of ListaNumRPS under DADOS.
            objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(xDocResumo.Elements)

            Dim intCodErro As Integer
            Dim strMensagem As String
            ' Errors are listed under ListaErro while STATUS stays 00; each error Codigo is
            ' converted to Integer and throws if not numeric.
            If intQtdErro > 0 Then

                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaErro", ""))
                For Erros As Integer = 0 To xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro")).Count - 1
                    intCodErro = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(Erros).Elements(XName.Get("Codigo")).Value
                    strMensagem = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Erros")).Elements(XName.Get("Erro"))(Erros).Elements(XName.Get("Descricao")).Value
                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaErro")).First.Add(New XElement("Erro",
                                                                                                                                                   New XElement("Codigo", intCodErro),
                                                                                                                                                   New XElement("Mensagem", strMensagem)))
                    ' intIdRps still holds the number of the last RPS built, so every error line
                    ' in the log names that RPS.
                    Grava_Log("Erro no envio de lote (Tipo SL): Cidade: " & intCodCidade &
                              " - Lote : " & intNumLoteGerado & " RPS " & intIdRps & " - Erro = " & intCodErro & " Descricao " &
                              strMensagem, "", "fnEnviarLoteNFSE", True)
                Next
            End If

            ' Alerts are collected under ListaAlertas, each as an Erro element; fnCancelarNFSE
            ' uses the name ListaAlerta instead.
            If intQtdAlerta > 0 Then
                objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).First.Add(New XElement("ListaAlertas", ""))
                For Alertas As Integer = 0 To xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta")).Count - 1
                    intCodErro = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(Alertas).Elements(XName.Get("Codigo")).Value
                    strMensagem = xDocRetEnvioLoteRps.Element(XName.Get("RetornoEnvioLoteRPS", "http://localhost:8080/WsNFe2/lote")).Elements(XName.Get("Alertas")).Elements(XName.Get("Alerta"))(Alertas).Elements(XName.Get("Descricao")).Value
                    ' Alert codes are converted to Integer as well, so a non-numeric alert Codigo
                    ' throws.
                    objRetorno.Elements(XName.Get("RETORNO")).Elements(XName.Get("DADOS")).Elements(XName.Get("ListaAlertas")).First.Add(New XElement("Erro",
                                                                                                                                                   New XElement("Codigo", intCodErro),
                                                                                                                                                   New XElement("Mensagem", strMensagem)))
                    Grava_Log("Alerta no envio de lote (Tipo SL): Cidade: " & intCodCidade &
                                      " - Lote : " & intNumLoteGerado & " RPS " & intIdRps & " - Alerta =" & intCodErro & " Descricao " & strMensagem, "", "fnEnviarLoteNFSE", False)
                Next
            End If

            ' Returned with the service's lote number in both NumeroLote and CodVerificacao.
            Return objRetorno
        Catch ex As Exception
            ' Failures in input reading, signing or calling the service reach the caller as
            ' exceptions.
            Throw (ex)
        End Try
    End Function

#End Region
#Region " Metodos Privados "
    ''' <summary>
    ''' Builds a fixed-width text from the RPS fields and returns the result of fnHashSHA1 on it,
    ''' which fnEnviarLoteNFSE stores in Assinatura; field order and widths define the text that is
    ''' hashed.
    ''' </summary>
    Private Function fnCriaAssinatura(p_strInscricaoMunicipal As String,
                                p_SerieRPS As String,
                                    p_strNumeroRPS As String,
                                    p_strDataEmissao As String,
                                    p_strTributacao As String,
                                    p_strSituacaoRPS As String,
                                    p_strTipoRecolhimento As String,
                                    p_strValortotalServico As String,
                                    p_strValorDeducoes As String,
                                    p_strCodAtividade As String,
                                    p_strCNPJ As String) As String

        Try
            ' Layout, left to right: registration without mask zero-padded to 11, series
            ' space-padded to 5 ("NF" becomes "NF   "), number zero-padded to 12 (1500 becomes
            ' "000000001500"), date, tributação space-padded to 2, situation, N for collection
            ' type A else S, service and deduction totals without separators zero-padded to 15 (a
            ' formatted "31,50" becomes "000000000003150"), activity to 10 and CPF/CNPJ to 14.
            Return fnHashSHA1(fnRetiraMascara(p_strInscricaoMunicipal).Trim.PadLeft(11, "0") &
                p_SerieRPS.Trim.PadRight(5, " ") &
                   p_strNumeroRPS.Trim.PadLeft(12, "0") &
                    p_strDataEmissao.Trim &
                       p_strTributacao.Trim.PadRight(2, " ") &
                       p_strSituacaoRPS.Trim &
                        IIf(p_strTipoRecolhimento.Trim = "A", "N", "S") &
                        fnFormataValor(p_strValortotalServico, 2).Replace(",", "").Replace(".", "").Trim.PadLeft(15, "0") &
                        fnFormataValor(p_strValorDeducoes, 2).Replace(",", "").Replace(".", "").Trim.PadLeft(15, "0") &
                        p_strCodAtividade.Trim.PadLeft(10, "0") &
                        p_strCNPJ.Trim.PadLeft(14, "0"))

        Catch ex As Exception
            ' Any failure while formatting or hashing propagates to fnEnviarLoteNFSE, which
            ' rethrows it to its caller.
            Throw (ex)
        End Try
    End Function


#End Region

End Class
