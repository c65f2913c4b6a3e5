' Groups one header object and an ordered list of basDadosRelatorioFaturamentoNFCE items, and
' converts the whole to and from an XML document rooted at RelatorioFaturamentoNFCE. Reading
' splits the document into its Cabecalho element and the Dado children of Dados. Each piece is
' wrapped in its own XDocument and handed to the matching class's XML constructor. Writing does
' the reverse, nesting each part's root element under the report root. Clone relies on this round
' trip.
Imports System.Xml
Imports sa_cad_Empresa.Montagem
Imports sa_cad_Empresa.PropriedadesEmpresa
Imports sa_cad_Vendedor.PropriedadesVendedor
Imports sa_cad_Cliente.PropriedadesCliente
Imports sa_pdv_Recebimento.ComponentesRecebimento

Friend Class basRelatorioFaturamentoNFCE


    Private objCabecalho As basCabecalhoRelatorioFaturamentoNFCE

    Private objDados As List(Of basDadosRelatorioFaturamentoNFCE)


    '''<summary>
    ''' Construtor classe 
    '''</summary>
    Public Sub New()
        Try

            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCE()

            objDados = New List(Of basDadosRelatorioFaturamentoNFCE)()


        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    '''<summary>
    ''' Construtor classe por XML
    '''</summary>
    '''<param name="p_xmlEntrada">XDocument com a estrutura do XML de entrada</param>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    '''<summary>
    ''' Método para montagem da classe por XML
    '''</summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' Wrapping the selected Cabecalho element in a new XDocument makes it the root that
            ' basCabecalhoRelatorioFaturamentoNFCE reads. If no Cabecalho is present, the document
            ' is empty and the header fields come back as Nothing.
            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCE(New XDocument((From fld In p_xmlEntrada.Elements("RelatorioFaturamentoNFCE").Elements("Cabecalho"))))
            objDados = New List(Of basDadosRelatorioFaturamentoNFCE)()
            objCabecalho = New basCabecalhoRelatorioFaturamentoNFCE(New XDocument((From fld In p_xmlEntrada.Elements("RelatorioFaturamentoNFCE").Elements("Cabecalho"))))
            ' The upper bound is the number of Dado elements minus one. An empty or missing Dados
            ' gives 0 To -1 and leaves the list empty. With two Dado elements, i runs 0 and 1.
            ' Each pass re-runs the query and takes the i-th match, so the list keeps document
            ' order.
            For i As Integer = 0 To (From fld In p_xmlEntrada.Elements("RelatorioFaturamentoNFCE").Elements("Dados").Elements("Dado")).Count - 1
                objDados.Add(New basDadosRelatorioFaturamentoNFCE(New XDocument((From fld In p_xmlEntrada.Elements("RelatorioFaturamentoNFCE").Elements("Dados").Elements("Dado"))(i))))

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    '''<summary>
    ''' Método para geração do objeto por XML
    '''</summary>
    Public Function fnToXml() As XDocument
        Try

            'Inicaliza o XML
            Dim xml_Dado As New XDocument(New XElement("RelatorioFaturamentoNFCE", ""))

            'Inclui os elementos do XML
            xml_Dado.Element("RelatorioFaturamentoNFCE").Add(objCabecalho.fnToXml().Elements())

            ' Dados is written even when the list is empty, so reading back always finds the
            ' container. Each item's fnToXml root element is appended under it in list order.
            xml_Dado.Element("RelatorioFaturamentoNFCE").Add(New XElement("Dados", ""))
            For i As Integer = 0 To objDados.Count - 1
                xml_Dado.Element("RelatorioFaturamentoNFCE").Element("Dados").Add(objDados(i).fnToXml().Elements())
            Next

            'Retorna o XML
            Return xml_Dado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    ''' Método para clonar o objeto por XML
    '''</summary>
    Public Function Clone() As basRelatorioFaturamentoNFCE
        Try
            Return New basRelatorioFaturamentoNFCE(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    '''<summary>
    ''' Objeto Cabecalho
    '''</summary>
    Public Property Cabecalho() As basCabecalhoRelatorioFaturamentoNFCE
        Get
            Return Me.objCabecalho
        End Get
        Set(ByVal value As basCabecalhoRelatorioFaturamentoNFCE)
            Me.objCabecalho = value
        End Set
    End Property


    '''<summary>
    ''' Objeto Dados
    '''</summary>
    Public Property Dados() As List(Of basDadosRelatorioFaturamentoNFCE)
        Get
            Return objDados
        End Get
        Set(ByVal Value As List(Of basDadosRelatorioFaturamentoNFCE))
            objDados = Value
        End Set
    End Property

End Class
