' Holds one order row as eight text values and moves them between the private fields, an XML
' document rooted at VwNFCEPedido, and JSON. The XML constructor fills the fields through
' sbMontaPorXml, and fnToXml writes them back under the same element names, so Clone copies by
' passing fnToXml's output into that constructor. JSON goes through Newtonsoft, which reads and
' writes the public properties under the upper-case names in their JsonProperty attributes rather
' than the fields.
Imports sa_glo_FuncoesGlobais.Globais
Imports Newtonsoft.Json

Public Class basvwNFCEPedido
#Region "Atributos"
    ''' <summary>
    ''' Every value, including amount, date and time, is kept as unparsed text, so no format is
    ''' checked anywhere in this class.
    ''' </summary>
    Private strPedido As String
    Private strNFCE As String
    Private strComanda As String
    Private strBloco As String
    Private strNomeCliente As String
    Private strValor As String
    Private strData As String
    Private strHora As String
#End Region
#Region "Construtores"
    ''' <summary>
    ''' Starting every field at empty text lets fnToXml run on a fresh object, because it calls Trim
    ''' on each field.
    ''' </summary>
    Public Sub New()
        Try
            strPedido = ""
            strNFCE = ""
            strComanda = ""
            strBloco = ""
            strNomeCliente = ""
            strValor = ""
            strData = "" 
            strHora = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The document's root must be VwNFCEPedido; any child element it lacks leaves the matching
    ''' field as Nothing.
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
    Public Function fnToXml() As XDocument
        Try
            Dim xmlRetorno As XDocument = New XDocument(<VwNFCEPedido></VwNFCEPedido>)

            ' Each value is trimmed on the way out, so leading and trailing spaces are dropped; a
            ' field left as Nothing by the XML constructor makes Trim throw, and that exception
            ' reaches the caller.
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Pedido", strPedido.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("NFCE", strNFCE.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Comanda", strComanda.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Bloco", strBloco.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("NomeCliente", strNomeCliente.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Valor", strValor.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Data", strData.Trim()))
            xmlRetorno.<VwNFCEPedido>.First.Add(New XElement("Hora", strHora.Trim()))

            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Metodos privados"

    ''' <summary>
    ''' For each field only the first matching child is read, and its text is stored as is, without
    ''' trimming.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strPedido = p_xmlEntrada.<VwNFCEPedido>.<Pedido>.Value
            strNFCE = p_xmlEntrada.<VwNFCEPedido>.<NFCE>.Value
            strComanda = p_xmlEntrada.<VwNFCEPedido>.<Comanda>.Value
            strBloco = p_xmlEntrada.<VwNFCEPedido>.<Bloco>.Value
            strNomeCliente = p_xmlEntrada.<VwNFCEPedido>.<NomeCliente>.Value
            strValor = p_xmlEntrada.<VwNFCEPedido>.<Valor>.Value
            strData = p_xmlEntrada.<VwNFCEPedido>.<Data>.Value
            strHora = p_xmlEntrada.<VwNFCEPedido>.<Hora>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "SerializeBase"

    ''' <summary>
    ''' The copy shares no state with this object but holds trimmed values, because it passes
    ''' through XML: a Pedido of " 12 " comes back as "12".
    ''' </summary>
    Public Function Clone() As basvwNFCEPedido
        Try
            Return New basvwNFCEPedido(fnToXml())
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

    Public Shared Function fnSerializar(p_objbasVwNFCEPedido As basvwNFCEPedido) As String
        Try
            Return JsonConvert.SerializeObject(p_objbasVwNFCEPedido)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Newtonsoft creates the object with the parameterless constructor and then sets the
    ''' properties it finds, so any key missing from the JSON stays as empty text.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basvwNFCEPedido
        Try
            Return JsonConvert.DeserializeObject(Of basvwNFCEPedido)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region
#Region "Propriedades"
    ''' <summary>
    ''' This upper-case name, like those on the other properties, is the JSON key used by
    ''' fnSerializar and fnDeserializar; JSON that uses a different key would not fill this
    ''' property.
    ''' </summary>
    <JsonProperty("PEDIDO")>
    Public Property Pedido() As String
        Get
            Return strPedido
        End Get
        Set(ByVal value As String)
            strPedido = value
        End Set
    End Property

    <JsonProperty("NFCE")>
    Public Property NFCE() As String
        Get
            Return strNFCE
        End Get
        Set(ByVal value As String)
            strNFCE = value
        End Set
    End Property

    <JsonProperty("COMANDA")>
    Public Property Comanda() As String
        Get
            Return strComanda
        End Get
        Set(ByVal value As String)
            strComanda = value
        End Set
    End Property

    <JsonProperty("BLOCO")>
    Public Property Bloco() As String
        Get
            Return strBloco
        End Get
        Set(ByVal value As String)
            strBloco = value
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

    <JsonProperty("VALOR")>
    Public Property Valor() As String
        Get
            Return strValor
        End Get
        Set(ByVal value As String)
            strValor = value
        End Set
    End Property

    <JsonProperty("DATA")>
    Public Property Data() As String
        Get
            Return strData
        End Get
        Set(ByVal value As String)
            strData = value
        End Set
    End Property

    <JsonProperty("HORA")>
    Public Property Hora() As String
        Get
            Return strHora
        End Get
        Set(ByVal value As String)
            strHora = value
        End Set
    End Property
#End Region
End Class
