' Combines one report header and a list of data rows into the suppliers-by-sale report, and
' converts the whole to and from XML rooted at <RelatorioFornecedoresPorVenda>. That root holds
' <Cabecalho> followed by a <Dados> element with one <Dado> per row. Parsing hands each fragment
' to the header and row classes' own XML constructors, and fnToXml collects their output in list
' order. Clone goes through that round trip, so the copied header and rows are new objects.
Option Strict On
Option Explicit On
Option Infer Off

Friend Class basRelatorioFornecedoresPorVenda
    Private objCabecalho As basCabecalhoRelatorioFornecedoresPorVenda
    Private objDados As List(Of basDadosRelatorioFornecedoresPorVenda)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoRelatorioFornecedoresPorVenda()
            objDados = New List(Of basDadosRelatorioFornecedoresPorVenda)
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

    ''' <summary>
    ''' Each &lt;Cabecalho&gt; or &lt;Dado&gt; found is wrapped in its own new XDocument, so the
    ''' child class sees it as the root it expects. Zero &lt;Dado&gt; elements give an empty list,
    ''' and a missing &lt;Cabecalho&gt; gives a header whose fields are all Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoRelatorioFornecedoresPorVenda(New XDocument(p_xmlEntrada.<RelatorioFornecedoresPorVenda>.<Cabecalho>))

            objDados = New List(Of basDadosRelatorioFornecedoresPorVenda)
            objCabecalho = New basCabecalhoRelatorioFornecedoresPorVenda(New XDocument(p_xmlEntrada.<RelatorioFornecedoresPorVenda>.<Cabecalho>))
            For i As Integer = 0 To p_xmlEntrada.<RelatorioFornecedoresPorVenda>.<Dados>.<Dado>.Count - 1
                objDados.Add(New basDadosRelatorioFornecedoresPorVenda(New XDocument(p_xmlEntrada.<RelatorioFornecedoresPorVenda>.<Dados>.<Dado>(i))))
            Next


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' A Cabecalho or Dados set to Nothing through the properties makes this method throw
    ''' NullReferenceException.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXml As New XDocument(<RelatorioFornecedoresPorVenda></RelatorioFornecedoresPorVenda>)

            ' The header document's Elements is its root <Cabecalho>, so the header becomes a
            ' direct child of the report root, ahead of <Dados>.
            objXml.<RelatorioFornecedoresPorVenda>(0).Add(objCabecalho.fnToXml.Elements)

            ' <Dados> is added even when the list is empty, so a report with no rows still writes
            ' an empty <Dados/> and parses back to an empty list.
            objXml.<RelatorioFornecedoresPorVenda>(0).Add(<Dados></Dados>)
            For i As Integer = 0 To objDados.Count - 1
                objXml.<RelatorioFornecedoresPorVenda>.<Dados>(0).Add(objDados(i).fnToXml.Elements)
            Next

            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basRelatorioFornecedoresPorVenda
        Try
            Return New basRelatorioFornecedoresPorVenda(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Property Cabecalho As basCabecalhoRelatorioFornecedoresPorVenda
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioFornecedoresPorVenda)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so rows a caller adds to it appear in the next fnToXml.
    ''' </summary>
    Property Dados As List(Of basDadosRelatorioFornecedoresPorVenda)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosRelatorioFornecedoresPorVenda))
            objDados = value
        End Set
    End Property
End Class
