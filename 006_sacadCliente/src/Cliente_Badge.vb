' Defines two client record types that share backing fields and move data between each other
' through XML. basCliente_Badge is the writable form: each string setter cuts the value to a fixed
' maximum length, while numeric values are stored unchanged. basCliente_BadgeResumo exposes the
' same fields through getters only, so its values come from an XDocument or from a
' basCliente_Badge converted with fnToXml. Both types read and write JSON with Newtonsoft.Json
' under the same uppercase keys. A summary is therefore read from JSON by first filling a
' basCliente_Badge and then converting it.
Imports Newtonsoft.Json

''' <summary>
''' Writable client record. Every string property caps its length in the setter, so a value read
''' back may be shorter than the value assigned, and the cap also applies during JSON
''' deserialization.
''' </summary>
Public Class basCliente_Badge
    Inherits absCliente_Badge

#Region "CONSTRUTORES"

    ''' <summary>
    ''' Json.NET needs this parameterless constructor to create the instance in fnDeserializar
    ''' before it assigns each property through its setter.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Filling the fields from XML is left to the base constructor.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a summary into the writable form by passing the summary's fnToXml output through
    ''' the XDocument constructor, so only the data that survives that XML round trip is carried
    ''' over.
    ''' </summary>
    Public Sub New(ByVal p_objCliente_BadgeResumo As basCliente_BadgeResumo)
        MyBase.New(p_objCliente_BadgeResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Builds the copy from this instance's own XML, so the copy holds whatever fnToXml writes and
    ''' the base XDocument constructor reads back, not a field-by-field copy.
    ''' </summary>
    Public Function Clone() As basCliente_Badge
        Try
            Clone = New basCliente_Badge(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region


#Region "SERIALIZACAO"

    ''' <summary>
    ''' Output keys come from the JsonProperty attributes. For example, Codcliente is written as
    ''' "CODCLIENTE", which lets basCliente_BadgeResumo.fnDeserializar read this output.
    ''' </summary>
    Public Function fnSerializar() As String

        Try
            fnSerializar = JsonConvert.SerializeObject(Me)

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Shared overload for callers without an instance. Passing Nothing gives Json.NET's "null"
    ''' text instead of an error.
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objCliente_Badge As basCliente_Badge) As String

        Try
            fnSerializar = JsonConvert.SerializeObject(p_objCliente_Badge)

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' No null-handling setting is passed here, so a JSON null for a string key reaches that
    ''' property's setter, which reads Value.Length. String keys are therefore expected to hold text
    ''' or to be absent.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basCliente_Badge

        Try
            fnDeserializar = JsonConvert.DeserializeObject(Of basCliente_Badge)(p_strJson)

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region


