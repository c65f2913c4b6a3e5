' Presents one cash-register NFC-e record as a read-only summary. It is built either from raw XML
' or from the XML form of a basCaixaDetalhadoNFCE, and both paths go through the base constructor.
' The inherited fields are re-exposed through shadowing properties with upper-case JSON names.
' Data, Hora and Valortransacao pass their fields through the Globais formatting routines before
' returning them, so JSON from fnSerializar carries formatted values. Clone copies by writing
' fnToXml and reading it back through the XML constructor, not member by member.
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Classe para relatorio CaixaDetalhadoNFCE Resumo
''' </summary>
Public Class basCaixaDetalhadoNFCEResumo
    Inherits absCaixaDetalhadoNFCE
    '
    Public Sub New()
        '
    End Sub
    '
    Public Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        '
    End Sub
    '
    Public Sub New(p_objCaixaDetalhadoNFCE As basCaixaDetalhadoNFCE)

        ' Only what the detailed object's fnToXml writes reaches the base constructor; the
        ' detailed object is not handed over itself.
        MyBase.New(p_objCaixaDetalhadoNFCE.fnToXml)
        '
    End Sub
    '
    Public Function Clone() As basCaixaDetalhadoNFCEResumo
        Try
            '
            Return New basCaixaDetalhadoNFCEResumo(fnToXml)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '
    Public Function fnSerializar() As String
        Try
            '
            Return JsonConvert.SerializeObject(Me)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnSerializar(p_objCaixaDetalhadoNFCE As basCaixaDetalhadoNFCEResumo) As String
        Try
            '
            Return JsonConvert.SerializeObject(p_objCaixaDetalhadoNFCE)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    Public Shared Function fnDeserializar(p_strJson As String) As basCaixaDetalhadoNFCEResumo
        Try
            '
            Return JsonConvert.DeserializeObject(Of basCaixaDetalhadoNFCEResumo)(p_strJson)
            '
        Catch ex As Exception
            Throw
        End Try
    End Function
    '
    ''' <summary>
    ''' Obtem Numeropdv
    ''' </summary>
    <JsonProperty("NUMEROPDV")>
    Public Shadows ReadOnly Property Numeropdv As Int32
        Get
            ' Shadows hides the base member of the same name. Code typed as
            ' basCaixaDetalhadoNFCEResumo sees this read-only version, while code typed as the
            ' base class still reaches the base member.
            Return intNumeropdv
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Numeronfce
    ''' </summary>
    <JsonProperty("NUMERONFCE")>
    Public Shadows ReadOnly Property Numeronfce As String
        Get
            Return strNumeronfce
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Data
    ''' </summary>
    <JsonProperty("DATA")>
    Public Shadows ReadOnly Property Data As String
        Get
            ' The stored strData stays unchanged; only the returned text is formatted. Unlike
            ' Hora, any exception from fnFormatarData reaches the caller.
            Return Globais.fnFormatarData(strData)
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Hora
    ''' </summary>
    <JsonProperty("HORA")>
    Public Shadows ReadOnly Property Hora As String
        Get
            ' Any exception from fnFormatarHora is swallowed and the property returns an empty
            ' string, so serializing the object does not stop on the time value.
            Try
                Return Globais.fnFormatarHora(strHora)
            Catch ex As Exception
                Return ""
            End Try
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Descricaotransacao
    ''' </summary>
    <JsonProperty("DESCRICAOTRANSACAO")>
    Public Shadows ReadOnly Property Descricaotransacao As String
        Get
            Return strDescricaotransacao
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Valortransacao
    ''' </summary>
    <JsonProperty("VALORTRANSACAO")>
    Public Shadows ReadOnly Property Valortransacao As Double
        Get
            ' The stored Double is formatted by Globais.fnFormataValor and then converted back
            ' with CDbl, so the exposed number is whatever that formatting keeps.
            Return CDbl(Globais.fnFormataValor(dblValortransacao))
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Quantidadeparcelas
    ''' </summary>
    <JsonProperty("QUANTIDADEPARCELAS")>
    Public Shadows ReadOnly Property Quantidadeparcelas As Int32
        Get
            Return intQuantidadeparcelas
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Nsu
    ''' </summary>
    <JsonProperty("NSU")>
    Public Shadows ReadOnly Property Nsu As String
        Get
            Return strNsu
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Numerocheque
    ''' </summary>
    <JsonProperty("NUMEROCHEQUE")>
    Public Shadows ReadOnly Property Numerocheque As String
        Get
            Return strNumerocheque
        End Get
    End Property
    ''' <summary>
    ''' Obtem Statusnfce
    ''' </summary>
    <JsonProperty("STATUSNFCE")>
    Public Shadows ReadOnly Property Statusnfce As Int32
        Get
            Return intStatusnfce
        End Get
    End Property
    '
    ''' <summary>
    ''' Obtem Tipotransacao
    ''' </summary>
    <JsonProperty("TIPOTRANSACAO")>
    Public Shadows ReadOnly Property Tipotransacao As String
        Get
            Return strTipotransacao
        End Get
    End Property

End Class
