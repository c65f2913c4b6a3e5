' Holds a stock entry made of a company code, a company name, a price and a quantity, and moves it
' between JSON and an XML form rooted at EstoqueFilial. fnToXml and the XDocument constructor
' (through sbMontaPorXml) use the same element names, so one reverses the other. Clone relies on
' that round trip to produce an independent copy. JSON goes through Newtonsoft.Json and the public
' properties, whose JsonProperty attributes fix the uppercase key names.
Imports sa_glo_FuncoesGlobais.Globais
Imports Newtonsoft.Json
Imports System.Xml.Linq

Public Class basEstoqueFilial

    Private intEmpresa As Integer
    Private strRazaoSocial As String
    Private dblPreco As Double
    Private dblQuantidadeEstoque As Double

    Public Sub New()
        Try
            intEmpresa = 0
            strRazaoSocial = ""
            dblPreco = 0
            dblQuantidadeEstoque = 0

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim Xdoc = New XDocument( _
                    New XElement(XName.Get("EstoqueFilial", ""), ""))

            Xdoc.Elements(XName.Get("EstoqueFilial", "")).First.Add(New XElement(XName.Get("Empresa", ""), intEmpresa))
            ' A RazaoSocial of Nothing is exported as an empty string. The
            ' parameterless constructor starts it as "".
            Xdoc.Elements(XName.Get("EstoqueFilial", "")).First.Add(New XElement(XName.Get("RazaoSocial", ""), If(strRazaoSocial, "").Trim))
            ' Decimals are written with a dot, so in a decimal-comma culture 12,5 becomes "12.5"
            ' and the XML text does not depend on the writer's culture.
            Xdoc.Elements(XName.Get("EstoqueFilial", "")).First.Add(New XElement(XName.Get("Preco", ""), dblPreco.ToString.Replace(",", ".")))
            Xdoc.Elements(XName.Get("EstoqueFilial", "")).First.Add(New XElement(XName.Get("QuantidadeEstoque", ""), dblQuantidadeEstoque.ToString.Replace(",", ".")))

            Return Xdoc
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Each value comes from the first matching child element. Empresa is read through
            ' fnToDbl and narrowed to Integer on assignment.
            intEmpresa = fnToDbl(p_xmlEntrada.Elements(XName.Get("EstoqueFilial", "")).Elements(XName.Get("Empresa", "")).Value)
            strRazaoSocial = p_xmlEntrada.Elements(XName.Get("EstoqueFilial", "")).Elements(XName.Get("RazaoSocial", "")).Value
            dblPreco = fnToDbl(p_xmlEntrada.Elements(XName.Get("EstoqueFilial", "")).Elements(XName.Get("Preco", "")).Value)
            dblQuantidadeEstoque = fnToDbl(p_xmlEntrada.Elements(XName.Get("EstoqueFilial", "")).Elements(XName.Get("QuantidadeEstoque", "")).Value)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basEstoqueFilial
        Try
            ' The copy passes through fnToXml, so RazaoSocial comes back trimmed and a Nothing
            ' name becomes an empty string.
            Return New basEstoqueFilial(Me.fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' Serializes through the public properties, giving the keys EMPRESA, RAZAOSOCIAL,
            ' PRECO and QUANTIDADEESTOQUE.
            Return JsonConvert.SerializeObject(Me)

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objbasEstoqueFilial As basEstoqueFilial) As String
        Try
            Return JsonConvert.SerializeObject(p_objbasEstoqueFilial)

        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basEstoqueFilial
        Try
            ' Newtonsoft creates the object with the parameterless constructor and then applies
            ' the JSON values through the setters. Keys missing from the JSON therefore keep 0 or
            ' "".
            Return JsonConvert.DeserializeObject(Of basEstoqueFilial)(p_strJson)

        Catch ex As Exception
            Throw
        End Try
    End Function

#Region "Propriedades"

    <JsonProperty("EMPRESA")>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get

        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    <JsonProperty("RAZAOSOCIAL")>
    Public Property RazaoSocial As String
        Get
            Return strRazaoSocial
        End Get

        Set(ByVal value As String)
            strRazaoSocial = value
        End Set
    End Property

    <JsonProperty("PRECO")>
    Public Property Preco As Double
        Get
            Return dblPreco
        End Get

        Set(ByVal value As Double)
            dblPreco = value
        End Set
    End Property

    <JsonProperty("QUANTIDADEESTOQUE")>
    Public Property QuantidadeEstoque As Double
        Get
            Return dblQuantidadeEstoque
        End Get

        Set(ByVal value As Double)
            dblQuantidadeEstoque = value
        End Set
    End Property

#End Region

End Class
