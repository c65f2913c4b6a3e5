Imports System.Xml
Imports sa_cad_Empresa.Montagem
Imports sa_cad_Empresa.PropriedadesEmpresa
Imports sa_cad_Vendedor.PropriedadesVendedor
Imports sa_cad_Cliente.PropriedadesCliente
Imports sa_pdv_Recebimento.ComponentesRecebimento

''' <summary>
''' Report header made of three free-text strings, stored in XML as Cabecalho with the children
''' dadosCabecario, filtro01 and filtro02.
''' </summary>
Friend Class basCabecalhoRelatorioFaturamentoNFCE

    Private strdadosCabecario As String
    Private strfiltro01 As String
    Private strfiltro02 As String


    '''<summary>
    ''' Construtor classe 
    '''</summary>
    Public Sub New()
        Try

            strdadosCabecario = ""
            strfiltro01 = ""
            strfiltro02 = ""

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

            ' Each field is looked up by name under a root Cabecalho. A missing element leaves
            ' the field Nothing, not the empty string the parameterless constructor sets.
            strdadosCabecario = (From fld In p_xmlEntrada.Elements("Cabecalho").Elements("dadosCabecario")).Value

            strfiltro01 = (From fld In p_xmlEntrada.Elements("Cabecalho").Elements("filtro01")).Value

            strfiltro02 = (From fld In p_xmlEntrada.Elements("Cabecalho").Elements("filtro02")).Value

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
            Dim xml_Dado As New XDocument(New XElement("Cabecalho", ""))

            'Inclui os elementos do XML
            xml_Dado.Element("Cabecalho").Add(New XElement("dadosCabecario", strdadosCabecario))
            ' The reader looks up children by name, so the order written here does not affect
            ' loading.
            xml_Dado.Element("Cabecalho").Add(New XElement("filtro01", strfiltro01))
            xml_Dado.Element("Cabecalho").Add(New XElement("filtro02", strfiltro02))
            'Retorna o XML
            Return xml_Dado
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '''<summary>
    ''' Método para clonar o objeto por XML
    '''</summary>
    Public Function Clone() As basCabecalhoRelatorioFaturamentoNFCE
        Try
            ' A field holding Nothing is written as an empty element and reads back as "", so
            ' in that case the clone differs from the original.
            Return New basCabecalhoRelatorioFaturamentoNFCE(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    '''<summary>
    ''' Objeto dadosCabecario
    '''</summary>
    Public Property dadosCabecario() As String
        Get
            Return Me.strdadosCabecario
        End Get
        Set(ByVal value As String)
            Me.strdadosCabecario = value
        End Set
    End Property


    '''<summary>
    ''' Objeto filtro01
    '''</summary>
    Public Property filtro01() As String
        Get
            Return Me.strfiltro01
        End Get
        Set(ByVal value As String)
            Me.strfiltro01 = value
        End Set
    End Property


    '''<summary>
    ''' Objeto filtro02
    '''</summary>
    Public Property filtro02() As String
        Get
            Return Me.strfiltro02
        End Get
        Set(ByVal value As String)
            Me.strfiltro02 = value
        End Set
    End Property
End Class
