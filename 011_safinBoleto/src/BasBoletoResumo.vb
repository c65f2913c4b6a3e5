' Gives a read-only view of the same absBoleto fields, under the same JSON keys that basBoleto
' uses. It is built empty, from an XDocument, or from a basBoleto through that boleto's XML. It
' has no setters, so JSON is read back through basBoleto and then converted. It serializes through
' Newtonsoft like basBoleto.
Imports System.Xml.Schema
Imports Newtonsoft.Json

Public Class basBoletoResumo
    Inherits absBoleto
    Public Sub New()
        MyBase.New()
    End Sub
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' The summary is built from the boleto's fnToXml output, so only what that XML carries appears
    ''' here.
    ''' </summary>
    Public Sub New(p_objBoleto As basBoleto)
        MyBase.New(p_objBoleto.fnToXml())
    End Sub
    ''' <summary>
    ''' The copy comes from this object's own XML, matching basBoleto.Clone.
    ''' </summary>
    Public Function Clone() As basBoletoResumo
        Try
            Return New basBoletoResumo(fnToXml)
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
    ''' <summary>
    ''' A Nothing argument gives the JSON literal null.
    ''' </summary>
    Public Shared Function fnSerializar(p_objBoleto As basBoletoResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objBoleto)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basBoletoResumo
        Try
            ' None of these properties has a setter, so the JSON is read into a basBoleto, which
            ' uses the same keys, and the summary is built from it. To change values, edit a
            ' basBoleto and build a new summary from it.
            Dim objBoleto As basBoleto = JsonConvert.DeserializeObject(Of basBoleto)(p_strJson)
            ' The JSON literal null yields Nothing here, because passing Nothing to the
            ' constructor would throw when it calls fnToXml.
            If objBoleto Is Nothing Then Return Nothing
            Return New basBoletoResumo(objBoleto)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' The getters return the base fields directly and apply no length limits of their own.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property
    <JsonProperty("CODBCO")>
    Public ReadOnly Property Codbco() As String
        Get
            Return strCodbco
        End Get
    End Property
    <JsonProperty("CODAGE")>
    Public ReadOnly Property Codage() As String
        Get
            Return strCodage
        End Get
    End Property
    <JsonProperty("CODCTA")>
    Public ReadOnly Property Codcta() As String
        Get
            Return strCodcta
        End Get
    End Property
    <JsonProperty("TPCODIGO")>
    Public ReadOnly Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
    End Property
    <JsonProperty("NUMDUP")>
    Public ReadOnly Property Numdup() As String
        Get
            Return strNumdup
        End Get
    End Property
    <JsonProperty("DTEMISS")>
    Public ReadOnly Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get
    End Property
    <JsonProperty("DTVENC")>
    Public ReadOnly Property Dtvenc() As String
        Get
            Return strDtvenc
        End Get
    End Property
    <JsonProperty("VALOR")>
    Public ReadOnly Property Valor() As Double
        Get
            Return dblValor
        End Get
    End Property
    <JsonProperty("VALORLIQUIDO")>
    Public ReadOnly Property Valorliquido() As Double
        Get
            Return dblValorliquido
        End Get
    End Property
    <JsonProperty("SITBOLETO")>
    Public ReadOnly Property Sitboleto() As String
        Get
            Return strSitboleto
        End Get
    End Property
    <JsonProperty("USUARIO")>
    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get
    End Property
    <JsonProperty("DTIMPRESSAO")>
    Public ReadOnly Property Dtimpressao() As String
        Get
            Return strDtimpressao
        End Get
    End Property
    <JsonProperty("HRIMPRESSAO")>
    Public ReadOnly Property Hrimpressao() As String
        Get
            Return strHrimpressao
        End Get
    End Property
    <JsonProperty("NOSSONUM")>
    Public ReadOnly Property Nossonum() As String
        Get
            Return strNossonum
        End Get
    End Property

    <JsonProperty("LINHADIG")>
    Public ReadOnly Property Linhadig() As String
        Get
            Return strLinhadig
        End Get
    End Property
    ''' <summary>
    ''' Every key here matches basBoleto's key for the same field, and fnDeserializar depends on
    ''' that. Renaming a key in only one class stops that field surviving a JSON round trip.
    ''' </summary>
    <JsonProperty("CODBARRA")>
    Public ReadOnly Property Codbarra() As String
        Get
            Return strCodbarra
        End Get
    End Property

End Class
