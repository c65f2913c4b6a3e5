''' <summary>
''' Groups a report header and a list of client rows, and converts the whole report to and from an
''' XML document rooted at &lt;RelatorioClienteSelecionado2&gt;. sbMontaPorXml builds the header
''' from the &lt;Cabecalho&gt; child and one basDadosRelatorioClienteSelecionado for each
''' &lt;Dado&gt; under &lt;Dados&gt;. fnToXml reverses this by embedding each part's own XML. Clone
''' round-trips through that XML, giving a copy that shares neither the header nor the list.
''' </summary>
Friend Class basRelatorioClienteSelecionado

    Private objCabecalho As basCabecalhoRelatorioClienteSelecionado
    Private objDados As List(Of basDadosRelatorioClienteSelecionado)

    Public Sub New()

        Try
            objCabecalho = New basCabecalhoRelatorioClienteSelecionado
            objDados = New List(Of basDadosRelatorioClienteSelecionado)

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

            ' Each part gets its own new XDocument wrapping the matched element, because the part
            ' constructors read from a document root.
            objCabecalho = New basCabecalhoRelatorioClienteSelecionado(New XDocument(p_xmlEntrada.<RelatorioClienteSelecionado2>.<Cabecalho>))
            objDados = New List(Of basDadosRelatorioClienteSelecionado)
            objCabecalho = New basCabecalhoRelatorioClienteSelecionado(New XDocument(p_xmlEntrada.<RelatorioClienteSelecionado2>.<Cabecalho>))

            ' With Count() - 1 as the upper bound, the loop runs zero times when there are no
            ' <Dado> elements, leaving an empty list.
            For intIndex As Integer = 0 To p_xmlEntrada.<RelatorioClienteSelecionado2>.<Dados>.<Dado>.Count() - 1
                objDados.Add(New basDadosRelatorioClienteSelecionado(New XDocument(p_xmlEntrada.<RelatorioClienteSelecionado2>.<Dados>.<Dado>(intIndex))))
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try
            Dim xmlDoc As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("RelatorioClienteSelecionado2", "")})
            ' The Elements of the header's document is just its <Cabecalho> root, so the header is
            ' nested directly under the report root.
            xmlDoc.<RelatorioClienteSelecionado2>(0).Add(objCabecalho.fnToXml.Elements)

            ' <Dados> is written even for an empty list, so reading the output back yields an
            ' empty row list.
            xmlDoc.<RelatorioClienteSelecionado2>(0).Add(New XElement("Dados", ""))
            For intIndex As Integer = 0 To objDados.Count - 1
                xmlDoc.<RelatorioClienteSelecionado2>.<Dados>(0).Add(objDados(intIndex).fnToXml.Elements)
            Next

            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basRelatorioClienteSelecionado
        Try
            Return New basRelatorioClienteSelecionado(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Cabecalho() As basCabecalhoRelatorioClienteSelecionado
        Get
            Return objCabecalho
        End Get
        Set(ByVal Value As basCabecalhoRelatorioClienteSelecionado)
            objCabecalho = Value
        End Set
    End Property

    Public Property Dados() As List(Of basDadosRelatorioClienteSelecionado)
        Get
            ' Returns the list held by the report itself, so items added through it appear in the
            ' next fnToXml.
            Return objDados
        End Get
        Set(ByVal Value As List(Of basDadosRelatorioClienteSelecionado))
            objDados = Value
        End Set
    End Property

End Class
