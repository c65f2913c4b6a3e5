' Holds four text fields describing a level filter and converts them between properties, an XML
' document rooted at FiltrosNivel, and JSON through Newtonsoft.Json. Clone depends on fnToXml and
' sbMontaPorXml using the same element names, since it copies by writing to XML and reading back.
' Every getter returns its field unchanged.
Imports Newtonsoft.Json

Public Class basFiltrosNivel
    ''' <summary>
    ''' The parameterless constructor sets each field to "", but a missing XML element or a JSON
    ''' null leaves a field Nothing, and fnToXml's Trim calls would then raise
    ''' NullReferenceException.
    ''' </summary>
    Private strCodigo As String
    Private strTipo As String
    Private strTamanho As String
    Private strDescricao As String

    ' SUB-NEW - INICIALIZA O OBJETO DA BASE
    Public Sub New()
        Try
            strCodigo = ""
            strTipo = ""
            strTamanho = ""
            strDescricao = ""
        Catch hErro As System.Exception
            Throw hErro
        End Try
    End Sub

    ' SUB-NEW - INICIALIZA O OBJETO DA BASE (INSTANCIA DADOS DE UM OBJETO XML) PASSA O PARAMETRO NO FORMATO DOCUMENTO
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            ' No field is set to "" first, so an element absent from the input leaves its field
            ' Nothing.
            sbMontaPorXml(p_xmlEntrada)
        Catch hErro As System.Exception
            Throw hErro
        End Try
    End Sub

    ' FUNÇÃO PARA RETORNAR DADOS DO OBJETO EM UM DOCUMENTO XML
    Public Function fnToXml() As XDocument
        Try
            ' The root gets empty text content, and the children are appended under the names
            ' sbMontaPorXml reads.
            Dim xDoc As XDocument = New XDocument(New XElement("FiltrosNivel", ""))

            ' Values are trimmed on output, so "  10" is written as "10" and a clone holds the
            ' trimmed value.
            xDoc.Element("FiltrosNivel").Add(New XElement("Codigo", strCodigo.Trim))

            xDoc.Element("FiltrosNivel").Add(New XElement("Tipo", strTipo.Trim))

            xDoc.Element("FiltrosNivel").Add(New XElement("Tamanho", strTamanho.Trim))

            xDoc.Element("FiltrosNivel").Add(New XElement("Descricao", strDescricao.Trim))

            Return xDoc
        Catch excpErro As System.Exception
            Throw excpErro

        End Try
    End Function

    ' SUB PARA LER DADOS DE UM OBJETO XML PARA DENTRO DO OBJETO DA BASE
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The VB axis Value property gives the first matching element's text, or Nothing when
            ' the element is missing.
            strCodigo = p_xmlEntrada.Elements("FiltrosNivel").Elements("Codigo").Value

            strTipo = p_xmlEntrada.Elements("FiltrosNivel").Elements("Tipo").Value

            strTamanho = p_xmlEntrada.Elements("FiltrosNivel").Elements("Tamanho").Value

            strDescricao = p_xmlEntrada.Elements("FiltrosNivel").Elements("Descricao").Value
        Catch excpErro As System.Exception
            Throw excpErro
        End Try
    End Sub

    ' CLONA O OBJETO DA BASE EM UMA NOVA VARIAVEL
    Public Function Clone() As basFiltrosNivel
        Try
            ' The copy is a round trip through XML, so the new instance holds trimmed copies of
            ' the four fields.
            Return New basFiltrosNivel(fnToXml)
        Catch hErr As System.Exception
            Throw hErr
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' Produces an object keyed CODIGO, TIPO, TAMANHO and DESCRICAO from the JsonProperty
            ' attributes.
            Return JsonConvert.SerializeObject(Me)
        Catch excpErro As System.Exception
            Throw

        End Try
    End Function

    Public Shared Function fnSerializar(p_objbasFiltrosNivel As basFiltrosNivel) As String
        Try
            Return JsonConvert.SerializeObject(p_objbasFiltrosNivel)
        Catch excpErro As System.Exception
            Throw

        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basFiltrosNivel
        Try
            ' Newtonsoft uses the parameterless constructor and sets properties by JsonProperty
            ' name, so keys missing from the JSON leave their fields at "".
            Return JsonConvert.DeserializeObject(Of basFiltrosNivel)(p_strJson)
        Catch excpErro As System.Exception
            Throw

        End Try
    End Function

    ' ===================================================
    ' ====================  PROPRIEDADES ================
    ' ===================================================
    <JsonProperty("CODIGO")> _
    Public Property Codigo As String
        Get
            Return strCodigo
        End Get

        Set(value As String)
            strCodigo = value
        End Set
    End Property

    <JsonProperty("TIPO")> _
    Public Property Tipo As String
        Get
            Return strTipo
        End Get

        Set(value As String)
            strTipo = value
        End Set
    End Property

    <JsonProperty("TAMANHO")> _
    Public Property Tamanho As String
        Get
            Return strTamanho
        End Get

        Set(value As String)
            strTamanho = value
        End Set
    End Property

    <JsonProperty("DESCRICAO")> _
    Public Property Descricao As String
        Get
            Return strDescricao
        End Get

        Set(value As String)
            strDescricao = value
        End Set
    End Property
End Class
