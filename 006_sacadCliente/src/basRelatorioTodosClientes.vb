''' <summary>
''' Combines one header and an ordered list of client rows into the all-clients report and maps it
''' to and from XML shaped as RelatorioTodosClientes2. That root holds a Cabecalho element and a
''' Dados element with one Dado per row. Reading splits the input into a small XDocument per part
''' and passes each to the XML constructor of the header or row class. Writing appends what each
''' part's fnToXml returns. Clone relies on that round trip, so the copy gets its own header object
''' and its own list.
''' </summary>
Class basRelatorioTodosClientes

    Private objCabecalho As basCabecalhoRelatorioTodosClientes
    Private objDados As List(Of basDadosRelatorioTodosClientes)

#Region "Construtores"
    Public Sub New()
        Try
            ' Starts with an empty header and zero rows, so fnToXml works at once and writes empty
            ' Cabecalho fields and an empty Dados.
            objCabecalho = New basCabecalhoRelatorioTodosClientes
            objDados = New List(Of basDadosRelatorioTodosClientes)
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

#End Region

#Region "Métodos"

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Wrapping the matched element in a new XDocument copies it, because LINQ to XML
            ' clones an element that already has a parent, so the input stays unchanged. With no
            ' Cabecalho the document is empty and every header field reads Nothing. Two Cabecalho
            ' elements would fail, since a document allows one root.
            objCabecalho = New basCabecalhoRelatorioTodosClientes(
                New XDocument(From x In p_xmlEntrada.Elements("RelatorioTodosClientes2").Elements("Cabecalho")))

            objDados = New List(Of basDadosRelatorioTodosClientes)
            objCabecalho = New basCabecalhoRelatorioTodosClientes(
                New XDocument(From x In p_xmlEntrada.Elements("RelatorioTodosClientes2").Elements("Cabecalho")))

            ' With no Dado elements the range is 0 To -1 and the body never runs, leaving an empty
            ' list. Each pass re-runs the query and takes item i, so the rows keep the input's
            ' order.
            For i As Integer = 0 To (From x In p_xmlEntrada.Elements("RelatorioTodosClientes2").Elements("Dados").Elements("Dado")).Count - 1
                objDados.Add(New basDadosRelatorioTodosClientes(
                    New XDocument(
                    (From x In p_xmlEntrada.Elements("RelatorioTodosClientes2").Elements("Dados").Elements("Dado"))(i))))
            Next i

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            ' Requires Cabecalho and Dados to be set. Dados is written even when the list is
            ' empty, so zero rows read back as an empty list. Two rows produce a Dados element
            ' with two Dado children in list order.
            Dim p_xmlSaida As New XDocument _
                (
                    New XElement("RelatorioTodosClientes2", "")
                )

            '-----------------------------
            p_xmlSaida.Elements("RelatorioTodosClientes2").First.Add(
                objCabecalho.fnToXml.Elements
                )
            '-----------------------------
            p_xmlSaida.Elements("RelatorioTodosClientes2").First.
                Add(
                        New XElement("Dados", "")
                    )
            For I As Integer = 0 To objDados.Count - 1
                ' Each row's root Dado is copied under Dados, because it already belongs to the
                ' row's own document.
                p_xmlSaida.Elements("RelatorioTodosClientes2").Elements("Dados").First.
                Add(
                        objDados(I).fnToXml.Elements
                    )
            Next I
            '-----------------------------
            Return p_xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basRelatorioTodosClientes
        Try
            Return New basRelatorioTodosClientes(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property Cabecalho As basCabecalhoRelatorioTodosClientes
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioTodosClientes)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados As List(Of basDadosRelatorioTodosClientes)
        Get
            ' Returns the live list, so rows added or removed through it change what fnToXml
            ' writes.
            Return objDados
        End Get
        Set(value As List(Of basDadosRelatorioTodosClientes))
            objDados = value
        End Set
    End Property
#End Region

End Class
