''' <summary>
''' Assembles the client-by-salesperson report from one header object and a list of detail objects.
''' It reads and writes a document rooted at RelatorioClientePorVendedor, with a Cabecalho child and
''' a Dados child that holds one Dado per detail. On input this class cuts the document into
''' single-root documents for its parts; on output it grafts their root elements under its own root.
''' Clone goes through this XML, so the copy gets its own header and list.
''' </summary>
Friend Class basRelatorioClientePorVendedor

    Private objCabecalho As basCabecalhoRelatorioClientePorVendedor
    Private objDados As List(Of basDadosRelatorioClientePorVendedor)


    'Construtor Sem Parametro
    Public Sub New()
        ' A new report has an empty header and an empty list, which fnToXml writes as a Cabecalho
        ' of empty elements and an empty Dados.
        Try
            objCabecalho = New basCabecalhoRelatorioClientePorVendedor
            objDados = New List(Of basDadosRelatorioClientePorVendedor)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Construtor Com Parametro
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Monta os dados a apartir de um Xml
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' The header element is wrapped in its own document so the header class finds
            ' Cabecalho as the root. XDocument allows only one root element, so the input may hold
            ' at most one Cabecalho.
            objCabecalho = New basCabecalhoRelatorioClientePorVendedor(
                New XDocument(
                    p_xmlEntrada.Elements("RelatorioClientePorVendedor").Elements("Cabecalho")
                )
            )

            objDados = New List(Of basDadosRelatorioClientePorVendedor)

            objCabecalho = New basCabecalhoRelatorioClientePorVendedor(
                New XDocument(
                    p_xmlEntrada.Elements("RelatorioClientePorVendedor").Elements("Cabecalho")
                )
            )
            ' Dado elements are counted across every Dados child, and each is wrapped in its own
            ' document by position. The list therefore keeps document order, and it stays empty
            ' when there is no Dado.
            For intCont As Integer = 0 To p_xmlEntrada.Elements("RelatorioClientePorVendedor").Elements("Dados") _
                        .Elements("Dado").Count - 1

                objDados.Add(
                    New basDadosRelatorioClientePorVendedor(
                        New XDocument(
                            p_xmlEntrada.Elements("RelatorioClientePorVendedor").Elements("Dados").Elements("Dado").ElementAtOrDefault(intCont)
                        )
                    )
                )
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Transforma os dados do Objeto em Xml
    Public Function fnToXml() As XDocument
        Try
            Dim xmlDocumento As XDocument =
                New XDocument(
                    New XElement("RelatorioClientePorVendedor",
                        ""
                    )
                )

            ' Elements() of the header document yields its single Cabecalho root, which is added
            ' under this root. Dados is created next so the loop below finds exactly one
            ' container.
            xmlDocumento.Elements("RelatorioClientePorVendedor").
                First.Add(objCabecalho.fnToXml().Elements())

            xmlDocumento.Elements("RelatorioClientePorVendedor").
                First.Add(New XElement("Dados",
                    ""
                ))

            ' Items are appended in list order. The header and every list item must be set here,
            ' since each is asked for its own XML.
            For intCont As Integer = 0 To objDados.Count - 1
                xmlDocumento.Elements("RelatorioClientePorVendedor").Elements("Dados").
                    First.Add(objDados(intCont).fnToXml().Elements())
            Next

            Return xmlDocumento

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Clona o objeto 
    Public Function Clone() As basRelatorioClientePorVendedor
        Try
            Return New basRelatorioClientePorVendedor(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades"

    Public Property Cabecalho() As basCabecalhoRelatorioClientePorVendedor
        Get
            Return objCabecalho
        End Get
        Set(ByVal Value As basCabecalhoRelatorioClientePorVendedor)
            objCabecalho = Value
        End Set
    End Property

    Public Property Dados() As List(Of basDadosRelatorioClientePorVendedor)
        Get
            ' The live list is returned, so items added or removed through it change what fnToXml
            ' writes.
            Return objDados
        End Get
        Set(ByVal Value As List(Of basDadosRelatorioClientePorVendedor))
            objDados = Value
        End Set
    End Property

#End Region
End Class
