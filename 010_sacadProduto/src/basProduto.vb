' Holds one product record in two shapes over the same inherited data: basProduto exposes every
' value as a read-write property, and basProdutoResumo exposes the same values read-only. Data
' enters either through a constructor that takes an XDocument or by converting another product
' variant. The converting constructors, and Clone in both classes, call fnToXml on the source and
' hand the resulting XDocument to the base constructor, so every conversion and copy is an XML
' round trip. In basProduto each string setter cuts its input to a fixed maximum length before
' storing it, while numeric setters store the value as given. Both classes read the same field
' names, so a value set through basProduto reaches a basProdutoResumo only by way of fnToXml and
' the XDocument constructor.
Imports System.Xml.Serialization
Imports sa_glo_FuncoesGlobais.basFuncoesGlobais


''' <summary>
''' Editable product entity: each property reads or writes one inherited field directly, and the
''' only processing done here is the length cut in the string setters, so this class never derives
''' one value from another.
''' </summary>
Public Class basProduto
    Inherits absProduto

#Region "Construtores"

    ''' <summary>
    ''' Defers entirely to the parameterless base constructor, so whatever each field holds before
    ''' its first assignment is decided by the base class and not by this class.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The document is passed straight to the base constructor; none of the setters below run on
    ''' this path, so their length limits are not applied to values that arrive this way.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts a basProdutoResumo by serializing it with fnToXml and reusing the XDocument path,
    ''' so the new object holds only what that XML carries. A Nothing argument raises
    ''' NullReferenceException before the base constructor runs.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoResumo As basProdutoResumo)
        MyBase.New(p_objProdutoResumo.fnToXml())
    End Sub

    ''' <summary>
    ''' Same XML round trip as the other converting constructors, here from basProdutoCompleto; the
    ''' source object is only read, through its fnToXml call.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoCompleto As basProdutoCompleto)
        MyBase.New(p_objProdutoCompleto.fnToXml())
    End Sub

    ''' <summary>
    ''' Converts a basProdutoExtendido through its fnToXml output; like the other overloads, the
    ''' argument must not be Nothing because fnToXml is called on it unconditionally.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoExtendido As basProdutoExtendido)
        MyBase.New(p_objProdutoExtendido.fnToXml())
    End Sub

#End Region

#Region "Metodos Publicos"

    ''' <summary>
    ''' Copies this object by serializing it and building a fresh basProduto from that XML, so the
    ''' copy holds exactly the values that fnToXml writes out and that the XDocument constructor
    ''' reads back.
    ''' </summary>
    Public Function Clone() As basProduto
        Try
            ' Me.fnToXml is called without parentheses, which VB allows for a call with no
            ' arguments; the XML document is built before the new instance exists.
            Dim objProduto As New basProduto(Me.fnToXml)
            Return objProduto
        Catch ex As Exception
            ' Any failure from serialization or construction reaches the caller as the same
            ' exception object; Throw ex restarts the stack trace at this line instead of keeping
            ' the original frames.
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Integer stored with no range check, so zero and negative values are accepted as given.
    ''' </summary>
    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Values longer than 20 characters are cut to their first 20; a 25-character input keeps
    ''' characters 0 through 19 and drops the last five. Shorter or empty strings are stored
    ''' unchanged.
    ''' </summary>
    Public Property Coditem() As String
        Get
            Return strCoditem
        End Get
        Set(ByVal value As String)
            ' Reading value.Length on a Nothing string raises NullReferenceException, so passing
            ' Nothing to this setter, and to every string setter in this class, fails instead of
            ' clearing the field.
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The longest limit after Observacao: input is cut to 700 characters, so a 705-character text
    ''' loses its final 5 characters without any error being raised.
    ''' </summary>
    Public Property Dscitem() As String
        Get
            Return strDscitem
        End Get
        Set(ByVal value As String)
            If value.Length > 700 Then
                strDscitem = value.Substring(0, 700)
            Else
                strDscitem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grpitem and the three numbered properties after it each cap at 12 characters and write
    ''' separate fields, so setting one never changes the others.
    ''' </summary>
    Public Property Grpitem() As String
        Get
            Return strGrpitem
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strGrpitem = value.Substring(0, 12)
            Else
                strGrpitem = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same 12-character cut as Grpitem, applied to its own field; a 15-character input keeps its
    ''' first 12 characters.
    ''' </summary>
    Public Property Grpitem2() As String
        Get
            Return strGrpitem2
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strGrpitem2 = value.Substring(0, 12)
            Else
                strGrpitem2 = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Independent of Grpitem and Grpitem2, with the same 12-character limit and the same
    ''' NullReferenceException on Nothing.
    ''' </summary>
    Public Property Grpitem3() As String
        Get
            Return strGrpitem3
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strGrpitem3 = value.Substring(0, 12)
            Else
                strGrpitem3 = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Last of the four group properties; like the others it truncates and does not validate
    ''' content.
    ''' </summary>
    Public Property Grpitem4() As String
        Get
            Return strGrpitem4
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strGrpitem4 = value.Substring(0, 12)
            Else
                strGrpitem4 = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-character field: "XY" is stored as "X", and an empty string is kept as empty, since 0 is
    ''' not greater than 1.
    ''' </summary>
    Public Property Dispon() As String
        Get
            Return strDispon
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strDispon = value.Substring(0, 1)
            Else
                strDispon = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Cut to 8 characters with no format check, so "123456789" is stored as "12345678" and any 8
    ''' characters are accepted.
    ''' </summary>
    Public Property Dtultvend() As String
        Get
            Return strDtultvend
        End Get
        Set(ByVal value As String)
            ' Only the length is enforced here; digits, letters and spaces all pass through
            ' unchanged up to the eighth character.
            If value.Length > 8 Then
                strDtultvend = value.Substring(0, 8)
            Else
                strDtultvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Six-character limit: a 7-character input such as "1234567" becomes "123456".
    ''' </summary>
    Public Property Horaultvend() As String
        Get
            Return strHoraultvend
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHoraultvend = value.Substring(0, 6)
            Else
                strHoraultvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Twelve-character limit, the same cap used by Ultnfcomp further down; the two fields are kept
    ''' separately.
    ''' </summary>
    Public Property Ultnfvend() As String
        Get
            Return strUltnfvend
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strUltnfvend = value.Substring(0, 12)
            Else
                strUltnfvend = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including negative values, NaN or infinity, since Double assignment
    ''' performs no check.
    ''' </summary>
    Public Property Valultvend() As Double
        Get
            Return dblValultvend
        End Get
        Set(ByVal value As Double)
            dblValultvend = value
        End Set
    End Property

    ''' <summary>
    ''' Another 8-character field with no format check, so "123456789" is stored as "12345678".
    ''' </summary>
    Public Property Dtba() As String
        Get
            Return strDtba
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtba = value.Substring(0, 8)
            Else
                strDtba = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Qtditant, Qtditentr, Qtditsaida and Qtditatu are four separate Double fields; none of these
    ''' setters recomputes another, so any consistency among them has to be kept by the caller.
    ''' </summary>
    Public Property Qtditant() As Double
        Get
            Return dblQtditant
        End Get
        Set(ByVal value As Double)
            dblQtditant = value
        End Set
    End Property

    ''' <summary>
    ''' Storing a new value here leaves Qtditatu as it was.
    ''' </summary>
    Public Property Qtditentr() As Double
        Get
            Return dblQtditentr
        End Get
        Set(ByVal value As Double)
            dblQtditentr = value
        End Set
    End Property

    ''' <summary>
    ''' Independent of Qtditentr and Qtditatu; negative values are accepted without any check.
    ''' </summary>
    Public Property Qtditsaida() As Double
        Get
            Return dblQtditsaida
        End Get
        Set(ByVal value As Double)
            dblQtditsaida = value
        End Set
    End Property

    ''' <summary>
    ''' Plain assignment; this value is not derived from the other quantity properties anywhere in
    ''' this class.
    ''' </summary>
    Public Property Qtditatu() As Double
        Get
            Return dblQtditatu
        End Get
        Set(ByVal value As Double)
            dblQtditatu = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no comparison against Qtditatu or any other quantity.
    ''' </summary>
    Public Property Qtditbloq() As Double
        Get
            Return dblQtditbloq
        End Get
        Set(ByVal value As Double)
            dblQtditbloq = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Double assignment, like the other quantity setters.
    ''' </summary>
    Public Property Qtditdan() As Double
        Get
            Return dblQtditdan
        End Get
        Set(ByVal value As Double)
            dblQtditdan = value
        End Set
    End Property

    ''' <summary>
    ''' Prcitem and Prcprom are separate values; no comparison between them is made when either one
    ''' is set.
    ''' </summary>
    Public Property Prcitem() As Double
        Get
            Return dblPrcitem
        End Get
        Set(ByVal value As Double)
            dblPrcitem = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without reference to Dtiprom or Dtfprom; this class does not decide when Prcprom
    ''' applies.
    ''' </summary>
    Public Property Prcprom() As Double
        Get
            Return dblPrcprom
        End Get
        Set(ByVal value As Double)
            dblPrcprom = value
        End Set
    End Property

    ''' <summary>
    ''' Dtiprom and Dtfprom are each cut to 8 characters on their own; no ordering check is made
    ''' between the two.
    ''' </summary>
    Public Property Dtiprom() As String
        Get
            Return strDtiprom
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtiprom = value.Substring(0, 8)
            Else
                strDtiprom = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character cut as Dtiprom, applied without reading Dtiprom's value.
    ''' </summary>
    Public Property Dtfprom() As String
        Get
            Return strDtfprom
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtfprom = value.Substring(0, 8)
            Else
                strDtfprom = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Eight-character limit; a longer string keeps only its first 8 characters.
    ''' </summary>
    Public Property Ultcdata() As String
        Get
            Return strUltcdata
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strUltcdata = value.Substring(0, 8)
            Else
                strUltcdata = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Ultcforn and Razfornec are stored separately; setting one neither looks up nor changes the
    ''' other.
    ''' </summary>
    Public Property Ultcforn() As Integer
        Get
            Return intUltcforn
        End Get
        Set(ByVal value As Integer)
            intUltcforn = value
        End Set
    End Property

    ''' <summary>
    ''' Sixty-character limit: a 75-character input loses its last 15 characters.
    ''' </summary>
    Public Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
        Set(ByVal value As String)
            If value.Length > 60 Then
                strRazfornec = value.Substring(0, 60)
            Else
                strRazfornec = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ultcqtd and Ultcvalor are separate fields; neither setter computes one from the other.
    ''' </summary>
    Public Property Ultcqtd() As Double
        Get
            Return dblUltcqtd
        End Get
        Set(ByVal value As Double)
            dblUltcqtd = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Double assignment with no check against Ultcqtd.
    ''' </summary>
    Public Property Ultcvalor() As Double
        Get
            Return dblUltcvalor
        End Get
        Set(ByVal value As Double)
            dblUltcvalor = value
        End Set
    End Property

    ''' <summary>
    ''' Custmed and Custpadr are independent; no cost is recalculated when either one is set.
    ''' </summary>
    Public Property Custmed() As Double
        Get
            Return dblCustmed
        End Get
        Set(ByVal value As Double)
            dblCustmed = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including zero or a negative value.
    ''' </summary>
    Public Property Custpadr() As Double
        Get
            Return dblCustpadr
        End Get
        Set(ByVal value As Double)
            dblCustpadr = value
        End Set
    End Property

    ''' <summary>
    ''' Two-character limit: "ABC" is stored as "AB".
    ''' </summary>
    Public Property Unditem() As String
        Get
            Return strUnditem
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strUnditem = value.Substring(0, 2)
            Else
                strUnditem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Also limited to 2 characters; Qtdembal is a separate numeric field and is not touched here.
    ''' </summary>
    Public Property Embal() As String
        Get
            Return strEmbal
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strEmbal = value.Substring(0, 2)
            Else
                strEmbal = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Double stored as given; it is not tied to Embal by any code in this class.
    ''' </summary>
    Public Property Qtdembal() As Double
        Get
            Return dblQtdembal
        End Get
        Set(ByVal value As Double)
            dblQtdembal = value
        End Set
    End Property

    ''' <summary>
    ''' Plain assignment with no comparison against the stock quantities.
    ''' </summary>
    Public Property Estreserva() As Double
        Get
            Return dblEstreserva
        End Get
        Set(ByVal value As Double)
            dblEstreserva = value
        End Set
    End Property

    ''' <summary>
    ''' Estmin and Estmax are set independently; nothing here requires Estmin to be less than or
    ''' equal to Estmax.
    ''' </summary>
    Public Property Estmin() As Double
        Get
            Return dblEstmin
        End Get
        Set(ByVal value As Double)
            dblEstmin = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts any Double, even one below the current Estmin.
    ''' </summary>
    Public Property Estmax() As Double
        Get
            Return dblEstmax
        End Get
        Set(ByVal value As Double)
            dblEstmax = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without bounds, so a value such as 150 or -5 is kept as given.
    ''' </summary>
    Public Property Ipi() As Double
        Get
            Return dblIpi
        End Get
        Set(ByVal value As Double)
            dblIpi = value
        End Set
    End Property

    ''' <summary>
    ''' One-character field: "AB" becomes "A"; an empty string is stored as empty.
    ''' </summary>
    Public Property Clasabc() As String
        Get
            Return strClasabc
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strClasabc = value.Substring(0, 1)
            Else
                strClasabc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Twelve-character limit, the same cap as Nbm, but the two fields are kept separately.
    ''' </summary>
    Public Property Clasfiscal() As String
        Get
            Return strClasfiscal
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strClasfiscal = value.Substring(0, 12)
            Else
                strClasfiscal = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' One-character cut; no check against a fixed set of letters is made.
    ''' </summary>
    Public Property Sittrib() As String
        Get
            Return strSittrib
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strSittrib = value.Substring(0, 1)
            Else
                strSittrib = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numeric percentage-like fields such as this one and Redicms have no bounds; 120 or -3 are
    ''' stored unchanged.
    ''' </summary>
    Public Property Percisen() As Double
        Get
            Return dblPercisen
        End Get
        Set(ByVal value As Double)
            dblPercisen = value
        End Set
    End Property

    ''' <summary>
    ''' Integer stored with no check, like Codreticms, Pistrib and Cofinstrib further down.
    ''' </summary>
    Public Property Codicmss() As Integer
        Get
            Return intCodicmss
        End Get
        Set(ByVal value As Integer)
            intCodicmss = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Double assignment; Redicmsent and Redcredicms below are separate fields.
    ''' </summary>
    Public Property Redicms() As Double
        Get
            Return dblRedicms
        End Get
        Set(ByVal value As Double)
            dblRedicms = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; nothing here links it to Estmin or Estmax.
    ''' </summary>
    Public Property Loteecon() As Double
        Get
            Return dblLoteecon
        End Get
        Set(ByVal value As Double)
            dblLoteecon = value
        End Set
    End Property

    ''' <summary>
    ''' Percomis and Perdesc are independent Doubles with no range check.
    ''' </summary>
    Public Property Percomis() As Double
        Get
            Return dblPercomis
        End Get
        Set(ByVal value As Double)
            dblPercomis = value
        End Set
    End Property

    ''' <summary>
    ''' Plain assignment; negative values are accepted.
    ''' </summary>
    Public Property Perdesc() As Double
        Get
            Return dblPerdesc
        End Get
        Set(ByVal value As Double)
            dblPerdesc = value
        End Set
    End Property

    ''' <summary>
    ''' Not derived from Prcitem or the cost fields; stored as given.
    ''' </summary>
    Public Property Margvend() As Double
        Get
            Return dblMargvend
        End Get
        Set(ByVal value As Double)
            dblMargvend = value
        End Set
    End Property

    ''' <summary>
    ''' Double stored with no check.
    ''' </summary>
    Public Property Giroideal() As Double
        Get
            Return dblGiroideal
        End Get
        Set(ByVal value As Double)
            dblGiroideal = value
        End Set
    End Property

    ''' <summary>
    ''' Twenty-five-character limit: a 30-character string keeps its first 25 characters, and the
    ''' content is not checked in any other way.
    ''' </summary>
    Public Property Foto() As String
        Get
            Return strFoto
        End Get
        Set(ByVal value As String)
            If value.Length > 25 Then
                strFoto = value.Substring(0, 25)
            Else
                strFoto = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sixty-four-character limit, so a 70-character message silently loses its final 6 characters.
    ''' </summary>
    Public Property Mensagem() As String
        Get
            Return strMensagem
        End Get
        Set(ByVal value As String)
            If value.Length > 64 Then
                strMensagem = value.Substring(0, 64)
            Else
                strMensagem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Seqmat, Numdoccomp and Numdocvend are plain Integer fields with no checks.
    ''' </summary>
    Public Property Seqmat() As Integer
        Get
            Return intSeqmat
        End Get
        Set(ByVal value As Integer)
            intSeqmat = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, including zero or a negative number.
    ''' </summary>
    Public Property Numdoccomp() As Integer
        Get
            Return intNumdoccomp
        End Get
        Set(ByVal value As Integer)
            intNumdoccomp = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Integer assignment with no relation enforced to Ultnfvend.
    ''' </summary>
    Public Property Numdocvend() As Integer
        Get
            Return intNumdocvend
        End Get
        Set(ByVal value As Integer)
            intNumdocvend = value
        End Set
    End Property

    ''' <summary>
    ''' Twelve-character limit, matching Ultnfvend but stored in its own field.
    ''' </summary>
    Public Property Ultnfcomp() As String
        Get
            Return strUltnfcomp
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strUltnfcomp = value.Substring(0, 12)
            Else
                strUltnfcomp = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given; not linked to Qtditsaida or Valultvend.
    ''' </summary>
    Public Property Qtdultvend() As Double
        Get
            Return dblQtdultvend
        End Get
        Set(ByVal value As Double)
            dblQtdultvend = value
        End Set
    End Property

    ''' <summary>
    ''' Plain Double assignment; zero is accepted.
    ''' </summary>
    Public Property Multvenda() As Double
        Get
            Return dblMultvenda
        End Get
        Set(ByVal value As Double)
            dblMultvenda = value
        End Set
    End Property

    ''' <summary>
    ''' Eight-character limit: "ABCDEFGHI" is stored as "ABCDEFGH".
    ''' </summary>
    Public Property Gondola() As String
        Get
            Return strGondola
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strGondola = value.Substring(0, 8)
            Else
                strGondola = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Twenty-character limit, the same cap as Coditem; the two codes are kept in separate fields
    ''' and never compared.
    ''' </summary>
    Public Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCodequiv = value.Substring(0, 20)
            Else
                strCodequiv = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Prcitem2, Prcitem3, Prcitem4 and Percprc1 through Percprc3 are all independent Doubles; no
    ''' price is computed from a percentage when either one is set.
    ''' </summary>
    Public Property Prcitem2() As Double
        Get
            Return dblPrcitem2
        End Get
        Set(ByVal value As Double)
            dblPrcitem2 = value
        End Set
    End Property

    ''' <summary>
    ''' Plain assignment, independent of Prcitem and Prcitem2.
    ''' </summary>
    Public Property Prcitem3() As Double
        Get
            Return dblPrcitem3
        End Get
        Set(ByVal value As Double)
            dblPrcitem3 = value
        End Set
    End Property

    ''' <summary>
    ''' Plain assignment, independent of the other price fields.
    ''' </summary>
    Public Property Prcitem4() As Double
        Get
            Return dblPrcitem4
        End Get
        Set(ByVal value As Double)
            dblPrcitem4 = value
        End Set
    End Property

    ''' <summary>
    ''' Setting this value leaves Prcitem2 as it was.
    ''' </summary>
    Public Property Percprc1() As Double
        Get
            Return dblPercprc1
        End Get
        Set(ByVal value As Double)
            dblPercprc1 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no bounds.
    ''' </summary>
    Public Property Percprc2() As Double
        Get
            Return dblPercprc2
        End Get
        Set(ByVal value As Double)
            dblPercprc2 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no bounds.
    ''' </summary>
    Public Property Percprc3() As Double
        Get
            Return dblPercprc3
        End Get
        Set(ByVal value As Double)
            dblPercprc3 = value
        End Set
    End Property

    ''' <summary>
    ''' One-character cut, separate from Clasabc.
    ''' </summary>
    Public Property Clasabcvol() As String
        Get
            Return strClasabcvol
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strClasabcvol = value.Substring(0, 1)
            Else
                strClasabcvol = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Tpdist and Sttr are plain Integer fields.
    ''' </summary>
    Public Property Tpdist() As Integer
        Get
            Return intTpdist
        End Get
        Set(ByVal value As Integer)
            intTpdist = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no check.
    ''' </summary>
    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

    ''' <summary>
    ''' Eight-character cut with no format check; "123456789" becomes "12345678".
    ''' </summary>
    Public Property Dtval() As String
        Get
            Return strDtval
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtval = value.Substring(0, 8)
            Else
                strDtval = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 8-character rule as Dtval, applied to its own field.
    ''' </summary>
    Public Property Dtatmat() As String
        Get
            Return strDtatmat
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtatmat = value.Substring(0, 8)
            Else
                strDtatmat = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Double stored as given, separate from Custmed and Custpadr.
    ''' </summary>
    Public Property Custoctb() As Double
        Get
            Return dblCustoctb
        End Get
        Set(ByVal value As Double)
            dblCustoctb = value
        End Set
    End Property

    ''' <summary>
    ''' Integer stored with no check.
    ''' </summary>
    Public Property Temautld() As Integer
        Get
            Return intTemautld
        End Get
        Set(ByVal value As Integer)
            intTemautld = value
        End Set
    End Property

    ''' <summary>
    ''' Integer stored with no check.
    ''' </summary>
    Public Property Codreticms() As Integer
        Get
            Return intCodreticms
        End Get
        Set(ByVal value As Integer)
            intCodreticms = value
        End Set
    End Property

    ''' <summary>
    ''' Twelve-character limit, separate from Clasfiscal even though both use the same cap.
    ''' </summary>
    Public Property Nbm() As String
        Get
            Return strNbm
        End Get
        Set(ByVal value As String)
            If value.Length > 12 Then
                strNbm = value.Substring(0, 12)
            Else
                strNbm = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pistrib and Cofinstrib are plain Integers; the Cst and Aliquota properties below are
    ''' separate fields and are not updated from these.
    ''' </summary>
    Public Property Pistrib() As Integer
        Get
            Return intPistrib
        End Get
        Set(ByVal value As Integer)
            intPistrib = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no check.
    ''' </summary>
    Public Property Cofinstrib() As Integer
        Get
            Return intCofinstrib
        End Get
        Set(ByVal value As Integer)
            intCofinstrib = value
        End Set
    End Property

    ''' <summary>
    ''' Dtinc is cut to 8 characters and Hrinc to 6; each setter works alone, so setting one leaves
    ''' the other as it was.
    ''' </summary>
    Public Property Dtinc() As String
        Get
            Return strDtinc
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtinc = value.Substring(0, 8)
            Else
                strDtinc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Six-character limit: "1234567" becomes "123456".
    ''' </summary>
    Public Property Hrinc() As String
        Get
            Return strHrinc
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHrinc = value.Substring(0, 6)
            Else
                strHrinc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dtatu and Hratu are only stored; nothing in this class fills them in automatically when
    ''' another property changes.
    ''' </summary>
    Public Property Dtatu() As String
        Get
            Return strDtatu
        End Get
        Set(ByVal value As String)
            If value.Length > 8 Then
                strDtatu = value.Substring(0, 8)
            Else
                strDtatu = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Six-character limit, same rule as Hrinc and Horaultvend.
    ''' </summary>
    Public Property Hratu() As String
        Get
            Return strHratu
        End Get
        Set(ByVal value As String)
            If value.Length > 6 Then
                strHratu = value.Substring(0, 6)
            Else
                strHratu = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Independent of Redicms and Redcredicms; stored as given.
    ''' </summary>
    Public Property Redicmsent() As Double
        Get
            Return dblRedicmsent
        End Get
        Set(ByVal value As Double)
            dblRedicmsent = value
        End Set
    End Property

    ''' <summary>
    ''' Integer stored with no check.
    ''' </summary>
    Public Property Natoper() As Integer
        Get
            Return intNatoper
        End Get
        Set(ByVal value As Integer)
            intNatoper = value
        End Set
    End Property

    ''' <summary>
    ''' One-character cut; any character is accepted.
    ''' </summary>
    Public Property Incluijuros() As String
        Get
            Return strIncluijuros
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strIncluijuros = value.Substring(0, 1)
            Else
                strIncluijuros = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Twenty-character limit; a 22-character input keeps its first 20 characters.
    ''' </summary>
    Public Property Ccusto() As String
        Get
            Return strCcusto
        End Get
        Set(ByVal value As String)
            If value.Length > 20 Then
                strCcusto = value.Substring(0, 20)
            Else
                strCcusto = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain Double assignment, independent of the other reduction fields.
    ''' </summary>
    Public Property Redcredicms() As Double
        Get
            Return dblRedcredicms
        End Get
        Set(ByVal value As Double)
            dblRedcredicms = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given, with no bounds.
    ''' </summary>
    Public Property Percprodepe() As Double
        Get
            Return dblPercprodepe
        End Get
        Set(ByVal value As Double)
            dblPercprodepe = value
        End Set
    End Property

    ''' <summary>
    ''' Liberacao, Meta, Codtabela and Seqconv are plain Integer fields with no checks.
    ''' </summary>
    Public Property Liberacao() As Integer
        Get
            Return intLiberacao
        End Get
        Set(ByVal value As Integer)
            intLiberacao = value
        End Set
    End Property

    ''' <summary>
    ''' One-character cut, no content check.
    ''' </summary>
    Public Property Flaggrp() As String
        Get
            Return strFlaggrp
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strFlaggrp = value.Substring(0, 1)
            Else
                strFlaggrp = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Meta() As Integer
        Get
            Return intMeta
        End Get
        Set(ByVal value As Integer)
            intMeta = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Codtabela() As Integer
        Get
            Return intCodtabela
        End Get
        Set(ByVal value As Integer)
            intCodtabela = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Seqconv() As Integer
        Get
            Return intSeqconv
        End Get
        Set(ByVal value As Integer)
            intSeqconv = value
        End Set
    End Property

    ''' <summary>
    ''' One-character cut, same pattern as Flaggrp.
    ''' </summary>
    Public Property Prodsoft() As String
        Get
            Return strProdsoft
        End Get
        Set(ByVal value As String)
            If value.Length > 1 Then
                strProdsoft = value.Substring(0, 1)
            Else
                strProdsoft = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Naturezaprod and Obrigalote are plain Integers; no check limits them to particular values.
    ''' </summary>
    Public Property Naturezaprod() As Integer
        Get
            Return intNaturezaprod
        End Get
        Set(ByVal value As Integer)
            intNaturezaprod = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Obrigalote() As Integer
        Get
            Return intObrigalote
        End Get
        Set(ByVal value As Integer)
            intObrigalote = value
        End Set
    End Property

    ''' <summary>
    ''' Three-character limit: "ABCD" is stored as "ABC".
    ''' </summary>
    Public Property Leiinfo() As String
        Get
            Return strLeiinfo
        End Get
        Set(ByVal value As String)
            If value.Length > 3 Then
                strLeiinfo = value.Substring(0, 3)
            Else
                strLeiinfo = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Five-character limit: "ABCDEF" is stored as "ABCDE".
    ''' </summary>
    Public Property Codticket() As String
        Get
            Return strCodticket
        End Get
        Set(ByVal value As String)
            If value.Length > 5 Then
                strCodticket = value.Substring(0, 5)
            Else
                strCodticket = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Fifty-character limit; longer input keeps its first 50 characters.
    ''' </summary>
    Public Property Chavereg() As String
        Get
            Return strChavereg
        End Get
        Set(ByVal value As String)
            If value.Length > 50 Then
                strChavereg = value.Substring(0, 50)
            Else
                strChavereg = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The entrada and saida codes for PIS and COFINS are four separate 2-character fields; setting
    ''' one copies nothing into the others, and "123" becomes "12".
    ''' </summary>
    Public Property Cstentradapis() As String
        Get
            Return strCstentradapis
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCstentradapis = value.Substring(0, 2)
            Else
                strCstentradapis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same 2-character cut as Cstentradapis, applied to its own field.
    ''' </summary>
    Public Property Cstsaidapis() As String
        Get
            Return strCstsaidapis
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCstsaidapis = value.Substring(0, 2)
            Else
                strCstsaidapis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aliquotapis and AliquotaPisSaida are distinct fields; setting this one does not change the
    ''' saida value.
    ''' </summary>
    Public Property Aliquotapis() As Double
        Get
            Return dblAliquotapis
        End Get
        Set(ByVal value As Double)
            dblAliquotapis = value
        End Set
    End Property

    ''' <summary>
    ''' Multbasepis and Multsubpis are independent Doubles with no range check.
    ''' </summary>
    Public Property Multbasepis() As Double
        Get
            Return dblMultbasepis
        End Get
        Set(ByVal value As Double)
            dblMultbasepis = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Multsubpis() As Double
        Get
            Return dblMultsubpis
        End Get
        Set(ByVal value As Double)
            dblMultsubpis = value
        End Set
    End Property

    ''' <summary>
    ''' Two-character cut, independent of the PIS codes.
    ''' </summary>
    Public Property Cstentradacofins() As String
        Get
            Return strCstentradacofins
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCstentradacofins = value.Substring(0, 2)
            Else
                strCstentradacofins = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two-character cut, independent of Cstentradacofins.
    ''' </summary>
    Public Property Cstsaidacofins() As String
        Get
            Return strCstsaidacofins
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCstsaidacofins = value.Substring(0, 2)
            Else
                strCstsaidacofins = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Separate from AliquotaCofinsSaida; only this field is written.
    ''' </summary>
    Public Property Aliquotacofins() As Double
        Get
            Return dblAliquotacofins
        End Get
        Set(ByVal value As Double)
            dblAliquotacofins = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Multbasecofins() As Double
        Get
            Return dblMultbasecofins
        End Get
        Set(ByVal value As Double)
            dblMultbasecofins = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as given.
    ''' </summary>
    Public Property Multsubcofins() As Double
        Get
            Return dblMultsubcofins
        End Get
        Set(ByVal value As Double)
            dblMultsubcofins = value
        End Set
    End Property

    ''' <summary>
    ''' One-hundred-character limit; a 120-character input loses its last 20 characters.
    ''' </summary>
    Public Property Marca() As String
        Get
            Return strMarca
        End Get
        Set(ByVal value As String)
            If value.Length > 100 Then
                strMarca = value.Substring(0, 100)
            Else
                strMarca = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Largest cap in the class, 1000 characters; a 1010-character text keeps its first 1000.
    ''' </summary>
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(ByVal value As String)
            If value.Length > 1000 Then
                strObservacao = value.Substring(0, 1000)
            Else
                strObservacao = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written only here, independent of Aliquotapis.
    ''' </summary>
    Public Property AliquotaPisSaida() As Double
        Get
            Return dblAliquotaPisSaida
        End Get
        Set(ByVal value As Double)
            dblAliquotaPisSaida = value
        End Set
    End Property

    ''' <summary>
    ''' Written only here, independent of Aliquotacofins.
    ''' </summary>
    Public Property AliquotaCofinsSaida() As Double
        Get
            Return dblAliquotaCofinsSaida
        End Get
        Set(ByVal value As Double)
            dblAliquotaCofinsSaida = value
        End Set
    End Property

    ''' <summary>
    ''' StatusCalces and StatusVertis each cap at 10 characters and are stored independently.
    ''' </summary>
    Public Property StatusCalces() As String
        Get
            Return strStatusCalces
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strStatusCalces = value.Substring(0, 10)
            Else
                strStatusCalces = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Ten-character limit: "ABCDEFGHIJK" becomes "ABCDEFGHIJ".
    ''' </summary>
    Public Property StatusVertis() As String
        Get
            Return strStatusVertis
        End Get
        Set(ByVal value As String)
            If value.Length > 10 Then
                strStatusVertis = value.Substring(0, 10)
            Else
                strStatusVertis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CSTIPIENTRADA and CSTIPISAIDA are 2-character fields set independently.
    ''' </summary>
    Public Property CSTIPIENTRADA() As String
        Get
            Return strCSTIPIENTRADA
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCSTIPIENTRADA = value.Substring(0, 2)
            Else
                strCSTIPIENTRADA = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Two-character cut, separate from CSTIPIENTRADA.
    ''' </summary>
    Public Property CSTIPISAIDA() As String
        Get
            Return strCSTIPISAIDA
        End Get
        Set(ByVal value As String)
            If value.Length > 2 Then
                strCSTIPISAIDA = value.Substring(0, 2)
            Else
                strCSTIPISAIDA = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Seven-character limit: "12345678" is stored as "1234567", and no format check is made.
    ''' </summary>
    Public Property CEST() As String
        Get
            Return strCEST
        End Get
        Set(ByVal value As String)
            If value.Length > 7 Then
                strCEST = value.Substring(0, 7)
            Else
                strCEST = value
            End If
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Read-only view of the same product values: it has no setters, so once constructed its values
''' cannot be changed through this class.
''' </summary>
Public Class basProdutoResumo
    Inherits absProduto


