' Holds the ten header fields of the suppliers-by-sale report as plain strings and converts them
' to and from an XML document rooted at <Cabecalho>. The XML constructor fills each field from the
' child of <Cabecalho> that has the property's name. fnToXml writes the fields back in declaration
' order, and Clone chains the two, so a copy is built by serialising and reparsing. The properties
' read and write the same fields directly, so the XML reflects only the values set before fnToXml
' is called.
Option Strict On
Option Explicit On
Option Infer Off

Friend Class basCabecalhoRelatorioFornecedoresPorVenda
    ''' <summary>
    ''' Every field is text with no parsing or validation; the parameterless constructor starts each
    ''' at "", while the XML constructor can leave one as Nothing.
    ''' </summary>
    Private strNomeEmpresa As String
    Private strElroro As String
    Private strModulo As String
    Private strHora As String
    Private strData As String
    Private strlblMesAno As String
    Private strMesAno As String
    Private strQtdValorTotal As String
    Private strQtdPorcenValor As String
    Private strSubsQtdFornecedores As String

    ''' <summary>
    ''' Starting every field at "" means a fresh header's getters return "" rather than Nothing.
    ''' </summary>
    Public Sub New()
        Try
            strNomeEmpresa = ""
            strElroro = ""
            strModulo = ""
            strHora = ""
            strData = ""
            strlblMesAno = ""
            strMesAno = ""
            strQtdValorTotal = ""
            strQtdPorcenValor = ""
            strSubsQtdFornecedores = ""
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
    ''' Each line takes the Value of the first matching child under the document's root
    ''' &lt;Cabecalho&gt;; an absent element gives Nothing, not "", and a root with any other name
    ''' leaves all ten fields Nothing. A null document makes the first line throw
    ''' NullReferenceException, which is rethrown.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strNomeEmpresa = p_xmlEntrada.<Cabecalho>.<NomeEmpresa>.Value
            strElroro = p_xmlEntrada.<Cabecalho>.<Elroro>.Value
            strModulo = p_xmlEntrada.<Cabecalho>.<Modulo>.Value
            strHora = p_xmlEntrada.<Cabecalho>.<Hora>.Value
            strData = p_xmlEntrada.<Cabecalho>.<Data>.Value
            strlblMesAno = p_xmlEntrada.<Cabecalho>.<lblMesAno>.Value
            strMesAno = p_xmlEntrada.<Cabecalho>.<MesAno>.Value
            strQtdValorTotal = p_xmlEntrada.<Cabecalho>.<QtdValorTotal>.Value
            strQtdPorcenValor = p_xmlEntrada.<Cabecalho>.<QtdPorcenValor>.Value
            strSubsQtdFornecedores = p_xmlEntrada.<Cabecalho>.<SubsQtdFornecedores>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call, and the Add order fixes the child order. A field holding
    ''' Nothing is written as an empty element, so after a round trip through the XML constructor it
    ''' reads back as "".
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXml As New XDocument(<Cabecalho></Cabecalho>)

            objXml.<Cabecalho>(0).Add(<NomeEmpresa><%= strNomeEmpresa %></NomeEmpresa>)
            objXml.<Cabecalho>(0).Add(<Elroro><%= strElroro %></Elroro>)
            objXml.<Cabecalho>(0).Add(<Modulo><%= strModulo %></Modulo>)
            objXml.<Cabecalho>(0).Add(<Hora><%= strHora %></Hora>)
            objXml.<Cabecalho>(0).Add(<Data><%= strData %></Data>)
            objXml.<Cabecalho>(0).Add(<lblMesAno><%= strlblMesAno %></lblMesAno>)
            objXml.<Cabecalho>(0).Add(<MesAno><%= strMesAno %></MesAno>)
            objXml.<Cabecalho>(0).Add(<QtdValorTotal><%= strQtdValorTotal %></QtdValorTotal>)
            objXml.<Cabecalho>(0).Add(<QtdPorcenValor><%= strQtdPorcenValor %></QtdPorcenValor>)
            objXml.<Cabecalho>(0).Add(<SubsQtdFornecedores><%= strSubsQtdFornecedores %></SubsQtdFornecedores>)
            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by writing this header to XML and parsing it back, so the copy shares no state with
    ''' the original, but any Nothing field comes back as "".
    ''' </summary>
    Public Function Clone() As basCabecalhoRelatorioFornecedoresPorVenda
        Try
            Return New basCabecalhoRelatorioFornecedoresPorVenda(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Property NomeEmpresa As String
        Get
            Return strNomeEmpresa
        End Get
        Set(value As String)
            strNomeEmpresa = value
        End Set
    End Property

    Property Elroro As String
        Get
            Return strElroro
        End Get
        Set(value As String)
            strElroro = value
        End Set
    End Property

    Property Modulo As String
        Get
            Return strModulo
        End Get
        Set(value As String)
            strModulo = value
        End Set
    End Property

    Property Hora As String
        Get
            Return strHora
        End Get
        Set(value As String)
            strHora = value
        End Set
    End Property

    Property Data As String
        Get
            Return strData
        End Get
        Set(value As String)
            strData = value
        End Set
    End Property

    Property lblMesAno As String
        Get
            Return strlblMesAno
        End Get
        Set(value As String)
            strlblMesAno = value
        End Set
    End Property

    Property MesAno As String
        Get
            Return strMesAno
        End Get
        Set(value As String)
            strMesAno = value
        End Set
    End Property

    Property QtdValorTotal As String
        Get
            Return strQtdValorTotal
        End Get
        Set(value As String)
            strQtdValorTotal = value
        End Set
    End Property

    Property QtdPorcenValor As String
        Get
            Return strQtdPorcenValor
        End Get
        Set(value As String)
            strQtdPorcenValor = value
        End Set
    End Property

    Property SubsQtdFornecedores As String
        Get
            Return strSubsQtdFornecedores
        End Get
        Set(value As String)
            strSubsQtdFornecedores = value
        End Set
    End Property

End Class
