' Holds three discount amounts (configured, seller and product) as Doubles and converts them to
' and from an XML document with a DescontosNFCE root and one child element per amount. fnToXml
' writes the fields, and the XML constructor reads them back through sbMontaPorXml and the
' property setters. Clone chains the two, so a copy is made by writing to XML and parsing it
' again. The element names in fnToXml and sbMontaPorXml must match for Clone to carry every value.
Imports sa_glo_FuncoesGlobais.Globais
Public Class clsDescontosNFCE
    Private dblDescontoConfigurado As Double
    Private dblDescontoVendedor As Double
    Private dblDescontoProduto As Double
    Public Sub New()
        Try
            ' All three start at zero, so fnToXml on a fresh object writes 0 for each amount.
            dblDescontoConfigurado = 0
            dblDescontoVendedor = 0
            dblDescontoProduto = 0

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function fnToXml() As XDocument

        Try

            Dim xmlSaida As New XDocument(New XElement("DescontosNFCE", ""))

            ' ToString formats with the current culture, and Replace turns a comma decimal
            ' separator into a period, so 12,5 is written as 12.5. Under a culture that already
            ' uses a period, Replace changes nothing.
            xmlSaida.Elements("DescontosNFCE").First().Add(New XElement("DescontoConfigurado", dblDescontoConfigurado.ToString.Replace(",", ".")))
            xmlSaida.Elements("DescontosNFCE").First().Add(New XElement("DescontoVendedor", dblDescontoVendedor.ToString.Replace(",", ".")))
            xmlSaida.Elements("DescontosNFCE").First().Add(New XElement("DescontoProduto", dblDescontoProduto.ToString.Replace(",", ".")))

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' Each value is the text of the first matching child under the DescontosNFCE root. It
            ' is converted with fnToDbl and stored through the property setter.
            Me.DescontoConfigurado = fnToDbl(p_xmlEntrada.Elements("DescontosNFCE").Elements("DescontoConfigurado").Value)
            Me.DescontoVendedor = fnToDbl(p_xmlEntrada.Elements("DescontosNFCE").Elements("DescontoVendedor").Value)
            Me.DescontoProduto = fnToDbl(p_xmlEntrada.Elements("DescontosNFCE").Elements("DescontoProduto").Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Function Clone() As clsDescontosNFCE
        Try
            ' The copy is built from this instance's own XML, so it holds no reference to this
            ' object and gets the three amounts as they come back from text.
            Return New clsDescontosNFCE(Me.fnToXml())

        Catch ex As Exception

            Throw ex

        End Try
    End Function
    Public Property DescontoConfigurado() As Double
        Get
            Return Me.dblDescontoConfigurado
        End Get
        Set(ByVal value As Double)
            Me.dblDescontoConfigurado = value
        End Set
    End Property
    Public Property DescontoVendedor() As Double
        Get
            Return Me.dblDescontoVendedor
        End Get
        Set(ByVal value As Double)
            Me.dblDescontoVendedor = value
        End Set
    End Property

    Public Property DescontoProduto() As Double
        Get
            Return Me.dblDescontoProduto
        End Get
        Set(ByVal value As Double)
            Me.dblDescontoProduto = value
        End Set
    End Property
End Class
