Option Strict On
Option Explicit On
Imports System.Xml.Linq

''' <summary>
''' Classe para a tela de Fornecedores por Compra
''' </summary>
Friend Class basRelatorioFornecedoresPorCompra

    ''' <summary>Atributo que representa a proriedade Cabeçalho da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private objCabecalho As basCabecalhoRelatorioFornecedoresPorCompra
    ''' <summary>Atributo que representa a proriedade Dados da classe referentes tela de Fornecedores por Compra
    ''' </summary>
    Private objDados As List(Of basDadosRelatorioFornecedoresPorCompra)

    ''' <summary> Define que o objeto deverá ser construido apenas com seu valor padrão.
    ''' </summary>
    Public Sub New()
        ' An empty report has a blank header and an empty row list, never Nothing.
        Try
            objCabecalho = New basCabecalhoRelatorioFornecedoresPorCompra
            objDados = New List(Of basDadosRelatorioFornecedoresPorCompra)
        Catch ex As Exception
            'Problema no Contrutor Principal
            Throw ex
        End Try
    End Sub

    ''' <summary> Construtor principal da classe que recebe como parâmetro um Xml contendo todos os dados do objeto RelatorioFornecedoresPorCompra.
    ''' </summary>
    ''' <param name="p_xmlEntrada">XDocument contendo as informações para montar o objeto RelatorioFornecedoresPorCompra.</param>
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
        ' Expects a root RelatorioFornecedoresPorCompra holding a Cabecalho element and a Dados
        ' element with Dado children. The header element is wrapped in its own XDocument, because
        ' the header class reads Cabecalho as the document root.
        Try
            'Recupera o cabeçalho
            objCabecalho = New basCabecalhoRelatorioFornecedoresPorCompra(New XDocument(p_xmlEntrada.
                                                                    Elements("RelatorioFornecedoresPorCompra").
                                                                    Elements("Cabecalho")))
            objDados = New List(Of basDadosRelatorioFornecedoresPorCompra)

            objCabecalho = New basCabecalhoRelatorioFornecedoresPorCompra(New XDocument(p_xmlEntrada.
                                                                       Elements("RelatorioFornecedoresPorCompra").
                                                                       Elements("Cabecalho")))

            'Recupera os Dados desse objeto
            For intCont As Int32 = 0 To p_xmlEntrada.Elements("RelatorioFornecedoresPorCompra").
                                                        Elements("Dados").Elements("Dado").Count - 1
                ' Each Dado becomes one row, in document order. With no Dados or no Dado elements,
                ' the list stays empty. Wrapping an element that already has a parent gives the
                ' row a copy, so the input document is left untouched.
                objDados.Add(New basDadosRelatorioFornecedoresPorCompra(New XDocument(p_xmlEntrada.
                                                     Elements("RelatorioFornecedoresPorCompra").
                                                     Elements("Dados").Elements("Dado")(intCont))))
            Next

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
            ' Cabecalho and every row must be non-Nothing here, because each one's fnToXml is
            ' called. The header's root element is added as a child, so the layout matches what
            ' sbMontaPorXml reads.
            Dim xmlDocumento As New XDocument(New XElement("RelatorioFornecedoresPorCompra", ""))

            'Recupera o cabeçalho
            xmlDocumento.Element("RelatorioFornecedoresPorCompra").Add(objCabecalho.fnToXml.Elements)

            'Recupera os Dados desse objeto
            xmlDocumento.Element("RelatorioFornecedoresPorCompra").Add(New XElement("Dados", ""))
            ' Rows are appended under Dados in list order, which is the order they are rebuilt in.
            ' An empty list still writes an empty Dados element.
            For intCont As Int32 = 0 To objDados.Count - 1
                xmlDocumento.Element("RelatorioFornecedoresPorCompra").Element("Dados").Add(objDados.Item(intCont).fnToXml.Elements)
            Next

            Return xmlDocumento
        Catch ex As Exception
            'Problema ao montar o xml
            Throw ex
        End Try
    End Function

    ''' <summary>
    '''     Retornar valor do objeto
    ''' </summary>
    ''' <returns>basRelatorioFornecedoresPorCompra</returns>
    Public Function Clone() As basRelatorioFornecedoresPorCompra
        Try
            ' Cloning through XML gives a deep copy, with a new header and new rows.
            Return New basRelatorioFornecedoresPorCompra(fnToXml())
        Catch ex As Exception
            'Clone
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Get e Set do Cabeçalho da classe referentes à tela de Fornecedores por Compra
    ''' </summary>
    Public Property Cabecalho As basCabecalhoRelatorioFornecedoresPorCompra
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoRelatorioFornecedoresPorCompra)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' Get e Set dos Dados da classe referentes à tela de Fornecedores por Compra
    ''' </summary>
    Public Property Dados As List(Of basDadosRelatorioFornecedoresPorCompra)
        Get
            ' This returns the list itself, so callers add or remove rows directly on this report.
            Return objDados
        End Get
        Set(value As List(Of basDadosRelatorioFornecedoresPorCompra))
            objDados = value
        End Set
    End Property

End Class
