''' <summary>
''' Stand-in for the CNPJ lookup on the Receita site, which this machine can't reach. It answers from the register
''' it can read here, the companies named (as issuer or recipient) in the notes the SEFAZ stand-in (stubs/Sefaz)
''' authorised, which it keeps as nfeProc files, &lt;key&gt;.xml, in its folder of authorised notes (environment variable
''' SEFAZ_STANDIN_DIR, else &lt;drive root of the program&gt;/Elroro/Sefaz). It answers in the lookup's own shape,
''' RETORNO with SITUACAO, DADOS and MENSAGEM: 00 with the name, trade name and address of the latest note naming
''' the CNPJ, 23 for a CNPJ no note names, 99 for a CNPJ that doesn't have 14 digits.
''' </summary>
Public Class negConsultaCNPJ

    Private Shared ReadOnly NS_NFE As XNamespace = "http://www.portalfiscal.inf.br/nfe"

    Public Function fnConsultaCNPJSincrono(ByVal p_strCNPJ As String) As XDocument
        Dim strDigitos As String = New String(p_strCNPJ.Where(Function(c) Char.IsDigit(c)).ToArray)
        If strDigitos.Length <> 14 Then Return fnRetorno("99", Nothing, "CNPJ inválido: " & p_strCNPJ)

        Dim strPasta As String = negConsultaNFE.fnPastaNotasAutorizadas()
        Dim xmlEmpresa As XElement = Nothing
        Dim strEmissao As String = ""
        If IO.Directory.Exists(strPasta) Then
            For Each strArquivo As String In IO.Directory.GetFiles(strPasta, "*.xml")
                Dim xmlInfNFe As XElement = XDocument.Load(strArquivo).Descendants(NS_NFE + "infNFe").FirstOrDefault
                If xmlInfNFe Is Nothing Then Continue For
                Dim strData As String = xmlInfNFe.Descendants(NS_NFE + "dhEmi").Select(Function(x) x.Value).FirstOrDefault
                For Each xmlParte As XElement In {xmlInfNFe.Element(NS_NFE + "emit"), xmlInfNFe.Element(NS_NFE + "dest")}
                    If xmlParte IsNot Nothing AndAlso xmlParte.Element(NS_NFE + "CNPJ")?.Value = strDigitos AndAlso String.CompareOrdinal(strData, strEmissao) >= 0 Then
                        xmlEmpresa = xmlParte
                        strEmissao = strData
                    End If
                Next
            Next
        End If
        If xmlEmpresa Is Nothing Then Return fnRetorno("23", Nothing, "CNPJ " & strDigitos & " não encontrado na Receita.")

        Dim xmlEndereco As XElement = xmlEmpresa.Elements.FirstOrDefault(Function(x) x.Name.LocalName.StartsWith("ender"))
        Dim fnCampo As Func(Of XElement, String, String, XElement) = Function(xmlGrupo, strTag, strNome) If(xmlGrupo?.Element(NS_NFE + strTag) Is Nothing, Nothing, New XElement(strNome, xmlGrupo.Element(NS_NFE + strTag).Value))
        Return fnRetorno("00", {fnCampo(xmlEmpresa, "xNome", "RazaoSocial"), fnCampo(xmlEmpresa, "xFant", "NomeFantasia"),
                                fnCampo(xmlEndereco, "xLgr", "Logradouro"), fnCampo(xmlEndereco, "nro", "Numero"),
                                fnCampo(xmlEndereco, "xCpl", "Complemento"), fnCampo(xmlEndereco, "CEP", "CEP"),
                                fnCampo(xmlEndereco, "xBairro", "Bairro")}, "OK")
    End Function

    Private Function fnRetorno(ByVal p_strSituacao As String, ByVal p_objDados As Object, ByVal p_strMensagem As String) As XDocument
        Return New XDocument(<RETORNO>
                                 <SITUACAO><%= p_strSituacao %></SITUACAO>
                                 <DADOS><%= p_objDados %></DADOS>
                                 <MENSAGEM><%= p_strMensagem %></MENSAGEM>
                             </RETORNO>)
    End Function

End Class
