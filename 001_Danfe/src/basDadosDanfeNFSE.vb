''' <summary>
''' Holds one service line of the invoice as seven strings and converts it to and from an XML
''' document whose root is Servico, with one child element per field. The parameterless constructor
''' starts every field as an empty string, and the XML constructor fills the fields from the
''' matching children. fnToXml writes the fields back in a fixed order. Clone passes the output of
''' fnToXml to the XML constructor, so a copy is a round trip through XML rather than a
''' field-by-field copy.
''' </summary>
Public Class basDadosDanfeNFSE

    Private strCodigoServico As String
    Private strDescricaoServico As String
    Private strSTServico As String
    Private strUnidadeServico As String
    Private strQuantidadeServico As String
    Private strValorUnitarioServico As String
    Private strValorTotalServico As String

    ' Construtor

    Public Sub New()

        Try

            'Inicializa valores
            strCodigoServico = ""
            strDescricaoServico = ""
            strSTServico = ""
            strUnidadeServico = ""
            strQuantidadeServico = ""
            strValorUnitarioServico = ""
            strValorTotalServico = ""

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Fields are not preset here, so any child missing from the input stays Nothing instead of the
    ''' empty string that the parameterless constructor gives.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            'Montagem baseada no XML
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ' Metodos

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            ' Value on the element sequence returns the text of the first match, or Nothing when
            ' no such child exists. The input root must be named Servico, or every field ends up
            ' Nothing. Markup nested inside a child is flattened to its concatenated text.
            strCodigoServico = p_xmlEntrada.Elements("Servico").Elements("CodigoServico").Value
            strDescricaoServico = p_xmlEntrada.Elements("Servico").Elements("DescricaoServico").Value
            strSTServico = p_xmlEntrada.Elements("Servico").Elements("STServico").Value
            strUnidadeServico = p_xmlEntrada.Elements("Servico").Elements("UnidadeServico").Value
            strQuantidadeServico = p_xmlEntrada.Elements("Servico").Elements("QuantidadeServico").Value
            strValorUnitarioServico = p_xmlEntrada.Elements("Servico").Elements("ValorUnitarioServico").Value
            strValorTotalServico = p_xmlEntrada.Elements("Servico").Elements("ValorTotalServico").Value

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ' Functions

    Public Function fnToXml() As XDocument

        Try

            'Montagem
            Dim xmlSaida As XDocument = New XDocument(New XElement("Servico", ""))

            'Servico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("CodigoServico", strCodigoServico))

            'DscricaoServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("DescricaoServico", strDescricaoServico))

            'STServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("STServico", strSTServico))

            'UnidadeServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("UnidadeServico", strUnidadeServico))

            'QuantidadeServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("QuantidadeServico", strQuantidadeServico))

            'ValorUnitarioServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("ValorUnitarioServico", strValorUnitarioServico))

            'ValorTotalServico
            xmlSaida.Elements("Servico").First.Add(
                New XElement("ValorTotalServico", strValorTotalServico))

            'Resultado
            Return xmlSaida

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    Public Function Clone() As Danfe.basDadosDanfeNFSE

        Try
            ' Example: a field set to Nothing is written as an empty element, and reading an empty
            ' element gives "", so the clone holds "" where the source held Nothing.
            Return New Danfe.basDadosDanfeNFSE(fnToXml)

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ' Properties

    Public Property CodigoServico As String
        Get

            Return strCodigoServico

        End Get
        Set(value As String)

            strCodigoServico = value

        End Set

    End Property
    Public Property DescricaoServico As String
        Get

            Return strDescricaoServico

        End Get
        Set(value As String)

            strDescricaoServico = value

        End Set

    End Property
    Public Property STServico As String
        Get

            Return strSTServico

        End Get
        Set(value As String)

            strSTServico = value

        End Set

    End Property
    Public Property UnidadeServico As String
        Get

            Return strUnidadeServico

        End Get
        Set(value As String)

            strUnidadeServico = value

        End Set

    End Property
    Public Property QuantidadeServico As String
        Get

            Return strQuantidadeServico

        End Get
        Set(value As String)

            strQuantidadeServico = value

        End Set

    End Property
    ''' <summary>
    ''' Quantity and amounts are kept as plain text with no parsing or consistency check, and
    ''' ValorTotalServico is never derived from QuantidadeServico and ValorUnitarioServico.
    ''' </summary>
    Public Property ValorUnitarioServico As String
        Get

            Return strValorUnitarioServico

        End Get
        Set(value As String)

            strValorUnitarioServico = value

        End Set

    End Property
    Public Property ValorTotalServico As String
        Get

            Return strValorTotalServico

        End Get
        Set(value As String)

            strValorTotalServico = value

        End Set

    End Property

End Class
