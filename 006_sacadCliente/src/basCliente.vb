' Holds a client record in two forms over one shared base. basCliente exposes the full record as
' read-write properties, each tied to an upper-case JSON key, and most of its string setters cut
' input to a fixed width. basClienteResumo exposes a few of the same base fields read-only, some
' under other keys, plus two computed values. Converting between the two forms, and Clone in each,
' goes through the base's fnToXml and its XDocument constructor, so a copy carries exactly what
' that XML holds. Newtonsoft.Json does the JSON work: deserializing builds an object through New()
' and then assigns through the setters, so JSON input gets the same width caps.
Imports Newtonsoft.Json

''' <summary>
''' Full client record. Its properties read and write the base's fields directly, so a value set
''' here is what fnToXml, Clone and the summary class later see.
''' </summary>
Public Class basCliente
    Inherits absCliente

#Region " Construtores / Destrutores "

    ''' <summary>
    ''' Leaves each field as the base's parameterless construction sets it. Newtonsoft uses this
    ''' constructor in fnDeserializar before it calls any setter.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the fields from an XML document through the base constructor. Clone and the conversion
    ''' from a summary both use this path.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Turns a summary back into a full record by round-tripping through the summary's XML, so only
    ''' the fields that XML holds come across. A Nothing argument fails on the fnToXml call.
    ''' </summary>
    Public Sub New(ByVal p_objClienteResumo As basClienteResumo)
        MyBase.New(p_objClienteResumo.fnToXml)
    End Sub

#End Region

