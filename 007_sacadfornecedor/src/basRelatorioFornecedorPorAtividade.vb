''' <summary>
''' Assembles the whole supplier-by-activity report, one header plus an ordered list of detail
''' items, and converts it to and from an XML document rooted at RelatorioFornecedorPorAtividade.
''' The header and item classes each build themselves from a sub-document cut out of this one and
''' supply their own XML fragments when the report is written back. Clone makes an independent copy
''' by serializing and re-reading the whole tree.
''' </summary>
Class basRelatorioFornecedorPorAtividade

#Region " Atributos "

    Dim objCabecalho As basCabecalhoRelatorioFornecedorPorAtividade
    Dim objDados As List(Of basDadosRelatorioFornecedorPorAtividade)

#End Region

#Region " Construtores "

    Public Sub New()

        Try

            objCabecalho = New basCabecalhoRelatorioFornecedorPorAtividade
            objDados = New List(Of basDadosRelatorioFornecedorPorAtividade)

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

#End Region

#Region " Métodos "

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            ' Wraps the Cabecalho element in a document of its own so the header class finds it as
            ' the root. If the input lacks that element, the header fields end up as Nothing.
            objCabecalho = New basCabecalhoRelatorioFornecedorPorAtividade(New XDocument(p_xmlEntrada.<RelatorioFornecedorPorAtividade>.<Cabecalho>))

            objDados = New List(Of basDadosRelatorioFornecedorPorAtividade)
            objCabecalho = New basCabecalhoRelatorioFornecedorPorAtividade(New XDocument(p_xmlEntrada.<RelatorioFornecedorPorAtividade>.<Cabecalho>))
            ' Each Dado under Dados becomes one item, in document order. With no Dado elements the
            ' count is zero and the list stays empty rather than Nothing.
            For i = 0 To p_xmlEntrada.<RelatorioFornecedorPorAtividade>.<Dados>.<Dado>.Count - 1
                objDados.Add(New basDadosRelatorioFornecedorPorAtividade(
                        New XDocument(p_xmlEntrada.<RelatorioFornecedorPorAtividade>.<Dados>.<Dado>(i))))
            Next

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            Dim xmlSaida = New XDocument(<RelatorioFornecedorPorAtividade></RelatorioFornecedorPorAtividade>)

            ' Elements returns the root of the header's document, so a Cabecalho element is
            ' inserted directly under the report root, ahead of Dados.
            xmlSaida.<RelatorioFornecedorPorAtividade>.First.Add(objCabecalho.fnToXml.Elements)

            xmlSaida.<RelatorioFornecedorPorAtividade>.First.Add(<Dados></Dados>)

            For i = 0 To objDados.Count - 1
                ' Each item's root element is placed under Dados in list order. sbMontaPorXml
                ' reads back only elements named Dado, so an item whose root has another name
                ' would be lost in a round trip.
                xmlSaida.<RelatorioFornecedorPorAtividade>.<Dados>.First.Add(objDados.Item(i).fnToXml.Elements)
            Next

            Return xmlSaida

        Catch ex As Exception

            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' The copy is rebuilt from XML, so editing its header or list leaves this report unchanged.
    ''' </summary>
    Public Function Clone() As basRelatorioFornecedorPorAtividade

        Try

            Return New basRelatorioFornecedorPorAtividade(fnToXml)

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

#Region " Propriedades "

    Public Property Cabecalho As basCabecalhoRelatorioFornecedorPorAtividade
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoRelatorioFornecedorPorAtividade)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados As List(Of basDadosRelatorioFornecedorPorAtividade)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosRelatorioFornecedorPorAtividade))
            objDados = value
        End Set
    End Property

#End Region

End Class
