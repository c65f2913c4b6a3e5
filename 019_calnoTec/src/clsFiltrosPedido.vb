' Carries the search filters for orders, three whole numbers and three text values, and converts
' them to and from XML and JSON. Both fnToXml and the XML constructor use the root element
' FiltrosContaCliente, so they must keep the same element names for Clone to work, since it copies
' by writing XML and reading it back. JSON goes through Newtonsoft using the upper-case names in
' the JsonProperty attributes on the public properties.
Imports sa_glo_FuncoesGlobais.Globais
Imports Newtonsoft.Json

Public Class clsFiltrosPedido
#Region "Atributos"
    ''' <summary>
    ''' A new object starts each number filter at zero and each text filter at empty text; the dates
    ''' are kept as text and are never parsed here.
    ''' </summary>
    Private intComanda As Integer
    Private strNomeCliente As String
    Private intNumeroPedido As Integer
    Private intNumeroNFCE As Integer
    Private strDataInicial As String
    Private strDataFinal As String
#End Region
#Region "Construtores"
    Public Sub New()
        Try
            intComanda = 0
            strNomeCliente = ""
            intNumeroPedido = 0
            intNumeroNFCE = 0
            strDataInicial = ""
            strDataFinal = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The root must be FiltrosContaCliente, not a name taken from the class; a missing text
    ''' element leaves its field as Nothing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Metodos Exportados"
    ''' <summary>
    ''' Unlike the order view class, this output does not throw when a text filter is Nothing.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlRetorno As XDocument = New XDocument(<FiltrosContaCliente></FiltrosContaCliente>)

            ' Integer filters are written as plain numbers and need no trimming. Only the string
            ' filters can be Nothing, and a Nothing filter is written as empty text.
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("Comanda", intComanda))
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("NomeCliente", If(strNomeCliente, "").Trim()))
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("NumeroPedido", intNumeroPedido))
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("NumeroNFCE", intNumeroNFCE))
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("DataInicial", If(strDataInicial, "").Trim()))
            xmlRetorno.<FiltrosContaCliente>.First.Add(New XElement("DataFinal", If(strDataFinal, "").Trim()))

            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Metodos privados"

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            intComanda = fnToDbl(p_xmlEntrada.<FiltrosContaCliente>.<Comanda>.Value)
            ' Text filters are stored untrimmed and stay Nothing when their element is absent;
            ' fnToXml later writes Nothing as empty text.
            strNomeCliente = p_xmlEntrada.<FiltrosContaCliente>.<NomeCliente>.Value
            intNumeroPedido = fnToDbl(p_xmlEntrada.<FiltrosContaCliente>.<NumeroPedido>.Value)
            intNumeroNFCE = fnToDbl(p_xmlEntrada.<FiltrosContaCliente>.<NumeroNFCE>.Value)
            strDataInicial = p_xmlEntrada.<FiltrosContaCliente>.<DataInicial>.Value
            strDataFinal = p_xmlEntrada.<FiltrosContaCliente>.<DataFinal>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "SerializeBase"

    ''' <summary>
    ''' Because the copy passes through fnToXml, text filters come back trimmed and Nothing becomes
    ''' empty text: a NomeCliente of " abc " is copied as "abc", while the numbers copy unchanged.
    ''' </summary>
    Public Function Clone() As clsFiltrosPedido
        Try
            Return New clsFiltrosPedido(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsFiltrosContaCliente As clsFiltrosPedido) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsFiltrosContaCliente)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Keys missing from the JSON keep the parameterless constructor's defaults of zero or empty
    ''' text; a number key whose text cannot convert to an integer makes Newtonsoft throw, and that
    ''' exception is rethrown.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsFiltrosPedido
        Try
            Return JsonConvert.DeserializeObject(Of clsFiltrosPedido)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region
#Region "Propriedades"
    ''' <summary>
    ''' The JSON key for Comanda; the other properties follow the same upper-case naming, and JSON
    ''' that uses different keys will not fill them.
    ''' </summary>
    <JsonProperty("COMANDA")>
    Public Property Comanda() As Integer
        Get
            Return intComanda
        End Get
        Set(ByVal value As Integer)
            intComanda = value
        End Set
    End Property

    <JsonProperty("NOMECLIENTE")>
    Public Property NomeCliente() As String
        Get
            Return strNomeCliente
        End Get
        Set(ByVal value As String)
            strNomeCliente = value
        End Set
    End Property

    <JsonProperty("NUMEROPEDIDO")>
    Public Property NumeroPedido() As Integer
        Get
            Return intNumeroPedido
        End Get
        Set(ByVal value As Integer)
            intNumeroPedido = value
        End Set
    End Property

    <JsonProperty("NUMERONFCE")>
    Public Property NumeroNFCE() As Integer
        Get
            Return intNumeroNFCE
        End Get
        Set(ByVal value As Integer)
            intNumeroNFCE = value
        End Set
    End Property

    <JsonProperty("DATAINICIAL")>
    Public Property DataInicial() As String
        Get
            Return strDataInicial
        End Get
        Set(ByVal value As String)
            strDataInicial = value
        End Set
    End Property

    <JsonProperty("DATAFINAL")>
    Public Property DataFinal() As String
        Get
            Return strDataFinal
        End Get
        Set(ByVal value As String)
            strDataFinal = value
        End Set
    End Property
#End Region
End Class
