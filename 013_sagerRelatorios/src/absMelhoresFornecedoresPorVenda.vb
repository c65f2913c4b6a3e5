Option Strict On
Option Explicit On

Imports sa_glo_FuncoesGlobais.Globais
Imports System.Xml.Linq

''' <summary>
''' Classe MelhoresFornecedoresPorVenda
''' </summary>
Public MustInherit Class absMelhoresFornecedoresPorVenda

    ''' <summary>Atributo que representa a proriedade Razsocial do objeto MelhoresFornecedoresPorVenda.
    ''' </summary>
    Protected strRazsocial As String
    ''' <summary>Atributo que representa a proriedade Codigo do objeto MelhoresFornecedoresPorVenda.
    ''' </summary>
    Protected intCodigo As Int32
    ''' <summary>Atributo que representa a proriedade Fornecedor do objeto MelhoresFornecedoresPorVenda.
    ''' </summary>
    Protected strFornecedor As String
    ''' <summary>Atributo que representa a proriedade Valor do objeto MelhoresFornecedoresPorVenda.
    ''' </summary>
    Protected dblValor As Double

    ''' <summary>
    ''' Lista com todas as propriedades que essa classe pussui.
    ''' </summary>
    ''' <returns>Lista de String</returns>
    Private Shared strDefinicoes As List(Of String) =
              New List(Of String) From {"RazSocial", "Codigo", "Fornecedor", "Valor"}

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    ''' <remarks>Descrição de métodos</remarks>
    Public Sub New()
        ' A new object starts with empty names and zero values. For a Double, Nothing is the
        ' default 0, so Valor starts at 0 just as Codigo does.
        Try
            strRazsocial = ""
            intCodigo = 0
            strFornecedor = ""
            dblValor = Nothing
        Catch ex As Exception
            'Problema no Contrutor Principal
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Construtor que recebe como parâmetro um xmlEntrada com os valores de todas as propriedades
    ''' </summary>
    ''' <param name="p_xmlEntrada">Valores de todas as propriedades</param>
    ''' <remarks>A estrutura do xml acressenta a partir do elemento documento todos os inner elementes referentes as propriedades</remarks>
    Public Sub New(p_xmlEntrada As XDocument)
        ' The XML must have MelhoresFornecedoresPorVenda as its root. Fields missing from it do
        ' not get the defaults of the parameterless constructor.
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            'Problema no Contrutor XML principal
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Função utilizada para retornar todas as propriedades da classe em formato XML
    ''' </summary>
    ''' <returns>xmlSaida com todos as propriedades que está em execução setada em formato XML</returns>
    ''' <remarks> Estrutura padrão que deverá ser utilizado em toda a aplicação. Isso ajuda a manter o padrão em qualquer classe criada</remarks>
    Public Function fnToXml() As XDocument
        Try
            ' The element names written here must match the names sbMontaPorXml reads back. Clone
            ' and the conversion between the editable and read-only classes both depend on that
            ' round trip.
            Dim xmlDocumento As New XDocument(New XElement("MelhoresFornecedoresPorVenda", ""))
            xmlDocumento.Element("MelhoresFornecedoresPorVenda").Add(New XElement("Razsocial", strRazsocial))
            xmlDocumento.Element("MelhoresFornecedoresPorVenda").Add(New XElement("Codigo", intCodigo))
            xmlDocumento.Element("MelhoresFornecedoresPorVenda").Add(New XElement("Fornecedor", strFornecedor))
            ' LINQ to XML writes the Double in invariant form, for example 1234.5 with a dot,
            ' whatever the machine's culture is.
            xmlDocumento.Element("MelhoresFornecedoresPorVenda").Add(New XElement("Valor", dblValor))
            Return xmlDocumento
        Catch ex As Exception
            'Problema ao montar o xml
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Não deve existir o Fim Desenvolvimento pois é uma Função que irá ser utilizada em todas as classes.
    ''' Isso ajuda manter o padrão de montagem de classes
    ''' Essaa função serve para montar toda a classe com as propriedades através de um XML
    ''' </summary>
    ''' <param name="p_xmlEntrada">Passar o xml preencido com os dados</param>
    ''' <remarks>Padrão</remarks>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Value on a sequence of elements gives the first element's text, or Nothing if there
            ' is none. So a missing Razsocial or Fornecedor leaves that field Nothing rather than
            ' "".
            strRazsocial = p_xmlEntrada.Elements("MelhoresFornecedoresPorVenda").Elements("Razsocial").Value
            ' CInt rounds a Double to the nearest even integer (2.5 becomes 2, 3.5 becomes 4). It
            ' throws OverflowException outside the Int32 range.
            intCodigo = CInt(fnToDbl(p_xmlEntrada.Elements("MelhoresFornecedoresPorVenda").Elements("Codigo").Value))
            strFornecedor = p_xmlEntrada.Elements("MelhoresFornecedoresPorVenda").Elements("Fornecedor").Value
            dblValor = fnToDbl(p_xmlEntrada.Elements("MelhoresFornecedoresPorVenda").Elements("Valor").Value)
        Catch ex As Exception
            'Problema ao montar o objeto a partir do xml
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Função que retorna um List(Of String) com todas as propriedades que essa classe possui.
    ''' </summary>
    ''' <returns>List(Of String)</returns>
    Public Shared ReadOnly Property Definicoes() As List(Of String)
        Get
            ' This returns the shared list itself, so a change made by one caller is seen by every
            ' later reader.
            Return strDefinicoes
        End Get
    End Property

End Class