#Region " Metodos Publicos "

    ''' <summary>
    ''' Copies by writing this record to XML and reading that XML into a new instance, so the copy
    ''' carries only what fnToXml writes. Any failure along the way reaches the caller.
    ''' </summary>
    Public Function Clone() As basCliente
        Try
            Return New basCliente(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the public properties to JSON under their JsonProperty keys; for example, Codcliente
    ''' goes out as "CODCLIENTE" and Limcred as "LIMCRED". Exceptions pass through unchanged.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Shared form of the instance serializer and gives the same text for a live object. Because it
    ''' needs no instance to call on, Newtonsoft writes a Nothing argument as the text null instead
    ''' of failing.
    ''' </summary>
    Public Shared Function fnSerializar(p_objCliente As basCliente) As String
        Try
            Return JsonConvert.SerializeObject(p_objCliente)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds a record through New() and then calls the setter for each key present in the JSON.
    ''' Over-long strings are therefore cut to their caps on the way in, and absent keys keep their
    ''' default. A JSON null for a capped string field reaches a setter that reads value.Length, so
    ''' the whole call fails.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basCliente
        Try
            Return JsonConvert.DeserializeObject(Of basCliente)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Integer and Double properties such as this one store any value as given, including zero and
    ''' negatives. Only string properties carry width caps.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    <JsonProperty("CODCLIENTE")>
    Public Property Codcliente() As Integer
        Get
            Return intCodcliente
        End Get
        Set(ByVal value As Integer)
            intCodcliente = value
        End Set
    End Property

    <JsonProperty("CODREPCOM")>
    Public Property Codrepcom() As Integer
        Get
            Return intCodrepcom
        End Get
        Set(ByVal value As Integer)
            intCodrepcom = value
        End Set
    End Property

    <JsonProperty("CODVEND")>
    Public Property Codvend() As Integer
        Get
            Return intCodvend
        End Get
        Set(ByVal value As Integer)
            intCodvend = value
        End Set
    End Property

    ''' <summary>
    ''' Each capped string setter follows one pattern: a value longer than the cap is cut to its
    ''' leftmost characters with Left, and a shorter value passes through, so "FJ" is stored here as
    ''' "F". The pattern reads value.Length first, so assigning Nothing throws instead of clearing
    ''' the field.
    ''' </summary>
    <JsonProperty("FISJURID")>
    Public Property Fisjurid() As String
        Get
            Return strFisjurid
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strFisjurid = Left(value, 1)
            Else
                strFisjurid = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 60 characters. The summary class reports this field as NOME.
    ''' </summary>
    <JsonProperty("RAZSOCIAL")>
    Public Property Razsocial() As String
        Get
            Return strRazsocial
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strRazsocial = Left(value, 60)
            Else
                strRazsocial = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 60 characters. The summary reports it as NOMEFANTASIA, not NOMEFANT.
    ''' </summary>
    <JsonProperty("NOMEFANT")>
    Public Property Nomefant() As String
        Get
            Return strNomefant
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strNomefant = Left(value, 60)
            Else
                strNomefant = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 64 characters. The summary reports this field as LOGRADOURO.
    ''' </summary>
    <JsonProperty("ENDERECO")>
    Public Property Endereco() As String
        Get
            Return strEndereco
        End Get
        Set(ByVal value As String)
            If value.Length > 64 Then
                strEndereco = Left(value, 64)
            Else
                strEndereco = value
            End If
        End Set
    End Property

    <JsonProperty("BAIRRO")>
    Public Property Bairro() As String
        Get
            Return strBairro
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strBairro = Left(value, 20)
            Else
                strBairro = value
            End If
        End Set
    End Property

    <JsonProperty("CIDADE")>
    Public Property Cidade() As String
        Get
            Return strCidade
        End Get
        Set(ByVal value As String)
            If value.Length > 40 Then
                strCidade = Left(value, 40)
            Else
                strCidade = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two-character cap, so "ABC" is stored as "AB". The summary exposes the same field under the
    ''' same UF key.
    ''' </summary>
    <JsonProperty("UF")>
    Public Property Uf() As String
        Get
            Return strUf
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strUf = Left(value, 2)
            Else
                strUf = value
            End If
        End Set
    End Property

    <JsonProperty("PAIS")>
    Public Property Pais() As String
        Get
            Return strPais
        End Get
        Set(ByVal value As String)
            If value.Length > 15 Then
                strPais = Left(value, 15)
            Else
                strPais = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as text of at most 8 characters. No digit check or formatting happens here.
    ''' </summary>
    <JsonProperty("CEP")>
    Public Property Cep() As String
        Get
            Return strCep
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strCep = Left(value, 8)
            Else
                strCep = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 5 characters, the same width as the DDI fields of the phone slots.
    ''' </summary>
    <JsonProperty("CXAPOSTAL")>
    Public Property Cxapostal() As String
        Get
            Return strCxapostal
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCxapostal = Left(value, 5)
            Else
                strCxapostal = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tipo1, Ddi1, Ddd1, Telefone1 and Ramal1 make up the first of four phone slots, and slots 2
    ''' to 4 repeat the same caps. The summary's Telefone property reads the DDD and number of these
    ''' slots in order.
    ''' </summary>
    <JsonProperty("TIPO1")>
    Public Property Tipo1() As String
        Get
            Return strTipo1
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipo1 = Left(value, 1)
            Else
                strTipo1 = value
            End If
        End Set
    End Property

    <JsonProperty("DDI1")>
    Public Property Ddi1() As String
        Get
            Return strDdi1
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strDdi1 = Left(value, 5)
            Else
                strDdi1 = value
            End If
        End Set
    End Property

    <JsonProperty("DDD1")>
    Public Property Ddd1() As String
        Get
            Return strDdd1
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strDdd1 = Left(value, 4)
            Else
                strDdd1 = value
            End If
        End Set
    End Property

    <JsonProperty("TELEFONE1")>
    Public Property Telefone1() As String
        Get
            Return strTelefone1
        End Get
        Set(ByVal value As String)
            ' The test lets values of up to 8 characters through unchanged, but the cut keeps 9. A
            ' 9-character number such as 123456789 takes the first branch and is kept whole, while
            ' a 10-character one loses its last character. The stored width is therefore at most
            ' 9.
            If value.Length > 8 Then
                strTelefone1 = Left(value, 9)
            Else
                strTelefone1 = value
            End If
        End Set
    End Property

    <JsonProperty("RAMAL1")>
    Public Property Ramal1() As String
        Get
            Return strRamal1
        End Get
        Set(ByVal value As String)
            ' Extension is capped at 4 characters. Ramal2, Ramal3 and Ramal4 use the same cap.
            If value.Length > 4 Then
                strRamal1 = Left(value, 4)
            Else
                strRamal1 = value
            End If
        End Set
    End Property

    <JsonProperty("TIPO2")>
    Public Property Tipo2() As String
        Get
            Return strTipo2
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipo2 = Left(value, 1)
            Else
                strTipo2 = value
            End If
        End Set
    End Property

    <JsonProperty("DDI2")>
    Public Property Ddi2() As String
        Get
            Return strDdi2
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strDdi2 = Left(value, 5)
            Else
                strDdi2 = value
            End If
        End Set
    End Property

    <JsonProperty("DDD2")>
    Public Property Ddd2() As String
        Get
            Return strDdd2
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strDdd2 = Left(value, 4)
            Else
                strDdd2 = value
            End If
        End Set
    End Property

    <JsonProperty("TELEFONE2")>
    Public Property Telefone2() As String
        Get
            Return strTelefone2
        End Get
        Set(ByVal value As String)
            ' Same rule as Telefone1: the length test is above 8, but up to 9 characters are kept.
            ' Telefone3 and Telefone4 repeat it.
            If value.Length > 8 Then
                strTelefone2 = Left(value, 9)
            Else
                strTelefone2 = value
            End If
        End Set
    End Property

    <JsonProperty("RAMAL2")>
    Public Property Ramal2() As String
        Get
            Return strRamal2
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strRamal2 = Left(value, 4)
            Else
                strRamal2 = value
            End If
        End Set
    End Property

    <JsonProperty("TIPO3")>
    Public Property Tipo3() As String
        Get
            Return strTipo3
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipo3 = Left(value, 1)
            Else
                strTipo3 = value
            End If
        End Set
    End Property

    <JsonProperty("DDI3")>
    Public Property Ddi3() As String
        Get
            Return strDdi3
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strDdi3 = Left(value, 5)
            Else
                strDdi3 = value
            End If
        End Set
    End Property

    <JsonProperty("DDD3")>
    Public Property Ddd3() As String
        Get
            Return strDdd3
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strDdd3 = Left(value, 4)
            Else
                strDdd3 = value
            End If
        End Set
    End Property

    <JsonProperty("TELEFONE3")>
    Public Property Telefone3() As String
        Get
            Return strTelefone3
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strTelefone3 = Left(value, 9)
            Else
                strTelefone3 = value
            End If
        End Set
    End Property

    <JsonProperty("RAMAL3")>
    Public Property Ramal3() As String
        Get
            Return strRamal3
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strRamal3 = Left(value, 4)
            Else
                strRamal3 = value
            End If
        End Set
    End Property

    <JsonProperty("TIPO4")>
    Public Property Tipo4() As String
        Get
            Return strTipo4
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipo4 = Left(value, 1)
            Else
                strTipo4 = value
            End If
        End Set
    End Property

    <JsonProperty("DDI4")>
    Public Property Ddi4() As String
        Get
            Return strDdi4
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strDdi4 = Left(value, 5)
            Else
                strDdi4 = value
            End If
        End Set
    End Property

    <JsonProperty("DDD4")>
    Public Property Ddd4() As String
        Get
            Return strDdd4
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strDdd4 = Left(value, 4)
            Else
                strDdd4 = value
            End If
        End Set
    End Property

    <JsonProperty("TELEFONE4")>
    Public Property Telefone4() As String
        Get
            Return strTelefone4
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strTelefone4 = Left(value, 9)
            Else
                strTelefone4 = value
            End If
        End Set
    End Property

    <JsonProperty("RAMAL4")>
    Public Property Ramal4() As String
        Get
            Return strRamal4
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strRamal4 = Left(value, 4)
            Else
                strRamal4 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 4 characters even though it is held as text.
    ''' </summary>
    <JsonProperty("ATIVIDADE")>
    Public Property Atividade() As String
        Get
            Return strAtividade
        End Get
        Set(ByVal value As String)
            If value.Length > 4 Then
                strAtividade = Left(value, 4)
            Else
                strAtividade = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 14 characters. The summary's CPFCNPJ formats this value only when, after trimming,
    ''' it is numeric and 11 or 14 characters long, so 14 is also the longest value that can be
    ''' formatted.
    ''' </summary>
    <JsonProperty("CGCCPF")>
    Public Property Cgccpf() As String
        Get
            Return strCgccpf
        End Get
        Set(ByVal value As String)
            If value.Length > 14 Then
                strCgccpf = Left(value, 14)
            Else
                strCgccpf = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The registration fields Inscestad, Inscmun, Inscestind, Inscredcom and Inscredind all share
    ''' an 18-character cap.
    ''' </summary>
    <JsonProperty("INSCESTAD")>
    Public Property Inscestad() As String
        Get
            Return strInscestad
        End Get
        Set(ByVal value As String)
            If value.Length > 18 Then
                strInscestad = Left(value, 18)
            Else
                strInscestad = value
            End If
        End Set
    End Property

    <JsonProperty("INSCMUN")>
    Public Property Inscmun() As String
        Get
            Return strInscmun
        End Get
        Set(ByVal value As String)
            If value.Length > 18 Then
                strInscmun = Left(value, 18)
            Else
                strInscmun = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 20 characters, like the other 20-wide text fields such as Bairro, Nacional and
    ''' Afinidade.
    ''' </summary>
    <JsonProperty("CTACONTAB")>
    Public Property Ctacontab() As String
        Get
            Return strCtacontab
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCtacontab = Left(value, 20)
            Else
                strCtacontab = value
            End If
        End Set
    End Property

    <JsonProperty("CLASSABC")>
    Public Property Classabc() As String
        Get
            Return strClassabc
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strClassabc = Left(value, 1)
            Else
                strClassabc = value
            End If
        End Set
    End Property

    <JsonProperty("SEXO")>
    Public Property Sexo() As String
        Get
            Return strSexo
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strSexo = Left(value, 1)
            Else
                strSexo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept as plain text capped at 8 characters with no date parsing. Dtcanc, Dtatcli and
    ''' Strdatavencimentocredito use the same 8-character rule.
    ''' </summary>
    <JsonProperty("DTNASC")>
    Public Property Dtnasc() As String
        Get
            Return strDtnasc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtnasc = Left(value, 8)
            Else
                strDtnasc = value
            End If
        End Set
    End Property

    <JsonProperty("PROFISSAO")>
    Public Property Profissao() As String
        Get
            Return strProfissao
        End Get
        Set(ByVal value As String)
            If value.Length > 25 Then
                strProfissao = Left(value, 25)
            Else
                strProfissao = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as an integer with no range check. The meaning of each value is not defined in this
    ''' class.
    ''' </summary>
    <JsonProperty("ESCOLA")>
    Public Property Escola() As Integer
        Get
            Return intEscola
        End Get
        Set(ByVal value As Integer)
            intEscola = value
        End Set
    End Property

    <JsonProperty("SITCLI")>
    Public Property Sitcli() As String
        Get
            Return strSitcli
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strSitcli = Left(value, 1)
            Else
                strSitcli = value
            End If
        End Set
    End Property

    <JsonProperty("DTCANC")>
    Public Property Dtcanc() As String
        Get
            Return strDtcanc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtcanc = Left(value, 8)
            Else
                strDtcanc = value
            End If
        End Set
    End Property

    <JsonProperty("NACIONAL")>
    Public Property Nacional() As String
        Get
            Return strNacional
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strNacional = Left(value, 20)
            Else
                strNacional = value
            End If
        End Set
    End Property

    <JsonProperty("NATURAL")>
    Public Property Natural() As String
        Get
            Return strNatural
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strNatural = Left(value, 20)
            Else
                strNatural = value
            End If
        End Set
    End Property

    <JsonProperty("ESTCIVIL")>
    Public Property Estcivil() As Integer
        Get
            Return intEstcivil
        End Get
        Set(ByVal value As Integer)
            intEstcivil = value
        End Set
    End Property

    ''' <summary>
    ''' Capped at 150 characters, so any longer note is silently shortened on assignment and on
    ''' deserialization.
    ''' </summary>
    <JsonProperty("OBS")>
    Public Property Obs() As String
        Get
            Return strObs
        End Get
        Set(ByVal value As String)
            If value.Length > 150 Then
                strObs = Left(value, 150)
            Else
                strObs = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double with no bounds. Percdesc behaves the same way.
    ''' </summary>
    <JsonProperty("LIMCRED")>
    Public Property Limcred() As Double
        Get
            Return dblLimcred
        End Get
        Set(ByVal value As Double)
            dblLimcred = value
        End Set
    End Property

    <JsonProperty("FORMAPGTO")>
    Public Property Formapgto() As Integer
        Get
            Return intFormapgto
        End Get
        Set(ByVal value As Integer)
            intFormapgto = value
        End Set
    End Property

    <JsonProperty("PERCDESC")>
    Public Property Percdesc() As Double
        Get
            Return dblPercdesc
        End Get
        Set(ByVal value As Double)
            dblPercdesc = value
        End Set
    End Property

    <JsonProperty("PLANOPGTO")>
    Public Property Planopgto() As Integer
        Get
            Return intPlanopgto
        End Get
        Set(ByVal value As Integer)
            intPlanopgto = value
        End Set
    End Property

    <JsonProperty("STTR")>
    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    <JsonProperty("DTATCLI")>
    Public Property Dtatcli() As String
        Get
            Return strDtatcli
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtatcli = Left(value, 8)
            Else
                strDtatcli = value
            End If
        End Set
    End Property

    <JsonProperty("AUTORIZALD")>
    Public Property Autorizald() As String
        Get
            Return strAutorizald
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strAutorizald = Left(value, 20)
            Else
                strAutorizald = value
            End If
        End Set
    End Property

    <JsonProperty("CLIENTEFINAL")>
    Public Property Clientefinal() As Integer
        Get
            Return intClientefinal
        End Get
        Set(ByVal value As Integer)
            intClientefinal = value
        End Set
    End Property

    <JsonProperty("REGRETICMS")>
    Public Property Regreticms() As Integer
        Get
            Return intRegreticms
        End Get
        Set(ByVal value As Integer)
            intRegreticms = value
        End Set
    End Property

    <JsonProperty("AFINIDADE")>
    Public Property Afinidade() As String
        Get
            Return strAfinidade
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strAfinidade = Left(value, 20)
            Else
                strAfinidade = value
            End If
        End Set
    End Property

    <JsonProperty("LOCALZONA")>
    Public Property Localzona() As Integer
        Get
            Return intLocalzona
        End Get
        Set(ByVal value As Integer)
            intLocalzona = value
        End Set
    End Property

    <JsonProperty("DIAVISITA")>
    Public Property Diavisita() As Integer
        Get
            Return intDiavisita
        End Get
        Set(ByVal value As Integer)
            intDiavisita = value
        End Set
    End Property

    ''' <summary>
    ''' A 200-character cap, the widest in this class.
    ''' </summary>
    <JsonProperty("REFERENCIA")>
    Public Property Referencia() As String
        Get
            Return strReferencia
        End Get
        Set(ByVal value As String)
            If value.Length > 200 Then
                strReferencia = Left(value, 200)
            Else
                strReferencia = value
            End If
        End Set
    End Property

    <JsonProperty("SITCRED")>
    Public Property Sitcred() As Integer
        Get
            Return intSitcred
        End Get
        Set(ByVal value As Integer)
            intSitcred = value
        End Set
    End Property

    <JsonProperty("FIDELIDADE")>
    Public Property Fidelidade() As String
        Get
            Return strFidelidade
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strFidelidade = Left(value, 20)
            Else
                strFidelidade = value
            End If
        End Set
    End Property

    <JsonProperty("FRANQUIA")>
    Public Property Franquia() As Integer
        Get
            Return intFranquia
        End Get
        Set(ByVal value As Integer)
            intFranquia = value
        End Set
    End Property

    <JsonProperty("CODCIDADE")>
    Public Property Codcidade() As Integer
        Get
            Return intCodcidade
        End Get
        Set(ByVal value As Integer)
            intCodcidade = value
        End Set
    End Property

    <JsonProperty("INSCESTIND")>
    Public Property Inscestind() As String
        Get
            Return strInscestind
        End Get
        Set(ByVal value As String)
            If value.Length > 18 Then
                strInscestind = Left(value, 18)
            Else
                strInscestind = value
            End If
        End Set
    End Property

    <JsonProperty("SIMPLES")>
    Public Property Simples() As String
        Get
            Return strSimples
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strSimples = Left(value, 1)
            Else
                strSimples = value
            End If
        End Set
    End Property

    <JsonProperty("INSCREDCOM")>
    Public Property Inscredcom() As String
        Get
            Return strInscredcom
        End Get
        Set(ByVal value As String)
            If value.Length > 18 Then
                strInscredcom = Left(value, 18)
            Else
                strInscredcom = value
            End If
        End Set
    End Property

    <JsonProperty("INSCREDIND")>
    Public Property Inscredind() As String
        Get
            Return strInscredind
        End Get
        Set(ByVal value As String)
            If value.Length > 18 Then
                strInscredind = Left(value, 18)
            Else
                strInscredind = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 30 characters. Complemento below allows 40.
    ''' </summary>
    <JsonProperty("NUMERO")>
    Public Property Numero() As String
        Get
            Return strNumero
        End Get
        Set(ByVal value As String)
            If value.Length > 30 Then
                strNumero = Left(value, 30)
            Else
                strNumero = value
            End If
        End Set
    End Property

    <JsonProperty("COMPLEMENTO")>
    Public Property Complemento() As String
        Get
            Return strComplemento
        End Get
        Set(ByVal value As String)
            If value.Length > 40 Then
                strComplemento = Left(value, 40)
            Else
                strComplemento = value
            End If
        End Set
    End Property

    <JsonProperty("STRDATAVENCIMENTOCREDITO")>
    Public Property Strdatavencimentocredito() As String
        Get
            Return strStrdatavencimentocredito
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strStrdatavencimentocredito = Left(value, 8)
            Else
                strStrdatavencimentocredito = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Capped at 10 characters. STATUSVertis after it has no cap at all.
    ''' </summary>
    <JsonProperty("STATUSCALCES")>
    Public Property STATUSCALCES() As String
        Get
            Return strSTATUSCALCES
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strSTATUSCALCES = Left(value, 10)
            Else
                strSTATUSCALCES = value
            End If
        End Set
    End Property

    <JsonProperty("STATUSVERTIS")>
    Public Property STATUSVertis() As String
        Get
            Return strSTATUSVertis
        End Get
        Set(ByVal value As String)
            ' This field has no length cap and stores Nothing as given, unlike the capped fields
            ' above. TipoInscricao, DTEMDOC, Tendencia, Diasdesdeultimavenda and RetemImposto behave
            ' the same way.
            strSTATUSVertis = value
        End Set
    End Property

    <JsonProperty("TIPOINSCRICAO")>
    Public Property TipoInscricao() As String
        Get
            Return strTipoInscricao
        End Get
        Set(ByVal value As String)
            strTipoInscricao = value
        End Set
    End Property

    <JsonProperty("DTEMDOC")>
    Public Property DTEMDOC() As String
        Get
            Return strDtemDoc
        End Get
        Set(ByVal value As String)
            strDtemDoc = value
        End Set
    End Property

    ''' <summary>
    ''' Integer zone field with no check, kept apart from the Localzona field above.
    ''' </summary>
    <JsonProperty("ID_ZONA")>
    Public Property ID_Zona() As Integer
        Get
            Return intId_Zona
        End Get
        Set(ByVal value As Integer)
            intId_Zona = value
        End Set
    End Property

    <JsonProperty("TENDENCIA")>
    Public Property Tendencia() As String
        Get
            Return strTendencia
        End Get
        Set(ByVal value As String)
            strTendencia = value
        End Set
    End Property

    <JsonProperty("DIASDESDEULTIMAVENDA")>
    Public Property Diasdesdeultimavenda() As String
        Get
            Return strDiasdesdeultimavenda
        End Get
        Set(ByVal value As String)
            strDiasdesdeultimavenda = value
        End Set
    End Property

    <JsonProperty("RETEMIMPOSTO")>
    Public Property RetemImposto() As String
        Get
            Return strRetemImposto
        End Get
        Set(ByVal value As String)
            strRetemImposto = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other capped setters, this one tests for Nothing first. Assigning Nothing stores
    ''' Nothing instead of throwing, so a JSON null under DTINCCLI deserializes without error.
    ''' Longer values are cut to 8 characters.
    ''' </summary>
    <JsonProperty("DTINCCLI")>
    Public Property DtIncCli() As String
        Get
            Return dtDataInclusao
        End Get
        Set(ByVal value As String)
            If value IsNot Nothing AndAlso value.Length > 8 Then
                dtDataInclusao = Left(value, 8)
            Else
                dtDataInclusao = value
            End If
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Summary view over the same base fields. Every property declared here is read-only, so the data
''' must come in through the XML or basCliente constructors.
''' </summary>
Public Class basClienteResumo
    Inherits absCliente

#Region " Construtores / Destrutores "

    ''' <summary>
    ''' Leaves the fields at the base defaults. fnDeserializar of this class ends up with an
    ''' instance built this way.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Fills the fields from XML through the base. This is the same constructor Clone uses.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Builds a summary from a full record through that record's XML. A Nothing argument fails on
    ''' the fnToXml call.
    ''' </summary>
    Public Sub New(ByVal p_objCliente As basCliente)
        MyBase.New(p_objCliente.fnToXml)
    End Sub

#End Region

#Region " Metodos Publicos "

    ''' <summary>
    ''' Copies through fnToXml and the XML constructor, so the copy carries what the XML holds, not
    ''' just the values the properties show.
    ''' </summary>
    Public Function Clone() As basClienteResumo
        Try
            Return New basClienteResumo(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Several keys differ from basCliente's for the same field: Codcliente is written as CODIGO,
    ''' Razsocial as NOME, Endereco as LOGRADOURO and Nomefant as NOMEFANTASIA. Of the keys written
    ''' here, only UF, CIDADE, TENDENCIA and DIASDESDEULTIMAVENDA match keys in basCliente.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objCliente As basClienteResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objCliente)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Creates the instance through New(). No property declared here has a setter, so none of them
    ''' takes a value from the JSON.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As basClienteResumo
        Try
            Return JsonConvert.DeserializeObject(Of basClienteResumo)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Exposes the field that basCliente shows as Codcliente, under the key CODIGO.
    ''' </summary>
    <JsonProperty("CODIGO")>
    Public ReadOnly Property Codigo() As Integer
        Get
            Return intCodcliente
        End Get
    End Property

    ''' <summary>
    ''' Exposes the field that basCliente shows as Razsocial, already capped at 60 characters by
    ''' that setter.
    ''' </summary>
    <JsonProperty("NOME")>
    Public ReadOnly Property Nome() As String
        Get
            Return strRazsocial
        End Get
    End Property

    ''' <summary>
    ''' Computed on each read from the document field. It is never stored, so it always reflects the
    ''' field's current value.
    ''' </summary>
    <JsonProperty("CPFCNPJ")>
    Public ReadOnly Property CPFCNPJ() As String
        Get
            ' Trim is called on the field before any check, so a Nothing field throws here. A
            ' blank or non-numeric value falls through and yields "".
            If strCgccpf.Trim <> "" AndAlso IsNumeric(strCgccpf.Trim) Then
                If strCgccpf.Trim.Length = 11 OrElse strCgccpf.Trim.Length = 14 Then
                    Return sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(strCgccpf)
                End If
            End If

            Return ""
        End Get
    End Property

    <JsonProperty("UF")>
    Public ReadOnly Property Uf() As String
        Get
            Return strUf
        End Get
    End Property

    <JsonProperty("CIDADE")>
    Public ReadOnly Property Cidade() As String
        Get
            Return strCidade
        End Get
    End Property

    <JsonProperty("LOGRADOURO")>
    Public ReadOnly Property Logradouro() As String
        Get
            Return strEndereco
        End Get
    End Property

    <JsonProperty("TELEFONE")>
    Public ReadOnly Property Telefone() As String
        Get
            ' Picks the first of the four phone slots whose number is not blank after trimming,
            ' and ignores the DDI, extension and type fields. Trim runs before the emptiness test,
            ' so a Nothing number throws, and a Nothing DDD throws once its slot is chosen.
            If Not String.IsNullOrEmpty(strTelefone1.Trim) Then
                ' With DDD "11" and number "99998888" this returns "(11) - 99998888". With an
                ' empty DDD it still returns "() - 99998888".
                Return "(" + strDdd1.Trim + ") - " + strTelefone1.Trim

            ElseIf Not String.IsNullOrEmpty(strTelefone2.Trim) Then
                ' Reached only when slot 1's number is blank. Slot 2's DDD is used even if slot 1
                ' had one.
                Return "(" + strDdd2.Trim + ") - " + strTelefone2.Trim

            ElseIf Not String.IsNullOrEmpty(strTelefone3.Trim) Then
                Return "(" + strDdd3.Trim + ") - " + strTelefone3.Trim

            ElseIf Not String.IsNullOrEmpty(strTelefone4.Trim) Then
                Return "(" + strDdd4.Trim + ") - " + strTelefone4.Trim

            Else
                ' Reached when all four numbers are empty or blank after trimming.
                Return ""
            End If
        End Get
    End Property

    <JsonProperty("NOMEFANTASIA")>
    Public ReadOnly Property NomeFantasia() As String
        Get
            Return strNomefant
        End Get
    End Property

    ''' <summary>
    ''' In basCliente this field has no cap and may hold Nothing, which is returned as is and
    ''' serializes as a JSON null. The same holds for Diasdesdeultimavenda below.
    ''' </summary>
    <JsonProperty("TENDENCIA")>
    Public ReadOnly Property Tendencia() As String
        Get
            Return strTendencia
        End Get
    End Property

    <JsonProperty("DIASDESDEULTIMAVENDA")>
    Public ReadOnly Property Diasdesdeultimavenda() As String
        Get
            Return strDiasdesdeultimavenda
        End Get
    End Property

#End Region

End Class
