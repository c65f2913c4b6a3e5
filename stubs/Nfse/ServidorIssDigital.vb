'------------------------------------------------------------------------------
' Stand-in for the city NFS-e service ISS Digital (LoteRps.jws of São Luís and Uberlândia), a local SOAP 1.1 server
' on HttpListener. Each call carries its message as XML text in mensagemXml and gets its reply the same way in
' <operation>Return. It answers from what it gets: a batch of RPS (enviar, testeEnviar) is checked (count, totals,
' sender) and each RPS becomes an NFS-e with its number and verification code; the batch query (consultarLote)
' lists the notes of the batch, the RPS sequence (consultarSequencialRps) gives the last RPS number received from
' the provider, and a cancellation (cancelar) cancels the notes whose number and verification code match, with an
' alert (1301, the note's key in ChaveNFe) for one already cancelled.
'------------------------------------------------------------------------------
Imports System.Globalization

Public Class ServidorIssDigital
    Inherits ServidorSoap

    Private Const NS_WS As String = "http://proces.wsnfe2.dsfnet.com.br"
    Private Const NS_LOTE As String = "http://localhost:8080/WsNFe2/lote"

    Private ReadOnly objLotes As New Dictionary(Of Integer, List(Of XElement))  ' batch number -> its notes
    Private ReadOnly objUltimoRps As New Dictionary(Of String, Integer)        ' provider's CNPJ -> last RPS number
    Private intLote As Integer = 0, intNota As Integer = 0

    Public Sub New(ByVal ParamArray p_strPrefixos As String())
        MyBase.New(NS_WS, "Return", "soapenv")
        sbIniciar(p_strPrefixos)
    End Sub

    ''' <summary>Each call carries its message as XML text in its first parameter (mensagemXml).</summary>
    Protected Overrides Function fnResponderOperacao(ByVal p_xmlOperacao As XElement) As String
        Return fnResponder(p_xmlOperacao.Name.LocalName, XDocument.Parse(p_xmlOperacao.Elements.First.Value).Root).ToString(SaveOptions.DisableFormatting)
    End Function

    Private Shared Function fnErro(ByVal p_strCodigo As String, ByVal p_strDescricao As String) As XElement
        Return New XElement("Erro", New XElement("Codigo", p_strCodigo), New XElement("Descricao", p_strDescricao))
    End Function

    Private Function fnResponder(ByVal p_strOperacao As String, ByVal p_xmlMensagem As XElement) As XElement
        Select Case p_strOperacao
            Case "enviar", "testeEnviar", "enviarSincrono"
                Return fnReceberLote(p_xmlMensagem, p_strOperacao <> "testeEnviar")
            Case "consultarLote"
                Dim intNumero As Integer = CInt(Val(fnValor(p_xmlMensagem, "NumeroLote")))
                Dim blnExiste As Boolean = objLotes.ContainsKey(intNumero)
                Return New XElement(XName.Get("RetornoConsultaLote", NS_LOTE),
                    New XElement("Cabecalho", New XElement("CodCidade", fnValor(p_xmlMensagem, "CodCidade")), New XElement("Sucesso", If(blnExiste, "true", "false")),
                                 New XElement("CPFCNPJRemetente", fnValor(p_xmlMensagem, "CPFCNPJRemetente"))),
                    New XElement("Alertas"),
                    New XElement("Erros", If(blnExiste, Nothing, fnErro("1305", "Lote " & intNumero & " nao encontrado"))),
                    New XElement("ListaNFSe", If(blnExiste, objLotes(intNumero), Nothing)))
            Case "consultarSequencialRps"
                Dim strCnpj As String = fnValor(p_xmlMensagem, "CPFCNPJRemetente")
                Return New XElement("RetornoConsultaSeqRps",
                    New XElement("Cabecalho", New XElement("CodCid", fnValor(p_xmlMensagem, "CodCid")), New XElement("IMPrestador", fnValor(p_xmlMensagem, "IMPrestador")),
                                 New XElement("CPFCNPJRemetente", strCnpj), New XElement("SeriePrestacao", fnValor(p_xmlMensagem, "SeriePrestacao")),
                                 New XElement("NroUltimoRps", If(objUltimoRps.ContainsKey(strCnpj), objUltimoRps(strCnpj), 0))))
            Case "cancelar"
                Dim lstCanceladas As New List(Of XElement), lstAlertas As New List(Of XElement), lstErros As New List(Of XElement)
                For Each xmlNota As XElement In p_xmlMensagem.Descendants("Nota")
                    Dim strNumero As String = fnValor(xmlNota, "NumeroNota"), strCodigo As String = fnValor(xmlNota, "CodigoVerificacao")
                    Dim xmlEmitida As XElement = objLotes.Values.SelectMany(Function(l) l).FirstOrDefault(Function(n) fnValor(n, "NumeroNFe") = strNumero AndAlso fnValor(n, "CodigoVerificacao") = strCodigo)
                    If xmlEmitida Is Nothing Then
                        lstErros.Add(fnErro("1308", "Nota " & strNumero & " com codigo de verificacao " & strCodigo & " nao encontrada"))
                    ElseIf fnValor(xmlEmitida, "SituacaoNF") = "C" Then
                        lstAlertas.Add(New XElement("Alerta", New XElement("Codigo", "1301"), New XElement("Descricao", "NFSE JA CANCELADA."),
                                                    New XElement("ChaveNFe", New XElement("InscricaoPrestador", fnValor(xmlNota, "InscricaoMunicipalPrestador")),
                                                                 New XElement("NumeroNFe", strNumero), New XElement("CodigoVerificacao", strCodigo))))
                    Else
                        xmlEmitida.Element("SituacaoNF").Value = "C"
                        lstCanceladas.Add(New XElement("Nota", New XElement("InscricaoMunicipalPrestador", fnValor(xmlNota, "InscricaoMunicipalPrestador")),
                                                       New XElement("NumeroNota", strNumero), New XElement("CodigoVerificacao", strCodigo)))
                    End If
                Next
                Return New XElement(XName.Get("RetornoCancelamentoNFSe", NS_LOTE),
                    New XElement("Cabecalho", New XElement("CodCidade", fnValor(p_xmlMensagem, "CodCidade")), New XElement("Sucesso", If(lstErros.Count = 0, "true", "false")),
                                 New XElement("CPFCNPJRemetente", fnValor(p_xmlMensagem, "CPFCNPJRemetente"))),
                    New XElement("NotasCanceladas", lstCanceladas), New XElement("Alertas", lstAlertas), New XElement("Erros", lstErros))
            Case Else
                Throw New Exception("Operacao nao reconhecida: " & p_strOperacao)
        End Select
    End Function

    ''' <summary>
    ''' A batch of RPS: the count and the total of the services must match the header, and the sender must be a CNPJ
    ''' or CPF. When it is accepted (and not only a test), each RPS becomes a note of a new batch.
    ''' </summary>
    Private Function fnReceberLote(ByVal p_xmlMensagem As XElement, ByVal p_blnGravar As Boolean) As XElement
        Dim xmlCabecalho As XElement = p_xmlMensagem.Element("Cabecalho")
        Dim lstRps As List(Of XElement) = p_xmlMensagem.Descendants("RPS").ToList
        Dim dblTotal As Double = lstRps.SelectMany(Function(r) r.Descendants("Item")).Sum(Function(i) Double.Parse(fnValor(i, "ValorTotal"), CultureInfo.InvariantCulture))
        Dim strCnpj As String = fnValor(xmlCabecalho, "CPFCNPJRemetente")
        Dim lstErros As New List(Of XElement)
        If lstRps.Count = 0 OrElse CInt(Val(fnValor(xmlCabecalho, "QtdRPS"))) <> lstRps.Count Then lstErros.Add(fnErro("1201", "Quantidade de RPS difere da informada no cabecalho"))
        If Math.Abs(dblTotal - Val(fnValor(xmlCabecalho, "ValorTotalServicos"))) > 0.005 Then lstErros.Add(fnErro("1202", "Valor total dos servicos difere da soma dos RPS"))
        If strCnpj.Length <> 14 AndAlso strCnpj.Length <> 11 Then lstErros.Add(fnErro("1203", "CPF/CNPJ do remetente invalido"))

        Dim intNumero As Integer = 0
        If lstErros.Count = 0 AndAlso p_blnGravar Then
            intLote += 1
            intNumero = intLote
            objLotes(intNumero) = lstRps.Select(Function(r) New XElement("ConsultaNFSe",
                New XElement("InscricaoPrestador", fnValor(r, "InscricaoMunicipalPrestador")), New XElement("NumeroNFe", Threading.Interlocked.Increment(intNota)),
                New XElement("CodigoVerificacao", (CLng(intNota) * 7919 + CLng(Val(fnValor(r, "NumeroRPS")))).ToString("X8")),
                New XElement("SerieRPS", fnValor(r, "SerieRPS")), New XElement("NumeroRPS", fnValor(r, "NumeroRPS")), New XElement("DataEmissaoRPS", fnValor(r, "DataEmissaoRPS")),
                New XElement("RazaoSocialPrestador", fnValor(r, "RazaoSocialPrestador")), New XElement("TipoRecolhimento", fnValor(r, "TipoRecolhimento")),
                New XElement("ValorDeduzir", "0"), New XElement("ValorTotal", r.Descendants("Item").Sum(Function(i) Double.Parse(fnValor(i, "ValorTotal"), CultureInfo.InvariantCulture)).ToString(CultureInfo.InvariantCulture)),
                New XElement("Aliquota", fnValor(r, "AliquotaAtividade")), New XElement("SituacaoNF", "N"))).ToList
            objUltimoRps(strCnpj) = lstRps.Max(Function(r) CInt(Val(fnValor(r, "NumeroRPS"))))
        End If
        Return New XElement(XName.Get("RetornoEnvioLoteRPS", NS_LOTE),
            New XElement("Cabecalho", New XElement("Sucesso", If(lstErros.Count = 0, "true", "false")), New XElement("NumeroLote", intNumero),
                         New XElement("CPFCNPJRemetente", strCnpj), New XElement("DataEnvioLote", Now.ToString("yyyy-MM-ddTHH:mm:ss")),
                         New XElement("QtdNotasProcessadas", If(intNumero = 0, 0, lstRps.Count)), New XElement("TempoProcessamento", "0"),
                         New XElement("ValorTotalServicos", dblTotal.ToString(CultureInfo.InvariantCulture)), New XElement("ValorTotalDeducoes", fnValor(xmlCabecalho, "ValorTotalDeducoes")),
                         New XElement("Assincrono", "N")),
            New XElement("Alertas"), New XElement("Erros", lstErros))
    End Function

End Class