#Region "Construtores"

    ''' <summary>
    ''' Defers to the base constructor; since this class has no setters, an instance built this way
    ''' keeps whatever initial values the base assigns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' The only route by which XML data reaches this class; the length limits of the basProduto
    ''' setters are not applied on this path.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Takes an editable basProduto, serializes it with fnToXml and builds the read-only view from
    ''' that XML, so later changes to the source are not seen by this instance.
    ''' </summary>
    Public Sub New(ByVal p_objProduto As basProduto)
        MyBase.New(p_objProduto.fnToXml())
    End Sub

    ''' <summary>
    ''' Same XML round trip from basProdutoCompleto; a Nothing argument raises
    ''' NullReferenceException at the fnToXml call.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoCompleto As basProdutoCompleto)
        MyBase.New(p_objProdutoCompleto.fnToXml())
    End Sub

    ''' <summary>
    ''' Same XML round trip from basProdutoExtendido.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoExtendido As basProdutoExtendido)
        MyBase.New(p_objProdutoExtendido.fnToXml())
    End Sub

#End Region

#Region "Metodos Publicos"

    ''' <summary>
    ''' Returns a new read-only instance built from this object's own fnToXml output; because
    ''' neither instance can be edited through its properties, the copy matches the original as far
    ''' as the XML carries.
    ''' </summary>
    Public Function Clone() As basProdutoResumo
        Try
            ' Serialization runs first; if it throws, no new object is created.
            Dim objProdutoResumo As New basProdutoResumo(Me.fnToXml)
            Return objProdutoResumo
        Catch ex As Exception
            ' Rethrows the same exception object to the caller, with the stack trace restarting at
            ' this line.
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Getter only; the field is read exactly as stored, with no conversion.
    ''' </summary>
    Public ReadOnly Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
    End Property

    ''' <summary>
    ''' No truncation happens in this class, so the length seen here is whatever the field received
    ''' during construction.
    ''' </summary>
    Public ReadOnly Property Coditem() As String
        Get
            Return strCoditem
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored text; the 700-character cut exists only in the basProduto setter.
    ''' </summary>
    Public ReadOnly Property Dscitem() As String
        Get
            Return strDscitem
        End Get
    End Property

    ''' <summary>
    ''' Read-only access to the first of the four group fields.
    ''' </summary>
    Public ReadOnly Property Grpitem() As String
        Get
            Return strGrpitem
        End Get
    End Property
    Public ReadOnly Property Grpitem2() As String
        Get
            Return strGrpitem2
        End Get
    End Property
    Public ReadOnly Property Grpitem3() As String
        Get
            Return strGrpitem3
        End Get
    End Property
    Public ReadOnly Property Grpitem4() As String
        Get
            Return strGrpitem4
        End Get
    End Property

    Public ReadOnly Property Dispon() As String
        Get
            Return strDispon
        End Get
    End Property

    Public ReadOnly Property Dtultvend() As String
        Get
            Return strDtultvend
        End Get
    End Property

    Public ReadOnly Property Horaultvend() As String
        Get
            Return strHoraultvend
        End Get
    End Property

    Public ReadOnly Property Ultnfvend() As String
        Get
            Return strUltnfvend
        End Get
    End Property

    Public ReadOnly Property Valultvend() As Double
        Get
            Return dblValultvend
        End Get
    End Property

    Public ReadOnly Property Dtba() As String
        Get
            Return strDtba
        End Get
    End Property

    Public ReadOnly Property Qtditant() As Double
        Get
            Return dblQtditant
        End Get
    End Property

    Public ReadOnly Property Qtditentr() As Double
        Get
            Return dblQtditentr
        End Get
    End Property

    Public ReadOnly Property Qtditsaida() As Double
        Get
            Return dblQtditsaida
        End Get
    End Property

    Public ReadOnly Property Qtditatu() As Double
        Get
            Return dblQtditatu
        End Get
    End Property

    Public ReadOnly Property Qtditbloq() As Double
        Get
            Return dblQtditbloq
        End Get
    End Property

    Public ReadOnly Property Qtditdan() As Double
        Get
            Return dblQtditdan
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored; this class computes no prices.
    ''' </summary>
    Public ReadOnly Property Prcitem() As Double
        Get
            Return dblPrcitem
        End Get
    End Property

    Public ReadOnly Property Prcprom() As Double
        Get
            Return dblPrcprom
        End Get
    End Property

    Public ReadOnly Property Dtiprom() As String
        Get
            Return strDtiprom
        End Get
    End Property

    Public ReadOnly Property Dtfprom() As String
        Get
            Return strDtfprom
        End Get
    End Property

    Public ReadOnly Property Ultcdata() As String
        Get
            Return strUltcdata
        End Get
    End Property


    Public ReadOnly Property Ultcforn() As Integer
        Get
            Return intUltcforn
        End Get
    End Property

    Public ReadOnly Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
    End Property

    Public ReadOnly Property Ultcqtd() As Double
        Get
            Return dblUltcqtd
        End Get
    End Property

    Public ReadOnly Property Ultcvalor() As Double
        Get
            Return dblUltcvalor
        End Get
    End Property

    Public ReadOnly Property Custmed() As Double
        Get
            Return dblCustmed
        End Get
    End Property

    Public ReadOnly Property Custpadr() As Double
        Get
            Return dblCustpadr
        End Get
    End Property

    Public ReadOnly Property Unditem() As String
        Get
            Return strUnditem
        End Get
    End Property

    Public ReadOnly Property Embal() As String
        Get
            Return strEmbal
        End Get
    End Property

    Public ReadOnly Property Qtdembal() As Double
        Get
            Return dblQtdembal
        End Get
    End Property

    Public ReadOnly Property Estreserva() As Double
        Get
            Return dblEstreserva
        End Get
    End Property

    ''' <summary>
    ''' Estmin and Estmax are returned independently, and their order is not checked here either.
    ''' </summary>
    Public ReadOnly Property Estmin() As Double
        Get
            Return dblEstmin
        End Get
    End Property

    Public ReadOnly Property Estmax() As Double
        Get
            Return dblEstmax
        End Get
    End Property

    Public ReadOnly Property Ipi() As Double
        Get
            Return dblIpi
        End Get
    End Property

    Public ReadOnly Property Clasabc() As String
        Get
            Return strClasabc
        End Get
    End Property

    Public ReadOnly Property Clasfiscal() As String
        Get
            Return strClasfiscal
        End Get
    End Property

    Public ReadOnly Property Sittrib() As String
        Get
            Return strSittrib
        End Get
    End Property

    Public ReadOnly Property Percisen() As Double
        Get
            Return dblPercisen
        End Get
    End Property

    Public ReadOnly Property Codicmss() As Integer
        Get
            Return intCodicmss
        End Get
    End Property

    Public ReadOnly Property Redicms() As Double
        Get
            Return dblRedicms
        End Get
    End Property

    Public ReadOnly Property Loteecon() As Double
        Get
            Return dblLoteecon
        End Get
    End Property

    Public ReadOnly Property Percomis() As Double
        Get
            Return dblPercomis
        End Get
    End Property

    Public ReadOnly Property Perdesc() As Double
        Get
            Return dblPerdesc
        End Get
    End Property

    Public ReadOnly Property Margvend() As Double
        Get
            Return dblMargvend
        End Get
    End Property

    Public ReadOnly Property Giroideal() As Double
        Get
            Return dblGiroideal
        End Get
    End Property

    Public ReadOnly Property Foto() As String
        Get
            Return strFoto
        End Get
    End Property

    Public ReadOnly Property Mensagem() As String
        Get
            Return strMensagem
        End Get
    End Property

    Public ReadOnly Property Seqmat() As Integer
        Get
            Return intSeqmat
        End Get
    End Property

    Public ReadOnly Property Numdoccomp() As Integer
        Get
            Return intNumdoccomp
        End Get
    End Property

    Public ReadOnly Property Numdocvend() As Integer
        Get
            Return intNumdocvend
        End Get
    End Property

    Public ReadOnly Property Ultnfcomp() As String
        Get
            Return strUltnfcomp
        End Get
    End Property

    Public ReadOnly Property Qtdultvend() As Double
        Get
            Return dblQtdultvend
        End Get
    End Property

    Public ReadOnly Property Multvenda() As Double
        Get
            Return dblMultvenda
        End Get
    End Property

    Public ReadOnly Property Gondola() As String
        Get
            Return strGondola
        End Get
    End Property

    Public ReadOnly Property Codequiv() As String
        Get
            Return strCodequiv
        End Get
    End Property

    Public ReadOnly Property Prcitem2() As Double
        Get
            Return dblPrcitem2
        End Get
    End Property

    Public ReadOnly Property Prcitem3() As Double
        Get
            Return dblPrcitem3
        End Get
    End Property

    Public ReadOnly Property Prcitem4() As Double
        Get
            Return dblPrcitem4
        End Get
    End Property

    Public ReadOnly Property Percprc1() As Double
        Get
            Return dblPercprc1
        End Get
    End Property

    Public ReadOnly Property Percprc2() As Double
        Get
            Return dblPercprc2
        End Get
    End Property

    Public ReadOnly Property Percprc3() As Double
        Get
            Return dblPercprc3
        End Get
    End Property

    Public ReadOnly Property Clasabcvol() As String
        Get
            Return strClasabcvol
        End Get
    End Property

    Public ReadOnly Property Tpdist() As Integer
        Get
            Return intTpdist
        End Get
    End Property

    Public ReadOnly Property Sttr() As Integer
        Get
            Return intSttr
        End Get
    End Property

    Public ReadOnly Property Dtval() As String
        Get
            Return strDtval
        End Get
    End Property

    Public ReadOnly Property Dtatmat() As String
        Get
            Return strDtatmat
        End Get
    End Property

    Public ReadOnly Property Custoctb() As Double
        Get
            Return dblCustoctb
        End Get
    End Property

    Public ReadOnly Property Temautld() As Integer
        Get
            Return intTemautld
        End Get
    End Property

    Public ReadOnly Property Codreticms() As Integer
        Get
            Return intCodreticms
        End Get
    End Property

    Public ReadOnly Property Nbm() As String
        Get
            Return strNbm
        End Get
    End Property

    Public ReadOnly Property Pistrib() As Integer
        Get
            Return intPistrib
        End Get
    End Property

    Public ReadOnly Property Cofinstrib() As Integer
        Get
            Return intCofinstrib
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

    Public ReadOnly Property Redicmsent() As Double
        Get
            Return dblRedicmsent
        End Get
    End Property

    Public ReadOnly Property Natoper() As Integer
        Get
            Return intNatoper
        End Get
    End Property

    Public ReadOnly Property Incluijuros() As String
        Get
            Return strIncluijuros
        End Get
    End Property

    Public ReadOnly Property Ccusto() As String
        Get
            Return strCcusto
        End Get
    End Property

    Public ReadOnly Property Redcredicms() As Double
        Get
            Return dblRedcredicms
        End Get
    End Property

    Public ReadOnly Property Percprodepe() As Double
        Get
            Return dblPercprodepe
        End Get
    End Property

    Public ReadOnly Property Liberacao() As Integer
        Get
            Return intLiberacao
        End Get
    End Property

    Public ReadOnly Property Flaggrp() As String
        Get
            Return strFlaggrp
        End Get
    End Property

    Public ReadOnly Property Meta() As Integer
        Get
            Return intMeta
        End Get
    End Property

    Public ReadOnly Property Codtabela() As Integer
        Get
            Return intCodtabela
        End Get
    End Property

    Public ReadOnly Property Seqconv() As Integer
        Get
            Return intSeqconv
        End Get
    End Property

    Public ReadOnly Property Prodsoft() As String
        Get
            Return strProdsoft
        End Get
    End Property

    Public ReadOnly Property Naturezaprod() As Integer
        Get
            Return intNaturezaprod
        End Get
    End Property

    Public ReadOnly Property Obrigalote() As Integer
        Get
            Return intObrigalote
        End Get
    End Property

    Public ReadOnly Property Leiinfo() As String
        Get
            Return strLeiinfo
        End Get
    End Property

    Public ReadOnly Property Codticket() As String
        Get
            Return strCodticket
        End Get
    End Property

    Public ReadOnly Property Chavereg() As String
        Get
            Return strChavereg
        End Get
    End Property

    Public ReadOnly Property Cstentradapis() As String
        Get
            Return strCstentradapis
        End Get
    End Property

    Public ReadOnly Property Cstsaidapis() As String
        Get
            Return strCstsaidapis
        End Get
    End Property

    Public ReadOnly Property Aliquotapis() As Double
        Get
            Return dblAliquotapis
        End Get
    End Property

    Public ReadOnly Property Multbasepis() As Double
        Get
            Return dblMultbasepis
        End Get
    End Property

    Public ReadOnly Property Multsubpis() As Double
        Get
            Return dblMultsubpis
        End Get
    End Property

    Public ReadOnly Property Cstentradacofins() As String
        Get
            Return strCstentradacofins
        End Get
    End Property

    Public ReadOnly Property Cstsaidacofins() As String
        Get
            Return strCstsaidacofins
        End Get
    End Property

    Public ReadOnly Property Aliquotacofins() As Double
        Get
            Return dblAliquotacofins
        End Get
    End Property

    Public ReadOnly Property Multbasecofins() As Double
        Get
            Return dblMultbasecofins
        End Get
    End Property

    Public ReadOnly Property Multsubcofins() As Double
        Get
            Return dblMultsubcofins
        End Get
    End Property

    Public ReadOnly Property Marca() As String
        Get
            Return strMarca
        End Get
    End Property

    ''' <summary>
    ''' Returned as stored; the 1000-character cap is enforced only by basProduto's setter.
    ''' </summary>
    Public ReadOnly Property Observacao() As String
        Get
            Return strObservacao
        End Get
    End Property

    Public ReadOnly Property AliquotaPisSaida() As Double
        Get
            Return dblAliquotaPisSaida
        End Get
    End Property

    Public ReadOnly Property AliquotaCofinsSaida() As Double
        Get
            Return dblAliquotaCofinsSaida
        End Get
    End Property

    Public ReadOnly Property StatusCalces() As String
        Get
            Return strStatusCalces
        End Get
    End Property

    Public ReadOnly Property StatusVertis() As String
        Get
            Return strStatusVertis
        End Get
    End Property

    Public ReadOnly Property CSTIPIENTRADA() As String
        Get
            Return strCSTIPIENTRADA
        End Get
    End Property

    Public ReadOnly Property CSTIPISAIDA() As String
        Get
            Return strCSTIPISAIDA
        End Get
    End Property

    ''' <summary>
    ''' Last read-only property; like the others it returns the shared field without change.
    ''' </summary>
    Public ReadOnly Property CEST() As String
        Get
            Return strCEST
        End Get
    End Property

#End Region

End Class
