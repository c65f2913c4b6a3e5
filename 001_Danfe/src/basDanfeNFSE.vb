''' <summary>
''' Holds one NFS-e DANFE as a header object plus an ordered list of service items, and converts the
''' whole set to and from a single DanfeNFSE XML document. The XML constructor hands the Cabecalho
''' element and each Servicos/Servico element, each wrapped in its own XDocument, to the header and
''' item constructors. fnToXml nests the roots produced by their own fnToXml calls. Clone relies on
''' that round trip, so it is only as complete as what the header and item classes write and read
''' back.
''' </summary>
Public Class basDanfeNFSE
    Private objCabecalho As basCabecalhoDanfeNFSE
    Private objDados As List(Of basDadosDanfeNFSE)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoDanfeNFSE
            objDados = New List(Of basDadosDanfeNFSE)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
    Public Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            'Sobrecarga de construtor para gerar objeto a partir de XML
            sbMontaPorXml(p_xmlEntrada)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
    Private Sub sbMontaPorXml(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' The Cabecalho element is wrapped in a new document before being passed on; an
            ' XDocument accepts only one root element, so more than one Cabecalho under DanfeNFSE
            ' makes this throw.
            objCabecalho = New basCabecalhoDanfeNFSE(New Xml.Linq.XDocument(p_xmlEntrada.Elements("DanfeNFSE").Elements("Cabecalho")))
            objDados = New List(Of basDadosDanfeNFSE)
            objCabecalho = New basCabecalhoDanfeNFSE(New Xml.Linq.XDocument(p_xmlEntrada.Elements("DanfeNFSE").Elements("Cabecalho")))
            ' Items are read by index in document order, so Dados keeps the order of the Servico
            ' elements; if there is no Servicos element the count is zero and the list stays
            ' empty.
            For i = 0 To p_xmlEntrada.Elements("DanfeNFSE").Elements("Servicos").Elements("Servico").Count - 1
                objDados.Add(New basDadosDanfeNFSE(New Xml.Linq.XDocument(p_xmlEntrada.Elements("DanfeNFSE").Elements("Servicos").Elements("Servico")(i))))
            Next
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub
    Public Function fnToXml() As Xml.Linq.XDocument
        Try
            Dim objXml As New Xml.Linq.XDocument(New Xml.Linq.XElement("DanfeNFSE", ""))
            ' The header's document root becomes a direct child of DanfeNFSE, which is the shape
            ' sbMontaPorXml expects to read back.
            objXml.Elements("DanfeNFSE").First.Add(objCabecalho.fnToXml.Elements)
            objXml.Elements("DanfeNFSE").First.Add(New Xml.Linq.XElement("Servicos", ""))
            For i = 0 To objDados.Count - 1
                objXml.Elements("DanfeNFSE").Elements("Servicos").First.Add(objDados(i).fnToXml.Elements)
            Next
            Return objXml
        Catch excecao As Exception
            Throw excecao
        End Try
    End Function
    Public Function Clone() As basDanfeNFSE
        Try
            ' The copy is built by writing this object to XML and parsing it again, so it shares
            ' no header or item objects with the source.
            Return New basDanfeNFSE(Me.fnToXml)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Public Property Cabecalho As basCabecalhoDanfeNFSE
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoDanfeNFSE)
            objCabecalho = value
        End Set
    End Property
    Public Property Dados As List(Of basDadosDanfeNFSE)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosDanfeNFSE))
            objDados = value
        End Set
    End Property
End Class
