' Holds eight text values and a list of basMovimentacaoCaixa entries for a cash report, and
' converts them to and from an XML document whose root element is Dado. The XML constructor fills
' the text fields through sbMontaPorXml, and fnToXml writes them back under the same element
' names. Clone chains the two, so the copy is rebuilt from text and does not share fields with the
' original. Only the eight string fields take part in the XML form. outrosTotalizadores is neither
' written nor read there.
Imports System.Xml
Imports sa_cad_Empresa.Montagem
Imports sa_cad_Empresa.PropriedadesEmpresa
Imports sa_cad_Vendedor.PropriedadesVendedor
Imports sa_cad_Cliente.PropriedadesCliente
Imports sa_pdv_Recebimento.ComponentesRecebimento

Friend Class basDadosRelatorioDeCaixa


    Private strformaDePagamento As String
    Private strvalorDoSistema As String
    Private strvalorFisico As String
    Private strPagina As String
    Private strvalorLiquido As String
    Private strvalorFisicoTotalLiquido As String
    Private strvalorAtransportar As String
    Private strvalorFisicoAtransportar As String
    ''' <summary>
    ''' This is the only list in the class. The parameterless constructor starts it empty, but the
    ''' XML constructor never assigns it, so an instance built from XML or by Clone holds Nothing
    ''' here until the property is set.
    ''' </summary>
    Private stroutrosTotalizadores As List(Of basMovimentacaoCaixa)



    '''<summary>
    ''' Construtor classe 
    '''</summary>
    Public Sub New()
        Try

            ' Each text field starts as an empty string, so the getters of a fresh instance return
            ' "" rather than Nothing.
            strformaDePagamento = ""
            strvalorDoSistema = ""
            strvalorFisico = ""
            strPagina = ""
            strvalorLiquido = ""
            strvalorFisicoTotalLiquido = ""
            strvalorAtransportar = ""
            strvalorFisicoAtransportar = ""
            stroutrosTotalizadores = New List(Of basMovimentacaoCaixa)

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
            ' Every field value comes from the document. The defaults set by the parameterless
            ' constructor are not applied first, so the list field is left as Nothing.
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

            ' The query's Value gives the text of the first matching element, or Nothing when the
            ' root is not Dado or the child is absent. Extra children with the same name are
            ' ignored. For example, <Dado><Pagina>3</Pagina></Dado> sets Pagina to "3" and leaves
            ' the other seven fields as Nothing.
            strformaDePagamento = (From fld In p_xmlEntrada.Elements("Dado").Elements("formaDePagamento")).Value

            strvalorDoSistema = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorDoSistema")).Value

            strvalorFisico = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorFisico")).Value

            strPagina = (From fld In p_xmlEntrada.Elements("Dado").Elements("Pagina")).Value

            strvalorLiquido = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorLiquido")).Value

            strvalorFisicoTotalLiquido = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorFisicoTotalLiquido")).Value

            strvalorAtransportar = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorAtransportar")).Value

            strvalorFisicoAtransportar = (From fld In p_xmlEntrada.Elements("Dado").Elements("valorFisicoAtransportar")).Value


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
            Dim xml_Dado As New XDocument(New XElement("Dado", ""))

            'Inclui os elementos do XML
            xml_Dado.Element("Dado").Add(New XElement("formaDePagamento", strformaDePagamento))

            ' Elements are appended in the same order sbMontaPorXml lists them. The reader looks
            ' children up by name, though, so their order does not affect reading back.
            xml_Dado.Element("Dado").Add(New XElement("valorDoSistema", strvalorDoSistema))

            xml_Dado.Element("Dado").Add(New XElement("valorFisico", strvalorFisico))

            xml_Dado.Element("Dado").Add(New XElement("Pagina", strPagina))

            xml_Dado.Element("Dado").Add(New XElement("valorLiquido", strvalorLiquido))

            xml_Dado.Element("Dado").Add(New XElement("valorFisicoTotalLiquido", strvalorFisicoTotalLiquido))

            xml_Dado.Element("Dado").Add(New XElement("valorAtransportar", strvalorAtransportar))

            ' outrosTotalizadores gets no element here, so its entries are not present when this
            ' document is read back.
            xml_Dado.Element("Dado").Add(New XElement("valorFisicoAtransportar", strvalorFisicoAtransportar))

            'Retorna o XML
            Return xml_Dado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    ''' Método para clonar o objeto por XML
    '''</summary>
    Public Function Clone() As basDadosRelatorioDeCaixa
        Try
            ' This is a round trip through fnToXml and the XML constructor. The clone receives the
            ' eight string values and a Nothing list, whatever outrosTotalizadores held in the
            ' original.
            Return New basDadosRelatorioDeCaixa(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    '''<summary>
    ''' Objeto formaDePagamento
    '''</summary>
    Public Property formaDePagamento() As String
        Get
            Return Me.strformaDePagamento
        End Get
        Set(ByVal value As String)
            Me.strformaDePagamento = value
        End Set
    End Property


    '''<summary>
    ''' Objeto valorDoSistema
    '''</summary>
    Public Property valorDoSistema() As String
        Get
            Return Me.strvalorDoSistema
        End Get
        Set(ByVal value As String)
            Me.strvalorDoSistema = value
        End Set
    End Property


    '''<summary>
    ''' Objeto valorFisico
    '''</summary>
    Public Property valorFisico() As String
        Get
            Return Me.strvalorFisico
        End Get
        Set(ByVal value As String)
            Me.strvalorFisico = value
        End Set
    End Property

    Public Property Pagina() As String
        Get
            Return Me.strPagina
        End Get
        Set(ByVal value As String)
            Me.strPagina = value
        End Set
    End Property

    Public Property valorLiquido() As String
        Get
            Return Me.strvalorLiquido
        End Get
        Set(ByVal value As String)
            Me.strvalorLiquido = value
        End Set
    End Property

    Public Property valorFisicoTotalLiquido() As String
        Get
            Return Me.strvalorFisicoTotalLiquido
        End Get
        Set(ByVal value As String)
            Me.strvalorFisicoTotalLiquido = value
        End Set
    End Property

    Public Property valorAtransportar() As String
        Get
            Return Me.strvalorAtransportar
        End Get
        Set(ByVal value As String)
            Me.strvalorAtransportar = value
        End Set
    End Property

    Public Property valorFisicoAtransportar() As String
        Get
            Return Me.strvalorFisicoAtransportar
        End Get
        Set(ByVal value As String)
            Me.strvalorFisicoAtransportar = value
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the stored list itself, so callers that add to it change this instance.
    ''' The setter replaces the reference without copying the list.
    ''' </summary>
    Public Property outrosTotalizadores() As List(Of basMovimentacaoCaixa)
        Get
            Return Me.stroutrosTotalizadores
        End Get
        Set(ByVal value As List(Of basMovimentacaoCaixa))
            Me.stroutrosTotalizadores = value
        End Set
    End Property

End Class
