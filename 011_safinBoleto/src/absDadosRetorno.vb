' Holds one returned billing record as protected string fields and converts it to and from an XML
' document whose root element is DadosRetorno. The parameterless constructor sets every field to
' an empty string. The XDocument constructor fills the fields through sbMontaPorXml instead.
' fnToXml writes one trimmed child element per field in a fixed order, and sbMontaPorXml reads the
' same element names back, so passing fnToXml output to the XDocument constructor produces a copy.
' Derived classes build their Clone and their conversions to each other on this round trip.
Imports System.Xml
Imports Newtonsoft.Json

''' -----------------------------------------------------------------------------
''' Project	 : Boleto
''' Class	 : absDadosRetorno
''' -----------------------------------------------------------------------------
''' <summary>
''' Representa a class utilizada no Proxy para a serializacao do serviço.
''' </summary>
''' <remarks>
''' </remarks>
Public MustInherit Class absDadosRetorno

#Region " Declarações "
    ' Dados cobrança
    Protected strEmpresa As String
    Protected strRazaoSocialEmpresa As String
    Protected strCodigoTipoDuplicata As String
    Protected strNumeroDuplicata As String
    Protected strDataEmissao As String
    Protected strDataVencimento As String
    Protected strBanco As String
    Protected strUsuario As String

    'dados som receber
    Protected strRazaoSocialCliente As String
    Protected strCarteira As String
    Protected strAgencia As String
    Protected strConta As String

    'dados valores e ocorrencia
    Protected strNossoNumero As String
    Protected strValor As String
    Protected strValorPago As String
    Protected strDataPagamento As String
    Protected strCodigoOcorrencia As String
    Protected strMotivoOcorrencia As String

    Protected strCodigoUsuarioRemessa As String
    ''' <summary>
    ''' Status is neither written by fnToXml nor read by sbMontaPorXml, so it survives only in
    ''' memory and in JSON, never through XML.
    ''' </summary>
    Protected strStatus As String
    Protected strSitDup As String


#End Region

#Region " Construtores "

    ''' <summary>
    ''' Every field starts as an empty string so that fnToXml can call Trim on each one without
    ''' meeting Nothing on an object that was never filled.
    ''' </summary>
    Public Sub New()
        Try
            strEmpresa = ""
            strRazaoSocialEmpresa = ""
            strCodigoTipoDuplicata = ""
            strNumeroDuplicata = ""
            strDataEmissao = ""
            strDataVencimento = ""
            strBanco = ""
            strUsuario = ""

            strRazaoSocialCliente = ""
            strCarteira = ""
            strAgencia = ""
            strConta = ""

            strNossoNumero = ""
            strValor = ""
            strValorPago = ""
            strDataPagamento = ""
            strCodigoOcorrencia = ""
            strMotivoOcorrencia = ""

            strCodigoUsuarioRemessa = ""
            strStatus = ""
            strSitDup = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This constructor does not run the parameterless one, so any field that sbMontaPorXml does
    ''' not assign keeps Nothing; strStatus is always among them.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " sbMontaXML "

    ''' <summary>
    ''' Descricao A ser implementada na classe derivada.
    ''' </summary>
    ''' <returns> </returns>
    ''' <remarks>
    ''' </remarks>
    Public Overridable Function fnToXml() As XDocument
        Try
            ' Create XML and add the data to it
            Dim xmlRetorno As New XDocument(
<DadosRetorno>
       <%= "" %>
   </DadosRetorno>)

            Dim xele As XElement
            ' The root was created just above, so First cannot find an empty sequence here; each
            ' later block fetches the same root again, so every child goes under DadosRetorno in
            ' the order written.
            xele = xmlRetorno.Elements("DadosRetorno").First

            Dim xeleNomeEmpresa As New XElement("Empresa")
            ' Trim runs on every field, so a field holding Nothing (for example from a missing
            ' element in sbMontaPorXml, or a setter in a derived class given Nothing) raises
            ' NullReferenceException and the whole conversion fails. A value such as "  123 " is
            ' written as <Empresa>123</Empresa>.
            xeleNomeEmpresa.Add(strEmpresa.Trim)
            xele.Add(xeleNomeEmpresa)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleRazaoSocialEmpresa As New XElement("RazaoSocialEmpresa")
            xeleRazaoSocialEmpresa.Add(strRazaoSocialEmpresa.Trim)
            xele.Add(xeleRazaoSocialEmpresa)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleCodigoTipoDuplicata As New XElement("CodigoTipoDuplicata")
            xeleCodigoTipoDuplicata.Add(strCodigoTipoDuplicata.Trim)
            xele.Add(xeleCodigoTipoDuplicata)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleNumeroDuplicata As New XElement("NumeroDuplicata")
            xeleNumeroDuplicata.Add(strNumeroDuplicata.Trim)
            xele.Add(xeleNumeroDuplicata)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleDataEmissao As New XElement("DataEmissao")
            xeleDataEmissao.Add(strDataEmissao.Trim)
            xele.Add(xeleDataEmissao)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleDataVencimento As New XElement("DataVencimento")
            xeleDataVencimento.Add(strDataVencimento.Trim)
            xele.Add(xeleDataVencimento)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleBanco As New XElement("Banco")
            xeleBanco.Add(strBanco.Trim)
            xele.Add(xeleBanco)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleUsuario As New XElement("Usuario")
            xeleUsuario.Add(strUsuario.Trim)
            xele.Add(xeleUsuario)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleRazaoSocialCliente As New XElement("RazaoSocialCliente")
            xeleRazaoSocialCliente.Add(strRazaoSocialCliente.Trim)
            xele.Add(xeleRazaoSocialCliente)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleCarteira As New XElement("Carteira")
            xeleCarteira.Add(strCarteira.Trim)
            xele.Add(xeleCarteira)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleAgencia As New XElement("Agencia")
            xeleAgencia.Add(strAgencia.Trim)
            xele.Add(xeleAgencia)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleConta As New XElement("Conta")
            xeleConta.Add(strConta.Trim)
            xele.Add(xeleConta)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleNossoNumero As New XElement("NossoNumero")
            xeleNossoNumero.Add(strNossoNumero.Trim)
            xele.Add(xeleNossoNumero)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleValor As New XElement("Valor")
            xeleValor.Add(strValor.Trim)
            xele.Add(xeleValor)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleValorPago As New XElement("ValorPago")
            xeleValorPago.Add(strValorPago.Trim)
            xele.Add(xeleValorPago)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleDataPagamento As New XElement("DataPagamento")
            xeleDataPagamento.Add(strDataPagamento.Trim)
            xele.Add(xeleDataPagamento)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleCodigoOcorrencia As New XElement("CodigoOcorrencia")
            xeleCodigoOcorrencia.Add(strCodigoOcorrencia.Trim)
            xele.Add(xeleCodigoOcorrencia)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleMotivoOcorrencia As New XElement("MotivoOcorrencia")
            xeleMotivoOcorrencia.Add(strMotivoOcorrencia.Trim)
            xele.Add(xeleMotivoOcorrencia)

            xele = xmlRetorno.Elements("DadosRetorno").First
            Dim xeleCodigoUsuarioRemessa As New XElement("CodigoUsuarioRemessa")
            xeleCodigoUsuarioRemessa.Add(strCodigoUsuarioRemessa.Trim)
            xele.Add(xeleCodigoUsuarioRemessa)

            xele = xmlRetorno.Elements("DadosRetorno").First
            ' SitDup is the twentieth and last element; there is none for strStatus, so a copy
            ' made from this document has no Status value.
            Dim xeleSitDup As New XElement("SitDup")
            xeleSitDup.Add(strSitDup.Trim)
            xele.Add(xeleSitDup)

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each assignment uses the Visual Basic Value extension on the element sequence, which returns
    ''' the text of the first match or Nothing when there is none. A document whose root is not
    ''' named DadosRetorno therefore leaves every field Nothing, and a duplicated child element
    ''' contributes only its first occurrence.
    ''' </summary>
    Protected Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Values are stored exactly as read, without trimming; <Empresa> 123 </Empresa> gives
            ' " 123 " here, and the spaces disappear only when fnToXml writes the field again.
            strEmpresa = p_xmlEntrada.Elements("DadosRetorno").Elements("Empresa").Value
            strRazaoSocialEmpresa = p_xmlEntrada.Elements("DadosRetorno").Elements("RazaoSocialEmpresa").Value
            strCodigoTipoDuplicata = p_xmlEntrada.Elements("DadosRetorno").Elements("CodigoTipoDuplicata").Value
            strNumeroDuplicata = p_xmlEntrada.Elements("DadosRetorno").Elements("NumeroDuplicata").Value
            strDataEmissao = p_xmlEntrada.Elements("DadosRetorno").Elements("DataEmissao").Value
            strDataVencimento = p_xmlEntrada.Elements("DadosRetorno").Elements("DataVencimento").Value
            strBanco = p_xmlEntrada.Elements("DadosRetorno").Elements("Banco").Value
            strUsuario = p_xmlEntrada.Elements("DadosRetorno").Elements("Usuario").Value
            strRazaoSocialCliente = p_xmlEntrada.Elements("DadosRetorno").Elements("RazaoSocialCliente").Value
            strCarteira = p_xmlEntrada.Elements("DadosRetorno").Elements("Carteira").Value
            strAgencia = p_xmlEntrada.Elements("DadosRetorno").Elements("Agencia").Value
            strConta = p_xmlEntrada.Elements("DadosRetorno").Elements("Conta").Value

            strNossoNumero = p_xmlEntrada.Elements("DadosRetorno").Elements("NossoNumero").Value
            strValor = p_xmlEntrada.Elements("DadosRetorno").Elements("Valor").Value
            strValorPago = p_xmlEntrada.Elements("DadosRetorno").Elements("ValorPago").Value
            strDataPagamento = p_xmlEntrada.Elements("DadosRetorno").Elements("DataPagamento").Value
            strCodigoOcorrencia = p_xmlEntrada.Elements("DadosRetorno").Elements("CodigoOcorrencia").Value
            strMotivoOcorrencia = p_xmlEntrada.Elements("DadosRetorno").Elements("MotivoOcorrencia").Value

            strCodigoUsuarioRemessa = p_xmlEntrada.Elements("DadosRetorno").Elements("CodigoUsuarioRemessa").Value
            strSitDup = p_xmlEntrada.Elements("DadosRetorno").Elements("SitDup").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

End Class
