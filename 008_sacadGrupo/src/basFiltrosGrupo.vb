' Holds ten text fields of a group filter and moves them between three forms: public properties,
' an XML document rooted at FiltrosGrupo, and JSON through Newtonsoft.Json. fnToXml and
' sbMontaPorXml use the same child element names, so Clone works by writing the fields to XML and
' reading them back into a new instance. The TipoNivel and ContaCliente getters overwrite their
' stored field with a display label when read, so JSON serialization, which calls the getters,
' changes the object and what a later fnToXml or Clone writes.
Imports Newtonsoft.Json

Public Class basFiltrosGrupo
    ''' <summary>
    ''' The parameterless constructor starts every field at "", but a missing XML element or a JSON
    ''' null leaves a field Nothing, and the Trim calls in fnToXml, TipoNivel and ContaCliente would
    ''' then raise NullReferenceException.
    ''' </summary>
    Private strCodigo As String
    Private strNome As String
    Private strNivel As String
    Private strTipo As String
    Private strFoto As String
    Private strTipoNivel As String
    Private strContaCliente As String
    Private strBonificacao As String
    Private strMensagem As String
    Private strMPDoBem As String

    ' SUB-NEW - INICIALIZA O OBJETO DA BASE
    Public Sub New()
        Try
            strCodigo = ""
            strNome = ""
            strNivel = ""
            strTipo = ""
            strFoto = ""
            strTipoNivel = ""
            strContaCliente = ""
            strBonificacao = ""
            strMensagem = ""
            strMPDoBem = ""
        Catch hErro As System.Exception
            Throw hErro
        End Try
    End Sub

    ' SUB-NEW - INICIALIZA O OBJETO DA BASE (INSTANCIA DADOS DE UM OBJETO XML) PASSA O PARAMETRO NO FORMATO DOCUMENTO
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            ' No field is set to "" first, so any element absent from the input leaves its field
            ' Nothing.
            sbMontaPorXml(p_xmlEntrada)
        Catch hErro As System.Exception
            Throw hErro
        End Try
    End Sub

    ' FUNÇÃO PARA RETORNAR DADOS DO OBJETO EM UM DOCUMENTO XML
    Public Function fnToXml() As XDocument
        Try
            ' The root gets empty text content and each field is appended as a child under the
            ' same names sbMontaPorXml looks up.
            Dim xDoc As XDocument = New XDocument(New XElement("FiltrosGrupo", ""))

            ' Values are trimmed on output, so " 01 " is written as "01" and a clone holds trimmed
            ' copies.
            xDoc.Element("FiltrosGrupo").Add(New XElement("Codigo", strCodigo.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Nome", strNome.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Nivel", strNivel.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Tipo", strTipo.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Foto", strFoto.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("TipoNivel", strTipoNivel.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("ContaCliente", strContaCliente.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Bonificacao", strBonificacao.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("Mensagem", strMensagem.Trim))

            xDoc.Element("FiltrosGrupo").Add(New XElement("MPDoBem", strMPDoBem.Trim))

            Return xDoc
        Catch excpErro As System.Exception
            Throw excpErro
 
        End Try
    End Function

    ' SUB PARA LER DADOS DE UM OBJETO XML PARA DENTRO DO OBJETO DA BASE
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The VB axis Value property gives the text of the first matching element, or Nothing
            ' when there is none; a repeated element contributes only its first occurrence.
            strCodigo = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Codigo").Value

            strNome = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Nome").Value

            strNivel = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Nivel").Value

            strTipo = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Tipo").Value

            strFoto = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Foto").Value

            strTipoNivel = p_xmlEntrada.Elements("FiltrosGrupo").Elements("TipoNivel").Value

            strContaCliente = p_xmlEntrada.Elements("FiltrosGrupo").Elements("ContaCliente").Value

            strBonificacao = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Bonificacao").Value

            strMensagem = p_xmlEntrada.Elements("FiltrosGrupo").Elements("Mensagem").Value

            strMPDoBem = p_xmlEntrada.Elements("FiltrosGrupo").Elements("MPDoBem").Value
        Catch excpErro As System.Exception
            Throw excpErro
        End Try
    End Sub

    ' CLONA O OBJETO DA BASE EM UMA NOVA VARIAVEL
    Public Function Clone() As basFiltrosGrupo
        Try
            ' The clone gets trimmed copies of the ten fields; TipoNivel and ContaCliente come
            ' across as stored, normalized only if their getters were read beforehand.
            Return New basFiltrosGrupo(fnToXml)
        Catch hErr As System.Exception
            Throw hErr
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' Writes the public properties under their JsonProperty names; reading TipoNivel and
            ' ContaCliente here normalizes this instance's own fields.
            Return JsonConvert.SerializeObject(Me)
        Catch excpErro As System.Exception
            Throw

        End Try
    End Function

    Public Shared Function fnSerializar(p_objbasFiltrosGrupo As basFiltrosGrupo) As String
        Try
            Return JsonConvert.SerializeObject(p_objbasFiltrosGrupo)
        Catch excpErro As System.Exception
            Throw

        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basFiltrosGrupo
        Try
            ' Newtonsoft builds the object with the parameterless constructor and assigns
            ' properties by JsonProperty name, so keys absent from the JSON leave their fields at
            ' "".
            Return JsonConvert.DeserializeObject(Of basFiltrosGrupo)(p_strJson)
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

    <JsonProperty("NOME")> _
    Public Property Nome As String
        Get
            Return strNome
        End Get

        Set(value As String)
            strNome = value
        End Set
    End Property

    <JsonProperty("NIVEL")> _
    Public Property Nivel As String
        Get
            Return strNivel
        End Get

        Set(value As String)
            strNivel = value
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

    <JsonProperty("FOTO")> _
    Public Property Foto As String
        Get
            Return strFoto
        End Get

        Set(value As String)
            strFoto = value
        End Set
    End Property

    <JsonProperty("TIPONIVEL")> _
    Public Property TipoNivel As String
        Get
            ' After upper-casing and trimming, "A" or "ANALÍTICO" gives "ANALÍTICO" and anything
            ' else, including "", gives "SINTÉTICO"; for example "a" reads as "ANALÍTICO" and "S"
            ' as "SINTÉTICO". The label is stored back, so later reads return the same value.
            If strTipoNivel.ToUpper.Trim = "A" Or strTipoNivel.ToUpper.Trim = "ANALÍTICO" Then
                strTipoNivel = "ANALÍTICO"
            Else
                strTipoNivel = "SINTÉTICO"
            End If
            Return strTipoNivel
        End Get

        Set(value As String)

            strTipoNivel = value
        End Set
    End Property

    <JsonProperty("CONTACLIENTE")> _
    Public Property ContaCliente As String
        Get
            ' Codes "0", "1" and "2", ignoring surrounding spaces, are replaced in the field by
            ' their labels; any other value, including a label already stored, is returned
            ' unchanged, so repeated reads are stable.
            If strContaCliente.Trim = "0" Then
                strContaCliente = "NÃO"
            ElseIf strContaCliente.Trim = "1" Then
                strContaCliente = "PRODUTO"
            ElseIf strContaCliente.Trim = "2" Then
                strContaCliente = "ADICIONAL"
            End If
            Return strContaCliente
        End Get

        Set(value As String)
            strContaCliente = value
        End Set
    End Property

    ''' <summary>
    ''' The JSON key BENEFICIO differs from the XML element name Bonificacao, so the two formats
    ''' name this field differently.
    ''' </summary>
    <JsonProperty("BENEFICIO")> _
    Public Property Bonificacao As String
        Get
            Return strBonificacao
        End Get

        Set(value As String)
            strBonificacao = value
        End Set
    End Property

    <JsonProperty("MENSAGEM")> _
    Public Property Mensagem As String
        Get
            Return strMensagem
        End Get

        Set(value As String)
            strMensagem = value
        End Set
    End Property

    <JsonProperty("MPDOBEM")> _
    Public Property MPDoBem As String
        Get
            Return strMPDoBem
        End Get

        Set(value As String)
            strMPDoBem = value
        End Set
    End Property
End Class
