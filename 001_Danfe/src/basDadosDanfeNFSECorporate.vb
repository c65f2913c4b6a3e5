''' <summary>
''' Holds five service text values and round-trips them through a flat Dado XML document. The XML
''' constructor reads each child element into its field, fnToXml writes them back under the same
''' names, and Clone chains the two to make a copy. The parameterless constructor starts every field
''' as an empty string. Values stay strings throughout, with no parsing or validation.
''' </summary>
Public Class basDadosDanfeNFSECorporate

    Private strstrSTServico As String
    Private strstrDescricaoServico As String
    Private strstrQuantidadeServico As String
    Private strstrValorUnitarioServico As String
    Private strstrValorTotalServico As String

    Public Sub New()
        Try
            strstrSTServico = ""
            strstrDescricaoServico = ""
            strstrQuantidadeServico = ""
            strstrValorUnitarioServico = ""
            strstrValorTotalServico = ""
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

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The Value axis property returns Nothing when the element is absent, so a missing tag
            ' leaves its field as Nothing rather than "". Tag names must match the ones fnToXml
            ' writes.
            strstrSTServico = p_xmlEntrada.<Dado>.<strSTServico>.Value
            strstrDescricaoServico = p_xmlEntrada.<Dado>.<strDescricaoServico>.Value
            strstrQuantidadeServico = p_xmlEntrada.<Dado>.<strQuantidadeServico>.Value
            strstrValorUnitarioServico = p_xmlEntrada.<Dado>.<strValorUnitarioServico>.Value
            strstrValorTotalServico = p_xmlEntrada.<Dado>.<strValorTotalServico>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim p_xml As XDocument

            ' The embedded empty string only creates Dado as an empty element, so the five
            ' children can be appended to First below.
            p_xml = New XDocument(<Dado><%= "" %></Dado>)

            ' A field that is Nothing adds no content and produces an empty element, which reads
            ' back as "". A clone of a Nothing field therefore holds "".
            p_xml.<Dado>.First.Add(<strSTServico><%= strstrSTServico %></strSTServico>)
            p_xml.<Dado>.First.Add(<strDescricaoServico><%= strstrDescricaoServico %></strDescricaoServico>)
            p_xml.<Dado>.First.Add(<strQuantidadeServico><%= strstrQuantidadeServico %></strQuantidadeServico>)
            p_xml.<Dado>.First.Add(<strValorUnitarioServico><%= strstrValorUnitarioServico %></strValorUnitarioServico>)
            p_xml.<Dado>.First.Add(<strValorTotalServico><%= strstrValorTotalServico %></strValorTotalServico>)

            Return p_xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basDadosDanfeNFSECorporate
        Try
            ' Copies by serializing and parsing back, so the clone shares no state with the
            ' source. Any new field must be handled in both sbMontaPorXml and fnToXml, or Clone
            ' will drop it.
            Return New basDadosDanfeNFSECorporate(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Funções Internas"

#End Region

#Region "Propriedades"


    Public Property strSTServico() As String
        Get
            Return strstrSTServico
        End Get
        Set(value As String)
            strstrSTServico = value
        End Set
    End Property


    Public Property strDescricaoServico() As String
        Get
            Return strstrDescricaoServico
        End Get
        Set(value As String)
            strstrDescricaoServico = value
        End Set
    End Property


    Public Property strQuantidadeServico() As String
        Get
            Return strstrQuantidadeServico
        End Get
        Set(value As String)
            strstrQuantidadeServico = value
        End Set
    End Property

    Public Property strValorUnitarioServico() As String
        Get
            Return strstrValorUnitarioServico
        End Get
        Set(value As String)
            strstrValorUnitarioServico = value
        End Set
    End Property

    Public Property strValorTotalServico() As String
        Get
            Return strstrValorTotalServico
        End Get
        Set(value As String)
            strstrValorTotalServico = value
        End Set
    End Property

#End Region

End Class
