' Holds a service order in three forms: an editable object, a read-only summary, and an extended
' form with extra contact fields. All three are built on the state kept by absordemServico.
' basordemServico and basordemServicoResumo share that base, so each converts into the other by
' serialising through fnToXml and rebuilding from the resulting XDocument. Clone uses the same
' round trip. Editable text properties cut values to fixed maximum lengths when assigned, while
' the summary only reads the same fields. basOrdemServicoCompleta adds its own private fields on
' top of the editable order.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Editable service order. Every property reads and writes a protected field of absordemServico,
''' and several string setters keep a length cap, so a value assigned through them is never longer
''' than that cap.
''' </summary>
Public Class basordemServico
    Inherits sa_log_OrdemServico.absordemServico

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Rebuilds an order from an XDocument of the form fnToXml produces, so the output of one
    ''' instance can feed a new one.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a summary into an editable order by passing the summary's serialised XML to the
    ''' base constructor. The summary is only read, and the new object holds its own fields.
    ''' </summary>
    Public Sub New(p_objordemServicoResumo As basordemServicoResumo)
        MyBase.New(p_objordemServicoResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Copies by serialising to XML and constructing a new instance from it, so the copy holds only
    ''' what fnToXml writes. Called on a basOrdemServicoCompleta, the result is still a plain
    ''' basordemServico.
    ''' </summary>
    Public Function Clone() As basordemServico
        Try
            Return New basordemServico(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Idordemservico and Codcli store any integer as given, with no range check.
    ''' </summary>
    Public Property Idordemservico() As Integer
        Get
            Return intIdordemservico
        End Get
        Set(ByVal Value As Integer)
            intIdordemservico = Value
        End Set
    End Property
    Public Property Codcli() As Integer
        Get
            Return intCodcli
        End Get
        Set(ByVal Value As Integer)
            intCodcli = Value
        End Set
    End Property
    ''' <summary>
    ''' Retorno keeps at most 3 characters: assigning "ABCDE" stores "ABC", while "AB" is kept
    ''' whole. Like every capped setter here, Value is read through Length, so assigning Nothing
    ''' raises an exception instead of storing it.
    ''' </summary>
    Public Property Retorno() As String
        Get
            Return strRetorno
        End Get
        Set(ByVal Value As String)
            If Value.Length > 3 Then
                strRetorno = Value.Substring(0, 3)
            Else
                strRetorno = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Categoria is capped at 25 characters, and the cut keeps the leading part, so a 30-character
    ''' value loses its last 5.
    ''' </summary>
    Public Property Categoria() As String
        Get
            Return strCategoria
        End Get
        Set(ByVal Value As String)
            If Value.Length > 25 Then
                strCategoria = Value.Substring(0, 25)
            Else
                strCategoria = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Problema allows up to 5000 characters, the largest cap in this class. Longer text is cut
    ''' without any error reaching the caller.
    ''' </summary>
    Public Property Problema() As String
        Get
            Return strProblema
        End Get
        Set(ByVal Value As String)
            If Value.Length > 5000 Then
                strProblema = Value.Substring(0, 5000)
            Else
                strProblema = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Material is capped at 1000 characters and cut from the end in the same way.
    ''' </summary>
    Public Property Material() As String
        Get
            Return strMaterial
        End Get
        Set(ByVal Value As String)
            If Value.Length > 1000 Then
                strMaterial = Value.Substring(0, 1000)
            Else
                strMaterial = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Status shares the 25-character limit of Categoria.
    ''' </summary>
    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal Value As String)
            If Value.Length > 25 Then
                strStatus = Value.Substring(0, 25)
            Else
                strStatus = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dtinc keeps at most 8 characters, and Hrinc below keeps at most 6. These setters only cut
    ''' length and do not check that the text is a valid date or time.
    ''' </summary>
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtinc = Value.Substring(0, 8)
            Else
                strDtinc = Value
            End If
        End Set
    End Property
    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHrinc = Value.Substring(0, 6)
            Else
                strHrinc = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dtatu and Hratu follow the same 8- and 6-character limits as Dtinc and Hrinc.
    ''' </summary>
    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtatu = Value.Substring(0, 8)
            Else
                strDtatu = Value
            End If
        End Set
    End Property
    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHratu = Value.Substring(0, 6)
            Else
                strHratu = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Usuario is capped at 50 characters, the same limit used for NomeAtendente.
    ''' </summary>
    Public Property Usuario() As String
        Get
            Return strUsuario
        End Get
        Set(ByVal Value As String)
            If Value.Length > 50 Then
                strUsuario = Value.Substring(0, 50)
            Else
                strUsuario = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Dtabertura and Hrabertura also use the 8- and 6-character caps; a 7-character value such as
    ''' "1234567" assigned to Hrabertura is stored as "123456".
    ''' </summary>
    Public Property Dtabertura() As String
        Get
            Return strDtabertura
        End Get
        Set(ByVal Value As String)
            If Value.Length > 8 Then
                strDtabertura = Value.Substring(0, 8)
            Else
                strDtabertura = Value
            End If
        End Set
    End Property
    Public Property Hrabertura() As String
        Get
            Return strHrabertura
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strHrabertura = Value.Substring(0, 6)
            Else
                strHrabertura = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' OsRef is a string capped at 6 characters, unlike the integer OSorigem further down.
    ''' </summary>
    Public Property OsRef() As String
        Get
            Return strOsRef
        End Get
        Set(ByVal Value As String)
            If Value.Length > 6 Then
                strOsRef = Value.Substring(0, 6)
            Else
                strOsRef = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Empresa has no length limit and stores Nothing as given, since its setter never reads Value.
    ''' </summary>
    Public Property Empresa() As String
        Get
            Return strEmpresa
        End Get
        Set(ByVal Value As String)
            strEmpresa = Value
        End Set
    End Property
    ''' <summary>
    ''' The integer properties from here on pass values straight to the base fields with no range
    ''' checks, so zero or negative values are stored unchanged.
    ''' </summary>
    Public Property NumPedServico() As Integer
        Get
            Return intNumPedServico
        End Get
        Set(ByVal Value As Integer)
            intNumPedServico = Value
        End Set
    End Property
    Public Property NumPedComercio() As Integer
        Get
            Return intNumPedComercio
        End Get
        Set(ByVal Value As Integer)
            intNumPedComercio = Value
        End Set
    End Property
    Public Property SeqDocServico() As Integer
        Get
            Return intSeqDocServico
        End Get
        Set(ByVal Value As Integer)
            intSeqDocServico = Value
        End Set
    End Property
    Public Property SeqDocComercio() As Integer
        Get
            Return intSeqDocComercio
        End Get
        Set(ByVal Value As Integer)
            intSeqDocComercio = Value
        End Set
    End Property
    Public Property PrevisaoEntrega() As Integer
        Get
            Return intPrevisaoEntrega
        End Get
        Set(ByVal Value As Integer)
            intPrevisaoEntrega = Value
        End Set
    End Property
    Public Property CodAtendente() As Integer
        Get
            Return intCodAtendente
        End Get
        Set(ByVal Value As Integer)
            intCodAtendente = Value
        End Set
    End Property
    Public Property CodVendedor() As Integer
        Get
            Return intCodVendedor
        End Get
        Set(ByVal Value As Integer)
            intCodVendedor = Value
        End Set
    End Property
    ''' <summary>
    ''' NomeAtendente is capped at 50 characters, the same as Usuario.
    ''' </summary>
    Public Property NomeAtendente() As String
        Get
            Return strNomeAtendente
        End Get
        Set(ByVal Value As String)
            If Value.Length > 50 Then
                strNomeAtendente = Value.Substring(0, 50)
            Else
                strNomeAtendente = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' From here to Observacao the string setters store any value, including Nothing or very long
    ''' text, without a cap.
    ''' </summary>
    Public Property LocalRealizacaoServico() As String
        Get
            Return strLocalRealizacaoServico
        End Get
        Set(ByVal Value As String)
            strLocalRealizacaoServico = Value
        End Set
    End Property
    Public Property Iventario() As String
        Get
            Return strIventario
        End Get
        Set(ByVal Value As String)
            strIventario = Value
        End Set
    End Property
    Public Property Fabricante() As String
        Get
            Return strFabricante
        End Get
        Set(ByVal Value As String)
            strFabricante = Value
        End Set
    End Property
    Public Property Modelo() As String
        Get
            Return strModelo
        End Get
        Set(ByVal Value As String)
            strModelo = Value
        End Set
    End Property
    Public Property NumeroPortaria() As String
        Get
            Return strNumeroPortaria
        End Get
        Set(ByVal Value As String)
            strNumeroPortaria = Value
        End Set
    End Property
    Public Property EtiquetaRetirada() As String
        Get
            Return strEtiquetaRetirada
        End Get
        Set(ByVal Value As String)
            strEtiquetaRetirada = Value
        End Set
    End Property
    Public Property Lacre01Retirado() As String
        Get
            Return strLacre01Retirado
        End Get
        Set(ByVal Value As String)
            strLacre01Retirado = Value
        End Set
    End Property
    Public Property Lacre02Retirado() As String
        Get
            Return strLacre02Retirado
        End Get
        Set(ByVal Value As String)
            strLacre02Retirado = Value
        End Set
    End Property
    Public Property EtiquetaAfixada() As String
        Get
            Return strEtiquetaAfixada
        End Get
        Set(ByVal Value As String)
            strEtiquetaAfixada = Value
        End Set
    End Property
    Public Property Lacre01Afixado() As String
        Get
            Return strLacre01Afixado
        End Get
        Set(ByVal Value As String)
            strLacre01Afixado = Value
        End Set
    End Property
    Public Property Lacre02Afixado() As String
        Get
            Return strLacre02Afixado
        End Get
        Set(ByVal Value As String)
            strLacre02Afixado = Value
        End Set
    End Property
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(ByVal Value As String)
            strObservacao = Value
        End Set
    End Property
    ''' <summary>
    ''' CCusto and OSorigem are plain integers with no validation.
    ''' </summary>
    Public Property CCusto() As Integer
        Get
            Return intCCusto
        End Get
        Set(ByVal Value As Integer)
            intCCusto = Value
        End Set
    End Property
    Public Property OSorigem() As Integer
        Get
            Return intOSorigem
        End Get
        Set(ByVal Value As Integer)
            intOSorigem = Value
        End Set
    End Property
End Class


''' <summary>
''' Read-only summary of a service order over the same base fields. It exposes a subset of the
''' editable properties and has no setters, so its state is fixed once a constructor has loaded it
''' from XML or left it as the parameterless base constructor set it.
''' </summary>
Public Class basordemServicoResumo
    Inherits sa_log_OrdemServico.absordemServico

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Builds a summary from an editable order through its XML, the reverse of the basordemServico
    ''' constructor that takes a summary.
    ''' </summary>
    Public Sub New(p_objordemServico As basordemServico)
        MyBase.New(p_objordemServico.fnToXml)
    End Sub

    ''' <summary>
    ''' Cloning goes through fnToXml, so the copy matches exactly what the XML round trip preserves.
    ''' </summary>
    Public Function Clone() As basordemServicoResumo
        Try
            Return New basordemServicoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' These getters return the base fields directly and apply no cap of their own.
    ''' </summary>
    Public ReadOnly Property Idordemservico() As Integer
        Get
            Return intIdordemservico
        End Get
    End Property
    Public ReadOnly Property Codcli() As Integer
        Get
            Return intCodcli
        End Get
    End Property
    Public ReadOnly Property Retorno() As String
        Get
            Return strRetorno
        End Get
    End Property
    Public ReadOnly Property Categoria() As String
        Get
            Return strCategoria
        End Get
    End Property
    Public ReadOnly Property Problema() As String
        Get
            Return strProblema
        End Get
    End Property
    Public ReadOnly Property Material() As String
        Get
            Return strMaterial
        End Get
    End Property
    Public ReadOnly Property Status() As String
        Get
            Return strStatus
        End Get
    End Property
    Public ReadOnly Property Dtinc() As String
        Get
            Return strDtinc
        End Get
    End Property
    Public ReadOnly Property Hrinc() As String
        Get
            Return strHrinc
        End Get
    End Property
    Public ReadOnly Property Dtatu() As String
        Get
            Return strDtatu
        End Get
    End Property
    Public ReadOnly Property Hratu() As String
        Get
            Return strHratu
        End Get
    End Property
    Public ReadOnly Property Usuario() As String
        Get
            Return strUsuario
        End Get
    End Property
    Public ReadOnly Property Dtabertura() As String
        Get
            Return strDtabertura
        End Get
    End Property
    Public ReadOnly Property Hrabertura() As String
        Get
            Return strHrabertura
        End Get
    End Property
    Public ReadOnly Property Empresa() As String
        Get
            Return strEmpresa
        End Get
    End Property
    Public ReadOnly Property NumPedServico() As Integer
        Get
            Return intNumPedServico
        End Get
    End Property
    Public ReadOnly Property NumPedComercio() As Integer
        Get
            Return intNumPedComercio
        End Get
    End Property
    Public ReadOnly Property SeqDocServico() As Integer
        Get
            Return intSeqDocServico
        End Get
    End Property
    Public ReadOnly Property SeqDocComercio() As Integer
        Get
            Return intSeqDocComercio
        End Get
    End Property
    Public ReadOnly Property PrevisaoEntrega() As Integer
        Get
            Return intPrevisaoEntrega
        End Get
    End Property
End Class

''' <summary>
''' Full service order that adds twenty string fields to basordemServico: CNPJCPF, RazSocial,
''' Endereco, four Tipo/DDD/Telefone/Ramal groups and CCustoDesc. These values live only in private
''' fields of this class. The inherited fnToXml and Clone, defined in the base types, cannot reach
''' them, so they are not carried through the XML round trip.
''' </summary>
Public Class basOrdemServicoCompleta
    Inherits basordemServico

    ''' <summary>
    ''' Only a parameterless constructor exists, so an instance always starts from the base
    ''' defaults, and every added field starts as Nothing until set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Dim strCnpjCpf As String
    Dim strRazSocial As String
    Dim strEndereco As String
    ''' <summary>
    ''' Each phone slot n uses four fields: Tipo n, DDD n, Telefone n and Ramal n. The slots are
    ''' independent, and nothing requires any of them to be filled.
    ''' </summary>
    Dim strTipo1 As String
    Dim strDDD1 As String
    Dim strTelefone1 As String
    Dim strRamal1 As String
    Dim strTipo2 As String
    Dim strDDD2 As String
    Dim strTelefone2 As String
    Dim strRamal2 As String
    Dim strTipo3 As String
    Dim strDDD3 As String
    Dim strTelefone3 As String
    Dim strRamal3 As String
    Dim strTipo4 As String
    Dim strDDD4 As String
    Dim strTelefone4 As String
    Dim strRamal4 As String
    Dim strCCustoDesc As String

    ''' <summary>
    ''' None of the added setters caps length or reads Value, so Nothing and text of any size are
    ''' stored unchanged, unlike the capped properties of basordemServico.
    ''' </summary>
    Public Property CNPJCPF() As String
        Get
            Return strCnpjCpf
        End Get
        Set(ByVal Value As String)
            strCnpjCpf = Value
        End Set
    End Property
    Public Property RazSocial() As String
        Get
            Return strRazSocial
        End Get
        Set(ByVal Value As String)
            strRazSocial = Value
        End Set
    End Property
    Public Property Endereco() As String
        Get
            Return strEndereco
        End Get
        Set(ByVal Value As String)
            strEndereco = Value
        End Set
    End Property
    Public Property Ramal1() As String
        Get
            Return strRamal1
        End Get
        Set(ByVal Value As String)
            strRamal1 = Value
        End Set
    End Property
    Public Property Telefone1() As String
        Get
            Return strTelefone1
        End Get
        Set(ByVal Value As String)
            strTelefone1 = Value
        End Set
    End Property
    Public Property DDD1() As String
        Get
            Return strDDD1
        End Get
        Set(ByVal Value As String)
            strDDD1 = Value
        End Set
    End Property
    Public Property Tipo1() As String
        Get
            Return strTipo1
        End Get
        Set(ByVal Value As String)
            strTipo1 = Value
        End Set
    End Property
    Public Property Ramal2() As String
        Get
            Return strRamal2
        End Get
        Set(ByVal Value As String)
            strRamal2 = Value
        End Set
    End Property
    Public Property Telefone2() As String
        Get
            Return strTelefone2
        End Get
        Set(ByVal Value As String)
            strTelefone2 = Value
        End Set
    End Property
    Public Property DDD2() As String
        Get
            Return strDDD2
        End Get
        Set(ByVal Value As String)
            strDDD2 = Value
        End Set
    End Property
    Public Property Tipo2() As String
        Get
            Return strTipo2
        End Get
        Set(ByVal Value As String)
            strTipo2 = Value
        End Set
    End Property
    Public Property Ramal3() As String
        Get
            Return strRamal3
        End Get
        Set(ByVal Value As String)
            strRamal3 = Value
        End Set
    End Property
    Public Property Telefone3() As String
        Get
            Return strTelefone3
        End Get
        Set(ByVal Value As String)
            strTelefone3 = Value
        End Set
    End Property
    Public Property DDD3() As String
        Get
            Return strDDD3
        End Get
        Set(ByVal Value As String)
            strDDD3 = Value
        End Set
    End Property
    Public Property Tipo3() As String
        Get
            Return strTipo3
        End Get
        Set(ByVal Value As String)
            strTipo3 = Value
        End Set
    End Property
    Public Property Ramal4() As String
        Get
            Return strRamal4
        End Get
        Set(ByVal Value As String)
            strRamal4 = Value
        End Set
    End Property
    Public Property Telefone4() As String
        Get
            Return strTelefone4
        End Get
        Set(ByVal Value As String)
            strTelefone4 = Value
        End Set
    End Property
    Public Property DDD4() As String
        Get
            Return strDDD4
        End Get
        Set(ByVal Value As String)
            strDDD4 = Value
        End Set
    End Property
    Public Property Tipo4() As String
        Get
            Return strTipo4
        End Get
        Set(ByVal Value As String)
            strTipo4 = Value
        End Set
    End Property
    Public Property CCustoDesc() As String
        Get
            Return strCCustoDesc
        End Get
        Set(ByVal Value As String)
            strCCustoDesc = Value
        End Set
    End Property

End Class