#Region "PROPRIEDADES"
    ''' <summary>
    ''' Integer and Double properties have no range or length check and store the value exactly as
    ''' given.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public Property Empresa As Integer
        Get
            Empresa = intEmpresa
        End Get
        Set
            intEmpresa = Value
        End Set
    End Property

    <JsonProperty("CODCLIENTE")>
    Public Property Codcliente As Integer
        Get
            Codcliente = intCodcliente
        End Get
        Set
            intCodcliente = Value
        End Set
    End Property

    <JsonProperty("CODVEND")>
    Public Property Codvend As Integer
        Get
            Codvend = intCodvend
        End Get
        Set
            intCodvend = Value
        End Set
    End Property

    ''' <summary>
    ''' Setters of this kind keep at most the stated number of characters. A 75-character value
    ''' keeps only its first 60, and shorter or empty values are stored as they are. Length is read
    ''' before the check, so the value must not be Nothing.
    ''' </summary>
    <JsonProperty("RAZSOCIAL")>
    Public Property Razsocial As String
        Get
            Razsocial = strRazsocial
        End Get
        Set
            If Value.Length > 60 Then
                strRazsocial = Value.Substring(0, 60)
            Else
                strRazsocial = Value
            End If
        End Set
    End Property

    <JsonProperty("NOMEFANT")>
    Public Property Nomefant As String
        Get
            Nomefant = strNomefant
        End Get
        Set
            If Value.Length > 60 Then
                strNomefant = Value.Substring(0, 60)
            Else
                strNomefant = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same truncation with a limit of 64 characters: a 70-character value keeps characters 1 to
    ''' 64.
    ''' </summary>
    <JsonProperty("ENDERECO")>
    Public Property Endereco As String
        Get
            Endereco = strEndereco
        End Get
        Set
            If Value.Length > 64 Then
                strEndereco = Value.Substring(0, 64)
            Else
                strEndereco = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, not a number, with a cap of 30 characters, so any characters are accepted.
    ''' </summary>
    <JsonProperty("NUMERO")>
    Public Property Numero As String
        Get
            Numero = strNumero
        End Get
        Set
            If Value.Length > 30 Then
                strNumero = Value.Substring(0, 30)
            Else
                strNumero = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 40 characters, the same limit used by Cidade below.
    ''' </summary>
    <JsonProperty("COMPLEMENTO")>
    Public Property Complemento As String
        Get
            Complemento = strComplemento
        End Get
        Set
            If Value.Length > 40 Then
                strComplemento = Value.Substring(0, 40)
            Else
                strComplemento = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 20 characters, the shortest of the free-text limits in this class.
    ''' </summary>
    <JsonProperty("BAIRRO")>
    Public Property Bairro As String
        Get
            Bairro = strBairro
        End Get
        Set
            If Value.Length > 20 Then
                strBairro = Value.Substring(0, 20)
            Else
                strBairro = Value
            End If
        End Set
    End Property

    <JsonProperty("CIDADE")>
    Public Property Cidade As String
        Get
            Cidade = strCidade
        End Get
        Set
            If Value.Length > 40 Then
                strCidade = Value.Substring(0, 40)
            Else
                strCidade = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the first two characters are kept. For example, "ABC" becomes "AB", while "A" and ""
    ''' are stored unchanged.
    ''' </summary>
    <JsonProperty("UF")>
    Public Property Uf As String
        Get
            Uf = strUf
        End Get
        Set
            If Value.Length > 2 Then
                strUf = Value.Substring(0, 2)
            Else
                strUf = Value
            End If
        End Set
    End Property

    <JsonProperty("PAIS")>
    Public Property Pais As String
        Get
            Pais = strPais
        End Get
        Set
            If Value.Length > 15 Then
                strPais = Value.Substring(0, 15)
            Else
                strPais = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The cap counts every character, including separators. For example, "12345-678" has 9
    ''' characters and is stored as "12345-67".
    ''' </summary>
    <JsonProperty("CEP")>
    Public Property Cep As String
        Get
            Cep = strCep
        End Get
        Set
            If Value.Length > 8 Then
                strCep = Value.Substring(0, 8)
            Else
                strCep = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set on its own with a 219-character cap. Nothing in this class builds it from Endereco,
    ''' Numero, Bairro or the other address parts, so it can disagree with them.
    ''' </summary>
    <JsonProperty("ENDERECOCOMPLETO")>
    Public Property Enderecocompleto As String
        Get
            Enderecocompleto = strEnderecocompleto
        End Get
        Set
            If Value.Length > 219 Then
                strEnderecocompleto = Value.Substring(0, 219)
            Else
                strEnderecocompleto = Value
            End If
        End Set
    End Property

    <JsonProperty("ATIVIDADE")>
    Public Property Atividade As String
        Get
            Atividade = strAtividade
        End Get
        Set
            If Value.Length > 4 Then
                strAtividade = Value.Substring(0, 4)
            Else
                strAtividade = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 14 characters without stripping punctuation first, so punctuation counts toward
    ''' the limit.
    ''' </summary>
    <JsonProperty("CGCCPF")>
    Public Property Cgccpf As String
        Get
            Cgccpf = strCgccpf
        End Get
        Set
            If Value.Length > 14 Then
                strCgccpf = Value.Substring(0, 14)
            Else
                strCgccpf = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 18 characters, the same limit as Inscmun below.
    ''' </summary>
    <JsonProperty("INSCESTAD")>
    Public Property Inscestad As String
        Get
            Inscestad = strInscestad
        End Get
        Set
            If Value.Length > 18 Then
                strInscestad = Value.Substring(0, 18)
            Else
                strInscestad = Value
            End If
        End Set
    End Property

    <JsonProperty("INSCMUN")>
    Public Property Inscmun As String
        Get
            Inscmun = strInscmun
        End Get
        Set
            If Value.Length > 18 Then
                strInscmun = Value.Substring(0, 18)
            Else
                strInscmun = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps a single character: "AB" becomes "A", and an empty string stays empty.
    ''' </summary>
    <JsonProperty("CLASSABC")>
    Public Property Classabc As String
        Get
            Classabc = strClassabc
        End Get
        Set
            If Value.Length > 1 Then
                strClassabc = Value.Substring(0, 1)
            Else
                strClassabc = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same one-character rule as Classabc.
    ''' </summary>
    <JsonProperty("SEXO")>
    Public Property Sexo As String
        Get
            Sexo = strSexo
        End Get
        Set
            If Value.Length > 1 Then
                strSexo = Value.Substring(0, 1)
            Else
                strSexo = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 150 characters. A longer note loses its tail without any signal to the caller.
    ''' </summary>
    <JsonProperty("OBS")>
    Public Property Obs As String
        Get
            Obs = strObs
        End Get
        Set
            If Value.Length > 150 Then
                strObs = Value.Substring(0, 150)
            Else
                strObs = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double with no rounding or sign check, so a negative value is kept.
    ''' </summary>
    <JsonProperty("LIMCRED")>
    Public Property Limcred As Double
        Get
            Limcred = dblLimcred
        End Get
        Set
            dblLimcred = Value
        End Set
    End Property

    <JsonProperty("FORMAPGTO")>
    Public Property Formapgto As Integer
        Get
            Formapgto = intFormapgto
        End Get
        Set
            intFormapgto = Value
        End Set
    End Property

    <JsonProperty("PERCDESC")>
    Public Property Percdesc As Double
        Get
            Percdesc = dblPercdesc
        End Get
        Set
            dblPercdesc = Value
        End Set
    End Property

    ''' <summary>
    ''' Any text of up to 8 characters is accepted. The format is not checked; longer input keeps
    ''' its first 8 characters.
    ''' </summary>
    <JsonProperty("DTATCLI")>
    Public Property Dtatcli As String
        Get
            Dtatcli = strDtatcli
        End Get
        Set
            If Value.Length > 8 Then
                strDtatcli = Value.Substring(0, 8)
            Else
                strDtatcli = Value
            End If
        End Set
    End Property

    <JsonProperty("CLIENTEFINAL")>
    Public Property Clientefinal As Integer
        Get
            Clientefinal = intClientefinal
        End Get
        Set
            intClientefinal = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; no range check limits which integers are accepted.
    ''' </summary>
    <JsonProperty("DIAVISITA")>
    Public Property Diavisita As Integer
        Get
            Diavisita = intDiavisita
        End Get
        Set
            intDiavisita = Value
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 200 characters.
    ''' </summary>
    <JsonProperty("REFERENCIA")>
    Public Property Referencia As String
        Get
            Referencia = strReferencia
        End Get
        Set
            If Value.Length > 200 Then
                strReferencia = Value.Substring(0, 200)
            Else
                strReferencia = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain integer with no check against a list of allowed codes.
    ''' </summary>
    <JsonProperty("SITCRED")>
    Public Property Sitcred As Integer
        Get
            Sitcred = intSitcred
        End Get
        Set
            intSitcred = Value
        End Set
    End Property

    <JsonProperty("SITCLI")>
    Public Property SitCli As Integer
        Get
            SitCli = intSitCli
        End Get
        Set
            intSitCli = Value
        End Set
    End Property

    <JsonProperty("CODCIDADE")>
    Public Property Codcidade As Integer
        Get
            Codcidade = intCodcidade
        End Get
        Set
            intCodcidade = Value
        End Set
    End Property

    <JsonProperty("ID_ZONA")>
    Public Property Id_zona As Integer
        Get
            Id_zona = intId_zona
        End Get
        Set
            intId_zona = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as assigned. Nothing here computes it from other fields.
    ''' </summary>
    <JsonProperty("MEDIAVALOR")>
    Public Property Mediavalor As Double
        Get
            Mediavalor = dblMediavalor
        End Get
        Set
            dblMediavalor = Value
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 8 characters.
    ''' </summary>
    <JsonProperty("TENDENCIA")>
    Public Property Tendencia As String
        Get
            Tendencia = strTendencia
        End Get
        Set
            If Value.Length > 8 Then
                strTendencia = Value.Substring(0, 8)
            Else
                strTendencia = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 8 characters like Dtatcli. The date is not parsed, so Diasdesdeultimavenda is
    ''' not updated when this changes.
    ''' </summary>
    <JsonProperty("ULTIMAVENDA")>
    Public Property Ultimavenda As String
        Get
            Ultimavenda = strUltimavenda
        End Get
        Set
            If Value.Length > 8 Then
                strUltimavenda = Value.Substring(0, 8)
            Else
                strUltimavenda = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Set independently. This class does not derive it from Ultimavenda.
    ''' </summary>
    <JsonProperty("DIASDESDEULTIMAVENDA")>
    Public Property Diasdesdeultimavenda As Integer
        Get
            Diasdesdeultimavenda = intDiasdesdeultimavenda
        End Get
        Set
            intDiasdesdeultimavenda = Value
        End Set
    End Property

    <JsonProperty("CLASS_TEMPO")>
    Public Property Class_tempo As Integer
        Get
            Class_tempo = intClass_tempo
        End Get
        Set
            intClass_tempo = Value
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 8 characters. Diasproximavisita is a separate integer and is not derived from
    ''' this value.
    ''' </summary>
    <JsonProperty("PROXIMAVISITA")>
    Public Property Proximavisita As String
        Get
            Proximavisita = strProximavisita
        End Get
        Set
            If Value.Length > 8 Then
                strProximavisita = Value.Substring(0, 8)
            Else
                strProximavisita = Value
            End If
        End Set
    End Property

    <JsonProperty("DIASPROXIMAVISITA")>
    Public Property Diasproximavisita As Integer
        Get
            Diasproximavisita = intDiasproximavisita
        End Get
        Set
            intDiasproximavisita = Value
        End Set
    End Property

    ''' <summary>
    ''' Truncated to 8 characters, the last of the capped text fields.
    ''' </summary>
    <JsonProperty("ULTIMAVISITA")>
    Public Property Ultimavisita As String
        Get
            Ultimavisita = strUltimavisita
        End Get
        Set
            If Value.Length > 8 Then
                strUltimavisita = Value.Substring(0, 8)
            Else
                strUltimavisita = Value
            End If
        End Set
    End Property


#End Region

End Class


''' <summary>
''' Read-only form of the same record. No property has a setter, so values come only from the
''' XDocument constructor or from a basCliente_Badge, and Json.NET cannot fill it directly.
''' </summary>
Public Class basCliente_BadgeResumo
    Inherits absCliente_Badge

#Region "CONSTRUTORES"

    ''' <summary>
    ''' Adds no initialization of its own. Because there are no setters, an instance built this way
    ''' cannot be changed through its properties afterward.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts the writable form through XML. Strings were already truncated by that form's
    ''' setters, so the summary holds the same capped values.
    ''' </summary>
    Public Sub New(ByVal p_objCliente_Badge As basCliente_Badge)
        MyBase.New(p_objCliente_Badge.fnToXml)
    End Sub

    ''' <summary>
    ''' Creates a second summary from this one's XML, following the same round trip as
    ''' basCliente_Badge.Clone.
    ''' </summary>
    Public Function Clone() As basCliente_BadgeResumo
        Try
            Clone = New basCliente_BadgeResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region


