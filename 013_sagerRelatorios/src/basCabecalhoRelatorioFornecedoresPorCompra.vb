Option Strict On
Option Explicit On
Imports System.Xml.Linq


''' <summary>
''' Classe para a tela de Fornecedores por Compra
''' </summary>
Friend Class basCabecalhoRelatorioFornecedoresPorCompra

    ''' <summary>Atributo que representa a proriedade NomeEmpresa da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strNomeEmpresa As String
    ''' <summary>Atributo que representa a proriedade Elroro da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strElroro As String
    ''' <summary>Atributo que representa a proriedade Modulo da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strModulo As String
    ''' <summary>Atributo que representa a proriedade Hora da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strHora As String
    ''' <summary>Atributo que representa a proriedade Data da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strData As String
    ''' <summary>Atributo que representa a proriedade lblMesAno da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strlblMesAno As String
    ''' <summary>Atributo que representa a proriedade MesAno da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strMesAno As String
    ''' <summary>Atributo que representa a proriedade QtdNotasTotais da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strQtdNotasTotais As String
    ''' <summary>Atributo que representa a proriedade QtdValorTotal da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strQtdValorTotal As String
    ''' <summary>Atributo que representa a proriedade QtdComprasTotal da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strQtdComprasTotal As String
    ''' <summary>Atributo que representa a proriedade SubsQtdFornecedores da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private strSubsQtdFornecedores As String

    ''' <summary> Define que o objeto deverá ser construido apenas com seu valor padrão.
    ''' </summary>
    Public Sub New()
        ' Every field starts as "", so fnToXml on a new header writes eleven empty elements. All
        ' values are text, including hour, date and totals. Any formatting of numbers or dates
        ' must be done before they are set.
        Try
            strNomeEmpresa = ""
            strElroro = ""
            strModulo = ""
            strHora = ""
            strData = ""
            strlblMesAno = ""
            strMesAno = ""
            strQtdNotasTotais = ""
            strQtdValorTotal = ""
            strQtdComprasTotal = ""
            strSubsQtdFornecedores = ""

        Catch ex As Exception
            'Problema no Contrutor Principal
            Throw ex
        End Try
    End Sub

    ''' <summary> Construtor principal da classe que recebe como parâmetro um Xml contendo todos os dados do objeto Cabecalho.
    ''' </summary>
    ''' <param name="p_xmlEntrada">XDocument contendo as informações para montar o objeto Cabecalho.</param>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            'Problema no Contrutor XML principal
            Throw ex
        End Try
    End Sub

    ''' <summary> Método que monta o objeto por informações passadas via XML.
    ''' </summary>
    ''' <param name="p_xmlEntrada">p_xmlEntrada Contém o XML com as informações para montar o objeto.</param>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        ' Expects a document whose root is Cabecalho. Elements are matched by exact,
        ' case-sensitive name, so lblMesAno must keep its lowercase l. A missing element leaves
        ' its field Nothing rather than "", and so does a document with no Cabecalho at all.
        Try
            'Recupera os dados da propria classe, que no caso são as da tela

            strNomeEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("NomeEmpresa").Value
            strElroro = p_xmlEntrada.Elements("Cabecalho").Elements("Elroro").Value
            strModulo = p_xmlEntrada.Elements("Cabecalho").Elements("Modulo").Value
            strHora = p_xmlEntrada.Elements("Cabecalho").Elements("Hora").Value
            strData = p_xmlEntrada.Elements("Cabecalho").Elements("Data").Value
            strlblMesAno = p_xmlEntrada.Elements("Cabecalho").Elements("lblMesAno").Value
            strMesAno = p_xmlEntrada.Elements("Cabecalho").Elements("MesAno").Value
            strQtdNotasTotais = p_xmlEntrada.Elements("Cabecalho").Elements("QtdNotasTotais").Value
            strQtdValorTotal = p_xmlEntrada.Elements("Cabecalho").Elements("QtdValorTotal").Value
            strQtdComprasTotal = p_xmlEntrada.Elements("Cabecalho").Elements("QtdComprasTotal").Value
            strSubsQtdFornecedores = p_xmlEntrada.Elements("Cabecalho").Elements("SubsQtdFornecedores").Value

        Catch ex As Exception
            'Problema ao montar o objeto a partir do xml
            Throw ex
        End Try
    End Sub

    ''' <summary> Método que cria o xml a partir do objeto setado em memória.
    ''' </summary>
    ''' <returns> Retorna um XDocument com os dados do objeto.</returns>
    Public Function fnToXml() As XDocument

        Try
            ' The element names here must stay identical to those in sbMontaPorXml. Renaming only
            ' one side leaves that field empty after a clone or after the report is rebuilt from
            ' XML.
            Dim xmlDocumento As New XDocument(New XElement("Cabecalho", ""))

            'Recupera os dados da propria classe
            'Cabeçalho da tela
            xmlDocumento.Element("Cabecalho").Add(New XElement("NomeEmpresa", strNomeEmpresa))
            xmlDocumento.Element("Cabecalho").Add(New XElement("Elroro", strElroro))
            xmlDocumento.Element("Cabecalho").Add(New XElement("Modulo", strModulo))
            xmlDocumento.Element("Cabecalho").Add(New XElement("Hora", strHora))
            xmlDocumento.Element("Cabecalho").Add(New XElement("Data", strData))
            xmlDocumento.Element("Cabecalho").Add(New XElement("lblMesAno", strlblMesAno))
            xmlDocumento.Element("Cabecalho").Add(New XElement("MesAno", strMesAno))
            xmlDocumento.Element("Cabecalho").Add(New XElement("QtdNotasTotais", strQtdNotasTotais))
            xmlDocumento.Element("Cabecalho").Add(New XElement("QtdValorTotal", strQtdValorTotal))
            xmlDocumento.Element("Cabecalho").Add(New XElement("QtdComprasTotal", strQtdComprasTotal))
            ' sbMontaPorXml looks fields up by name, so the order of these elements does not
            ' affect reading back.
            xmlDocumento.Element("Cabecalho").Add(New XElement("SubsQtdFornecedores", strSubsQtdFornecedores))

            Return xmlDocumento
        Catch ex As Exception
            'Problema ao montar o xml
            Throw ex
        End Try
    End Function

    ''' <summary>
    '''     Retornar valor do objeto
    ''' </summary>
    ''' <returns>basCabecalhoRelatorioFornecedoresPorCompra</returns>
    Public Function Clone() As basCabecalhoRelatorioFornecedoresPorCompra
        Try
            ' The clone goes through XML. A field holding Nothing is written as an empty element,
            ' so it comes back as "" in the copy.
            Return New basCabecalhoRelatorioFornecedoresPorCompra(fnToXml())
        Catch ex As Exception
            'Clone
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get e Set da propriedade NomeEmpresa da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property NomeEmpresa As String
        Get
            Return strNomeEmpresa
        End Get
        Set(value As String)
            ' Setters accept any value, including Nothing and text of any length. Unlike the
            ' supplier classes, no 200-character limit is applied.
            strNomeEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade Elroro da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property Elroro As String
        Get
            Return strElroro
        End Get
        Set(value As String)
            strElroro = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade Modulo da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property Modulo As String
        Get
            Return strModulo
        End Get
        Set(value As String)
            strModulo = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade Hora da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property Hora As String
        Get
            Return strHora
        End Get
        Set(value As String)
            strHora = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade Data da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property Data As String
        Get
            Return strData
        End Get
        Set(value As String)
            strData = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade lblMesAno da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property lblMesAno As String
        Get
            Return strlblMesAno
        End Get
        Set(value As String)
            strlblMesAno = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade MesAno da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property MesAno As String
        Get
            Return strMesAno
        End Get
        Set(value As String)
            strMesAno = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade QtdNotasTotais da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property QtdNotasTotais As String
        Get
            Return strQtdNotasTotais
        End Get
        Set(value As String)
            strQtdNotasTotais = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade QtdValorTotal da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property QtdValorTotal As String
        Get
            Return strQtdValorTotal
        End Get
        Set(value As String)
            strQtdValorTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade QtdComprasTotal da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property QtdComprasTotal As String
        Get
            Return strQtdComprasTotal
        End Get
        Set(value As String)
            strQtdComprasTotal = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set da propriedade SubsQtdFornecedores da classe Cabeçalho referentes tela de Fornecedores por Compra
    ''' </summary>
    Public Property SubsQtdFornecedores As String
        Get
            Return strSubsQtdFornecedores
        End Get
        Set(value As String)
            strSubsQtdFornecedores = value
        End Set
    End Property

End Class
