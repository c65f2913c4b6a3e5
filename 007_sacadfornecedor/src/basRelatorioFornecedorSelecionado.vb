''' <summary>
''' Assembles a selected-supplier report from one header object and an ordered list of row objects,
''' and converts the whole report to and from one XML document. The expected layout is a
''' RelatorioFornecedorSelecionado root holding a Cabecalho element and a Dados element, with one
''' Dado per row. sbMontaPorXml splits the input into per-part documents for the header and row
''' constructors. fnToXml nests each part's own XML back into that layout, and Clone chains the two.
''' </summary>
Friend Class basRelatorioFornecedorSelecionado

    Private objCabecalho As sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado
    Private objDados As System.Collections.Generic.List(Of sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado)

    Public Sub New()
        Try

            objCabecalho = New sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado
            objDados = New System.Collections.Generic.List(Of sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado)

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try

            ' Copying the Cabecalho elements into a new document makes Cabecalho its root, which
            ' the header class requires. With none present, the header fields end up as Nothing.
            objCabecalho = New sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioFornecedorSelecionado").Elements("Cabecalho")))

            objDados = New System.Collections.Generic.List(Of sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado)

            objCabecalho = New sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioFornecedorSelecionado").Elements("Cabecalho")))
            ' The loop runs from zero to the number of Dado elements minus one, so rows keep
            ' document order. With 3 rows, intx takes 0, 1 and 2. With 0 rows, the bound is -1 and
            ' the list stays empty.
            For intx As Integer = 0 To p_xmlEntrada.Elements("RelatorioFornecedorSelecionado").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado(New System.Xml.Linq.XDocument(p_xmlEntrada.Elements("RelatorioFornecedorSelecionado").Elements("Dados").Elements("Dado").ElementAtOrDefault(intx))))
            Next

        Catch excecao As Exception
            Throw excecao
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try

            Dim xmlRetorno As New System.Xml.Linq.XDocument(<RelatorioFornecedorSelecionado></RelatorioFornecedorSelecionado>)

            ' Appends the header document's root element directly under the report root.
            xmlRetorno.Elements("RelatorioFornecedorSelecionado").First.Add(objCabecalho.fnToXml.Elements)

            xmlRetorno.Elements("RelatorioFornecedorSelecionado").First.Add(<Dados></Dados>)
            For intx As Integer = 0 To objDados.Count - 1
                ' Each row's root element is placed inside Dados. On reading, only children named
                ' Dado are picked up.
                xmlRetorno.Elements("RelatorioFornecedorSelecionado").Elements("Dados").First.Add(objDados(intx).fnToXml.Elements)
            Next

            Return xmlRetorno

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Public Function Clone() As sa_cad_fornecedor.basRelatorioFornecedorSelecionado
        Try

            Return New sa_cad_fornecedor.basRelatorioFornecedorSelecionado(Me.fnToXml)

        Catch excecao As Exception
            Throw excecao
        End Try
    End Function

    Public Property Cabecalho() As sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As sa_cad_fornecedor.basCabecalhoRelatorioFornecedorSelecionado)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so rows added through it are included by fnToXml.
    ''' </summary>
    Public Property Dados() As System.Collections.Generic.List(Of sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado)
        Get
            Return objDados
        End Get
        Set(ByVal value As System.Collections.Generic.List(Of sa_cad_fornecedor.basDadosRelatorioFornecedorSelecionado))
            objDados = value
        End Set
    End Property

End Class
