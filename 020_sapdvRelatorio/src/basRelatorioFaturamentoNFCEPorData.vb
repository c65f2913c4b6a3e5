''' <summary>
''' Holds a report as one header object plus a list of data rows, serialized under a
''' &lt;RelatorioFaturamentoNFCEPorData&gt; root that contains the header's elements and a
''' &lt;Dados&gt; element with one entry per row. Loading splits the incoming document into a small
''' document for each part and lets the header and row classes parse them. fnToXml does the reverse
''' by grafting each part's elements back in, and Clone round-trips through both.
''' </summary>
Friend Class basRelatorioFaturamentoNFCEPorData

    Private objCabecalho As basCabecalhoRelatorioFaturamentoNFCEPorData
    Private objDados As List(Of basDadosRelatorioFaturamentoNFCEPorData)

    Public Sub New()

        Try

            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCEPorData
            objDados = New List(Of basDadosRelatorioFaturamentoNFCEPorData)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ' The <Cabecalho> element is made the root of a new document because the header class
            ' parses a whole document, not a single element.
            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCEPorData(New System.Xml.Linq.XDocument(New Object() {p_xmlEntrada.<RelatorioFaturamentoNFCEPorData>.<Cabecalho>}))
            objDados = New System.Collections.Generic.List(Of basDadosRelatorioFaturamentoNFCEPorData)

            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCEPorData(New System.Xml.Linq.XDocument(New Object() {p_xmlEntrada.<RelatorioFaturamentoNFCEPorData>.<Cabecalho>}))
            ' Each <Dado> under <Dados> becomes one row, in document order; with no <Dado>
            ' elements the count is 0, the loop does not run and the list stays empty.
            For i As Integer = 0 To (p_xmlEntrada.<RelatorioFaturamentoNFCEPorData>.<Dados>.<Dado>.Count - 1)
                objDados.Add(New basDadosRelatorioFaturamentoNFCEPorData(New System.Xml.Linq.XDocument(New Object() {p_xmlEntrada.<RelatorioFaturamentoNFCEPorData>.<Dados>.<Dado>(i)})))
            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            Dim xmlRetorno As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("RelatorioFaturamentoNFCEPorData", "")})
            xmlRetorno.Elements("RelatorioFaturamentoNFCEPorData").First.Add(objCabecalho.fnToXml.Elements)

            ' <Dados> is written even when the list is empty, and rows are appended under it in
            ' list order; on reload they are found only if each row's root element is named Dado.
            xmlRetorno.Elements("RelatorioFaturamentoNFCEPorData").First.Add(New System.Xml.Linq.XElement("Dados", ""))
            For i As Integer = 0 To (objDados.Count - 1)
                xmlRetorno.Elements("RelatorioFaturamentoNFCEPorData").Elements("Dados").First.Add(objDados(i).fnToXml.Elements)
            Next

            Return xmlRetorno

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basRelatorioFaturamentoNFCEPorData

        Try

            Return New basRelatorioFaturamentoNFCEPorData(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Property Cabecalho() As basCabecalhoRelatorioFaturamentoNFCEPorData
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioFaturamentoNFCEPorData)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados() As List(Of basDadosRelatorioFaturamentoNFCEPorData)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosRelatorioFaturamentoNFCEPorData))
            objDados = value
        End Set
    End Property

End Class
