' Holds one client's address record (company, client and city codes plus address, district, city,
' state, country, postal code, postal box, bank and branch strings) and moves it to and from an
' XDocument rooted at ClienteCB. The parameterless constructor sets every field to 0 or an empty
' string, while the XDocument constructor fills them through sbMontaPorXml. fnToXml writes one
' child per field under the same element names that sbMontaPorXml reads. So a document made by
' fnToXml can be passed back into the XDocument constructor to rebuild an equal object, which the
' derived classes use for cloning and for converting between each other.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais

Public MustInherit Class absClienteCB
    ''' <summary>
    ''' Fields are Protected so derived classes can expose them through their own properties; the
    ''' base class itself has no accessors.
    ''' </summary>
    Protected intEmpresa As Integer
    Protected intCodcliente As Integer
    Protected strEndereco As String
    Protected strBairro As String
    Protected strCidade As String
    Protected strUf As String
    Protected strPais As String
    Protected strCep As String
    Protected strCxapostal As String
    Protected strCodbco As String
    Protected strCodage As String
    Protected intCodcidade As Integer

    ''' <summary>
    ''' Gives every field a defined value, so a fresh object serializes to zeros and empty elements.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intCodcliente = 0
            strEndereco = ""
            strBairro = ""
            strCidade = ""
            strUf = ""
            strPais = ""
            strCep = ""
            strCxapostal = ""
            strCodbco = ""
            strCodage = ""
            intCodcidade = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the object from a document shaped like fnToXml output. Any failure while reading is
    ''' rethrown to the caller, so no partly filled object is handed back.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlEntrada As XDocument

            ' The root holds an empty string, so it starts as an empty ClienteCB element and every
            ' child below is appended to it.
            xmlEntrada = New XDocument(
                    New XElement("ClienteCB", "")
            )

            ' Each block fetches the same single root again and appends one child; the order of
            ' these blocks fixes the element order in the output.
            Dim xelElementoEmpresa1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoEmpresaN As New XElement("Empresa")
            ' Integers are written as their text form, e.g. 12 becomes the element text "12".
            xelElementoEmpresaN.Add(intEmpresa)
            xelElementoEmpresa1.Add(xelElementoEmpresaN)
            Dim xelElementoCodCliente1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCodClienteN As New XElement("Codcliente")
            xelElementoCodClienteN.Add(intCodcliente)
            xelElementoCodCliente1.Add(xelElementoCodClienteN)
            Dim xelElementoEndereco1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoEnderecoN As New XElement("Endereco")
            xelElementoEnderecoN.Add(strEndereco)
            xelElementoEndereco1.Add(xelElementoEnderecoN)
            Dim xelElementoBairro1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoBairroN As New XElement("Bairro")
            xelElementoBairroN.Add(strBairro)
            xelElementoBairro1.Add(xelElementoBairroN)
            Dim xelElementoCidade1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCidadeN As New XElement("Cidade")
            xelElementoCidadeN.Add(strCidade)
            xelElementoCidade1.Add(xelElementoCidadeN)
            Dim xelElementoUf1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoUfN As New XElement("Uf")
            xelElementoUfN.Add(strUf)
            xelElementoUf1.Add(xelElementoUfN)
            Dim xelElementoPais1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoPaisN As New XElement("Pais")
            xelElementoPaisN.Add(strPais)
            xelElementoPais1.Add(xelElementoPaisN)
            Dim xelElementoCep1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCepN As New XElement("Cep")
            xelElementoCepN.Add(strCep)
            xelElementoCep1.Add(xelElementoCepN)
            Dim xelElementoCxapostal1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCxapostalN As New XElement("Cxapostal")
            xelElementoCxapostalN.Add(strCxapostal)
            xelElementoCxapostal1.Add(xelElementoCxapostalN)
            Dim xelElementoCodbco1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCodbcoN As New XElement("Codbco")
            xelElementoCodbcoN.Add(strCodbco)
            xelElementoCodbco1.Add(xelElementoCodbcoN)
            Dim xelElementoCodage1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCodageN As New XElement("Codage")
            xelElementoCodageN.Add(strCodage)
            xelElementoCodage1.Add(xelElementoCodageN)
            Dim xelElementoCodcidade1 As XElement = xmlEntrada.Elements("ClienteCB").First()
            Dim xelElementoCodcidadeN As New XElement("Codcidade")
            xelElementoCodcidadeN.Add(intCodcidade)
            xelElementoCodcidade1.Add(xelElementoCodcidadeN)

            Return xmlEntrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the first matching child of the ClienteCB root, so the element names
    ''' here must match those written by fnToXml.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try
            ' Numeric fields go through Globais.fnToDbl and then CInt. CInt rounds halves to even
            ' (2.5 gives 2, 3.5 gives 4) and throws OverflowException outside the Integer range.
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("ClienteCB").Elements("Empresa").Value))
            intCodcliente = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("ClienteCB").Elements("Codcliente").Value))
            ' For string fields, the Value of an empty element sequence is Nothing, so a missing
            ' child leaves the field Nothing rather than an empty string.
            strEndereco = p_xmlEntrada.Elements("ClienteCB").Elements("Endereco").Value
            strBairro = p_xmlEntrada.Elements("ClienteCB").Elements("Bairro").Value
            strCidade = p_xmlEntrada.Elements("ClienteCB").Elements("Cidade").Value
            strUf = p_xmlEntrada.Elements("ClienteCB").Elements("Uf").Value
            strPais = p_xmlEntrada.Elements("ClienteCB").Elements("Pais").Value
            strCep = p_xmlEntrada.Elements("ClienteCB").Elements("Cep").Value
            strCxapostal = p_xmlEntrada.Elements("ClienteCB").Elements("Cxapostal").Value
            strCodbco = p_xmlEntrada.Elements("ClienteCB").Elements("Codbco").Value
            strCodage = p_xmlEntrada.Elements("ClienteCB").Elements("Codage").Value
            intCodcidade = CInt(Globais.fnToDbl(p_xmlEntrada.Elements("ClienteCB").Elements("Codcidade").Value))

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

End Class
