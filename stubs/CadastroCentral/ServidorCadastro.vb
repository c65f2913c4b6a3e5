''' <summary>
''' Stand-in for the product's central register service (WebServiceCadastro.asmx at the setting ServidorCentral),
''' which 006 calls when IN_CadastroRemoto is "SIM". A SOAP 1.1 server with the two operations the client
''' maintenance calls: fnPersistirCliente keeps the client it is sent (with its complement and billing address)
''' under its CPF/CNPJ and answers the client's code in the register, and fnConsultarCliente answers a CPF/CNPJ
''' from the clients kept, in TBCLI, TBCAD and TBCLICB ("23" for a part it doesn't hold). For 007's supplier
''' maintenance, fnPersistirFornecedor keeps the supplier it is sent (its TBFOR, with its complement) the same way and
''' answers its code, and fnConsultarFornecedor answers a CPF/CNPJ with the TBFOR kept. All answer a RETORNO
''' with SITUACAO 00, 23 (not found) or 99 (error), as the program's own services do.
''' </summary>
Public Class ServidorCadastro
    Inherits ServidorSoap

    Private Const NS_SERVICO As String = "http://tempuri.org/"

    ' CPF/CNPJ (digits) -> the client's Cliente, CAD and ClienteCB documents, as last sent
    Private objClientes As New Dictionary(Of String, XElement())
    ' CPF/CNPJ (digits) -> the supplier's TBFOR document, as last sent
    Private objFornecedores As New Dictionary(Of String, XElement)

    ''' <param name="p_strEndereco">Prefix to listen on, e.g. "http://127.0.0.1:18916/".</param>
    Public Sub New(p_strEndereco As String)
        MyBase.New(p_strEndereco)
    End Sub

    Protected Overrides Function fnResponde(p_strEntrada As String) As String
        Dim xmlChamada As XElement = XDocument.Parse(p_strEntrada).Root.Element(XName.Get("Body", NS_SOAP)).Elements().First()
        Dim fnParametro As Func(Of String, String) = Function(strNome) xmlChamada.Elements.Where(Function(x) x.Name.LocalName = strNome).Select(Function(x) x.Value).FirstOrDefault
        Dim xmlRetorno As XElement
        Select Case xmlChamada.Name.LocalName
            Case "fnConsultarCliente"
                xmlRetorno = fnConsultar(fnParametro("p_strCPFCNPJ"))
            Case "fnPersistirCliente"
                xmlRetorno = fnPersistir(fnParametro("p_objCliente"), fnParametro("p_objClienteCAD"), fnParametro("p_objClienteCB"))
            Case "fnConsultarFornecedor"
                xmlRetorno = fnConsultarFornecedor(fnParametro("p_strCPFCNPJ"))
            Case "fnPersistirFornecedor"
                xmlRetorno = fnPersistirFornecedor(fnParametro("p_objTBFORExtendido"))
            Case Else
                Throw New Exception("Operação desconhecida: " & xmlChamada.Name.LocalName)
        End Select
        Return fnEnvelope(New XElement(XName.Get(xmlChamada.Name.LocalName & "Response", NS_SERVICO),
                                       New XElement(XName.Get(xmlChamada.Name.LocalName & "Result", NS_SERVICO), xmlRetorno.ToString)))
    End Function

    Private Shared Function fnDigitos(p_strTexto As String) As String
        Return New String((If(p_strTexto, "")).Where(Function(c) Char.IsDigit(c)).ToArray)
    End Function

    Private Shared Function fnRetorno(p_strSituacao As String, p_objDados As Object, p_strMensagem As String) As XElement
        Return <RETORNO><SITUACAO><%= p_strSituacao %></SITUACAO><DADOS><%= p_objDados %></DADOS><MENSAGEM><%= p_strMensagem %></MENSAGEM></RETORNO>
    End Function

    Private Function fnConsultar(p_strCPFCNPJ As String) As XElement
        Dim xmlCliente() As XElement = Nothing
        SyncLock objClientes
            If Not objClientes.TryGetValue(fnDigitos(p_strCPFCNPJ), xmlCliente) Then Return fnRetorno("23", Nothing, "Inexistente")
            Return fnRetorno("00", {New XElement("TBCLI", xmlCliente(0)), New XElement("TBCAD", If(xmlCliente(1), CObj("23"))),
                                    New XElement("TBCLICB", If(xmlCliente(2), CObj("23")))}, "OK")
        End SyncLock
    End Function

    ''' <summary>Keeps the client under its CPF/CNPJ; a new one gets the next code of the register, a known one keeps its code.</summary>
    Private Function fnPersistir(p_strCliente As String, p_strCAD As String, p_strClienteCB As String) As XElement
        Try
            Dim xmlCliente As XElement = XElement.Parse(p_strCliente)
            Dim strChave As String = fnDigitos(xmlCliente.Element("Cgccpf").Value)
            If strChave = "" Then Return fnRetorno("99", Nothing, "CPF/CNPJ não informado.")
            SyncLock objClientes
                Dim xmlAnterior() As XElement = Nothing
                objClientes.TryGetValue(strChave, xmlAnterior)
                Dim intCodigo As Integer = If(xmlAnterior Is Nothing, objClientes.Count + 1, CInt(xmlAnterior(0).Element("Codcliente").Value))
                xmlCliente.SetElementValue("Codcliente", intCodigo)
                Dim xmlCAD As XElement = If(p_strCAD Is Nothing OrElse p_strCAD.Trim = "23", xmlAnterior?(1), XElement.Parse(p_strCAD))
                Dim xmlClienteCB As XElement = If(p_strClienteCB Is Nothing OrElse p_strClienteCB.Trim = "23", xmlAnterior?(2), XElement.Parse(p_strClienteCB))
                xmlCAD?.SetElementValue("Codigo", intCodigo)
                xmlClienteCB?.SetElementValue("Codcliente", intCodigo)
                objClientes(strChave) = {xmlCliente, xmlCAD, xmlClienteCB}
                Return fnRetorno("00", intCodigo, "OK")
            End SyncLock
        Catch ex As Exception
            Return fnRetorno("99", Nothing, ex.Message)
        End Try
    End Function

    Private Function fnConsultarFornecedor(p_strCPFCNPJ As String) As XElement
        Dim xmlFornecedor As XElement = Nothing
        SyncLock objFornecedores
            If Not objFornecedores.TryGetValue(fnDigitos(p_strCPFCNPJ), xmlFornecedor) Then Return fnRetorno("23", Nothing, "Inexistente")
            Return fnRetorno("00", xmlFornecedor, "OK")
        End SyncLock
    End Function

    ''' <summary>Keeps the supplier under its CPF/CNPJ; a new one gets the next code of the register, a known one keeps its code.</summary>
    Private Function fnPersistirFornecedor(p_strFornecedor As String) As XElement
        Try
            Dim xmlFornecedor As XElement = XElement.Parse(p_strFornecedor)
            Dim strChave As String = fnDigitos(xmlFornecedor.Element("Cgccpf").Value)
            If strChave = "" Then Return fnRetorno("99", Nothing, "CPF/CNPJ não informado.")
            SyncLock objFornecedores
                Dim xmlAnterior As XElement = Nothing
                objFornecedores.TryGetValue(strChave, xmlAnterior)
                Dim intCodigo As Integer = If(xmlAnterior Is Nothing, objFornecedores.Count + 1, CInt(xmlAnterior.Element("Codforn").Value))
                xmlFornecedor.SetElementValue("Codforn", intCodigo)
                xmlFornecedor.Element("DadosComplementares")?.Element("TBCAD")?.SetElementValue("Codigo", intCodigo)
                objFornecedores(strChave) = xmlFornecedor
                Return fnRetorno("00", intCodigo, "OK")
            End SyncLock
        Catch ex As Exception
            Return fnRetorno("99", Nothing, ex.Message)
        End Try
    End Function
End Class
