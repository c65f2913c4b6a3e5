'------------------------------------------------------------------------------
' Stand-in for the city NFS-e service ISS.net (wsentrada.asmx and wssaida.asmx of www.issnetonline.com.br), a local
' SOAP 1.1 server on HttpListener over https (the certificate for the host name is made by .ci/layout). The calls
' carry their XML as text: NfdEntrada gets a signed tbnfd of notes (Nfd) and answers with a receipt (nfd/recibo) or
' a tbnfd of nfderro; NfdSaida gets the receipt back (recibo) and answers with the notes the batch became (tbnfd of
' nfdok), or nfderro when no batch of the provider matches it. It answers from what it gets: each accepted note is
' given the next note number.
'------------------------------------------------------------------------------
Imports System.Globalization

Public Class ServidorIssNet
    Inherits ServidorSoap

    Private Const NS_NFD As String = "http://www.issnetonline.com.br/webservice/nfd"

    Private ReadOnly objLotes As New Dictionary(Of String, XElement)      ' receipt code -> its batch (recibo and notes)
    Private ReadOnly objDeclaradas As New HashSet(Of String)              ' provider's registration | RPS number
    Private intRecibo As Integer = 0, intNota As Integer = 0

    Public Sub New(ByVal p_strPrefixo As String)
        MyBase.New(NS_NFD, "Result", "soap")
        sbIniciar(p_strPrefixo)
    End Sub

    ''' <summary>Each call carries its fields as the operation's parameters.</summary>
    Protected Overrides Function fnResponderOperacao(ByVal p_xmlOperacao As XElement) As String
        Dim objCampos As Dictionary(Of String, String) = p_xmlOperacao.Elements.ToDictionary(Function(e) e.Name.LocalName.ToLower, Function(e) e.Value)
        Select Case p_xmlOperacao.Name.LocalName
            Case "NfdEntrada"
                Return fnReceberNotas(objCampos).ToString(SaveOptions.DisableFormatting)
            Case "NfdSaida"
                Return fnBuscarLote(objCampos).ToString(SaveOptions.DisableFormatting)
            Case Else
                Throw New Exception("Operacao nao reconhecida: " & p_xmlOperacao.Name.LocalName)
        End Select
    End Function

    Private Shared Function fnCampo(ByVal p_objCampos As Dictionary(Of String, String), ByVal p_strNome As String) As String
        Return If(p_objCampos.ContainsKey(p_strNome), p_objCampos(p_strNome).Trim, "")
    End Function

    Private Shared Function fnNumero(ByVal p_strValor As String) As Double
        Return Double.Parse(If(p_strValor = "", "0", p_strValor).Replace(",", "."), CultureInfo.InvariantCulture)
    End Function

    Private Shared Function fnSoDigitos(ByVal p_strTexto As String) As String
        Return New String(p_strTexto.Where(Function(c) Char.IsDigit(c)).ToArray)
    End Function

    ''' <summary>
    ''' The notes sent (each nfd of the signed tbnfd): the provider must be given, the customer's CPF/CNPJ must have 11
    ''' or 14 digits, the issue date must be a date and an RPS number is declared once per provider. When every note
    ''' passes they become one batch, answered with its receipt code and time.
    ''' </summary>
    Private Function fnReceberNotas(ByVal p_objCampos As Dictionary(Of String, String)) As XElement
        If fnCampo(p_objCampos, "cpfusuario") = "" OrElse fnCampo(p_objCampos, "hashsenha") = "" Then Return New XElement("tbnfd", New XElement("nfderro", New XAttribute("numeronfd", "0"), New XAttribute("codigoerro", "1")))
        Dim lstNotas As List(Of XElement) = XDocument.Parse(fnCampo(p_objCampos, "nfd")).Descendants("nfd").ToList
        Dim lstErros As New List(Of XElement)
        Dim dtmEmissao As Date
        For Each xmlNota As XElement In lstNotas
            Dim strNumero As String = fnValor(xmlNota, "numeronfd"), intErro As Integer = 0
            If fnValor(xmlNota, "inscricaomunicipalemissor") = "" Then
                intErro = 1
            ElseIf fnSoDigitos(fnValor(xmlNota, "cpfcnpjtomador")).Length <> 11 AndAlso fnSoDigitos(fnValor(xmlNota, "cpfcnpjtomador")).Length <> 14 Then
                intErro = 3
            ElseIf Not Date.TryParseExact(fnValor(xmlNota, "dataemissao"), "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, dtmEmissao) Then
                intErro = 4
            ElseIf objDeclaradas.Contains(fnValor(xmlNota, "inscricaomunicipalemissor") & "|" & strNumero) Then
                intErro = 5
            End If
            If intErro <> 0 Then lstErros.Add(New XElement("nfderro", New XAttribute("numeronfd", strNumero), New XAttribute("codigoerro", intErro)))
        Next
        If lstNotas.Count = 0 Then lstErros.Add(New XElement("nfderro", New XAttribute("numeronfd", "0"), New XAttribute("codigoerro", "4")))
        If lstErros.Count > 0 Then Return New XElement("tbnfd", lstErros)

        intRecibo += 1
        Dim xmlRecibo As New XElement("recibo", New XElement("codrecibo", intRecibo.ToString("D8")), New XElement("datahora", Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture)))
        Dim xmlLote As New XElement("lote", New XElement("inscricao", fnValor(lstNotas(0), "inscricaomunicipalemissor")), xmlRecibo)
        For Each xmlNota As XElement In lstNotas
            objDeclaradas.Add(fnValor(xmlNota, "inscricaomunicipalemissor") & "|" & fnValor(xmlNota, "numeronfd"))
            intNota += 1
            xmlLote.Add(New XElement("NOTA_FISCAL", New XElement("NumeroNota", intNota), New XElement("NumeroRps", fnValor(xmlNota, "numeronfd")),
                New XElement("DataEmissao", fnValor(xmlNota, "dataemissao")), New XElement("CpfCnpjTomador", fnValor(xmlNota, "cpfcnpjtomador")),
                New XElement("RazaoTomador", fnValor(xmlNota, "razaotomador")),
                New XElement("ValorTotal", xmlNota.Descendants("servico").Sum(Function(s) fnNumero(fnValor(s, "quantidade")) * fnNumero(fnValor(s, "valorunitario"))).ToString("0.00", CultureInfo.InvariantCulture))))
        Next
        objLotes(fnValor(xmlRecibo, "codrecibo")) = xmlLote
        Return New XElement("nfd", New XElement(xmlRecibo))
    End Function

    ''' <summary>
    ''' The batch of a receipt: it is found when the code, the time (its digits), the number of notes and the provider's
    ''' registration all match the batch received; then each of its notes comes back as an nfdok.
    ''' </summary>
    Private Function fnBuscarLote(ByVal p_objCampos As Dictionary(Of String, String)) As XElement
        Dim xmlRecibo As XElement = XDocument.Parse(fnCampo(p_objCampos, "recibo")).Root
        Dim xmlLote As XElement = Nothing
        If objLotes.TryGetValue(fnValor(xmlRecibo, "codrecibo"), xmlLote) AndAlso fnValor(xmlLote, "inscricao") = fnCampo(p_objCampos, "inscricaomunicipal") AndAlso
           fnSoDigitos(fnValor(xmlLote, "datahora")) = fnSoDigitos(fnValor(xmlRecibo, "datahora")) AndAlso
           xmlLote.Elements("NOTA_FISCAL").Count = CInt(Val(fnValor(xmlRecibo, "numeronotas"))) Then
            Return New XElement("tbnfd", xmlLote.Elements("NOTA_FISCAL").Select(Function(n) New XElement("nfdok", New XElement("NewDataSet", n))))
        End If
        Return New XElement("tbnfd", New XElement("nfderro", New XAttribute("codigoerro", "15"), "Recibo " & fnValor(xmlRecibo, "codrecibo") & " nao encontrado"))
    End Function

End Class
