' Holds a bank code, a list of clsTipoDuplicata entries, a client code, and start/end pairs for
' issue date, due date and duplicata number, all as strings. An instance can be built empty or
' read from an XDocument with a FiltrosBoleto root. fnToXml writes that same XML back, and JSON
' conversion uses the upper-case JsonProperty names. Clone relies on fnToXml and sbMontaPorXml
' agreeing on element names, so a field added to one must be added to the other. After either
' constructor no field is Nothing, which fnToXml needs because it calls Trim on each string and
' Count on the list.
Imports System.Xml.Linq
Imports Newtonsoft.Json

Public Class clsFiltrosBoleto

    Private strCodigoBanco As String
    Private objTiposDuplicata As List(Of clsTipoDuplicata)
    Private strCodigoCliente As String
    Private strDataEmissaoIni As String
    Private strDataEmissaoFim As String
    Private strDataVencimentoIni As String
    Private strDataVencimentoFim As String
    Private strDuplicataIni As String
    Private strDuplicataFim As String

    Public Sub New()
        Try

            ' Every string starts empty and the list starts empty, so fnToXml works on a freshly
            ' created object.
            strCodigoBanco = ""
            objTiposDuplicata = New List(Of clsTipoDuplicata)
            strCodigoCliente = ""
            strDataEmissaoIni = ""
            strDataEmissaoFim = ""
            strDataVencimentoIni = ""
            strDataVencimentoFim = ""
            strDuplicataIni = ""
            strDuplicataFim = ""

        Catch ex As Exception : Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try

            Dim xmlEntrada As New XDocument(New XElement(XName.Get("FiltrosBoleto", ""), ""))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("CodigoBanco", ""), strCodigoBanco.Trim))

            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("TiposDuplicata", ""), ""))
            ' XDocument.Elements yields the root element, so each type's whole root is nested
            ' under TiposDuplicata; with two types the output is a TiposDuplicata wrapper holding
            ' both roots. sbMontaPorXml reads back only children named TiposDuplicata, so a type
            ' survives Clone only when its fnToXml root has that name.
            For I As Integer = 0 To objTiposDuplicata.Count - 1
                xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Element(XName.Get("TiposDuplicata", "")).Add(objTiposDuplicata(I).fnToXml.Elements)
            Next

            ' Values are trimmed on the way out, so " 123 " in CodigoCliente is written as "123"
            ' while the field itself keeps the spaces.
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("CodigoCliente", ""), strCodigoCliente.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DataEmissaoIni", ""), strDataEmissaoIni.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DataEmissaoFim", ""), strDataEmissaoFim.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DataVencimentoIni", ""), strDataVencimentoIni.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DataVencimentoFim", ""), strDataVencimentoFim.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DuplicataIni", ""), strDuplicataIni.Trim))
            xmlEntrada.Element(XName.Get("FiltrosBoleto", "")).Add(New XElement(XName.Get("DuplicataFim", ""), strDuplicataFim.Trim))

            Return xmlEntrada

        Catch ex As Exception : Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reached only from the XML constructor, and it reassigns every field rather than merging with
    ''' earlier values.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' Value on the element sequence gives the first match, or Nothing when the element is
            ' missing. A missing element is therefore stored as an empty string, so a later
            ' fnToXml can Trim it.
            strCodigoBanco = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("CodigoBanco", "")).Value, "")

            ' A new list is created on each read. With no TiposDuplicata wrapper, or an empty one,
            ' the count is 0, the loop body never runs and the list stays empty.
            objTiposDuplicata = New List(Of clsTipoDuplicata)
            For I As Integer = 0 To p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("TiposDuplicata", "")).Elements(XName.Get("TiposDuplicata", "")).Count - 1
                ' Each matching element is wrapped in its own XDocument so it becomes the root
                ' that clsTipoDuplicata's XML constructor receives. The sequence is queried again
                ' on every pass, and ElementAtOrDefault(I) stays within the counted range.
                objTiposDuplicata.Add(New clsTipoDuplicata(New XDocument(
                                                    p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).
                                                                 Elements(XName.Get("TiposDuplicata", "")).
                                                                 Elements(XName.Get("TiposDuplicata", "")).ElementAtOrDefault(I))))
            Next

            ' Client code, dates and duplicata numbers are stored exactly as the XML text, without
            ' parsing, so whatever format was written is kept.
            strCodigoCliente = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("CodigoCliente", "")).Value, "")
            strDataEmissaoIni = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DataEmissaoIni", "")).Value, "")
            strDataEmissaoFim = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DataEmissaoFim", "")).Value, "")
            strDataVencimentoIni = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DataVencimentoIni", "")).Value, "")
            strDataVencimentoFim = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DataVencimentoFim", "")).Value, "")
            strDuplicataIni = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DuplicataIni", "")).Value, "")
            strDuplicataFim = If(p_xmlEntrada.Elements(XName.Get("FiltrosBoleto", "")).Elements(XName.Get("DuplicataFim", "")).Value, "")

        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' The copy gets trimmed strings and a new list of new clsTipoDuplicata objects built from XML,
    ''' not references to the originals.
    ''' </summary>
    Public Function Clone() As clsFiltrosBoleto
        Try
            Return New clsFiltrosBoleto(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Json.NET writes the public properties under their JsonProperty names, such as CODIGOBANCO,
    ''' and writes TIPOSDUPLICATA as a JSON array.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsFiltrosBoleto As clsFiltrosBoleto) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsFiltrosBoleto)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Json.NET creates the object with the parameterless constructor and then sets properties by
    ''' their JsonProperty names. A key absent from the JSON keeps the empty default, while an
    ''' explicit null stores Nothing.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsFiltrosBoleto
        Try
            Return JsonConvert.DeserializeObject(Of clsFiltrosBoleto)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#Region " Propriedades "
    ''' <summary>
    ''' Setters store the value as given, including Nothing or untrimmed text; trimming happens only
    ''' in fnToXml.
    ''' </summary>
    <JsonProperty("CODIGOBANCO")>
    Public Property CodigoBanco As String
        Get
            Return strCodigoBanco
        End Get
        Set(value As String)
            strCodigoBanco = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the internal list itself, so callers can add or remove types in place;
    ''' setting Nothing makes fnToXml throw when it reads Count.
    ''' </summary>
    <JsonProperty("TIPOSDUPLICATA")>
    Public Property TiposDuplicata As List(Of clsTipoDuplicata)
        Get
            Return objTiposDuplicata
        End Get
        Set(value As List(Of clsTipoDuplicata))
            objTiposDuplicata = value
        End Set
    End Property

    <JsonProperty("CODIGOCLIENTE")>
    Public Property CodigoCliente As String
        Get
            Return strCodigoCliente
        End Get
        Set(value As String)
            strCodigoCliente = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAOINI")>
    Public Property DataEmissaoIni As String
        Get
            Return strDataEmissaoIni
        End Get
        Set(value As String)
            strDataEmissaoIni = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAOFIM")>
    Public Property DataEmissaoFim As String
        Get
            Return strDataEmissaoFim
        End Get
        Set(value As String)
            strDataEmissaoFim = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTOINI")>
    Public Property DataVencimentoIni As String
        Get
            Return strDataVencimentoIni
        End Get
        Set(value As String)
            strDataVencimentoIni = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTOFIM")>
    Public Property DataVencimentoFim As String
        Get
            Return strDataVencimentoFim
        End Get
        Set(value As String)
            strDataVencimentoFim = value
        End Set
    End Property

    <JsonProperty("DUPLICATAINI")>
    Public Property DuplicataIni As String
        Get
            Return strDuplicataIni
        End Get
        Set(value As String)
            strDuplicataIni = value
        End Set
    End Property

    <JsonProperty("DUPLICATAFIM")>
    Public Property DuplicataFim As String
        Get
            Return strDuplicataFim
        End Get
        Set(value As String)
            strDuplicataFim = value
        End Set
    End Property

#End Region

End Class
