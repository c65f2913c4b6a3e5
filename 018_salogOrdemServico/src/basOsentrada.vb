''' <summary>
''' Models an entry service order as one header plus a list of data records, and converts it to and
''' from a document shaped as Osentrada with a Cabecalho child and a Dados child holding Dado
''' elements. Reading wraps the Cabecalho element, and each Dado element in document order, in its
''' own XDocument and passes it to the XML constructors of basCabecalhoOsentrada and
''' basDadosOsentrada. When Dados or Dado elements are absent, the list stays empty. Writing adds
''' the root element of each part's fnToXml document under Osentrada and under Dados, in list order.
''' Clone rebuilds a new object from that XML, whereas the Cabecalho and Dados properties hand out
''' and replace the live objects without copying.
''' </summary>
Friend Class basOsentrada
    Private objCabecalho As basCabecalhoOsentrada
    Private objDados As List(Of basDadosOsentrada)

    Public Sub New()

        Try

            objCabecalho = New basCabecalhoOsentrada
            objDados = New List(Of basDadosOsentrada)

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

            objCabecalho = New basCabecalhoOsentrada(New XDocument(p_xmlEntrada.Elements("Osentrada").Elements("Cabecalho")))
            objDados = New List(Of basDadosOsentrada)

            objCabecalho = New basCabecalhoOsentrada(New XDocument(p_xmlEntrada.Elements("Osentrada").Elements("Cabecalho")))

            For intCn = 0 To p_xmlEntrada.Elements("Osentrada").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosOsentrada(New XDocument(p_xmlEntrada.Elements("Osentrada").Elements("Dados").Elements("Dado").ElementAtOrDefault(intCn))))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xml As New XDocument(New Object() {New XElement("Osentrada", "")})
            xml.Element("Osentrada").Add(objCabecalho.fnToXml.Elements)

            xml.Element("Osentrada").Add(New XElement("Dados", ""))
            For intCn = 0 To objDados.Count - 1
                xml.Element("Osentrada").Element("Dados").Add(objDados(intCn).fnToXml.Elements)
            Next

            Return xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basOsentrada
        Try

            Return New basOsentrada(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


#Region "Metodos e Propriedades Staticas"

#End Region

#Region "Propriedades e Metodos Publicos"
    Public Property Cabecalho As basCabecalhoOsentrada
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoOsentrada)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados As List(Of basDadosOsentrada)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosOsentrada))
            objDados = value
        End Set
    End Property
#End Region
End Class
