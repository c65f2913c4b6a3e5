' Wraps the fields inherited from absDocumento in typed public properties. The string setters cut
' each value to a fixed maximum length, and four of them also trim spaces. An instance is built
' empty, from an XDocument, or from a basDocumentoResumo or basDocumentoExtendido. The last two
' are first turned into XML with their fnToXml, so every populated instance comes in through the
' same XML constructor of the base class. Clone goes the other way: it writes this object out with
' fnToXml and builds a new instance from that XML. After construction, callers read and change the
' state only through these properties.
Imports sa_cad_TipoMovimento.basTipoMovimento
Imports sa_cad_Cliente.basCliente
Imports sa_log_Documento.basDocumento
Imports sa_log_Credito.basCredito
Imports sa_glo_Componentes.basEndereco
Imports sa_cad_Empresa.basEmpresa
Imports sa_cad_fornecedor.basFornecedor
Imports sa_cad_Produto.basProduto
Imports sa_pdv_Recebimento.basCarrinhoRecebimento
Public Class basDocumento
    Inherits absDocumento

    ''' <summary>
    ''' Sets no property itself; the base constructor gives every field its empty value.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Runs no code of its own after the base call, so all loaded state comes from how the base
    ''' constructor reads p_xmlEntrada.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)

    End Sub

    ''' <summary>
    ''' Sends the summary through its XML form, so this object gets only what the summary's fnToXml
    ''' writes. Passing Nothing raises a NullReferenceException when fnToXml is called, before the
    ''' base constructor runs.
    ''' </summary>
    Public Sub New(ByVal p_objDocumentoResumo As basDocumentoResumo)
        MyBase.New(p_objDocumentoResumo.fnToXml)

    End Sub

    ''' <summary>
    ''' Works the same way as the summary overload but for the extended type. Its fnToXml output
    ''' must be XML that the base XDocument constructor can read.
    ''' </summary>
    Public Sub New(ByVal p_objDocumentoResumoExtendido As basDocumentoExtendido)
        MyBase.New(p_objDocumentoResumoExtendido.fnToXml)

    End Sub


    ''' <summary>
    ''' Makes a deep copy by round-tripping through XML: fnToXml serialises this instance and the
    ''' XDocument constructor rebuilds it. Any state that fnToXml does not write, or that the base
    ''' constructor does not read back, is lost in the copy. Changes made to the copy never reach
    ''' the original, because the two share no objects.
    ''' </summary>
    Public Function Clone() As basDocumento
        Clone = Nothing
        Try
            Clone = New basDocumento(Me.fnToXml)

        Catch ex As Exception
            ' Any exception from serialising or parsing reaches the caller. Because the exception
            ' is rethrown, the Nothing assigned to Clone is never returned to the caller.
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Like every Integer property here, stores the value with no range check, so 0, negative
    ''' numbers and duplicates across documents are all accepted unchanged.
    ''' </summary>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Seq As Integer
        Get
            Return intSeq
        End Get
        Set(ByVal value As Integer)
            intSeq = value
        End Set
    End Property

    Public Property Tpmov As Integer
        Get
            Return intTpmov
        End Get
        Set(ByVal value As Integer)
            intTpmov = value
        End Set
    End Property

    Public Property Seqmov As Integer
        Get
            Return intSeqmov
        End Get
        Set(ByVal value As Integer)
            intSeqmov = value
        End Set
    End Property

    ''' <summary>
    ''' Cuts the value to 12 characters first and trims afterwards, so the stored length can end up
    ''' under 12. For example, " 0000012345678" (14 chars) becomes " 00000123456" and then
    ''' "00000123456" (11 chars). As with every setter that reads value.Length, assigning Nothing
    ''' throws a NullReferenceException.
    ''' </summary>
    Public Property Numnf As String
        Get
            Return strNumnf
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strNumnf = value.Substring(0, 12).Trim
            Else
                strNumnf = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' Does not trim, so spaces are kept and count toward the 3-character limit. For example, " 12"
    ''' is stored as is, while "0011" becomes "001".
    ''' </summary>
    Public Property Serienf As String
        Get
            Return strSerienf
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character. An empty string is stored as empty, because its length 0 is
    ''' not greater than 1.
    ''' </summary>
    Public Property Tipofc As String
        Get
            Return strTipofc
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipofc = value.Substring(0, 1)
            Else
                strTipofc = value
            End If
        End Set
    End Property

    Public Property Codfc As Integer
        Get
            Return intCodfc
        End Get
        Set(ByVal value As Integer)
            intCodfc = value
        End Set
    End Property

    Public Property Numped As Integer
        Get
            Return intNumped
        End Get
        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 64 characters without trimming, so trailing spaces within the first 64 are
    ''' kept.
    ''' </summary>
    Public Property Endereco As String
        Get
            Return strEndereco
        End Get
        Set(ByVal value As String)
            If value.Length > 64 Then
                strEndereco = value.Substring(0, 64)
            Else
                strEndereco = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 20 characters. A 25-character district name loses its last 5 characters and
    ''' nothing warns the caller.
    ''' </summary>
    Public Property Bairro As String
        Get
            Return strBairro
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strBairro = value.Substring(0, 20)
            Else
                strBairro = value
            End If
        End Set
    End Property

    Public Property Cidade As String
        Get
            Return strCidade
        End Get
        Set(ByVal value As String)
            ' Truncates at 40 characters. Values of 40 or fewer characters are stored exactly as
            ' given.
            If value.Length > 40 Then
                strCidade = value.Substring(0, 40)
            Else
                strCidade = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Keeps at most two characters. For example, "SPX" is stored as "SP", and a single-letter
    ''' value passes through unchanged.
    ''' </summary>
    Public Property Uf As String
        Get
            Return strUf
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strUf = value.Substring(0, 2)
            Else
                strUf = value
            End If
        End Set
    End Property

    Public Property Pais As String
        Get
            Return strPais
        End Get
        Set(ByVal value As String)
            If value.Length > 15 Then
                strPais = value.Substring(0, 15)
            Else
                strPais = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first 8 characters with no reformatting. For example, "12345-678" (9 chars) is
    ''' stored as "12345-67", so a separator counts against the limit.
    ''' </summary>
    Public Property Cep As String
        Get
            Return strCep
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strCep = value.Substring(0, 8)
            Else
                strCep = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 5 characters without trimming.
    ''' </summary>
    Public Property Cxapostal As String
        Get
            Return strCxapostal
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCxapostal = value.Substring(0, 5)
            Else
                strCxapostal = value
            End If
        End Set
    End Property

    Public Property Codtransp As Integer
        Get
            Return intCodtransp
        End Get
        Set(ByVal value As Integer)
            intCodtransp = value
        End Set
    End Property

    Public Property Depto As Integer
        Get
            Return intDepto
        End Get
        Set(ByVal value As Integer)
            intDepto = value
        End Set
    End Property

    Public Property Vendedor As Integer
        Get
            Return intVendedor
        End Get
        Set(ByVal value As Integer)
            intVendedor = value
        End Set
    End Property

    Public Property Natoper As Integer
        Get
            Return intNatoper
        End Get
        Set(ByVal value As Integer)
            intNatoper = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character of the value.
    ''' </summary>
    Public Property Resfrete As String
        Get
            Return strResfrete
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strResfrete = value.Substring(0, 1)
            Else
                strResfrete = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stores the Double exactly as received, with no rounding. For example, 0.1 + 0.2 is kept as
    ''' 0.30000000000000004, and any rounding to cents is up to the caller.
    ''' </summary>
    Public Property Valfrete As Double
        Get
            Return dblValfrete
        End Get
        Set(ByVal value As Double)
            dblValfrete = value
        End Set
    End Property

    Public Property Valseguro As Double
        Get
            Return dblValseguro
        End Get
        Set(ByVal value As Double)
            dblValseguro = value
        End Set
    End Property

    Public Property Valacres As Double
        Get
            Return dblValacres
        End Get
        Set(ByVal value As Double)
            dblValacres = value
        End Set
    End Property

    ''' <summary>
    ''' No sign check is made, so a negative discount is stored as given.
    ''' </summary>
    Public Property Valdesc As Double
        Get
            Return dblValdesc
        End Get
        Set(ByVal value As Double)
            dblValdesc = value
        End Set
    End Property

    Public Property Ir As Double
        Get
            Return dblIr
        End Get
        Set(ByVal value As Double)
            dblIr = value
        End Set
    End Property

    Public Property Baseicms As Double
        Get
            Return dblBaseicms
        End Get
        Set(ByVal value As Double)
            dblBaseicms = value
        End Set
    End Property

    Public Property Valicms As Double
        Get
            Return dblValicms
        End Get
        Set(ByVal value As Double)
            dblValicms = value
        End Set
    End Property

    Public Property Baseicmssub As Double
        Get
            Return dblBaseicmssub
        End Get
        Set(ByVal value As Double)
            dblBaseicmssub = value
        End Set
    End Property

    Public Property Valicmssub As Double
        Get
            Return dblValicmssub
        End Get
        Set(ByVal value As Double)
            dblValicmssub = value
        End Set
    End Property

    Public Property Valipi As Double
        Get
            Return dblValipi
        End Get
        Set(ByVal value As Double)
            dblValipi = value
        End Set
    End Property

    Public Property Valtotprod As Double
        Get
            Return dblValtotprod
        End Get
        Set(ByVal value As Double)
            dblValtotprod = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing in this class derives this total from Valtotprod, Valfrete, Valseguro, Valacres,
    ''' Valdesc or the tax values. Keeping those values consistent with the total is up to whoever
    ''' sets them.
    ''' </summary>
    Public Property Valtotnota As Double
        Get
            Return dblValtotnota
        End Get
        Set(ByVal value As Double)
            dblValtotnota = value
        End Set
    End Property

    ''' <summary>
    ''' This count is not worked out from any item collection here. It holds whatever number was
    ''' loaded or last assigned.
    ''' </summary>
    Public Property Totitens As Integer
        Get
            Return intTotitens
        End Get
        Set(ByVal value As Integer)
            intTotitens = value
        End Set
    End Property

    Public Property Totdup As Integer
        Get
            Return intTotdup
        End Get
        Set(ByVal value As Integer)
            intTotdup = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first 8 characters without trimming. A longer string is silently shortened rather
    ''' than rejected.
    ''' </summary>
    Public Property Dtatdoc As String
        Get
            Return strDtatdoc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtatdoc = value.Substring(0, 8)
            Else
                strDtatdoc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 6 characters without trimming.
    ''' </summary>
    Public Property Hratdoc As String
        Get
            Return strHratdoc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHratdoc = value.Substring(0, 6)
            Else
                strHratdoc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Trims after cutting to 8 characters, so a leading space costs a character. For example, "
    ''' ABCDEFGH" (9 chars) becomes " ABCDEFG" and then "ABCDEFG" (7 chars).
    ''' </summary>
    Public Property Dtemdoc As String
        Get
            Return strDtemdoc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtemdoc = value.Substring(0, 8).Trim
            Else
                strDtemdoc = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' Uses the same cut-then-trim order as Dtemdoc, with the same 8-character limit.
    ''' </summary>
    Public Property Dtesdoc As String
        Get
            Return strDtesdoc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtesdoc = value.Substring(0, 8).Trim
            Else
                strDtesdoc = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates to 3 characters without trimming. Code that compares this value should expect up
    ''' to 3 characters, including any spaces.
    ''' </summary>
    Public Property Status As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                strStatus = value.Substring(0, 3)
            Else
                strStatus = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cuts to 60 characters, then trims. For example, a name padded with trailing spaces up to 70
    ''' characters ends up at its real length.
    ''' </summary>
    Public Property Nomefc As String
        Get
            Return strNomefc
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strNomefc = value.Substring(0, 60).Trim
            Else
                strNomefc = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates to 10 characters and keeps spaces.
    ''' </summary>
    Public Property Numpedfc As String
        Get
            Return strNumpedfc
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strNumpedfc = value.Substring(0, 10)
            Else
                strNumpedfc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cuts at 250 characters. Longer notes lose everything after position 250.
    ''' </summary>
    Public Property Obs As String
        Get
            Return strObs
        End Get
        Set(ByVal value As String)
            If value.Length > 250 Then
                strObs = value.Substring(0, 250)
            Else
                strObs = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character.
    ''' </summary>
    Public Property Localicms As String
        Get
            Return strLocalicms
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strLocalicms = value.Substring(0, 1)
            Else
                strLocalicms = value
            End If
        End Set
    End Property

    Public Property Codrep As Integer
        Get
            Return intCodrep
        End Get
        Set(ByVal value As Integer)
            intCodrep = value
        End Set
    End Property

    Public Property Valiss As Double
        Get
            Return dblValiss
        End Get
        Set(ByVal value As Double)
            dblValiss = value
        End Set
    End Property

    Public Property Codtipodup As Integer
        Get
            Return intCodtipodup
        End Get
        Set(ByVal value As Integer)
            intCodtipodup = value
        End Set
    End Property

    Public Property Statusimp As Integer
        Get
            Return intStatusimp
        End Get
        Set(ByVal value As Integer)
            intStatusimp = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 30 characters without trimming.
    ''' </summary>
    Public Property Nomenop As String
        Get
            Return strNomenop
        End Get
        Set(ByVal value As String)
            If value.Length > 30 Then
                strNomenop = value.Substring(0, 30)
            Else
                strNomenop = value
            End If
        End Set
    End Property

    Public Property Lanatu As Integer
        Get
            Return intLanatu
        End Get
        Set(ByVal value As Integer)
            intLanatu = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character of the value.
    ''' </summary>
    Public Property Tipocre As String
        Get
            Return strTipocre
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTipocre = value.Substring(0, 1)
            Else
                strTipocre = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 8 characters. Unlike Dtemdoc and Dtesdoc, it does not trim.
    ''' </summary>
    Public Property Dtcanc As String
        Get
            Return strDtcanc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtcanc = value.Substring(0, 8)
            Else
                strDtcanc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first 3 characters. For example, "0011" becomes "001".
    ''' </summary>
    Public Property Codbco As String
        Get
            Return strCodbco
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first 5 characters without trimming.
    ''' </summary>
    Public Property Codage As String
        Get
            Return strCodage
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCodage = value.Substring(0, 5)
            Else
                strCodage = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the first 12 characters without trimming.
    ''' </summary>
    Public Property Codcta As String
        Get
            Return strCodcta
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strCodcta = value.Substring(0, 12)
            Else
                strCodcta = value
            End If
        End Set
    End Property

    Public Property Statu As Integer
        Get
            Return intStatu
        End Get
        Set(ByVal value As Integer)
            intStatu = value
        End Set
    End Property

    Public Property Stimp As Integer
        Get
            Return intStimp
        End Get
        Set(ByVal value As Integer)
            intStimp = value
        End Set
    End Property

    Public Property Stformimp As Integer
        Get
            Return intStformimp
        End Get
        Set(ByVal value As Integer)
            intStformimp = value
        End Set
    End Property

    Public Property Sttr As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 20 characters.
    ''' </summary>
    Public Property Autorizald As String
        Get
            Return strAutorizald
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strAutorizald = value.Substring(0, 20)
            Else
                strAutorizald = value
            End If
        End Set
    End Property

    Public Property Motcancela As Integer
        Get
            Return intMotcancela
        End Get
        Set(ByVal value As Integer)
            intMotcancela = value
        End Set
    End Property

    Public Property Geracomiss As Integer
        Get
            Return intGeracomiss
        End Get
        Set(ByVal value As Integer)
            intGeracomiss = value
        End Set
    End Property

    ''' <summary>
    ''' Has the same 12-character limit as Numnf but does not trim, so surrounding spaces are kept.
    ''' </summary>
    Public Property Numempenho As String
        Get
            Return strNumempenho
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strNumempenho = value.Substring(0, 12)
            Else
                strNumempenho = value
            End If
        End Set
    End Property

    Public Property Valdespacess As Double
        Get
            Return dblValdespacess
        End Get
        Set(ByVal value As Double)
            dblValdespacess = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Double properties, stores the amount with no check on sign or scale.
    ''' </summary>
    Public Property Impimposto As Double
        Get
            Return dblImpimposto
        End Get
        Set(ByVal value As Double)
            dblImpimposto = value
        End Set
    End Property

    Public Property Imppis As Double
        Get
            Return dblImppis
        End Get
        Set(ByVal value As Double)
            dblImppis = value
        End Set
    End Property

    Public Property Impcofins As Double
        Get
            Return dblImpcofins
        End Get
        Set(ByVal value As Double)
            dblImpcofins = value
        End Set
    End Property

    Public Property Baseipi As Double
        Get
            Return dblBaseipi
        End Get
        Set(ByVal value As Double)
            dblBaseipi = value
        End Set
    End Property

    Public Property Valdesczona As Double
        Get
            Return dblValdesczona
        End Get
        Set(ByVal value As Double)
            dblValdesczona = value
        End Set
    End Property

    Public Property Valsubsidio As Double
        Get
            Return dblValsubsidio
        End Get
        Set(ByVal value As Double)
            dblValsubsidio = value
        End Set
    End Property

    Public Property Tipoconv As Integer
        Get
            Return intTipoconv
        End Get
        Set(ByVal value As Integer)
            intTipoconv = value
        End Set
    End Property

    Public Property Valdescconv As Double
        Get
            Return dblValdescconv
        End Get
        Set(ByVal value As Double)
            dblValdescconv = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character of the value.
    ''' </summary>
    Public Property Tiposervico As String
        Get
            Return strTiposervico
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strTiposervico = value.Substring(0, 1)
            Else
                strTiposervico = value
            End If
        End Set
    End Property

    Public Property Seqconv As Integer
        Get
            Return intSeqconv
        End Get
        Set(ByVal value As Integer)
            intSeqconv = value
        End Set
    End Property

    Public Property Codcidade As Integer
        Get
            Return intCodcidade
        End Get
        Set(ByVal value As Integer)
            intCodcidade = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps only the first character. For example, "Sim" is stored as "S".
    ''' </summary>
    Public Property Simples As String
        Get
            Return strSimples
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strSimples = value.Substring(0, 1)
            Else
                strSimples = value
            End If
        End Set
    End Property

    Public Property Seqrelacionado As Integer
        Get
            Return intSeqrelacionado
        End Get
        Set(ByVal value As Integer)
            intSeqrelacionado = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the number unchecked. This class does not verify that it matches any other document's
    ''' Seq.
    ''' </summary>
    Public Property Seqnfereferenciada As Integer
        Get
            Return intSeqnfereferenciada
        End Get
        Set(ByVal value As Integer)
            intSeqnfereferenciada = value
        End Set
    End Property

    Public Property Numpdv As Integer
        Get
            Return intNumpdv
        End Get
        Set(ByVal value As Integer)
            intNumpdv = value
        End Set
    End Property

    Public Property NumCupom As Integer
        Get
            Return intNumCupom
        End Get
        Set(ByVal value As Integer)
            intNumCupom = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 12 characters.
    ''' </summary>
    Public Property Statusvertis As String
        Get
            Return strStatusvertis
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strStatusvertis = value.Substring(0, 12)
            Else
                strStatusvertis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Truncates at 10 characters.
    ''' </summary>
    Public Property Statuscalces As String
        Get
            Return strStatuscalces
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strStatuscalces = value.Substring(0, 10)
            Else
                strStatuscalces = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Has the largest limit in this class: values are cut at 500 characters.
    ''' </summary>
    Public Property Mensagemvertis As String
        Get
            Return strMensagemvertis
        End Get
        Set(ByVal value As String)
            If value.Length > 500 Then
                strMensagemvertis = value.Substring(0, 500)
            Else
                strMensagemvertis = value
            End If
        End Set
    End Property

    Public Property Codigovertis As Integer
        Get
            Return intCodigovertis
        End Get
        Set(ByVal value As Integer)
            intCodigovertis = value
        End Set
    End Property

    ''' <summary>
    ''' Stored on its own, with no link in this class to Valicms or Valicmssub.
    ''' </summary>
    Public Property Valoricmstotal As Double
        Get
            Return dblValoricmstotal
        End Get
        Set(ByVal value As Double)
            dblValoricmstotal = value
        End Set
    End Property

    ''' <summary>
    ''' The only string property here with no length cut. It never reads value.Length, so assigning
    ''' Nothing stores Nothing instead of throwing.
    ''' </summary>
    Public Property DocneNUMNFE As String
        Get
            Return strDocneNUMNFE
        End Get
        Set(ByVal value As String)
            strDocneNUMNFE = value
        End Set
    End Property

End Class
