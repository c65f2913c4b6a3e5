' An editable, screen-side form of a document, built on absDocumento. Scalar fields live in the
' base and are read and written through properties: text setters cut input to a fixed length,
' money properties trade formatted text for the stored number, and Dtemdoc and Dtesdoc convert
' between Date and stored text. Itens, NotaFiscal, NotaFiscalEletronica, TipoMovimento, CRE,
' Duplicatas, Duplicatas1 and Creditos are held only in this class's own fields. Those fields are
' filled from a basDocumentoExtendido, partly reset by the basDocumento constructor, or assigned
' through their properties. The constructors that take XML and Clone leave them Nothing.
Imports System.Xml.Linq
Imports sa_log_Documento.absDocumento
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Cliente
Imports sa_cad_TipoMovimento
Imports sa_log_Credito

Public Class basDocumentoTela
    Inherits absDocumento

#Region " Métodos Construtores "

    ''' <summary>
    ''' The parameterless and XML constructors set none of this class's own fields. Itens, CRE and
    ''' the other object properties therefore start as Nothing and must be assigned before a caller
    ''' adds to them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(ByVal p_objDocumentoResumo As basDocumentoResumo)
        MyBase.New(p_objDocumentoResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Copies the scalar state through fnToXml, then takes each object property from the source.
    ''' This is the only constructor that fills them from another object.
    ''' </summary>
    Public Sub New(ByVal p_objDocumentoResumoExtendido As basDocumentoExtendido)
        MyBase.New(p_objDocumentoResumoExtendido.fnToXml)

        Me.Itens = p_objDocumentoResumoExtendido.Itens
        Me.NotaFiscal = p_objDocumentoResumoExtendido.NotaFiscal
        Me.NotaFiscalEletronica = p_objDocumentoResumoExtendido.NotaFiscalEletronica
        Me.TipoMovimento = p_objDocumentoResumoExtendido.TipoMovimento
        Me.CRE = p_objDocumentoResumoExtendido.CRE
        Me.Duplicatas = p_objDocumentoResumoExtendido.Duplicatas
        ' Duplicatas1 receives the source's Creditos, and this object's own Creditos property is
        ' left Nothing. Code reading credits from an instance built here must use Duplicatas1.
        Me.Duplicatas1 = p_objDocumentoResumoExtendido.Creditos
    End Sub

    Public Sub New(ByVal p_objDocumento As basDocumento)
        MyBase.New(p_objDocumento.fnToXml)
        
        Try
            ' After the XML copy, Itens and CRE start as empty lists so entries can be added at
            ' once. NotaFiscal, NotaFiscalEletronica and TipoMovimento are cleared, while
            ' Duplicatas, Duplicatas1 and Creditos are left Nothing.
            objItens = New List(Of basItemDocumento)
            objNotaFiscal = Nothing
            objNotaFiscalEletronica = Nothing
            objTipoMovimento = Nothing
            objCRE = New List(Of basCRE)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basDocumentoTela
        Try
            ' Goes through the XDocument constructor, so the copy has the base fields carried by
            ' fnToXml but Nothing in Itens, NotaFiscal and every other object property. Callers
            ' that need those must assign them to the copy separately.
            Clone = New basDocumentoTela(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Declarações "

    ''' <summary>
    ''' These references are set only by the constructors above and the property setters below. The
    ''' getters return the stored reference itself, so changes a caller makes to a returned list are
    ''' seen through this object.
    ''' </summary>
    Private objItens As List(Of basItemDocumento)
    Private objNotaFiscal As basNotaFiscalDocumento
    Private objNotaFiscalEletronica As basNotaFiscalEletronicaDocumento
    Private objTipoMovimento As basTipoMovimento
    Private objDuplicatas As List(Of basDuplicata)
    ''' <summary>
    ''' objDuplicatas1 and objCreditos have the same type but are separate fields. Only the
    ''' basDocumentoExtendido constructor fills objDuplicatas1, taking the source's Creditos, and
    ''' only the Creditos setter fills objCreditos.
    ''' </summary>
    Private objDuplicatas1 As List(Of basCredito)
    Private objCreditos As List(Of basCredito)
    Private objCRE As List(Of basCRE)

#End Region

#Region " Métodos Públicos "

#Region " Propriedades: Get/Set "

    ''' <summary>
    ''' Integer properties like this one write straight to the base field with no range or sign
    ''' check, so zero and negative values are stored as given.
    ''' </summary>
    Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal Value As Integer)
            intEmpresa = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes intSeq, the same base field that basDocumentoResumo exposes read-only as
    ''' NumDoc.
    ''' </summary>
    Property Seq() As Integer
        Get
            Return intSeq
        End Get

        Set(ByVal value As Integer)
            intSeq = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the numeric code in intTpmov, which basDocumentoResumo also reads. It is independent
    ''' of the TipoMovimento object property, and setting one never changes the other.
    ''' </summary>
    Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
        Set(ByVal value As Integer)
            intTpmov = value
        End Set
    End Property

    Property Seqmov() As Integer
        Get
            Return intSeqmov
        End Get
        Set(ByVal value As Integer)
            intSeqmov = value
        End Set
    End Property

    Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(ByVal value As String)
            ' Text setters keep at most a fixed number of characters and drop the rest, here 12:
            ' "1234567890123" is stored as "123456789012". A Nothing value fails at value.Length
            ' with a NullReferenceException, so callers must pass an empty string instead.
            If value.Length > 12 Then
                strNumnf = value.Substring(0, 12)
            Else
                strNumnf = value
            End If
        End Set
    End Property

    Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(ByVal value As String)
            ' The limit here is 3, so "ABCD" is stored as "ABC". A text of exactly 3 characters
            ' takes the Else branch unchanged because the test is strictly greater than.
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    Property Tipofc() As String
        Get
            Return strTipofc
        End Get
        Set(ByVal value As String)
            ' The limit of 1 keeps only the first character, so "FC" is stored as "F".
            If value.Length > 1 Then
                strTipofc = value.Substring(0, 1)
            Else
                strTipofc = value
            End If
        End Set
    End Property

    Property Codfc() As Integer
        Get
            Return intCodfc
        End Get
        Set(ByVal value As Integer)
            ' Writes intCodfc, the field that basDocumentoResumo shows as CodigoParticipante.
            intCodfc = value
        End Set
    End Property

    Property Numped() As Integer
        Get
            Return intNumped
        End Get

        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property

    Property Endereco() As String
        Get
            Return strEndereco
        End Get
        Set(ByVal value As String)
            ' The limit is 64. Anything longer loses its tail silently, with no error raised to
            ' the caller.
            If value.Length > 64 Then
                strEndereco = value.Substring(0, 64)
            Else
                strEndereco = value
            End If
        End Set
    End Property

    Property Bairro() As String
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

    Property Cidade() As String
        Get
            Return strCidade
        End Get

        Set(ByVal value As String)
            If value.Length > 40 Then
                strCidade = value.Substring(0, 40)
            Else
                strCidade = value
            End If
        End Set
    End Property

    Property Uf() As String
        Get
            Return strUf
        End Get

        Set(ByVal value As String)
            ' Keeps two characters, so a three-character input such as "ABC" is stored as "AB".
            If value.Length > 2 Then
                strUf = value.Substring(0, 2)
            Else
                strUf = value
            End If
        End Set
    End Property

    Property Pais() As String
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

    Property Cep() As String
        Get
            Return strCep
        End Get

        Set(ByVal value As String)
            ' Keeps the first 8 characters of whatever text is given, without removing any
            ' separator first, so a 10-character input loses its last 2.
            If value.Length > 8 Then
                strCep = value.Substring(0, 8)
            Else
                strCep = value
            End If
        End Set
    End Property

    Property Cxapostal() As String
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

    Property Codtransp() As Integer
        Get
            Return intCodtransp
        End Get
        Set(ByVal value As Integer)
            intCodtransp = value
        End Set
    End Property

    Property Depto() As Integer
        Get
            Return intDepto
        End Get

        Set(ByVal value As Integer)
            intDepto = value
        End Set
    End Property

    Property Vendedor() As Integer
        Get
            Return intVendedor
        End Get
        Set(ByVal value As Integer)
            intVendedor = value
        End Set
    End Property

    Property Natoper() As Integer
        Get
            Return intNatoper
        End Get

        Set(ByVal value As Integer)
            intNatoper = value
        End Set
    End Property

    Property Resfrete() As String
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
    ''' Money properties expose text. The getter passes the stored number through
    ''' fnFormataValorMonetario with both flags False. The setter relies on implicit conversion of
    ''' the string to the field's type, so text that does not convert raises an exception instead of
    ''' being cut like the other text setters.
    ''' </summary>
    Property Valfrete() As String
        Get
            Return fnFormataValorMonetario(dblValfrete, False, False)
        End Get

        Set(ByVal value As String)
            dblValfrete = value
        End Set
    End Property

    Property Valseguro() As String
        Get
            Return fnFormataValorMonetario(dblValseguro, False, False)
        End Get
        Set(ByVal value As String)
            dblValseguro = value
        End Set
    End Property

    Property Valacres() As String
        Get
            Return fnFormataValorMonetario(dblValacres, False, False)
        End Get
        Set(ByVal value As String)
            dblValacres = value
        End Set
    End Property

    Property Valdesc() As String
        Get
            Return fnFormataValorMonetario(dblValdesc, False, False)
        End Get
        Set(ByVal value As String)
            dblValdesc = value
        End Set
    End Property

    Property Ir() As String
        Get
            Return fnFormataValorMonetario(dblIr, False, False)
        End Get
        Set(ByVal value As String)
            dblIr = value
        End Set
    End Property

    Property Baseicms() As String
        Get
            Return fnFormataValorMonetario(dblBaseicms, False, False)
        End Get
        Set(ByVal value As String)
            dblBaseicms = value
        End Set
    End Property

    Property Valicms() As String
        Get
            Return fnFormataValorMonetario(dblValicms, False, False)
        End Get
        Set(ByVal value As String)
            dblValicms = value
        End Set
    End Property

    Property Baseicmssub() As String
        Get
            Return fnFormataValorMonetario(dblBaseicmssub, False, False)
        End Get
        Set(ByVal value As String)
            dblBaseicmssub = value
        End Set
    End Property

    Property Valicmssub() As String
        Get
            Return fnFormataValorMonetario(dblValicmssub, False, False)
        End Get
        Set(ByVal value As String)
            dblValicmssub = value
        End Set
    End Property

    Property Valipi() As String
        Get
            Return fnFormataValorMonetario(dblValipi, False, False)
        End Get
        Set(ByVal value As String)
            dblValipi = value
        End Set
    End Property

    Property Valtotprod() As String
        Get
            Return fnFormataValorMonetario(dblValtotprod, False, False)
        End Get
        Set(ByVal value As String)
            dblValtotprod = value
        End Set
    End Property

    Property Valtotnota() As String
        Get
            Return fnFormataValorMonetario(dblValtotnota, False, False)
        End Get

        Set(ByVal value As String)
            ' Same base field that basDocumentoResumo.Valtotnota returns as a raw Double. Here it
            ' is read as formatted text and written from text.
            dblValtotnota = value
        End Set
    End Property

    Property Totitens() As Integer
        Get
            Return intTotitens
        End Get
        Set(ByVal value As Integer)
            ' Same base field as basDocumentoResumo.Totitens, stored as given with no check
            ' against the number of entries in Itens.
            intTotitens = value
        End Set
    End Property

    Property Totdup() As Integer
        Get
            Return intTotdup
        End Get

        Set(ByVal value As Integer)
            intTotdup = value
        End Set
    End Property

    Property Dtatdoc() As String
        Get
            Return strDtatdoc
        End Get
        Set(ByVal value As String)
            ' Unlike Dtemdoc and Dtesdoc, this date stays plain text with no conversion, cut to 8
            ' characters. Hratdoc below is cut to 6.
            If value.Length > 8 Then
                strDtatdoc = value.Substring(0, 8)
            Else
                strDtatdoc = value
            End If
        End Set
    End Property

    Property Hratdoc() As String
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

    Property Dtemdoc() As Date
        Get
            ' When nothing is stored, including Nothing, which compares equal to "" in Visual
            ' Basic, the getter returns Date.Now without saving it. The field stays empty and two
            ' reads can return different times.
            If strDtemdoc <> "" Then
                Return fnConverterData(strDtemdoc)
            Else
                Return Date.Now
            End If
        End Get
        Set(ByVal value As Date)
            ' The Date is turned back into the stored text by the fnConverterData overload that
            ' takes a Date, the counterpart of the call in the getter.
            strDtemdoc = fnConverterData(value)
        End Set
    End Property

    ''' <summary>
    ''' The entry or exit date, kept as text in strDtesdoc; today while none is stored, as Dtemdoc.
    ''' </summary>
    Property Dtesdoc() As Date
        Get
            Return If(strDtesdoc <> "", fnConverterData(strDtesdoc), Date.Now)
        End Get

        Set(ByVal value As Date)
            strDtesdoc = fnConverterData(value)
        End Set
    End Property

    Property Status() As String
        Get
            Return strStatus
        End Get
        Set(ByVal value As String)
            ' Cut to 3 characters. basDocumentoResumo.Status compares this raw text with the
            ' enuDocumento codes, so a value that matches none of them is shown there as
            ' "Impresso".
            If value.Length > 3 Then
                strStatus = value.Substring(0, 3)
            Else
                strStatus = value
            End If
        End Set
    End Property

    Property Nomefc() As String
        Get
            Return strNomefc
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strNomefc = value.Substring(0, 60)
            Else
                strNomefc = value
            End If
        End Set
    End Property

    Property Numpedfc() As String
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

    Property Obs() As String
        Get
            Return strObs
        End Get

        Set(ByVal value As String)
            ' The longest text limit in this class: 250 characters, with the tail dropped
            ' silently.
            If value.Length > 250 Then
                strObs = value.Substring(0, 250)
            Else
                strObs = value
            End If
        End Set
    End Property

    Property Localicms() As String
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

    Property Codrep() As Integer
        Get
            Return intCodrep
        End Get
        Set(ByVal value As Integer)
            intCodrep = value
        End Set
    End Property

    Property Valiss() As String
        Get
            Return fnFormataValorMonetario(dblValiss, False, False)
        End Get
        Set(ByVal value As String)
            ' Uses the same money convention as Valfrete: formatted text out, implicit conversion
            ' in.
            dblValiss = value
        End Set
    End Property

    Property Codtipodup() As Integer
        Get
            Return intCodtipodup
        End Get

        Set(ByVal value As Integer)
            intCodtipodup = value
        End Set
    End Property

    Property Statusimp() As Integer
        Get
            Return intStatusimp
        End Get

        Set(ByVal value As Integer)
            intStatusimp = value
        End Set
    End Property

    Property Nomenop() As String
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

    Property Lanatu() As Integer
        Get
            Return intLanatu
        End Get

        Set(ByVal value As Integer)
            intLanatu = value
        End Set
    End Property

    Property Tipocre() As String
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

    Property Dtcanc() As String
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

    Property Codbco() As String
        Get
            Return strCodbco
        End Get
        Set(ByVal value As String)
            ' The limits for Codbco, Codage and Codcta are 3, 5 and 12 characters. Each field is
            ' cut on its own, with no check that the three fit together.
            If value.Length > 3 Then
                strCodbco = value.Substring(0, 3)
            Else
                strCodbco = value
            End If
        End Set
    End Property

    Property Codage() As String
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

    Property Codcta() As String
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

    Property Statu() As Integer
        Get
            Return intStatu
        End Get

        Set(ByVal value As Integer)
            ' intStatu is an integer separate from the text Status and from Statusimp, Stimp and
            ' Stformimp. None of these setters updates another.
            intStatu = value
        End Set
    End Property

    Property Stimp() As Integer
        Get
            Return intStimp
        End Get
        Set(ByVal value As Integer)
            intStimp = value
        End Set
    End Property

    Property Stformimp() As Integer
        Get
            Return intStformimp
        End Get
        Set(ByVal value As Integer)
            intStformimp = value
        End Set
    End Property

    Property Sttr() As Integer
        Get
            Return intSttr
        End Get

        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    Property Autorizald() As String
        Get
            Return strAutorizald
        End Get
        Set(ByVal value As String)
            ' Keeps the first 20 characters, so "ABCDEFGHIJKLMNOPQRSTUV" (22 characters) is stored
            ' as "ABCDEFGHIJKLMNOPQRST".
            If value.Length > 20 Then
                strAutorizald = value.Substring(0, 20)
            Else
                strAutorizald = value
            End If
        End Set
    End Property

    Property Motcancela() As Integer
        Get
            Return intMotcancela
        End Get
        Set(ByVal value As Integer)
            intMotcancela = value
        End Set
    End Property

    Property Geracomiss() As Integer
        Get
            Return intGeracomiss
        End Get

        Set(ByVal value As Integer)
            intGeracomiss = value
        End Set
    End Property

    Property Numempenho() As String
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

    Property Valdespacess() As String
        Get
            Return fnFormataValorMonetario(dblValdespacess, False, False)
        End Get
        Set(ByVal value As String)
            ' Uses the same money convention as the other money properties. An empty string does
            ' not convert, so it raises an exception rather than storing zero.
            dblValdespacess = value
        End Set
    End Property

    Property Impimposto() As String
        Get
            Return fnFormataValorMonetario(dblImpimposto, False, False)
        End Get
        Set(ByVal value As String)
            dblImpimposto = value
        End Set
    End Property

    Property Imppis() As String
        Get
            Return fnFormataValorMonetario(dblImppis, False, False)
        End Get
        Set(ByVal value As String)
            dblImppis = value
        End Set
    End Property

    Property Impcofins() As String
        Get
            Return fnFormataValorMonetario(dblImpcofins, False, False)
        End Get
        Set(ByVal value As String)
            dblImpcofins = value
        End Set
    End Property

    Property Baseipi() As String
        Get
            Return fnFormataValorMonetario(dblBaseipi, False, False)
        End Get
        Set(ByVal value As String)
            dblBaseipi = value
        End Set
    End Property

    Property Valdesczona() As String
        Get
            Return fnFormataValorMonetario(dblValdesczona, False, False)
        End Get
        Set(ByVal value As String)
            dblValdesczona = value
        End Set
    End Property

    Property Valsubsidio() As String
        Get
            Return fnFormataValorMonetario(dblValsubsidio, False, False)
        End Get
        Set(ByVal value As String)
            dblValsubsidio = value
        End Set
    End Property

    Property Tipoconv() As Integer
        Get
            Return intTipoconv
        End Get

        Set(ByVal value As Integer)
            intTipoconv = value
        End Set
    End Property

    Property Valdescconv() As String
        Get
            Return fnFormataValorMonetario(dblValdescconv, False, False)
        End Get
        Set(ByVal value As String)
            dblValdescconv = value
        End Set
    End Property

    Property Tiposervico() As String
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

    Property Seqconv() As Integer
        Get
            Return intSeqconv
        End Get

        Set(ByVal value As Integer)
            intSeqconv = value
        End Set
    End Property

    Property Codcidade() As Integer
        Get
            Return intCodcidade
        End Get

        Set(ByVal value As Integer)
            intCodcidade = value
        End Set
    End Property

    Property Simples() As String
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

    Property Seqrelacionado() As Integer
        Get
            Return intSeqrelacionado
        End Get
        Set(ByVal value As Integer)
            intSeqrelacionado = value
        End Set
    End Property

    Property Seqnfereferenciada() As Integer
        Get
            Return intSeqnfereferenciada
        End Get
        Set(ByVal value As Integer)
            intSeqnfereferenciada = value
        End Set
    End Property

    Property Numpdv() As Integer
        Get
            Return intNumpdv
        End Get
        Set(ByVal value As Integer)
            intNumpdv = value
        End Set
    End Property

    Property NumCupom() As Integer
        Get
            Return intNumCupom
        End Get
        Set(ByVal value As Integer)
            intNumCupom = value
        End Set
    End Property

    Property Statusvertis() As String
        Get
            Return strStatusvertis
        End Get
        Set(ByVal value As String)
            ' Statusvertis is cut to 12 characters and Statuscalces to 10, in the same way as the
            ' other text fields.
            If value.Length > 12 Then
                strStatusvertis = value.Substring(0, 12)
            Else
                strStatusvertis = value
            End If
        End Set
    End Property

    Property Statuscalces() As String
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

    Public Property Itens() As List(Of basItemDocumento)
        Get
            ' Returns the list held by this object, or Nothing after the parameterless or XML
            ' constructors or Clone. Callers should test for Nothing before iterating or adding.
            Return objItens
        End Get
        Set(value As List(Of basItemDocumento))
            objItens = value
        End Set
    End Property

    Public Property NotaFiscal() As basNotaFiscalDocumento
        Get
            Return objNotaFiscal
        End Get
        Set(value As basNotaFiscalDocumento)
            ' Replaces the reference as given, Nothing included. No check ties the invoice to the
            ' numeric Numnf or Serienf fields.
            objNotaFiscal = value
        End Set
    End Property

    Public Property NotaFiscalEletronica() As basNotaFiscalEletronicaDocumento
        Get
            Return objNotaFiscalEletronica
        End Get
        Set(value As basNotaFiscalEletronicaDocumento)
            objNotaFiscalEletronica = value
        End Set
    End Property

    Public Property TipoMovimento() As basTipoMovimento
        Get
            Return objTipoMovimento
        End Get
        Set(value As basTipoMovimento)
            ' Setting this object leaves intTpmov, and so Tpmov, unchanged. Keeping the two
            ' consistent is left to the caller.
            objTipoMovimento = value
        End Set
    End Property

    Public Property CRE() As List(Of basCRE)
        Get
            Return objCRE
        End Get
        Set(value As List(Of basCRE))
            ' The basDocumento constructor starts this as an empty list. The basDocumentoExtendido
            ' constructor takes the source's CRE, and the others leave it Nothing.
            objCRE = value
        End Set
    End Property

    Public Property Duplicatas() As List(Of basDuplicata)
        Get
            Return objDuplicatas
        End Get
        Set(value As List(Of basDuplicata))
            objDuplicatas = value
        End Set
    End Property

    Public Property Duplicatas1() As List(Of basCredito)
        Get
            ' Filled by the basDocumentoExtendido constructor from the source's Creditos, not from
            ' a duplicate list, despite sharing its type with Creditos.
            Return objDuplicatas1
        End Get
        Set(ByVal value As List(Of basCredito))
            objDuplicatas1 = value
        End Set
    End Property

    Public Property Creditos() As List(Of basCredito)
        Get
            ' No constructor sets this field, so it stays Nothing until this setter is called.
            Return objCreditos
        End Get
        Set(ByVal value As List(Of basCredito))
            objCreditos = value
        End Set
    End Property

    Public Property SeqOriginal() As Integer
        Get
            ' Reads and writes the base field intSeqOriginal directly, with no check. None of the
            ' constructors here assigns it.
            Return intSeqOriginal
        End Get
        Set(value As Integer)
            intSeqOriginal = value
        End Set
    End Property

#End Region

#End Region

End Class
