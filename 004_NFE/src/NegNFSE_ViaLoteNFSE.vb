' Drives the native lotenfse library for five jobs: sending a lote of RPS, reading a sent lote
' back, looking up given NFSE, cancelling NFSE and reading the last RPS number of a series. Each
' public function reads fields from an XDocument rooted at ENTRADA/DADOS and opens a lote in the
' library. It adds entries one call at a time without passing any handle, sends the lote, then
' reads results back by zero-based index up to the counts the send call reported. A checked
' Integer result other than 0 becomes an exception whose message is the code, a dash and the text
' from ObterErroInterno. Responses are concatenated as text into a RETORNO document with STATUS 00
' and MENSAGEM Ok, so service-reported errors return normally inside ListaErro while failed
' library calls throw.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports BancoDados
Imports System.Security.Cryptography.Pkcs
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography.Xml
Imports System.Xml.Serialization.XmlSerializer
Imports System.Math

''' <summary>
''' Keeps no fields of its own. Everything carried from one library call to the next, such as the
''' lote being built and the results of the last send, passes without any handle, so the calls
''' inside each public function only make sense in the order they appear.
''' </summary>
Public Class NegNFSE_ViaLoteNFSE
    ''' <summary>
    ''' Takes the service endpoint and its WSDL address; the constructor derives the second from the
    ''' first by appending ?wsdl.
    ''' </summary>
    Private Declare Sub setURL Lib "lotenfse" (ByVal varsRPS_HTTPSURL As String, ByVal varsRPS_HTTPSWSDL As String)
    Private Declare Sub CancelarRemessa Lib "lotenfse" ()
    ''' <summary>
    ''' Tells the library which folder to write its XML files into; the constructor treats any
    ''' result other than 0 as a failure and throws.
    ''' </summary>
    Private Declare Function setGravaArquivoXML Lib "lotenfse" (ByVal Caminho As String) As Integer
    ''' <summary>
    ''' Starts the sending lote that the following AdicionarRPS and AdicionarItemServicoRPS calls
    ''' fill, keyed by the prestador's city code, CPF/CNPJ and razão social read from the input.
    ''' </summary>
    Private Declare Function CriarLote Lib "lotenfse" (ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal RazaoSocialRemetente As String) As Integer
    ''' <summary>
    ''' Arguments are matched by position, not by name, and many neighbours share the String type,
    ''' so a swapped pair at the call site still compiles and is passed as is; the call in
    ''' fnEnviarLoteNFSE must follow this exact order. Strings go out as ANSI because the Declare
    ''' has no Unicode or Auto modifier.
    ''' </summary>
    Private Declare Function AdicionarRPS Lib "lotenfse" (ByVal InscricaoMunicipalPrestador As String, ByVal RazaoSocialPrestador As String, ByVal TipoRPS As String, ByVal SerieRPS As String, ByVal NumeroRPS As Integer, ByVal DataEmissaoRPS As String, ByVal SituacaoRPS As String, ByVal SerieRPSSubstituido As String, ByVal NumeroRPSSubstituido As Integer, ByVal NumeroNFSeSubstituida As Integer, ByVal DataEmissaoNFSeSubstituida As String, ByVal SeriePrestacao As String, ByVal InscricaoMunicipalTomador As String, ByVal CPFCNPJTomador As String, ByVal RazaoSocialTomador As String, ByVal TipoLogradouroTomador As String, ByVal LogradouroTomador As String, ByVal NumeroEnderecoTomador As String, ByVal ComplementoEnderecoTomador As String, ByVal TipoBairroTomador As String, ByVal BairroTomador As String, ByVal CidadeTomador As Integer, ByVal CidadeTomadorDescricao As String, ByVal CEPTomador As String, ByVal EmailTomador As String, ByVal CodigoAtividade As String, ByVal AliquotaAtividade As Double, ByVal TipoRecolhimento As String, ByVal MunicipioPrestacao As Integer, ByVal MunicipioPrestacaoDescricao As String, ByVal Operacao As String, ByVal Tributacao As String, ByVal ValorPIS As Double, ByVal ValorCOFINS As Double, ByVal ValorINSS As Double, ByVal ValorIR As Double, ByVal ValorCSLL As Double, ByVal AliquotaPIS As Double, ByVal AliquotaCOFINS As Double, ByVal AliquotaINSS As Double, ByVal AliquotaIR As Double, ByVal AliquotaCSLL As Double, ByVal DescricaoRPS As String, ByVal DDDPrestador As String, ByVal TelefonePrestador As String, ByVal DDDTomador As String, ByVal TelefoneTomador As String, ByVal MotCancelamento As String, ByVal CpfCnpjIntermediario As String) As Integer
    ''' <summary>
    ''' Names no RPS, so the caller issues each RPS's items right after that RPS's AdicionarRPS
    ''' call; quantity and unit value go out as Doubles, and this class always passes S as
    ''' Tributavel.
    ''' </summary>
    Private Declare Function AdicionarItemServicoRPS Lib "lotenfse" (ByVal DiscriminacaoServico As String, ByVal Quantidade As Double, ByVal ValorUnitario As Double, ByVal Tributavel As String) As Integer
    Private Declare Function AdicionarDeducaoRPS Lib "lotenfse" (ByVal DeducaoPor As String, ByVal TipoDeducao As String, ByVal CPFCNPJReferencia As String, ByVal NumeroNFReferencia As Integer, ByVal ValorTotalReferencia As Double, ByVal PercentualDeduzir As Double, ByVal ValorDeduzir As Double) As Integer
    ''' <summary>
    ''' Output strings are ByRef and marshalled as AnsiBStr so the library can hand back text of any
    ''' length; the NumeroLote output and the QtdNotasProcessadas, Erros and Alertas counts feed the
    ''' ObterNotaRetorno, ObterErroLote and ObterAlertaLote loops that follow.
    ''' </summary>
    Private Declare Function Enviar Lib "lotenfse" (ByVal DocAssinatura As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Assincrono As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Sucesso As String, ByRef NumeroLote As Integer, ByRef QtdNotasProcessadas As Integer, ByRef ValorTotalServicos As Double, ByRef ValorTotalDeducoes As Double, ByRef Erros As Integer, ByRef Alertas As Integer) As Integer
    ''' <summary>
    ''' Reads the RetornoItem-th processed note of the last Enviar, zero-based, filling the
    ''' prestador, NFSE number, verification code and the RPS series, number and emission date.
    ''' </summary>
    Private Declare Function ObterNotaRetorno Lib "lotenfse" (ByVal RetornoItem As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoPrestador As String, ByRef NumeroNFe As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CodigoVerificacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPS As String, ByRef NumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoRPS As String) As Integer
    ''' <summary>
    ''' Queries a lote already sent, by city, CPF/CNPJ and lote number; its Erros and Alertas
    ''' outputs are counts, its notes are then read with ObterNotaDoConsultarLote, and its errors
    ''' and alerts reuse ObterErroLote and ObterAlertaLote.
    ''' </summary>
    Private Declare Function ConsultarLote Lib "lotenfse" (ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal NumeroLote As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Sucesso As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEnvioLote As String, ByRef QtdNotasProcessadas As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TempoProcessamento As String, ByRef ValorTotalServicos As Double, ByRef ValotTotalDeducoes As Double, ByRef Alertas As Integer, ByRef Erros As Integer) As Integer
    ''' <summary>
    ''' Reads one note of the last ConsultarLote by zero-based position; besides identification it
    ''' returns TipoRecolhimento, a deduction value, a total and an aliquota.
    ''' </summary>
    Private Declare Function ObterNotaDoConsultarLote Lib "lotenfse" (ByVal NrItem As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoPrestador As String, ByRef NumeroNFe As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CodigoVerificacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPS As String, ByRef NumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoRecolhimento As String, ByRef ValorDeduzir As Double, ByRef ValorTotal As Double, ByRef Aliquota As Double) As Integer
    Private Declare Function ConsultarNotasConvertidas Lib "lotenfse" (ByVal pDocAssinatura As String, ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal InscricaoMunicipalPrestador As String, ByVal DataInicio As String, ByVal DataTermino As String, ByVal NotaInicial As Integer, ByRef QtdNotas As Integer, ByRef Erros As Integer) As Integer
    Private Declare Function ObterNotaDoConsultarNotas Lib "lotenfse" (ByVal PosNotaConsulta As Integer, ByRef NumeroNota As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataProcessamento As String, ByRef NumeroLote As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CodigoVerificacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Assinatura As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoMunicipalPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPS As String, ByRef NumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SituacaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPSSubstituido As String, ByRef NumeroRPSSubstituido As Integer, ByRef NumeroNFSeSubstituida As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoNFSeSubstituida As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SeriePrestacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoMunicipalTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CPFCNPJTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoLogTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef LogradouroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef NumeroEnderecoTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef ComplementoEnderecoTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoBairroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef BairroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CidadeTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CidadeTomadorDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CEPTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef EmailTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CodigoAtividade As String, ByRef AliquotaAtividade As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoRecolhimento As String, ByRef MunicipioPrestacao As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MunicipioPrestacaoDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Operacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Tributacao As String, ByRef ValorPIS As Double, ByRef ValorCOFINS As Double, ByRef ValorINSS As Double, ByRef ValorIR As Double, ByRef ValorCSLL As Double, ByRef AliquotaPIS As Double, ByRef AliquotaCOFINS As Double, ByRef AliquotaINSS As Double, ByRef AliquotaIR As Double, ByRef AliquotaCSLL As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DescricaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DDDPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TelefonePrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DDDTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TelefoneTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef MotCancelamento As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CpfCnpjIntermediario As String, ByRef Deducoes As Integer, ByRef Itens As Integer) As Integer
    Private Declare Function ObterDecucaoNota Lib "lotenfse" (ByVal PosNotaConsulta As Integer, ByVal PosDeducaoNotaConsulta As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DeducaoPor As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef TipoDeducao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef CPFCNPJReferencia As String, ByRef NumeroNFReferencia As Integer, ByRef ValorTotalReferencia As Double, ByRef PercentualDeduzir As Double, ByRef ValorDeduzir As Double) As Integer
    Private Declare Function ObterItemServicoNota Lib "lotenfse" (ByVal PosNotaConsulta As Integer, ByVal PosItemNotaConsulta As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DiscriminacaoServico As String, ByRef Quantidade As Double, ByRef ValorUnitario As Double, ByRef ValorTotal As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Tributavel As String) As Integer
    Private Declare Function ObterErroConsultarNota Lib "lotenfse" (ByVal RetornoItem As Integer, ByRef pCodigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricao As String) As Integer
    ''' <summary>
    ''' Shared by the send and lote-query paths: ErroItem is a zero-based index below the Erros
    ''' count that the preceding Enviar or ConsultarLote reported, and besides code and text it
    ''' fills the RPS series, number and date the error concerns.
    ''' </summary>
    Private Declare Function ObterErroLote Lib "lotenfse" (ByVal ErroItem As Integer, ByRef CodErro As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Descricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPS As String, ByRef NumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialPrestador As String) As Integer
    ''' <summary>
    ''' Same shape as ObterErroLote but for alerts; this class only logs what it returns and never
    ''' puts the alerts of a send or a lote query into the response.
    ''' </summary>
    Private Declare Function ObterAlertaLote Lib "lotenfse" (ByVal ErroItem As Integer, ByRef Codigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef Descricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef InscricaoPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef SerieRPS As String, ByRef NumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef DataEmissaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef RazaoSocialPrestador As String) As Integer
    ''' <summary>
    ''' Returns in NroUltimoRps the number the service holds for the given prestador and series;
    ''' fnConsultaSeqRps retries this call and fnEnviarLoteNFSE adds 1 to its result.
    ''' </summary>
    Private Declare Function ConsultarSequencial Lib "lotenfse" (ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal InscricaoMunicipalPrestador As String, ByVal SeriePrestacao As String, ByRef NroUltimoRps As Integer) As Integer
    ''' <summary>
    ''' Turns a nonzero code from the other functions into text; every exception built in this class
    ''' joins the code, " - " and this text.
    ''' </summary>
    Private Declare Function ObterErroInterno Lib "lotenfse" (ByVal CodErro As Integer) As String
    Private Declare Sub Configurar Lib "lotenfse" (ByVal Proxy As Integer, ByVal pEndereco As String, ByVal pPorta As String, ByVal pUser As String, ByVal pSenha As String, ByVal pCadeiaCert As String, ByVal pCacheLCR As String)
    ''' <summary>
    ''' Opens a cancellation lote for the prestador; fnCancelarNFSE fills it with
    ''' AdicionarNotaCancelamento and sends it with EnviarCancelamento.
    ''' </summary>
    Private Declare Function CriarLoteCancelamento Lib "lotenfse" (ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal RazaoSocialRemetente As String) As Integer
    ''' <summary>
    ''' Adds one note to the open cancellation lote by prestador inscrição, note number,
    ''' verification code and reason.
    ''' </summary>
    Private Declare Function AdicionarNotaCancelamento Lib "lotenfse" (ByVal InscricaoMunicipalPrestador As String, ByVal NumeroNota As Integer, ByVal CodigoVerificacao As String, ByVal MotivoCancelamento As String) As Integer
    ''' <summary>
    ''' Sends the cancellation lote and reports the cancelled, error and alert counts, each of which
    ''' bounds a zero-based read loop in fnCancelarNFSE.
    ''' </summary>
    Private Declare Function EnviarCancelamento Lib "lotenfse" (ByVal pDocAssinatura As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSucesso As String, ByRef pQtdNotasCanceladas As Integer, ByRef pErros As Integer, ByRef pAlertas As Integer) As Integer
    ''' <summary>
    ''' Reads the RetornoItem-th cancelled note: inscrição, number and verification code.
    ''' </summary>
    Private Declare Function ObterNotaRetornoCancelamento Lib "lotenfse" (ByVal RetornoItem As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pInscricaoPrestador As String, ByRef pNumeroNota As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCodigoVerificacao As String) As Integer
    ''' <summary>
    ''' Reads one cancellation error; beyond code and text it names the note it refers to, which
    ''' fnCancelarNFSE reads into its locals without writing it to the response.
    ''' </summary>
    Private Declare Function ObterErroLoteCancelamento Lib "lotenfse" (ByVal ErroItem As Integer, ByRef pCodigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pInscricaoPrestador As String, ByRef pNumeroNFe As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCodigoVerificacao As String) As Integer
    ''' <summary>
    ''' Same layout as ObterErroLoteCancelamento for alerts; fnCancelarNFSE uses its code, text,
    ''' number and verification code to flag notes that were already cancelled.
    ''' </summary>
    Private Declare Function ObterAlertaLoteCancelamento Lib "lotenfse" (ByVal AlertaItem As Integer, ByRef pCodigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pInscricaoPrestador As String, ByRef pNumeroNFe As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCodigoVerificacao As String) As Integer
    ''' <summary>
    ''' Opens a lookup lote; fnBuscaNfse fills it with AdicionarNFSeConsultaNFSeRPS and sends it
    ''' with EnviarConsultaNFSeRPS.
    ''' </summary>
    Private Declare Function CriarLoteConsultaNFSeRPS Lib "lotenfse" (ByVal CodCidade As Integer, ByVal CPFCNPJRemetente As String, ByVal RazaoSocialRemetente As String) As Integer
    ''' <summary>
    ''' Adds one note to look up, identified by prestador inscrição, note number and verification
    ''' code.
    ''' </summary>
    Private Declare Function AdicionarNFSeConsultaNFSeRPS Lib "lotenfse" (ByVal InscricaoMunicipalPrestador As String, ByVal NumeroNota As Integer, ByVal CodigoVerificacao As String) As Integer
    Private Declare Function AdicionarRPSConsultaNFSeRPS Lib "lotenfse" (ByVal InscricaoMunicipalPrestador As String, ByVal NumeroRPS As Integer, ByVal SeriePrestacao As String) As Integer
    ''' <summary>
    ''' Sends the lookup lote; pQtdNotasConsultaNFSe, pErros and pAlertas bound the zero-based loops
    ''' over ObterNotaRetornoNFSeRPS, ObterErroConsultaNFSeRPS and ObterAlertaConsultaNFSeRPS.
    ''' </summary>
    Private Declare Function EnviarConsultaNFSeRPS Lib "lotenfse" (ByVal pDocAssinatura As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSucesso As String, ByRef pQtdNotasConsultaNFSe As Integer, ByRef pErros As Integer, ByRef pAlertas As Integer) As Integer
    ''' <summary>
    ''' Returns every field of one looked-up note, including the pDeducoes and pItens counts; pItens
    ''' bounds the ObterItemServicoNFSeRPS loop for the same note index. pCidadeTomador comes back
    ''' as a String, though AdicionarRPS sends the city as an Integer.
    ''' </summary>
    Private Declare Function ObterNotaRetornoNFSeRPS Lib "lotenfse" (ByVal RetornoItem As Integer, ByRef pNumeroNota As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDataProcessamento As String, ByRef pNumeroLote As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCodigoVerificacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pAssinatura As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pInscricaoMunicipalPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pRazaoSocialPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTipoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSerieRPS As String, ByRef pNumeroRPS As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDataEmissaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSituacaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSerieRPSSubstituido As String, ByRef pNumeroRPSSubstituido As Integer, ByRef pNumeroNFSeSubstituida As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDataEmissaoNFSeSubstituida As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pSeriePrestacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pInscricaoMunicipalTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCPFCNPJTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pRazaoSocialTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTipoLogradouroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pLogradouroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pNumeroEnderecoTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pComplementoEnderecoTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTipoBairroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pBairroTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCidadeTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCidadeTomadorDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCEPTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pEmailTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCodigoAtividade As String, ByRef pAliquotaAtividade As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTipoRecolhimento As String, ByRef pMunicipioPrestacao As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pMunicipioPrestacaoDescricao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pOperacao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTributacao As String, ByRef pValorPIS As Double, ByRef pValorCOFINS As Double, ByRef pValorINSS As Double, ByRef pValorIR As Double, ByRef pValorCSLL As Double, ByRef pAliquotaPIS As Double, ByRef pAliquotaCOFINS As Double, ByRef pAliquotaINSS As Double, ByRef pAliquotaIR As Double, ByRef pAliquotaCSLL As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricaoRPS As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDDDPrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTelefonePrestador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDDDTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTelefoneTomador As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pMotCancelamento As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCpfCnpjIntermediario As String, ByRef pDeducoes As Integer, ByRef pItens As Integer) As Integer
    Private Declare Function ObterDecucaoNFSeRPS Lib "lotenfse" (ByVal PosNotaConsulta As Integer, ByVal PosDeducaoNotaConsulta As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDeducaoPor As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTipoDeducao As String, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pCPFCNPJReferencia As String, ByRef pNumeroNFReferencia As Integer, ByRef pValorTotalReferencia As Double, ByRef pPercentualDeduzir As Double, ByRef pValorDeduzir As Double) As Integer
    ''' <summary>
    ''' Takes the note index and the item index, both zero-based, so the items of any returned note
    ''' can be read after the lookup has been sent.
    ''' </summary>
    Private Declare Function ObterItemServicoNFSeRPS Lib "lotenfse" (ByVal PosNotaConsulta As Integer, ByVal PosItemNotaConsulta As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDiscriminacaoServico As String, ByRef pQuantidade As Double, ByRef pValorUnitario As Double, ByRef pValorTotal As Double, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pTributavel As String) As Integer
    ''' <summary>
    ''' Reads one lookup error as code and text only, with no note reference.
    ''' </summary>
    Private Declare Function ObterErroConsultaNFSeRPS Lib "lotenfse" (ByVal ErroItem As Integer, ByRef pCodigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricao As String) As Integer
    ''' <summary>
    ''' Reads one lookup alert as code and text; fnBuscaNfse only logs these.
    ''' </summary>
    Private Declare Function ObterAlertaConsultaNFSeRPS Lib "lotenfse" (ByVal AlertaItem As Integer, ByRef pCodigo As Integer, <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.AnsiBStr)> ByRef pDescricao As String) As Integer

    ''' <summary>
    ''' Validates the URL, makes sure the XML folder exists, hands the folder to the library and
    ''' only then sets the endpoint and WSDL address. Both arguments must be non-Nothing, since Trim
    ''' is called on each and raises NullReferenceException on Nothing.
    ''' </summary>
    Public Sub New(p_url As String, p_CaminhoXML As String)
        Dim Retorno As Integer

        Try
            ' A blank or all-space URL is refused before the library is touched and before any
            ' folder is created.
            If p_url.Trim = "" Then
                Throw New Exception("Url vazia.")
            End If

            ' A blank path falls back to a fixed default folder; the parameter is ByVal, so the
            ' caller's own variable keeps its value.
            If p_CaminhoXML.Trim = "" Then
                p_CaminhoXML = "C:\Elroro\config\XmlNFSE\"
            End If

            ' CreateDirectory also makes any missing parent folders, so the folder exists before
            ' the library is told to write there.
            If System.IO.Directory.Exists(p_CaminhoXML) = False Then
                System.IO.Directory.CreateDirectory(p_CaminhoXML)
            End If

            ' A nonzero result stops construction before setURL runs, so the library is given no
            ' endpoint unless it accepted the folder.
            Retorno = setGravaArquivoXML(p_CaminhoXML)
            If Retorno <> 0 Then Throw New Exception(Retorno & " - " & ObterErroInterno(Retorno))

            ' Both arguments use the trimmed URL, so "  X  " becomes "X" and "X?wsdl".
            Call setURL(Trim(p_url), Trim(p_url) & "?wsdl")

        Catch ex As Exception
            ' Throw ex rethrows the same exception but restarts its stack trace here, so callers
            ' see this line rather than the original throw point.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Sends every RPS of the input as one lote and returns a RETORNO document with the lote
    ''' number, an echo of each input Seq with its RPS number, any errors and the processed notes.
    ''' It first asks for the last RPS number. It then maps each RPS and its items onto AdicionarRPS
    ''' and AdicionarItemServicoRPS, calls Enviar, and reads the results by index. Errors the
    ''' service reports come back in ListaErro with STATUS 00, while failed library calls throw.
    ''' </summary>
    Public Function fnEnviarLoteNFSE(p_EntradaXml As XDocument) As XDocument
        Dim Retorno As XDocument
        Dim Xml As String
        Dim Erro As Integer
        Dim Cidade As Integer
        Dim CPFCNPJ As String
        Dim InscricaoMunicipal As String
        Dim RazaoSocial As String
        Dim RazaoSocialPrestador As String
        Dim TipoRPS As String
        Dim NumLote As Integer
        Dim CodCNAE As String
        Dim CodRPS As Integer
        Dim SerieRps As String
        Dim DataEmissao As String
        Dim Situacao As String
        Dim SerieSubstituido As String
        Dim RpsSubstituido As Integer
        Dim NfseSubstituido As Integer
        Dim DataEmissaoNfseSubstituido As String
        Dim SeriePrestacao As String
        Dim CpfCnpjTomador As String
        Dim InscricaoMunicipalTomador As String
        Dim RazaoSocialTomador As String
        Dim Logradouro As String
        Dim Endereco As String
        Dim NumeroEndereco As String
        Dim ComplementoEndereco As String
        Dim Tipobairro As String
        Dim Bairro As String
        Dim CodigoCidadeSIAFI As Integer
        Dim Cidade_Tomador_Descricao As String
        Dim CEPTomador As String
        Dim EmailTomador As String
        Dim ValorAliquota As Double
        Dim Issretido As String
        Dim CodMunicipioTom As Integer
        Dim MunicipioPrestacao As String
        Dim Operacao As String
        Dim TipoTributacao As String
        Dim ValorPis As Double
        Dim ValorCofins As Double
        Dim ValorInss As Double
        Dim ValorIr As Double
        Dim ValorCsll As Double
        Dim AliquotaPis As Double
        Dim AliquotaCofins As Double
        Dim AliquotaInss As Double
        Dim AliquotaIr As Double
        Dim AliquotaCsll As Double
        Dim Motivo_Cancelamento As String
        Dim Cnpj_Intermediario As String
        Dim Descricao_RPS As String
        Dim TelefoneTomador_DDD As String
        Dim TelefoneTomador As String
        Dim TelefonePrestador_DDD As String
        Dim TelefonePrestador As String
        Dim DescricaoServico As String
        Dim QtdServico As Double
        Dim ValorUnitServico As Double
        Dim Tribut_Itens As String
        Dim NotasProcessadas As Integer
        Dim Sync As String
        Dim Erros As Integer
        Dim Alertas As Integer
        Dim CodVerificacao As String
        Dim TotalServico As Double
        Dim TotalDeducoes As Double
        Dim CodErro As Integer
        Dim Descricao_Retorno As String
        Dim InscricaoMunicipalPrestador As String
        Dim NumeroNFSE As Integer

        Dim IERemetente As String
        Dim DocAssinatura As String

        Dim NroRPS As Integer

        Dim DadosLoteRPS As String

        Try
            ' Runs before CriarLote, so if the sequence lookup still fails after its retries, the
            ' exception leaves here before anything has been added to a lote.
            NroRPS = fnConsultaSeqRps(p_EntradaXml) + 1
        Catch ex As Exception
            Throw ex
        End Try

        Try
            ' Prestador fields are read once, outside the RPS loop, so every RPS in the lote
            ' carries the same prestador inscrição and razão social.
            Cidade = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value)
            CPFCNPJ = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            InscricaoMunicipal = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            RazaoSocial = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<RazaoSocial>.Value
            RazaoSocialPrestador = RazaoSocial

            CodCNAE = p_EntradaXml.<ENTRADA>.<DADOS>.<Chaves>.<CodCNAE>.Value
            ' Pads the trimmed code with nine zeros and keeps the first nine characters: "620150"
            ' becomes "620150000000000" and then "620150000", while a code longer than nine
            ' characters is cut to its first nine.
            CodCNAE = CodCNAE.Trim + StrDup(9, "0")
            CodCNAE = CodCNAE.Substring(0, 9)

            ' The first two characters form the DDD, formatted to three digits, so a phone
            ' starting "11" gives "011"; non-digits there make CInt throw, and a phone shorter
            ' than three characters makes Substring throw.
            TelefonePrestador_DDD = Format(CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(0, 2)), "000")
            ' The number starts at index 3, so the character at index 2 belongs to neither part:
            ' "11 34567890" gives DDD "011" and number "34567890".
            TelefonePrestador = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(3)

            ' Same series value that fnConsultaSeqRps queries, so the sequence read before sending
            ' and the lote being sent refer to one series.
            SeriePrestacao = "99"

            ' Opens the lote for the whole input; everything added in the loop below goes into it
            ' until Enviar.
            Erro = CriarLote(Cidade, CPFCNPJ, RazaoSocial)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            ' With zero RPS elements the loop is skipped and Enviar still runs on the empty lote,
            ' returning whatever counts the library reports.
            Dim QtdRPS As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.Count
            ' Collects each RPS's Seq and number in input order, so the caller can match its own
            ' Seq values to RPS numbers in the response whatever the service returns.
            DadosLoteRPS = "<ListaNumRPS>"

            For I = 0 To QtdRPS - 1
                ' Type and series are fixed for every RPS sent; the three trailing spaces in "NF
                ' " are part of the value the library receives.
                TipoRPS = "RPS"
                SerieRPS = "NF   "
                ' Trimmed before CInt, so " 42 " gives 42; empty or non-numeric text throws and
                ' aborts the whole lote.
                CodRPS = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<IdentificacaoRps>.<Numero>.Value.Trim)
                ' Seq is copied as raw text; an input Seq holding < or & makes the XDocument.Parse
                ' at the end throw.
                DadosLoteRPS = DadosLoteRPS & "<RPS><Seq>" & p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<IdentificacaoRps>.<Seq>.Value & "</Seq>"
                DadosLoteRPS = DadosLoteRPS & "<NumeroRPS>" & CodRPS & "</NumeroRPS></RPS>"

                ' Only the date comes from the input. The time part is the current server time
                ' on the 24-hour clock.
                DataEmissao = NegGeral.fnFormataData(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<IdentificacaoRps>.<DataRPS>.Value) & " " & Format(Now, "HH:mm:ss")
                ' A trimmed status of "2" sends "C" and any other status, including empty, sends
                ' "N", so " 2 " gives "C" and "1" gives "N".
                Situacao = IIf(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<IdentificacaoRps>.<Status>.Value.ToString.Trim = "2", "C", "N")

                ' No substitution is sent: an empty series, zero numbers and a fixed placeholder
                ' date fill the substituted-RPS and substituted-NFSE slots of AdicionarRPS.
                SerieSubstituido = ""
                RpsSubstituido = 0
                NfseSubstituido = 0
                DataEmissaoNfseSubstituido = "01/01/1900"

                ' A missing RazaoSocial element yields Nothing, and the .Trim test below then
                ' throws NullReferenceException; only present but blank text turns into
                ' "Consumidor".
                RazaoSocialTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<RazaoSocial>.Value

                If RazaoSocialTomador.Trim = "" Then
                    RazaoSocialTomador = "Consumidor"
                End If

                InscricaoMunicipalTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<IdentificacaoTomador>.<InscricaoMunicipal>.Value

                ' Or evaluates both sides even when the first is already true; "123" (length 3)
                ' and " isento " both become empty, while "12345" passes unchanged.
                If InscricaoMunicipalTomador.Length < 5 Or InscricaoMunicipalTomador.Trim.ToUpper = "ISENTO" Then
                    InscricaoMunicipalTomador = ""
                End If

                ' The branch depends on whether a Cpf element exists, not on its content, so an
                ' empty Cpf element still takes this branch and, with Val of empty text being 0,
                ' sends the placeholder.
                If p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cpf>.Value IsNot Nothing Then
                    CpfCnpjTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cpf>.Value
                    ' Val reads the leading number, so zero or non-numeric text becomes the
                    ' eleven-sevens placeholder; otherwise the value is padded to eleven digits,
                    ' "1234567890" giving "01234567890".
                    If Val(CpfCnpjTomador) = 0 Then
                        CpfCnpjTomador = "77777777777"
                    Else
                        CpfCnpjTomador = Format(Val(CpfCnpjTomador), "00000000000")
                    End If
                Else
                    ' Pads to fourteen digits, "1234567000189" giving "01234567000189", but a zero
                    ' value falls back to the same eleven-digit placeholder as the Cpf branch.
                    CpfCnpjTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<IdentificacaoTomador>.<CpfCnpj>.<Cnpj>.Value
                    If Val(CpfCnpjTomador) = 0 Then
                        CpfCnpjTomador = "77777777777"
                    Else
                        CpfCnpjTomador = Format(Val(CpfCnpjTomador), "00000000000000")
                    End If
                End If

                ' This value is sent as the logradouro type, not the street: any non-blank street
                ' text gives "RUA" and blank text gives "-", while the street itself is read again
                ' into Endereco below. The Visual Basic Trim function treats Nothing as empty, so
                ' a missing element also yields "-".
                Logradouro = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Endereco>.Value
                If Trim(Logradouro) = "" Then
                    Logradouro = "-"
                Else
                    Logradouro = "RUA"
                End If

                ' Same element as above, kept as text; blank becomes "-" like the other optional
                ' address parts.
                Endereco = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Endereco>.Value
                If Trim(Endereco) = "" Then
                    Endereco = "-"
                End If

                ' The optional texts below get "-" when blank or missing, so the library receives
                ' non-empty text for each of them.
                NumeroEndereco = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Numero>.Value

                If Trim(NumeroEndereco) = "" Then
                    NumeroEndereco = "-"
                End If

                ComplementoEndereco = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Complemento>.Value

                If Trim(ComplementoEndereco) = "" Then
                    ComplementoEndereco = "-"
                End If

                ' Tipobairro starts as "Bairro", and both values turn into "-" together only when
                ' the neighbourhood text is blank.
                Bairro = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Bairro>.Value
                Tipobairro = "Bairro"

                If Trim(Bairro) = "" Then
                    Tipobairro = "-"
                    Bairro = "-"
                End If

                ' CInt throws on empty or non-numeric text; the code then goes to the library as
                ' an Integer.
                CodigoCidadeSIAFI = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<CodSIAFI>.Value)
                ' The city code goes to the library as a number, so a zero code stays 0 instead of
                ' the dash the texts get.
                If Val(CodigoCidadeSIAFI) = 0 Then
                    CodigoCidadeSIAFI = 0
                End If
                ' The city name is handled apart from its code, so a blank name becomes "-" even
                ' when the code is valid.
                Cidade_Tomador_Descricao = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Cidade>.Value
                If Trim(Cidade_Tomador_Descricao) = "" Then
                    Cidade_Tomador_Descricao = "-"
                End If

                ' Val gives 0 for blank or non-numeric text, which becomes eight zeros; a nonzero
                ' value keeps the original text as typed, so "01310-100" is sent with its dash.
                CEPTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Cep>.Value
                If Val(CEPTomador) = 0 Then
                    CEPTomador = "00000000"
                End If
                EmailTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Contato>.<Email>.Value

                If Trim(EmailTomador) = "" Then
                    EmailTomador = "-"
                End If

                ' CDbl parses with the current culture, so "2.5" and "2,5" can yield different
                ' numbers depending on the machine's regional settings.
                ValorAliquota = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<Aliquota>.Value)
                ' IssRetido 2 sends "A" as TipoRecolhimento and every other number, such as 1,
                ' sends "R"; non-numeric text makes CDbl throw.
                Issretido = IIf(CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<IssRetido>.Value) = 2, "A", "R")

                ' The place of service is taken from the tomador's address: its CodSIAFI becomes
                ' MunicipioPrestacao and its Cidade text the description, repeating values already
                ' sent for the tomador.
                CodMunicipioTom = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<CodSIAFI>.Value)
                MunicipioPrestacao = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Endereco>.<Cidade>.Value
                ' The operation code is the same for every RPS.
                Operacao = "B"
                ' Reads the aliquota element again rather than reusing ValorAliquota; any rate
                ' above zero sends "T" and zero or below sends "C", so "0" gives "C" and "2" gives
                ' "T".
                If CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<Aliquota>.Value) > 0 Then
                    TipoTributacao = "T"
                Else
                    TipoTributacao = "C"
                End If

                ' The PIS, COFINS, INSS, IR and CSLL values and rates pass through unchanged after
                ' CDbl; no value is derived from a rate here.
                ValorPis = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<ValorPis>.Value)
                ValorCofins = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<ValorCofins>.Value)
                ValorInss = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<ValorInss>.Value)
                ValorIr = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<ValorIr>.Value)
                ValorCsll = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<ValorCsll>.Value)
                AliquotaPis = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<AliquotaPis>.Value)
                AliquotaCofins = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<AliquotaCofins>.Value)
                AliquotaInss = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<AliquotaInss>.Value)
                AliquotaIr = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<AliquotaIr>.Value)
                AliquotaCsll = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<Valores>.<AliquotaCsll>.Value)
                ' Descricao_RPS goes out empty for every RPS.
                Descricao_RPS = ""
                ' Unlike the prestador phone, the tomador DDD is the first three characters and
                ' the number starts right after them: "011987654321" gives "011" and "987654321".
                ' A phone under three characters makes Substring throw.
                TelefoneTomador_DDD = Format(CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(0, 3)), "000")
                TelefoneTomador = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<TomadorServico>.<Contato>.<Telefone>.Value.ToString.Substring(3)
                ' Sent empty for every RPS, including those whose status turned into "C".
                Motivo_Cancelamento = ""
                Cnpj_Intermediario = ""
                ' Zero items means the RPS is added with no service lines.
                Dim QtdItens As Integer = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<ListaItens>.<Item>.Count

                ' Arguments line up by position with the Declare: Logradouro fills
                ' TipoLogradouroTomador, Endereco fills LogradouroTomador, CodCNAE fills
                ' CodigoAtividade, Issretido fills TipoRecolhimento and the tomador city name
                ' fills MunicipioPrestacaoDescricao.
                Erro = AdicionarRPS(InscricaoMunicipal, RazaoSocialPrestador, TipoRPS, SerieRPS, CodRPS, DataEmissao, Situacao, SerieSubstituido, RpsSubstituido, NfseSubstituido, DataEmissaoNfseSubstituido, SeriePrestacao, InscricaoMunicipalTomador, CpfCnpjTomador, RazaoSocialTomador, Logradouro, Endereco, NumeroEndereco, ComplementoEndereco, Tipobairro, Bairro, CodigoCidadeSIAFI, Cidade_Tomador_Descricao, CEPTomador, EmailTomador, CodCNAE, ValorAliquota, Issretido, CodMunicipioTom, MunicipioPrestacao, Operacao, TipoTributacao, ValorPis, ValorCofins, ValorInss, ValorIr, ValorCsll, AliquotaPis, AliquotaCofins, AliquotaInss, AliquotaIr, AliquotaCsll, Descricao_RPS, TelefonePrestador_DDD, TelefonePrestador, TelefoneTomador_DDD, TelefoneTomador, Motivo_Cancelamento, Cnpj_Intermediario)
                ' Any rejection here leaves the method before Enviar, so RPS already added earlier
                ' in this loop are not sent either.
                If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                ' Items follow their own RPS; X is zero-based within that RPS's ListaItens.
                For X = 0 To QtdItens - 1
                    DescricaoServico = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<ListaItens>.<Item>.ElementAtOrDefault(X).<Discriminacao>.Value
                    ' Qtd and ValorUnit go through CDbl under the same culture rules as the
                    ' aliquota; the line total is not computed here.
                    QtdServico = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<ListaItens>.<Item>.ElementAtOrDefault(X).<Qtd>.Value)
                    ValorUnitServico = CDbl(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaRPS>.<RPS>.ElementAtOrDefault(I).<Servico>.<ListaItens>.<Item>.ElementAtOrDefault(X).<ValorUnit>.Value)
                    Tribut_Itens = "S"


                    Erro = AdicionarItemServicoRPS(DescricaoServico, QtdServico, ValorUnitServico, Tribut_Itens)
                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                Next X
            Next

            ' Closes the Seq echo, which goes into the response even when the service rejects
            ' every RPS.
            DadosLoteRPS = DadosLoteRPS & "</ListaNumRPS>"

            ' Sync goes into Enviar's first slot, DocAssinatura, while IERemetente and
            ' DocAssinatura are emptied to receive the Assincrono and Sucesso outputs.
            Sync = "S"
            IERemetente = ""
            DocAssinatura = ""
            ' Positional mapping: Sync fills DocAssinatura, IERemetente receives Assincrono and
            ' DocAssinatura receives Sucesso; NumLote, NotasProcessadas, the two totals, Erros and
            ' Alertas come back by reference.
            Erro = Enviar(Sync, IERemetente, DocAssinatura, NumLote, NotasProcessadas, TotalServico, TotalDeducoes, Erros, Alertas)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            ' Tests the Assincrono output now held in IERemetente: "S" logs the lote without a
            ' note count, anything else logs the synchronous form with NotasProcessadas.
            If IERemetente = "S" Then

                NegGeral.Grava_Log("Lote RPS Enviado (Tipo SL): Cidade: " & Cidade & " - Lote Gerado : " & NumLote & "  Erros : " & Erros & "  Alertas : " & Alertas & " - Processamento Assincrono.", "", "fnEnviarLoteNFSE", False)
            Else
                NegGeral.Grava_Log("Lote RPS Enviado (Tipo SL): Cidade: " & Cidade & " - Lote Gerado : " & NumLote & "  Notas Processadas : " & NotasProcessadas & " Erros : " & Erros & " Alertas : " & Alertas & " - Processamento Sincrono.", "", "fnEnviarLoteNFSE", False)
            End If

            ' The response is built by plain concatenation, so values go in unescaped and numbers
            ' take the current culture's format.
            Xml = "<RETORNO>"
            Xml = Xml & "<DADOS>"
            Xml = Xml & "<NumeroLote>" & NumLote & "</NumeroLote>"
            ' The lote header's CodVerificacao carries the lote number, not a verification code
            ' from the service.
            Xml = Xml & "<CodVerificacao>" & NumLote & "</CodVerificacao>"
            ' Two reads of Now give dd/MM/yyyy, a literal T, then HH:mm:ss on the 24-hour clock.
            Xml = Xml & "<DataRecebimento>" & Format(Now, "dd/MM/yyyy") & "T" & Format(Now, "HH:mm:ss") & "</DataRecebimento>"
            Xml = Xml & DadosLoteRPS

            ' ListaErro appears only when the service reports errors, and the response still says
            ' STATUS 00.
            If Erros > 0 Then
                Xml = Xml & "<ListaErro>"
                For X = 0 To Erros - 1 Step 1
                    Descricao_Retorno = ""
                    InscricaoMunicipalPrestador = ""
                    SerieRPS = ""
                    DataEmissao = ""
                    RazaoSocialPrestador = ""

                    ' An entry the library fails to return is skipped; each successful read
                    ' overwrites CodRPS, so the log names the RPS the error concerns.
                    If ObterErroLote(X, CodErro, Descricao_Retorno, InscricaoMunicipalPrestador, SerieRPS, CodRPS, DataEmissao, RazaoSocialPrestador) = 0 Then
                        Xml = Xml & "<Erro>"
                        Xml = Xml & "<Codigo>" & CodErro & "</Codigo>"
                        Xml = Xml & "<Mensagem>" & Descricao_Retorno & "</Mensagem>"
                        Xml = Xml & "</Erro>"
                        NegGeral.Grava_Log("Erro no envio de lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Erro = " & CodErro & " Descricao " & Descricao_Retorno, "", "fnEnviarLoteNFSE", True)
                    End If
                Next
                Xml = Xml & "</ListaErro>"
            End If

            ' Alerts are only logged, never written to the response.
            If Alertas > 0 Then
                For X = 0 To Alertas - 1 Step 1
                    Descricao_Retorno = ""
                    InscricaoMunicipalPrestador = ""
                    SerieRPS = ""
                    DataEmissao = ""
                    RazaoSocialPrestador = ""

                    Erro = ObterAlertaLote(X, CodErro, Descricao_Retorno, InscricaoMunicipalPrestador, SerieRPS, CodRPS, DataEmissao, RazaoSocialPrestador)
                    If Erro = 0 Then
                        NegGeral.Grava_Log("Alerta no envio de lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Alerta =" & CodErro & " Descricao " & Descricao_Retorno, "", "fnEnviarLoteNFSE", False)
                    End If

                Next
            End If

            ' Descricao_Retorno is cleared and no call fills it, so each Descricao element is
            ' empty. The NFSE element is appended even when ObterNotaRetorno fails, with the
            ' cleared strings left empty and NumeroNFSE and CodRPS keeping their last values.
            If NotasProcessadas > 0 Then
                Xml = Xml & "<ListaNFSE>"
                For X = 0 To NotasProcessadas - 1 Step 1
                    Descricao_Retorno = ""
                    InscricaoMunicipalPrestador = ""
                    SerieRPS = ""
                    DataEmissao = ""
                    RazaoSocialPrestador = ""
                    CodVerificacao = ""

                    If ObterNotaRetorno(X, InscricaoMunicipalPrestador, NumeroNFSE, CodVerificacao, RazaoSocialPrestador, SerieRPS, CodRPS, DataEmissao) = 0 Then
                        NegGeral.Grava_Log("RPS's Processados (Tipo SL): RPS Processado " & CodRPS & " - Data Emissao =" & DataEmissao & " NFE Gerada " & NumeroNFSE, "", "fnEnviarLoteNFSE", False)
                    End If

                    Xml = Xml & "<NFSE>"
                    Xml = Xml & "<Descricao>" & Descricao_Retorno & "</Descricao>"
                    Xml = Xml & "<IdentificacaoNFSE>"
                    Xml = Xml & "<Numero>" & NumeroNFSE & "</Numero>"
                    ' DataNFSE holds the DataEmissaoRPS output of ObterNotaRetorno.
                    Xml = Xml & "<DataNFSE>" & DataEmissao & "</DataNFSE>"
                    Xml = Xml & "<NumeroLote>" & NumLote & "</NumeroLote>"
                    Xml = Xml & "<CodVerificacao>" & CodVerificacao & "</CodVerificacao>"
                    Xml = Xml & "</IdentificacaoNFSE>"
                    ' Element names such as IndentificacaoRPS and IndentificaoPrestador differ
                    ' from the input's spelling; keep them exactly as written, since a renamed
                    ' element is a different element to any XML reader.
                    Xml = Xml & "<IndentificacaoRPS>"
                    Xml = Xml & "<Numero>" & CodRPS & "</Numero>"
                    Xml = Xml & "<Serie>" & SerieRPS & "</Serie>"
                    Xml = Xml & "</IndentificacaoRPS>"
                    Xml = Xml & "<PrestadorServico>"
                    Xml = Xml & "<RazaoSocial>" & RazaoSocialPrestador & "</RazaoSocial>"
                    Xml = Xml & "<IndentificaoPrestador>"
                    Xml = Xml & "<InscricaoMunicipal>" & InscricaoMunicipalPrestador & "</InscricaoMunicipal>"
                    Xml = Xml & "</IndentificaoPrestador>"
                    Xml = Xml & "</PrestadorServico>"
                    Xml = Xml & "</NFSE>"
                Next
                Xml = Xml & "</ListaNFSE>"
            End If

            Xml = Xml & "</DADOS>"
            ' STATUS and MENSAGEM are constant here; failures show only as exceptions or as
            ' entries in ListaErro.
            Xml = Xml & "<STATUS>00</STATUS>"
            Xml = Xml & "<MENSAGEM>Ok</MENSAGEM>"
            Xml = Xml & "</RETORNO>"

            ' Parse re-reads the concatenated text; a value holding < or & from the input or the
            ' service makes it throw XmlException, which propagates to the caller.
            Retorno = XDocument.Parse(Xml)

            Return Retorno
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Reads back a lote already sent, identified by the prestador's city and CNPJ plus
    ''' Chaves/NumLote, and returns its errors and notes in a RETORNO layout close to
    ''' fnEnviarLoteNFSE's, without the lote header or the Seq echo. Alerts are only logged. Unlike
    ''' the send path, a failed read of any note throws.
    ''' </summary>
    Public Function fnBuscaLoteNFSE(p_EntradaXml As XDocument) As XDocument
        Dim Retorno As XDocument
        Dim Xml As String
        Dim Erro As Integer = 0
        Dim Cidade As Integer = 0
        Dim CPFCNPJ As String = ""
        Dim InscricaoMunicipal As String = ""
        Dim RazaoSocial As String = ""
        Dim Serie As String = ""
        Dim NumLote As Integer = 0
        Dim NotasProcessadas As Integer = 0
        Dim ValidacaoOK As String = ""
        Dim ValorTotalServicos As Double = 0
        Dim ValorTotalDeducoes As Double = 0

        Dim Mensagem As String = ""
        Dim CodigoMsg As Integer = 0
        Dim CodErro As Integer = 0
        Dim CodAlerta As Integer = 0
        Dim CodRPS As Integer = 0
        Dim SerieRPS As String = ""
        Dim NumeroNFSE As Integer = 0
        Dim CodVerificacao As String = ""
        Dim DataEmissao As String = ""
        Dim DataEmissaoRps As String = ""
        Dim TipoLogradouroTomador As String = ""
        Dim Aliquota As Double = 0
        Dim ValorDeduzir As Double = 0
        Dim Itens_ValorTotal As Double = 0

        Try
            Cidade = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value)
            CPFCNPJ = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            ' CInt throws on empty or non-numeric text before the library is called.
            NumLote = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<Chaves>.<NumLote>.Value)

            ' Outputs bind by position: ValidacaoOK receives Sucesso, DataEmissaoRps receives
            ' DataEnvioLote, Serie receives TempoProcessamento, and CodAlerta and CodErro receive
            ' the Alertas and Erros counts, so these two hold counts, not codes.
            Erro = ConsultarLote(Cidade, CPFCNPJ, NumLote, ValidacaoOK, DataEmissaoRps, NotasProcessadas, Serie, ValorTotalServicos, ValorTotalDeducoes, CodAlerta, CodErro)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            Xml = "<RETORNO>"
            Xml = Xml & "<DADOS>"

            ' Log entries reuse the send path's wording and the "fnEnviarLoteNFSE" source name, so
            ' in the log they read as send errors.
            If CodErro > 0 Then
                Xml = Xml & "<ListaErro>"
                For X = 0 To CodErro - 1 Step 1
                    Mensagem = ""
                    InscricaoMunicipal = ""
                    SerieRPS = ""
                    DataEmissao = ""
                    RazaoSocial = ""

                    If ObterErroLote(X, CodigoMsg, Mensagem, InscricaoMunicipal, SerieRPS, CodRPS, DataEmissao, RazaoSocial) = 0 Then
                        Xml = Xml & "<Erro>"
                        Xml = Xml & "<Codigo>" & CodigoMsg & "</Codigo>"
                        Xml = Xml & "<Mensagem>" & Mensagem & "</Mensagem>"
                        Xml = Xml & "</Erro>"
                        NegGeral.Grava_Log("Erro no envio de lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Erro = " & CodigoMsg & " Descricao " & Mensagem, "", "fnEnviarLoteNFSE", True)
                    End If
                Next
                Xml = Xml & "</ListaErro>"
            End If

            ' Alerts are only logged; Mensagem keeps the text of the last alert read.
            If CodAlerta > 0 Then
                For X = 0 To CodAlerta - 1 Step 1
                    Mensagem = ""
                    InscricaoMunicipal = ""
                    SerieRPS = ""
                    DataEmissao = ""
                    RazaoSocial = ""

                    Erro = ObterAlertaLote(X, CodigoMsg, Mensagem, InscricaoMunicipal, SerieRPS, CodRPS, DataEmissao, RazaoSocial)
                    If Erro = 0 Then
                        NegGeral.Grava_Log("Alerta no envio de lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Alerta =" & CodigoMsg & " Descricao " & Mensagem, "", "fnEnviarLoteNFSE", False)
                    End If
                Next
            End If

            ' Each note is read by zero-based index below NotasProcessadas; TipoLogradouroTomador
            ' receives TipoRecolhimento, and the deduction value, total and aliquota are read but
            ' not written out.
            If NotasProcessadas > 0 Then
                Xml = Xml & "<ListaNFSE>"
                For X = 0 To NotasProcessadas - 1 Step 1
                    Erro = ObterNotaDoConsultarLote(X, InscricaoMunicipal, NumeroNFSE, CodVerificacao, SerieRPS, CodRPS, DataEmissao, RazaoSocial, TipoLogradouroTomador, ValorDeduzir, Itens_ValorTotal, Aliquota)
                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

                    Xml = Xml & "<NFSE>"
                    ' Mensagem holds whatever the last error or alert read left, or empty text
                    ' when neither loop ran, and that same text repeats in every NFSE.
                    Xml = Xml & "<Descricao>" & Mensagem & "</Descricao>"
                    ' Unlike the send response, CodVerificacao comes before DataNFSE here and
                    ' there is no NumeroLote inside this element.
                    Xml = Xml & "<IndentificacaoNFSE>"
                    Xml = Xml & "<Numero>" & NumeroNFSE & "</Numero>"
                    Xml = Xml & "<CodVerificacao>" & CodVerificacao & "</CodVerificacao>"
                    Xml = Xml & "<DataNFSE>" & DataEmissao & "</DataNFSE>"
                    Xml = Xml & "</IndentificacaoNFSE>"
                    Xml = Xml & "<IndentificacaoRPS>"
                    Xml = Xml & "<Numero>" & CodRPS & "</Numero>"
                    Xml = Xml & "<Serie>" & SerieRPS & "</Serie>"
                    Xml = Xml & "</IndentificacaoRPS>"
                    Xml = Xml & "<PrestadorServico>"
                    Xml = Xml & "<RazaoSocial>" & RazaoSocial & "</RazaoSocial>"
                    Xml = Xml & "<IndentificaoPrestador>"
                    Xml = Xml & "<InscricaoMunicipal>" & InscricaoMunicipal & "</InscricaoMunicipal>"
                    Xml = Xml & "</IndentificaoPrestador>"
                    Xml = Xml & "</PrestadorServico>"
                    Xml = Xml & "</NFSE>"
                Next
                Xml = Xml & "</ListaNFSE>"
            End If

            Xml = Xml & "</DADOS>"
            Xml = Xml & "<STATUS>00</STATUS>"
            Xml = Xml & "<MENSAGEM>Ok</MENSAGEM>"
            Xml = Xml & "</RETORNO>"

            Retorno = XDocument.Parse(Xml)

            Return Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up specific notes by number and verification code, sent as one lookup lote, and
    ''' returns every field the library reports for each note along with its service items and the
    ''' errors; alerts are only logged. The input's prestador inscrição is used for every note in
    ''' the request and is then overwritten by each returned note.
    ''' </summary>
    Public Function fnBuscaNfse(p_EntradaXml As XDocument) As XDocument
        Dim Retorno As XDocument
        Dim Xml As String
        Dim Erro As Integer
        Dim Cidade As Integer
        Dim CPFCNPJ As String
        Dim InscricaoMunicipal As String = ""
        Dim RazaoSocial As String
        Dim TipoRPS As String = ""
        Dim NumLote As Integer = 0
        Dim R As Integer

        Dim NumeroNFSE As Integer = 0
        Dim CodVerificacao As String = ""
        Dim DataEmissao As String = ""
        Dim Assinatura As String = ""
        Dim CodRPS As Integer = 0
        Dim SerieRPS As String = ""
        Dim TipoRPS_retorno As String = ""
        Dim SituacaoRPS As String = ""
        Dim DataEMissaoRPS As String = ""
        Dim SerieRPSSubstituido As String = ""
        Dim RPSSubstituido As Integer = 0
        Dim NFSESubstituido As Integer = 0
        Dim DataEmissaoNFSESubstitiuido As String = ""
        Dim InscricaoMunicipal_Tomador As String = ""
        Dim CPFCNPJTomador As String = ""
        Dim RazaoSocialTomador As String = ""
        Dim TipoLogradouroTomador As String = ""
        Dim LogradouroTomador As String = ""
        Dim NumeroEnderecoTomador As String = ""
        Dim ComplementoEnderecoTomador As String = ""
        Dim TipoBairroTomador As String = ""
        Dim BairroTomador As String = ""
        Dim CodigoCidadeTomador As String = ""
        Dim Cidade_Tomador_Descricao As String = ""
        Dim CEPTomador As String = ""
        Dim EmailTomador As String = ""
        Dim CodServico As String = ""
        Dim Aliquota As Double
        Dim TipoRecolhimento As String = ""
        Dim MunicipioPrestacao As Integer = 0
        Dim MunicipioPrestacao_Desc As String = ""
        Dim Operacao As String = ""
        Dim Tributacao As String = ""
        Dim ValorPis As Double = 0
        Dim ValorCofins As Double = 0
        Dim ValorInss As Double = 0
        Dim ValorIr As Double = 0
        Dim ValorCsll As Double = 0
        Dim AliquotaPis As Double = 0
        Dim AliquotaCofins As Double = 0
        Dim AliquotaInss As Double = 0
        Dim AliquotaIr As Double = 0
        Dim AliquotaCsll As Double = 0
        Dim Descricao_RPS As String = ""
        Dim TelefonePrestador_DDD As String = ""
        Dim TelefonePrestador As String = ""
        Dim TelefoneTomador_DDD As String = ""
        Dim TelefoneTomador As String = ""
        Dim Msg_Cancel As String = ""
        Dim Cnpj_Intermediario As String = ""
        Dim Deducoes As Integer = 0
        Dim Itens As Integer = 0
        Dim X As Integer = 0
        Dim Itens_Descricao As String = ""
        Dim Itens_Qtd As Double = 0
        Dim Itens_ValorUnitario As Double = 0
        Dim Itens_ValorTotal As Double = 0
        Dim Itens_Tribut As String = ""
        Dim RazaoSocialPrestador As String = ""
        Dim Sucesso As String = ""
        Dim TotalNFSE As Integer
        Dim TotalErros As Integer
        Dim TotalAlertas As Integer
        Dim CodErro As Integer
        Dim Descricao_Retorno As String = ""

        Try

            Cidade = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value)
            CPFCNPJ = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            InscricaoMunicipal = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            RazaoSocial = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<RazaoSocial>.Value

            ' "99" is only the starting value: TipoRPS sits in the pSeriePrestacao slot of
            ' ObterNotaRetornoNFSeRPS, and what it holds after that call is written out as
            ' SeriePrestacao.
            TipoRPS = "99"
            ' Passed as pDocAssinatura, so the lookup is sent with an empty string in that slot.
            Dim ErroRemessa As String = ""

            Erro = CriarLoteConsultaNFSeRPS(Cidade, CPFCNPJ, RazaoSocial)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            ' Each NFSE needs a numeric NumeroNFSE; CInt throws otherwise, before anything is
            ' sent.
            For I = 0 To p_EntradaXml.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.Count - 1
                NumeroNFSE = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.ElementAtOrDefault(I).<NumeroNFSE>.Value)
                CodVerificacao = p_EntradaXml.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.ElementAtOrDefault(I).<CodVerificacao>.Value

                ' Every note is added with the prestador inscrição from the input, not a value of
                ' its own.
                Erro = AdicionarNFSeConsultaNFSeRPS(InscricaoMunicipal, NumeroNFSE, CodVerificacao)
                If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
            Next

            ' TotalNFSE, TotalErros and TotalAlertas come back by reference and bound the three
            ' read loops below.
            Erro = EnviarConsultaNFSeRPS(ErroRemessa, Sucesso, TotalNFSE, TotalErros, TotalAlertas)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            Xml = "<RETORNO>"
            Xml = Xml & "<DADOS>"


            ' R is the zero-based note index shared with the item reads; <NFSE> is appended before
            ' the read, but a failed read throws, so the partial text is dropped.
            If TotalNFSE > 0 Then
                Xml = Xml & "<ListaNFSE>"

                For R = 0 To TotalNFSE - 1 Step 1
                    Xml = Xml & "<NFSE>"
                    ' Same positional rule as AdicionarRPS: InscricaoMunicipal is overwritten with
                    ' the returned note's prestador, TipoRPS receives pSeriePrestacao, and
                    ' CodigoCidadeTomador comes back as a String.
                    Erro = ObterNotaRetornoNFSeRPS(R, NumeroNFSE, DataEmissao, NumLote, CodVerificacao, Assinatura, InscricaoMunicipal, RazaoSocialPrestador, TipoRPS_retorno, SerieRPS, CodRPS, DataEMissaoRPS, SituacaoRPS, SerieRPSSubstituido, RPSSubstituido, NFSESubstituido, DataEmissaoNFSESubstitiuido, TipoRPS, InscricaoMunicipal_Tomador, CPFCNPJTomador, RazaoSocialTomador, TipoLogradouroTomador, LogradouroTomador, NumeroEnderecoTomador, ComplementoEnderecoTomador, TipoBairroTomador, BairroTomador, CodigoCidadeTomador, Cidade_Tomador_Descricao, CEPTomador, EmailTomador, CodServico, Aliquota, TipoRecolhimento, MunicipioPrestacao, MunicipioPrestacao_Desc, Operacao, Tributacao, ValorPis, ValorCofins, ValorInss, ValorIr, ValorCsll, AliquotaPis, AliquotaCofins, AliquotaInss, AliquotaIr, AliquotaCsll, Descricao_RPS, TelefonePrestador_DDD, TelefonePrestador, TelefoneTomador_DDD, TelefoneTomador, Msg_Cancel, Cnpj_Intermediario, Deducoes, Itens)

                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                    Xml = Xml & "<SeriePrestacao>" & TipoRPS & "</SeriePrestacao>"
                    Xml = Xml & "<IdentificacaoNFSE>"
                    Xml = Xml & "<Numero>" & NumeroNFSE & "</Numero>"
                    Xml = Xml & "<DataNFSE>" & DataEmissao & "</DataNFSE>"
                    Xml = Xml & "<NumeroLote>" & NumLote & "</NumeroLote>"
                    Xml = Xml & "<CodVerificacao>" & CodVerificacao & "</CodVerificacao>"
                    Xml = Xml & "<Assinatura>" & Assinatura & "</Assinatura>"
                    Xml = Xml & "</IdentificacaoNFSE>"
                    Xml = Xml & "<NFSESubstituida>"
                    Xml = Xml & "<Numero>" & NFSESubstituido & "</Numero>"
                    Xml = Xml & "<DataNFSE>" & DataEmissaoNFSESubstitiuido & "</DataNFSE>"
                    Xml = Xml & "</NFSESubstituida>"
                    Xml = Xml & "<IdentificacaoRPS>"
                    Xml = Xml & "<Tipo>" & TipoRPS_retorno & "</Tipo>"
                    Xml = Xml & "<Serie>" & SerieRPS & "</Serie>"
                    Xml = Xml & "<Numero>" & CodRPS & "</Numero>"
                    Xml = Xml & "<DataRPS>" & DataEMissaoRPS & "</DataRPS>"
                    Xml = Xml & "<Status>" & SituacaoRPS & "</Status>"
                    Xml = Xml & "</IdentificacaoRPS>"
                    Xml = Xml & "<RPSSubstituido>"
                    Xml = Xml & "<Serie>" & SerieRPSSubstituido & "</Serie>"
                    Xml = Xml & "<Numero>" & RPSSubstituido & "</Numero>"
                    Xml = Xml & "</RPSSubstituido>"
                    Xml = Xml & "<PrestadorServico>"
                    Xml = Xml & "<RazSocial>" & RazaoSocialPrestador & "</RazSocial>"
                    Xml = Xml & "<IdentificacaoPrestador>"
                    Xml = Xml & "<InscricaoMunicipal>" & InscricaoMunicipal & "</InscricaoMunicipal>"
                    Xml = Xml & "</IdentificacaoPrestador>"
                    Xml = Xml & "<Contato>"
                    ' DDD and number are joined without a separator, so "011" and "987654321" give
                    ' "011987654321".
                    Xml = Xml & "<Telefone>" & TelefonePrestador_DDD & TelefonePrestador & "</Telefone>"
                    Xml = Xml & "</Contato>"
                    Xml = Xml & "</PrestadorServico>"
                    Xml = Xml & "<TomadorServico>"
                    Xml = Xml & "<RazSocial>" & RazaoSocialTomador & "</RazSocial>"
                    Xml = Xml & "<IdentificacaoTomador>"
                    Xml = Xml & "<CpfCnpj>"
                    ' Chooses the element by trimmed length: an eleven-digit value such as the
                    ' sevens placeholder gives Cpf, fourteen digits give Cnpj, and anything under
                    ' fourteen counts as Cpf.
                    If CPFCNPJTomador.Trim.Length < 14 Then
                        Xml = Xml & "<Cpf>" & CPFCNPJTomador & "</Cpf>"
                    Else
                        Xml = Xml & "<Cnpj>" & CPFCNPJTomador & "</Cnpj>"
                    End If
                    Xml = Xml & "</CpfCnpj>"
                    Xml = Xml & "<InscricaoMunicipal>" & InscricaoMunicipal_Tomador & "</InscricaoMunicipal>"
                    Xml = Xml & "</IdentificacaoTomador>"
                    Xml = Xml & "<Endereco>"
                    Xml = Xml & "<Endereco>" & LogradouroTomador & "</Endereco>"
                    Xml = Xml & "<Numero>" & NumeroEnderecoTomador & "</Numero>"
                    Xml = Xml & "<Complemento>" & ComplementoEnderecoTomador & "</Complemento>"
                    Xml = Xml & "<Bairro>" & BairroTomador & "</Bairro>"
                    Xml = Xml & "<CodSIAFI>" & CodigoCidadeTomador & "</CodSIAFI>"
                    Xml = Xml & "<Cidade>" & Cidade_Tomador_Descricao & "</Cidade>"
                    Xml = Xml & "<Cep>" & CEPTomador & "</Cep>"
                    Xml = Xml & "</Endereco>"
                    Xml = Xml & "<Contato>"
                    Xml = Xml & "<Email>" & EmailTomador & "</Email>"
                    ' Joined the same way as the prestador phone, which is the shape
                    ' fnEnviarLoteNFSE splits again at its first three characters for the tomador.
                    Xml = Xml & "<Telefone>" & TelefoneTomador_DDD & TelefoneTomador & "</Telefone>"
                    Xml = Xml & "</Contato>"
                    Xml = Xml & "</TomadorServico>"
                    ' CodServico comes from the pCodigoAtividade slot.
                    Xml = Xml & "<CodigoTributacaoMunicipio>" & CodServico & "</CodigoTributacaoMunicipio>"
                    Xml = Xml & "<Servico>"
                    Xml = Xml & "<MunicipioPrestacaoSIAFI>" & MunicipioPrestacao & "</MunicipioPrestacaoSIAFI>"
                    Xml = Xml & "<MunicipioPrestacao>" & MunicipioPrestacao_Desc & "</MunicipioPrestacao>"
                    Xml = Xml & "<TipoRecolhimento>" & TipoRecolhimento & "</TipoRecolhimento>"
                    Xml = Xml & "<Operacao>" & Operacao & "</Operacao>"
                    Xml = Xml & "<Tributacao>" & Tributacao & "</Tributacao>"
                    Xml = Xml & "<DescricaoRps>" & Descricao_RPS & "</DescricaoRps>"
                    Xml = Xml & "<MotCancelamento>" & Msg_Cancel & "</MotCancelamento>"
                    Xml = Xml & "<CpfCNPJIntermediario>" & Cnpj_Intermediario & "</CpfCNPJIntermediario>"
                    ' Only the count is written; no deduction details are read here.
                    Xml = Xml & "<QtdDeducoes>" & Deducoes & "</QtdDeducoes>"
                    Xml = Xml & "<Valores>"
                    ' Doubles are concatenated under the current culture, so 2.5 may appear as
                    ' "2,5".
                    Xml = Xml & "<Aliquota>" & Aliquota & "</Aliquota>"
                    Xml = Xml & "<ValorPis>" & ValorPis & "</ValorPis>"
                    Xml = Xml & "<ValorCofins>" & ValorCofins & "</ValorCofins>"
                    Xml = Xml & "<ValorInss>" & ValorInss & "</ValorInss>"
                    Xml = Xml & "<ValorIr>" & ValorIr & "</ValorIr>"
                    Xml = Xml & "<ValorCsll>" & ValorCsll & "</ValorCsll>"
                    Xml = Xml & "<AliquotaPis>" & AliquotaPis & "</AliquotaPis>"
                    Xml = Xml & "<AliquotaCofins>" & AliquotaCofins & "</AliquotaCofins>"
                    Xml = Xml & "<AliquotaInss>" & AliquotaInss & "</AliquotaInss>"
                    Xml = Xml & "<AliquotaIr>" & AliquotaIr & "</AliquotaIr>"
                    Xml = Xml & "<AliquotaCsll>" & AliquotaCsll & "</AliquotaCsll>"
                    Xml = Xml & "</Valores>"

                    Xml = Xml & "<ListaItem>"
                    ' All items of a note share one Item element: with Itens = 2 it holds
                    ' Discriminacao, Qtd, ValorUnit, ValorTotal and Tributavel, then the same five
                    ' again; with zero items ListaItem stays empty.
                    If Itens > 0 Then
                        Xml = Xml & "<Item>"
                        For X = 0 To Itens - 1 Step 1
                            ' Uses the note index R and the item index X, both zero-based; any
                            ' failure throws and discards the whole response.
                            Erro = ObterItemServicoNFSeRPS(R, X, Itens_Descricao, Itens_Qtd, Itens_ValorUnitario, Itens_ValorTotal, Itens_Tribut)
                            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                            Xml = Xml & "<Discriminacao>" & Itens_Descricao & "</Discriminacao>"
                            Xml = Xml & "<Qtd>" & Itens_Qtd & "</Qtd>"
                            Xml = Xml & "<ValorUnit>" & Itens_ValorUnitario & "</ValorUnit>"
                            Xml = Xml & "<ValorTotal>" & Itens_ValorTotal & "</ValorTotal>"
                            Xml = Xml & "<Tributavel>" & Itens_Tribut & "</Tributavel>"
                        Next X
                        Xml = Xml & "</Item>"
                    End If

                    Xml = Xml & "</ListaItem>"
                    Xml = Xml & "</Servico>"
                    Xml = Xml & "</NFSE>"
                Next
                Xml = Xml & "</ListaNFSE>"
            End If

            ' The read's result is not checked, so after a failed read the Erro element repeats
            ' the previous entry's code and text; NumLote and CodRPS in the log are those of the
            ' last note read.
            If TotalErros <> 0 Then
                Xml = Xml & "<ListaErro>"
                For X = 0 To TotalErros - 1 Step 1
                    Erro = ObterErroConsultaNFSeRPS(X, CodErro, Descricao_Retorno)
                    Xml = Xml & "<Erro>"
                    Xml = Xml & "<Codigo>" & CodErro & "</Codigo>"
                    Xml = Xml & "<Mensagem>" & Descricao_Retorno & "</Mensagem>"
                    Xml = Xml & "</Erro>"
                    NegGeral.Grava_Log("Erro no envio de lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Erro = " & CodErro & " Descricao " & Descricao_Retorno, "", "fnConsultarNFSE", True)
                Next
                Xml = Xml & "</ListaErro>"
            End If


            ' Reuses R after the notes loop; alerts are only logged.
            If TotalAlertas <> 0 Then
                For R = 0 To TotalAlertas - 1 Step 1
                    Erro = ObterAlertaConsultaNFSeRPS(R, CodErro, Descricao_Retorno)
                    If Erro = 0 Then
                        NegGeral.Grava_Log("Alerta na consulta do lote (Tipo SL): Cidade: " & Cidade & " - Lote : " & NumLote & " RPS " & CodRPS & " - Alerta =" & CodErro & " Descricao " & Descricao_Retorno, "", "fnConsultarNFSE", False)
                    End If
                Next
            End If

            Xml = Xml & "</DADOS>"
            Xml = Xml & "<STATUS>00</STATUS>"
            Xml = Xml & "<MENSAGEM>Ok</MENSAGEM>"
            Xml = Xml & "</RETORNO>"

            Retorno = XDocument.Parse(Xml)

            Return Retorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cancels the listed notes as one cancellation lote and returns the cancelled ones, the errors
    ''' and an alert list that flags notes already cancelled. Each note is added with the input's
    ''' prestador inscrição plus its own number, verification code and reason. Unlike fnBuscaNfse, a
    ''' failed read of any error or alert throws.
    ''' </summary>
    Public Function fnCancelarNFSE(P_EntradaXML As XDocument) As XDocument
        Dim Retorno As XDocument
        Dim Xml As String
        Dim Erro As Integer
        Dim Cidade As Integer
        Dim CPFCNPJ As String
        Dim InscricaoMunicipal As String
        Dim RazaoSocial As String
        Dim NumeroNFSE As Integer
        Dim CodVerificacao As String = ""
        Dim MotivoCancelamento As String
        Dim pLote As String
        Dim pSucesso As String = ""

        Dim TotalNFSE As Integer
        Dim TotalErro As Integer
        Dim TotalAlertas As Integer
        Dim CodErro As Integer
        Dim Descricao_Retorno As String = ""

        Try

            Cidade = CInt(P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value)
            CPFCNPJ = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            InscricaoMunicipal = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            RazaoSocial = P_EntradaXML.<ENTRADA>.<DADOS>.<PrestadorServico>.<RazaoSocial>.Value

            ' pLote fills the pDocAssinatura slot of EnviarCancelamento and is set again just
            ' before that call.
            pLote = "S"

            Erro = CriarLoteCancelamento(Cidade, CPFCNPJ, RazaoSocial)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            ' Each NFSE needs a numeric NumeroNFSE; the reason is read per note from its own
            ' MotCancelamento.
            For R = 0 To P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.Count - 1 Step 1

                NumeroNFSE = CInt(P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.ElementAtOrDefault(R).<NumeroNFSE>.Value)
                CodVerificacao = P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.ElementAtOrDefault(R).<CodVerificacao>.Value
                MotivoCancelamento = P_EntradaXML.<ENTRADA>.<DADOS>.<ListaNFSE>.<NFSE>.ElementAtOrDefault(R).<MotCancelamento>.Value

                Erro = AdicionarNotaCancelamento(InscricaoMunicipal, NumeroNFSE, CodVerificacao, MotivoCancelamento)
                If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            Next R

            pLote = "S"
            ' pSucesso receives the success output; TotalNFSE, TotalErro and TotalAlertas bound
            ' the zero-based loops below.
            Erro = EnviarCancelamento(pLote, pSucesso, TotalNFSE, TotalErro, TotalAlertas)
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            Xml = "<RETORNO>"
            Xml = Xml & "<DADOS>"
            ' Each read overwrites InscricaoMunicipal, NumeroNFSE and CodVerificacao with the
            ' cancelled note's values.
            If TotalNFSE > 0 Then
                Xml = Xml & "<ListaNFSE>"
                For R = 0 To TotalNFSE - 1 Step 1
                    Erro = ObterNotaRetornoCancelamento(R, InscricaoMunicipal, NumeroNFSE, CodVerificacao)
                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                    Xml = Xml & "<NFSE>"
                    Xml = Xml & "<IndentificacaoNFSE>"
                    Xml = Xml & "<Numero>" & NumeroNFSE & "</Numero>"
                    Xml = Xml & "<CodVerificacao>" & CodVerificacao & "</CodVerificacao>"
                    Xml = Xml & "</IndentificacaoNFSE>"
                    Xml = Xml & "<PrestadorServico>"
                    Xml = Xml & "<IdentificacaoPrestador>"
                    Xml = Xml & "<InscricaoMunicipal>" & InscricaoMunicipal & "</InscricaoMunicipal>"
                    Xml = Xml & "</IdentificacaoPrestador>"
                    Xml = Xml & "</PrestadorServico>"
                    Xml = Xml & "</NFSE>"
                Next R
                Xml = Xml & "</ListaNFSE>"
            End If

            ' Each error also names a note, but only code and text are written; the log again uses
            ' the send path's source name.
            If TotalErro <> 0 Then
                Xml = Xml & "<ListaErro>"
                For R = 0 To TotalErro - 1 Step 1
                    Erro = ObterErroLoteCancelamento(R, CodErro, Descricao_Retorno, InscricaoMunicipal, NumeroNFSE, CodVerificacao)
                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))
                    Xml = Xml & "<Erro>"
                    Xml = Xml & "<Codigo>" & CodErro & "</Codigo>"
                    Xml = Xml & "<Mensagem>" & Descricao_Retorno & "</Mensagem>"
                    Xml = Xml & "</Erro>"
                    NegGeral.Grava_Log("Erro no cancelamento de NFSE (Tipo SL): Cidade: " & Cidade & " - Erro = " & CodErro & " Descricao " & Descricao_Retorno, "", "fnEnviarLoteNFSE", True)
                Next R
                Xml = Xml & "</ListaErro>"
            End If

            ' ListaAlerta is written whenever any alert exists and may end up empty: two alerts
            ' that flag no note give <ListaAlerta></ListaAlerta>.
            If TotalAlertas <> 0 Then
                Xml = Xml & "<ListaAlerta>"
                For R = 0 To TotalAlertas - 1 Step 1
                    Erro = ObterAlertaLoteCancelamento(R, CodErro, Descricao_Retorno, InscricaoMunicipal, NumeroNFSE, CodVerificacao)
                    If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

                    ' Either test alone flags the alert: code 1301, or trimmed, upper-cased text
                    ' equal to the fixed message, so " Nfse ja cancelada. " also matches; the
                    ' number and verification code come from the alert itself.
                    If CodErro = 1301 Or Descricao_Retorno.Trim.ToUpper = "NFSE JA CANCELADA." Then
                        Xml = Xml & "<JaCancelada>"
                        Xml = Xml & "<Numero>" & NumeroNFSE & "</Numero>"
                        Xml = Xml & "<CodigoVerificacao>" & CodVerificacao & "</CodigoVerificacao>"
                        Xml = Xml & "</JaCancelada>"
                    End If

                    ' Every alert is logged, flagged or not.
                    NegGeral.Grava_Log("Alerta no cancelamento de NFSE (Tipo SL): Cidade: " & Cidade & " - Alerta =" & CodErro & " Descricao " & Descricao_Retorno, "", "fnEnviarLoteNFSE", False)

                Next R
                Xml = Xml & "</ListaAlerta>"
            End If

            Xml = Xml & "</DADOS>"
            Xml = Xml & "<STATUS>00</STATUS>"
            Xml = Xml & "<MENSAGEM>Ok</MENSAGEM>"
            Xml = Xml & "</RETORNO>"

            Retorno = XDocument.Parse(Xml)

            Return Retorno


        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Asks the service for the last RPS number of series "99" for the input's prestador, retrying
    ''' on failure, and returns it unchanged for fnEnviarLoteNFSE to add 1. Only the last failure's
    ''' code reaches the exception.
    ''' </summary>
    Public Function fnConsultaSeqRps(p_EntradaXml As XDocument) As Integer
        Dim Erro As Integer
        Dim Cidade As Integer
        Dim CPFCNPJ As String
        Dim InscricaoMunicipal As String
        Dim Serie As String
        Dim NumRps As Integer

        Dim j As Integer
        Try
            Cidade = CInt(p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<Endereco>.<CodSIAFI>.Value)
            CPFCNPJ = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<Cnpj>.Value
            InscricaoMunicipal = p_EntradaXml.<ENTRADA>.<DADOS>.<PrestadorServico>.<IdentificacaoPrestador>.<InscricaoMunicipal>.Value
            ' NumRps starts at 0 and is passed ByRef; when every attempt fails the method throws
            ' instead of returning it.
            NumRps = 0
            ' "99" is the SeriePrestacao that fnEnviarLoteNFSE sends, so the number read here
            ' belongs to the same series as the lote.
            Serie = "99"

            ' j counts failures: attempts run while j goes from 0 to 10, so up to eleven calls are
            ' made back to back with no pause, and the loop ends on the first success.
            j = 0
            Do
                Erro = ConsultarSequencial(Cidade, CPFCNPJ, InscricaoMunicipal, Serie, NumRps)
                If Erro = 0 Then Exit Do
                j = j + 1
                If j > 10 Then Exit Do
            Loop

            ' After eleven failures Erro holds the last code; after a success it is 0 and nothing
            ' is thrown.
            If Erro <> 0 Then Throw New Exception(Erro & " - " & ObterErroInterno(Erro))

            Return NumRps

        Catch ex As Exception

            Throw ex

        End Try


    End Function

End Class
