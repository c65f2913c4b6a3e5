''' <summary>
''' Keeps one basDadosRelatorioDeCliente object and converts it to and from XML with a
''' RelatorioDeCliente root. The XML constructor builds the data object from the Cabecalho children
''' of that root. fnToXml nests the data object's own XML under a new root. Clone chains the two
''' steps.
''' </summary>
Public Class basRelatorioDeCliente
    Dim objDados As basDadosRelatorioDeCliente

    Public Sub New()
        Try
            objDados = New basDadosRelatorioDeCliente   'Inicializando o objeto
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            ' Wraps the selected Cabecalho elements as the root of a new document. A document
            ' holds only one root, so two or more Cabecalho elements make this throw, and none
            ' gives an empty document.
            objDados = New basDadosRelatorioDeCliente(New System.Xml.Linq.XDocument(New Object() {p_xmlEntrada.Elements("RelatorioDeCliente").Elements("Cabecalho")}))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds an empty RelatorioDeCliente root and appends the root element of the data object's
    ''' XML as its child.
    ''' </summary>
    Function fnToXml() As System.Xml.Linq.XDocument
        Try
            'Gera o Elemento Principal
            Dim xmlResult As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("RelatorioDeCliente", "")})

            'Adiciona os elementos de Dados
            xmlResult.Elements("RelatorioDeCliente").First.Add(objDados.fnToXml.Elements)

            Return xmlResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The copy receives a new data object rebuilt from XML, so it keeps only what fnToXml writes
    ''' out.
    ''' </summary>
    Function Clone() As basRelatorioDeCliente
        Try
            Return New basRelatorioDeCliente(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Dados As basDadosRelatorioDeCliente
        Get
            Return objDados
        End Get
        Set(value As basDadosRelatorioDeCliente)
            objDados = value
        End Set
    End Property

End Class
