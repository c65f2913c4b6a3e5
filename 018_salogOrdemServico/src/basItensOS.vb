' Holds one item record (product code, description, quantity, serial number and a Utilizado flag)
' and converts it to and from an XML document whose root element is ItensOS. fnToXml writes the
' five fields as child elements, and the XML constructor reads the same layout back through
' sbMontaPorXml. Clone chains the two, copying through that XML form rather than field by field.
Option Explicit On
Imports System.Xml.Linq


Public Class basItensOS

    Private strCodProduto As String
    Private strDescricao As String
    Private intQuantidade As Integer
    Private strSerie As String
    Private strUtilizado As String

    Public Sub New()

        Try
            strCodProduto = "" : strDescricao = "" : intQuantidade = 0 : strSerie = ""

            ' A new empty item defaults Utilizado to "SIM"; every other field starts blank or
            ' zero.
            strUtilizado = "SIM"

        Catch objException As Exception

            Throw objException

        End Try

    End Sub


    ''' <summary>
    ''' Expects the layout fnToXml produces, so a document from fnToXml can rebuild an equivalent
    ''' item.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            Call sbMontaPorXml(p_xmlEntrada)

        Catch objException As Exception

            Throw objException

        End Try

    End Sub


    ''' <summary>
    ''' Every child element is needed: if one is missing, Value yields Nothing and the Trim call
    ''' throws. Text fields are stored trimmed.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            strCodProduto = p_xmlEntrada.Elements("ItensOS").Elements("CodProduto").Value.Trim
            strDescricao = p_xmlEntrada.Elements("ItensOS").Elements("Descricao").Value.Trim
            ' Quantity text that is not numeric becomes 0 instead of failing, so " 5 " gives 5 but
            ' "abc" gives 0.
            intQuantidade = If(IsNumeric(p_xmlEntrada.Elements("ItensOS").Elements("Quantidade").Value.Trim), CInt(p_xmlEntrada.Elements("ItensOS").Elements("Quantidade").Value.Trim), 0)
            strSerie = p_xmlEntrada.Elements("ItensOS").Elements("Serie").Value.Trim
            strUtilizado = p_xmlEntrada.Elements("ItensOS").Elements("Utilizado").Value.Trim

        Catch objException As Exception

            Throw objException

        End Try

    End Sub


    ''' <summary>
    ''' Builds an empty ItensOS root, then appends the children in a fixed order, writing Quantidade
    ''' as its integer text.
    ''' </summary>
    Function fnToXml() As XDocument

        Try

            Dim xmlSaida As New XDocument(New XElement("ItensOS", ""))

            xmlSaida.Elements("ItensOS").First.Add(New XElement("CodProduto", strCodProduto))
            xmlSaida.Elements("ItensOS").First.Add(New XElement("Descricao", strDescricao))
            xmlSaida.Elements("ItensOS").First.Add(New XElement("Quantidade", intQuantidade))
            xmlSaida.Elements("ItensOS").First.Add(New XElement("Serie", strSerie))
            xmlSaida.Elements("ItensOS").First.Add(New XElement("Utilizado", strUtilizado))

            Return xmlSaida

        Catch objException As Exception

            Throw objException

        End Try

    End Function
    Function Clone() As basItensOS

        Try

            ' The copy passes through the trimming reader, so a field such as " A1 " comes back as
            ' "A1".
            Clone = New basItensOS(fnToXml)

        Catch objException As Exception

            Throw objException

        End Try

    End Function

    Public Property CodProduto() As String

        Get
            Return strCodProduto
        End Get
        Set(ByVal value As String)
            strCodProduto = value
        End Set
    End Property

   
    Public Property Descricao() As String

        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property

   
    Public Property Quantidade() As Integer

        Get
            Return intQuantidade
        End Get
        Set(ByVal value As Integer)
            intQuantidade = value
        End Set
    End Property

   
    Public Property Serie() As String

        Get
            Return strSerie
        End Get
        Set(ByVal value As String)
            strSerie = value
        End Set
    End Property


    Public Property Utilizado() As String

        Get
            Return strUtilizado
        End Get
        Set(ByVal value As String)
            strUtilizado = value
        End Set
    End Property

End Class