#Region "SERIALIZACAO"

    ''' <summary>
    ''' Json.NET writes getter-only properties too, so the output uses the same keys as
    ''' basCliente_Badge.fnSerializar.
    ''' </summary>
    Public Function fnSerializar() As String

        Try
            fnSerializar = JsonConvert.SerializeObject(Me)

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Shared overload. A Nothing argument is written as "null".
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objCliente_Badge As basCliente_BadgeResumo) As String

        Try
            fnSerializar = JsonConvert.SerializeObject(p_objCliente_Badge)

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Reads the JSON as a basCliente_Badge, with the same key names, and builds the summary from
    ''' it through XML.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basCliente_BadgeResumo

        Try
            ' NullValueHandling.Ignore skips JSON nulls, so the writable setters never receive
            ' Nothing for a string key and never read Length on it; those properties keep their
            ' default value instead.
            Dim objCliente_Badge As basCliente_Badge = JsonConvert.DeserializeObject(Of basCliente_Badge)(p_strJson, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Ignore})
            ' Json.NET can return Nothing, for example for the JSON literal null. Nothing is
            ' passed back then, because the conversion constructor would read fnToXml from a
            ' missing object.
            If objCliente_Badge Is Nothing Then
                fnDeserializar = Nothing
            Else
                fnDeserializar = New basCliente_BadgeResumo(objCliente_Badge)
            End If

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region


#Region "PROPRIEDADES"
    ''' <summary>
    ''' Each getter returns the same backing field that the writable class sets, so the values match
    ''' the source object after conversion.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public ReadOnly Property Empresa As Integer
        Get
            Empresa = intEmpresa
        End Get
    End Property

    <JsonProperty("CODCLIENTE")>
    Public ReadOnly Property Codcliente As Integer
        Get
            Codcliente = intCodcliente
        End Get
    End Property

    <JsonProperty("CODVEND")>
    Public ReadOnly Property Codvend As Integer
        Get
            Codvend = intCodvend
        End Get
    End Property

    <JsonProperty("RAZSOCIAL")>
    Public ReadOnly Property Razsocial As String
        Get
            Razsocial = strRazsocial
        End Get
    End Property

    <JsonProperty("NOMEFANT")>
    Public ReadOnly Property Nomefant As String
        Get
            Nomefant = strNomefant
        End Get
    End Property

    <JsonProperty("ENDERECO")>
    Public ReadOnly Property Endereco As String
        Get
            Endereco = strEndereco
        End Get
    End Property

    <JsonProperty("NUMERO")>
    Public ReadOnly Property Numero As String
        Get
            Numero = strNumero
        End Get
    End Property

    <JsonProperty("COMPLEMENTO")>
    Public ReadOnly Property Complemento As String
        Get
            Complemento = strComplemento
        End Get
    End Property

    <JsonProperty("BAIRRO")>
    Public ReadOnly Property Bairro As String
        Get
            Bairro = strBairro
        End Get
    End Property

    <JsonProperty("CIDADE")>
    Public ReadOnly Property Cidade As String
        Get
            Cidade = strCidade
        End Get
    End Property

    <JsonProperty("UF")>
    Public ReadOnly Property Uf As String
        Get
            Uf = strUf
        End Get
    End Property

    <JsonProperty("PAIS")>
    Public ReadOnly Property Pais As String
        Get
            Pais = strPais
        End Get
    End Property

    <JsonProperty("CEP")>
    Public ReadOnly Property Cep As String
        Get
            Cep = strCep
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored text as received and does not rebuild it from the other address
    ''' properties.
    ''' </summary>
    <JsonProperty("ENDERECOCOMPLETO")>
    Public ReadOnly Property Enderecocompleto As String
        Get
            Enderecocompleto = strEnderecocompleto
        End Get
    End Property

    <JsonProperty("ATIVIDADE")>
    Public ReadOnly Property Atividade As String
        Get
            Atividade = strAtividade
        End Get
    End Property

    <JsonProperty("CGCCPF")>
    Public ReadOnly Property Cgccpf As String
        Get
            Cgccpf = strCgccpf
        End Get
    End Property

    <JsonProperty("INSCESTAD")>
    Public ReadOnly Property Inscestad As String
        Get
            Inscestad = strInscestad
        End Get
    End Property

    <JsonProperty("INSCMUN")>
    Public ReadOnly Property Inscmun As String
        Get
            Inscmun = strInscmun
        End Get
    End Property

    <JsonProperty("CLASSABC")>
    Public ReadOnly Property Classabc As String
        Get
            Classabc = strClassabc
        End Get
    End Property

    <JsonProperty("SEXO")>
    Public ReadOnly Property Sexo As String
        Get
            Sexo = strSexo
        End Get
    End Property

    <JsonProperty("OBS")>
    Public ReadOnly Property Obs As String
        Get
            Obs = strObs
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored Double unchanged, with the same key as the writable form.
    ''' </summary>
    <JsonProperty("LIMCRED")>
    Public ReadOnly Property Limcred As Double
        Get
            Limcred = dblLimcred
        End Get
    End Property

    <JsonProperty("FORMAPGTO")>
    Public ReadOnly Property Formapgto As Integer
        Get
            Formapgto = intFormapgto
        End Get
    End Property

    <JsonProperty("PERCDESC")>
    Public ReadOnly Property Percdesc As Double
        Get
            Percdesc = dblPercdesc
        End Get
    End Property

    <JsonProperty("DTATCLI")>
    Public ReadOnly Property Dtatcli As String
        Get
            Dtatcli = strDtatcli
        End Get
    End Property

    <JsonProperty("CLIENTEFINAL")>
    Public ReadOnly Property Clientefinal As Integer
        Get
            Clientefinal = intClientefinal
        End Get
    End Property

    <JsonProperty("DIAVISITA")>
    Public ReadOnly Property Diavisita As Integer
        Get
            Diavisita = intDiavisita
        End Get
    End Property

    <JsonProperty("REFERENCIA")>
    Public ReadOnly Property Referencia As String
        Get
            Referencia = strReferencia
        End Get
    End Property

    <JsonProperty("SITCRED")>
    Public ReadOnly Property Sitcred As Integer
        Get
            Sitcred = intSitcred
        End Get
    End Property

    <JsonProperty("SITCLI")>
    Public ReadOnly Property SitCli As Integer
        Get
            SitCli = intSitCli
        End Get
    End Property

    <JsonProperty("CODCIDADE")>
    Public ReadOnly Property Codcidade As Integer
        Get
            Codcidade = intCodcidade
        End Get
    End Property

    <JsonProperty("ID_ZONA")>
    Public ReadOnly Property Id_zona As Integer
        Get
            Id_zona = intId_zona
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored value. No calculation happens in this getter.
    ''' </summary>
    <JsonProperty("MEDIAVALOR")>
    Public ReadOnly Property Mediavalor As Double
        Get
            Mediavalor = dblMediavalor
        End Get
    End Property

    <JsonProperty("TENDENCIA")>
    Public ReadOnly Property Tendencia As String
        Get
            Tendencia = strTendencia
        End Get
    End Property

    <JsonProperty("ULTIMAVENDA")>
    Public ReadOnly Property Ultimavenda As String
        Get
            Ultimavenda = strUltimavenda
        End Get
    End Property

    <JsonProperty("DIASDESDEULTIMAVENDA")>
    Public ReadOnly Property Diasdesdeultimavenda As Integer
        Get
            Diasdesdeultimavenda = intDiasdesdeultimavenda
        End Get
    End Property

    <JsonProperty("CLASS_TEMPO")>
    Public ReadOnly Property Class_tempo As Integer
        Get
            Class_tempo = intClass_tempo
        End Get
    End Property

    <JsonProperty("PROXIMAVISITA")>
    Public ReadOnly Property Proximavisita As String
        Get
            Proximavisita = strProximavisita
        End Get
    End Property

    <JsonProperty("DIASPROXIMAVISITA")>
    Public ReadOnly Property Diasproximavisita As Integer
        Get
            Diasproximavisita = intDiasproximavisita
        End Get
    End Property

    ''' <summary>
    ''' Last read-only getter. Its key matches basCliente_Badge, which lets the JSON round trip
    ''' through fnDeserializar fill every field above.
    ''' </summary>
    <JsonProperty("ULTIMAVISITA")>
    Public ReadOnly Property Ultimavisita As String
        Get
            Ultimavisita = strUltimavisita
        End Get
    End Property


#End Region


End Class
