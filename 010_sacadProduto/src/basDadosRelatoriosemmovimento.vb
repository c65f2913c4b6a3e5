' Holds one row of text values under a Dado root element and converts it to and from an XDocument.
' The XML constructor fills the fields through sbMontaPorXml, and fnToXml writes them back out.
' Clone chains those two steps, so a copy shares no state with its source. Every value stays a
' string; no field is parsed, checked or limited in length.
Imports System.Xml
Imports sa_glo_FuncoesGlobais.Globais
Imports BancoDados.TrataEventoClasse

Friend Class basDadosRelatoriosemmovimento
    ''' <summary>
    ''' Seven backing fields, one for each child element of Dado; each element name is the field
    ''' name without the str prefix.
    ''' </summary>
    Private strCoditem2 As String
    Private strDscitem2 As String
    Private strDEstoque As String
    Private strDVenda As String
    Private strDCusto As String
    Private strDValorCusto As String
    Private strDValorVenda As String
    ''' <summary>
    ''' Starts every field as an empty string, so the properties return "" rather than Nothing
    ''' before anything is assigned.
    ''' </summary>
    Sub New()
        Try

            strCoditem2 = ""
            strDscitem2 = ""
            strDEstoque = ""
            strDVenda = ""
            strDCusto = ""
            strDValorCusto = ""
            strDValorVenda = ""

        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Builds the instance from a document whose root is Dado, in the shape fnToXml produces; Clone
    ''' relies on this constructor.
    ''' </summary>
    Sub New(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch err As Exception
            Throw err
        End Try
    End Sub
    Private Sub sbMontaPorXml(p_xmlEntrada As Xml.Linq.XDocument)
        Try
            ' The Value extension on an empty element sequence returns Nothing, so a missing child
            ' such as Coditem2 leaves its field Nothing rather than "". If a child is repeated,
            ' only the first one is read.
            strCoditem2 = p_xmlEntrada.<Dado>.<Coditem2>.Value
            strDscitem2 = p_xmlEntrada.<Dado>.<Dscitem2>.Value
            strDEstoque = p_xmlEntrada.<Dado>.<DEstoque>.Value
            strDVenda = p_xmlEntrada.<Dado>.<DVenda>.Value
            strDCusto = p_xmlEntrada.<Dado>.<DCusto>.Value
            strDValorCusto = p_xmlEntrada.<Dado>.<DValorCusto>.Value
            strDValorVenda = p_xmlEntrada.<Dado>.<DValorVenda>.Value
        Catch err As Exception
            Throw err
        End Try
    End Sub
    Function fnToXml() As XDocument
        Try
            ' Children are appended in a fixed order under a single Dado root. A field holding
            ' Nothing embeds no content, so it is written as an empty element. For example, a
            ' Coditem2 of Nothing becomes <Coditem2 />, which reads back as "" after a Clone.
            Dim x As New XDocument(<Dado></Dado>)
            x.<Dado>.First.Add(<Coditem2><%= strCoditem2 %></Coditem2>)
            x.<Dado>.First.Add(<Dscitem2><%= strDscitem2 %></Dscitem2>)
            x.<Dado>.First.Add(<DEstoque><%= strDEstoque %></DEstoque>)
            x.<Dado>.First.Add(<DVenda><%= strDVenda %></DVenda>)
            x.<Dado>.First.Add(<DCusto><%= strDCusto %></DCusto>)
            x.<Dado>.First.Add(<DValorCusto><%= strDValorCusto %></DValorCusto>)
            x.<Dado>.First.Add(<DValorVenda><%= strDValorVenda %></DValorVenda>)
            Return x
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Copies by round-tripping through fnToXml and the XML constructor. If an element is renamed
    ''' on only one of those two sides, clones lose that field without any error.
    ''' </summary>
    Public Function Clone() As basDadosRelatoriosemmovimento
        Try
            Return New basDadosRelatoriosemmovimento(fnToXml())
        Catch err As Exception
            Throw err
        End Try
    End Function
    Public Property Coditem2() As String
        Get
            Coditem2 = strCoditem2
        End Get
        Set(ByVal Value As String)
            strCoditem2 = Value
        End Set
    End Property
    Public Property Dscitem2() As String
        Get
            Dscitem2 = strDscitem2
        End Get
        Set(ByVal Value As String)
            strDscitem2 = Value
        End Set
    End Property
    Public Property DEstoque() As String
        Get
            DEstoque = strDEstoque
        End Get
        Set(ByVal Value As String)
            strDEstoque = Value
        End Set
    End Property
    Public Property DVenda() As String
        Get
            DVenda = strDVenda
        End Get
        Set(ByVal Value As String)
            strDVenda = Value
        End Set
    End Property
    Public Property DCusto() As String
        Get
            DCusto = strDCusto
        End Get
        Set(ByVal Value As String)
            strDCusto = Value
        End Set
    End Property
    Public Property DValorCusto() As String
        Get
            DValorCusto = strDValorCusto
        End Get
        Set(ByVal Value As String)
            strDValorCusto = Value
        End Set
    End Property
    Public Property DValorVenda() As String
        Get
            DValorVenda = strDValorVenda
        End Get
        Set(ByVal Value As String)
            strDValorVenda = Value
        End Set
    End Property
End Class
