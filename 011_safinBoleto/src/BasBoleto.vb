' Holds one editable boleto record on top of the fields kept in absBoleto, publishing each field
' as a property with a fixed upper-case JSON key. Objects are built empty, from an XDocument, or
' from a basBoletoResumo, and the last two go through the base class's XML constructor. Clone also
' round-trips through fnToXml, so the XML form is the shared route between the two classes. JSON
' goes through Newtonsoft in both directions, and string setters cut input to a fixed maximum
' length, so over-long values are shortened rather than rejected.
Imports System.Xml.Schema
Imports Newtonsoft.Json

Public Class basBoleto
    Inherits absBoleto
    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' The XDocument goes straight to absBoleto, and all reading of the XML happens there.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Converting a summary into an editable boleto goes through the summary's XML, not through
    ''' field-by-field assignment in this class.
    ''' </summary>
    Public Sub New(p_objBoletoResumo As basBoletoResumo)
        MyBase.New(p_objBoletoResumo.fnToXml())
    End Sub
    ''' <summary>
    ''' The copy is rebuilt from fnToXml's output, so it carries exactly what that XML holds and the
    ''' XML constructor reads back.
    ''' </summary>
    Public Function Clone() As basBoleto
        Try
            Return New basBoleto(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Keys come from the JsonProperty attributes, so changing one of them changes the JSON
    ''' contract that fnDeserializar in both classes reads.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Produces the same text as the instance overload, and a Nothing argument gives the JSON
    ''' literal null.
    ''' </summary>
    Public Shared Function fnSerializar(p_objBoleto As basBoleto) As String
        Try
            Return JsonConvert.SerializeObject(p_objBoleto)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Newtonsoft builds the object with the public parameterless constructor and then calls the
    ''' setters, so incoming strings are cut to the same lengths. The literal null returns Nothing,
    ''' and a key missing from the JSON leaves that field as the constructor left it.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basBoleto
        Try
            Return JsonConvert.DeserializeObject(Of basBoleto)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function
    <JsonProperty("EMPRESA")>
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property
    <JsonProperty("CODBCO")>
    Public Property Codbco() As String
        Get
            Return strCodbco
        End Get
        Set(ByVal value As String)
            ' A value longer than 3 keeps its first 3 characters, so "0012" becomes "001". Length
            ' is read before any check, so Nothing throws NullReferenceException here and in every
            ' string setter below.
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property
    <JsonProperty("CODAGE")>
    Public Property Codage() As String
        Get
            Return strCodage
        End Get
        Set(ByVal value As String)
            ' Limit of 5 characters, and "123456" is stored as "12345".
            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If
        End Set
    End Property
    <JsonProperty("CODCTA")>
    Public Property Codcta() As String
        Get
            Return strCodcta
        End Get
        Set(ByVal value As String)
            ' Limit of 12 characters, and anything at or below it is stored unchanged.
            If value.Length > 12 Then
                strCodcta = value.Substring(0, 12)
            Else
                strCodcta = value
            End If
        End Set
    End Property
    <JsonProperty("TPCODIGO")>
    Public Property Tpcodigo() As Integer
        Get
            Return intTpcodigo
        End Get
        Set(ByVal value As Integer)
            intTpcodigo = value
        End Set
    End Property
    <JsonProperty("NUMDUP")>
    Public Property Numdup() As String
        Get
            Return strNumdup
        End Get
        Set(ByVal value As String)
            ' Limit of 30 characters.
            If value.Length > 30 Then
                strNumdup = value.Substring(0, 30)
            Else
                strNumdup = value
            End If
        End Set
    End Property
    <JsonProperty("DTEMISS")>
    Public Property Dtemiss() As String
        Get
            Return strDtemiss
        End Get
        Set(ByVal value As String)
            ' Limit of 8 characters, and a 10-character value keeps its first 8.
            If value.Length > 8 Then
                strDtemiss = value.Substring(0, 8)
            Else
                strDtemiss = value
            End If
        End Set
    End Property
    <JsonProperty("DTVENC")>
    Public Property Dtvenc() As String
        Get
            Return strDtvenc
        End Get
        Set(ByVal value As String)
            ' Same 8-character limit as Dtemiss.
            If value.Length > 8 Then
                strDtvenc = value.Substring(0, 8)
            Else
                strDtvenc = value
            End If
        End Set
    End Property
    <JsonProperty("VALOR")>
    Public Property Valor() As Double
        Get
            Return dblValor
        End Get
        Set(ByVal value As Double)
            dblValor = value
        End Set
    End Property
    <JsonProperty("VALORLIQUIDO")>
    Public Property Valorliquido() As Double
        Get
            Return dblValorliquido
        End Get
        Set(ByVal value As Double)
            dblValorliquido = value
        End Set
    End Property
    <JsonProperty("SITBOLETO")>
    Public Property Sitboleto() As String
        Get
            Return strSitboleto
        End Get
        Set(ByVal value As String)
            ' Limit of a single character, so "AB" is stored as "A" and an empty string is stored
            ' as it is.
            If value.Length > 1 Then
                strSitboleto = value.Substring(0, 1)
            Else
                strSitboleto = value
            End If
        End Set
    End Property
    <JsonProperty("USUARIO")>
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal value As String)
            ' Limit of 20 characters.
            If value.Length > 20 Then
                strUsuario = value.Substring(0, 20)
            Else
                strUsuario = value
            End If
        End Set
    End Property
    <JsonProperty("DTIMPRESSAO")>
    Public Property Dtimpressao() As String
        Get
            Return strDtimpressao
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtimpressao = value.Substring(0, 8)
            Else
                strDtimpressao = value
            End If
        End Set
    End Property
    <JsonProperty("HRIMPRESSAO")>
    Public Property Hrimpressao() As String
        Get
            Return strHrimpressao
        End Get
        Set(ByVal value As String)
            ' Limit of 6 characters.
            If value.Length > 6 Then
                strHrimpressao = value.Substring(0, 6)
            Else
                strHrimpressao = value
            End If
        End Set
    End Property
    <JsonProperty("NOSSONUM")>
    Public Property Nossonum() As String
        Get
            Return strNossonum
        End Get
        Set(ByVal value As String)
            ' Same 30-character limit as Numdup.
            If value.Length > 30 Then
                strNossonum = value.Substring(0, 30)
            Else
                strNossonum = value
            End If
        End Set
    End Property

    <JsonProperty("LINHADIG")>
    Public Property Linhadig() As String
        Get
            Return strLinhadig
        End Get
        Set(ByVal value As String)
            ' Limit of 50 characters.
            If value.Length > 50 Then
                strLinhadig = value.Substring(0, 50)
            Else
                strLinhadig = value
            End If
        End Set
    End Property
    <JsonProperty("CODBARRA")>
    Public Property Codbarra() As String
        Get
            Return strCodbarra
        End Get
        Set(ByVal value As String)
            ' Same 50-character limit as Linhadig.
            If value.Length > 50 Then
                strCodbarra = value.Substring(0, 50)
            Else
                strCodbarra = value
            End If
        End Set
    End Property

End Class
