''' <summary>
''' Represents a whole corporate service invoice as one header object and an ordered list of data
''' items. It maps them to and from an XML document rooted at DanfeNFSECorporate, with a Cabecalho
''' part and a Dados element holding Dado entries. Parsing and writing hand each part to that part's
''' own XML constructor and fnToXml. Clone round-trips through this XML.
''' </summary>
Public Class basDanfeNFSECorporate

    Private objCabecalho As basCabecalhoDanfeNFSECorporate
    Private objDados As List(Of basDadosDanfeNFSECorporate)

    ' Construtor

    Public Sub New()

        Try

            'Inicializa valores
            objCabecalho = New basCabecalhoDanfeNFSECorporate
            objDados = New List(Of basDadosDanfeNFSECorporate)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub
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

            ' Each part is wrapped in its own new XDocument so that the header class sees
            ' Cabecalho as its root. An absent Cabecalho yields an empty document.
            objCabecalho = New basCabecalhoDanfeNFSECorporate(New XDocument(
                 p_xmlEntrada.Elements("DanfeNFSECorporate").Elements("Cabecalho")))
            objDados = New List(Of basDadosDanfeNFSECorporate)
            objCabecalho = New basCabecalhoDanfeNFSECorporate(New XDocument(
                 p_xmlEntrada.Elements("DanfeNFSECorporate").Elements("Cabecalho")))
            ' With zero Dado elements the list stays empty. Items keep the document order of the
            ' Dado elements they came from.
            For i = 0 To p_xmlEntrada.Elements("DanfeNFSECorporate").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosDanfeNFSECorporate(New XDocument(
                     p_xmlEntrada.Elements("DanfeNFSECorporate").Elements("Dados").Elements("Dado")(i))))
            Next

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

    ' Functions

    Public Function fnToXml() As XDocument

        Try

            'Montagem
            Dim xmlSaida As XDocument = New XDocument(New XElement("DanfeNFSECorporate", ""))

            'Cabecalho
            xmlSaida.Elements("DanfeNFSECorporate").First.Add(objCabecalho.fnToXml.Elements)

            'Dados
            xmlSaida.Elements("DanfeNFSECorporate").First.Add(
                New XElement("Dados", ""))
            ' Dados is always written, even for an empty list, so reading it back gives an empty
            ' list. The root element of each item is added here, but the reader picks up only
            ' children named Dado.
            For i = 0 To objDados.Count - 1
                xmlSaida.Elements("DanfeNFSECorporate").Elements("Dados").First.Add(
                     objDados(i).fnToXml.Elements)
            Next

            'Resultado
            Return xmlSaida

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    Public Function Clone() As Danfe.basDanfeNFSECorporate

        Try
            Return New Danfe.basDanfeNFSECorporate(fnToXml)

        Catch ex As Exception
            Throw ex

        End Try

    End Function

    ' Properties

    Public Property Cabecalho As basCabecalhoDanfeNFSECorporate
        Get

            Return objCabecalho

        End Get
        Set(value As basCabecalhoDanfeNFSECorporate)

            objCabecalho = value

        End Set

    End Property
    ''' <summary>
    ''' The getter hands out the live list, so changes made through it appear in the next fnToXml or
    ''' Clone.
    ''' </summary>
    Public Property Dados As List(Of basDadosDanfeNFSECorporate)
        Get

            Return objDados

        End Get
        Set(value As List(Of basDadosDanfeNFSECorporate))

            objDados = value

        End Set

    End Property

End Class
