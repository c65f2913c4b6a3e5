' Holds several views of one product-equivalence record whose fields live in absEquivalencia: a
' full editable record, a screen view, a read-only summary, a grouping variant and a stock
' variant. A view built from another view calls that view's fnToXml and passes the resulting
' XDocument to its own base constructor, so only what the XML carries moves between views. The
' screen view keeps two pieces of UI state next to the stored fields. Check flags gate the
' promotion dates, and a discount flag decides the sign of the stored percentage. Each of its
' constructors sets these flags from the loaded fields after MyBase.New has run.
Imports System.Xml.Linq

Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais.Globais
Imports System.ComponentModel
Imports Configuracao

''' <summary>
''' Full editable record. Each String setter keeps only the leftmost characters up to the column
''' width, so a 22-character Coditem is stored as its first 20. A setter given Nothing throws a
''' NullReferenceException at value.Length, because none of them checks for it.
''' </summary>
Public Class basEquivalencia
    Inherits absEquivalencia
#Region "Construtores"

    Sub New()
        MyBase.new()
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    Sub New(p_objEquivalenciaResumo As basEquivalenciaResumo)
        MyBase.New(p_objEquivalenciaResumo.fnToXml)
    End Sub

    Sub New(p_objEquivalenciaTela As basEquivalenciaTela)
        MyBase.New(p_objEquivalenciaTela.fnToXml)
    End Sub

    ''' <summary>
    ''' Overridable, but the subclasses declare their own Clone with Overloads instead of overriding
    ''' it. A call through a basEquivalencia reference therefore runs this version and returns a
    ''' plain basEquivalencia.
    ''' </summary>
    Public Overridable Function Clone() As basEquivalencia
        Try
            Return New basEquivalencia(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    Public Overridable Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property
    <DisplayName("Código de Equivalencia")>
    Public Overridable Property Codequiv As String
        Get
            Return strCodequiv
        End Get
        Set(value As String)
            ' Keeps the leftmost 20 characters, for example "ABCDEFGHIJKLMNOPQRSTUV" becomes
            ' "ABCDEFGHIJKLMNOPQRST". A value of exactly 20 characters or fewer is stored
            ' unchanged.
            If value.Length > 20 Then
                strCodequiv = value.Substring(0, 20)
            Else
                strCodequiv = value
            End If
        End Set
    End Property

    <DisplayName("Tipo")>
    Public Overridable Property Tipo As Integer
        Get
            Return intTipo
        End Get
        Set(value As Integer)
            intTipo = value
        End Set
    End Property

    <DisplayName("Código do item")>
    Public Overridable Property Coditem As String
        Get
            Return strCoditem
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property

    <DisplayName("Unidade do item")>
    Public Overridable Property Unditem As String
        Get
            Return strUnditem
        End Get
        Set(value As String)
            ' Width is 2, so "KGS" is stored as "KG" and "UN" passes through as is.
            If value.Length > 2 Then
                strUnditem = value.Substring(0, 2)
            Else
                strUnditem = value
            End If
        End Set
    End Property

    <DisplayName("Quantidade da Unidade")>
    Public Overridable Property Qtdund As Double
        Get
            Return dblQtdund
        End Get
        Set(value As Double)
            dblQtdund = value
        End Set
    End Property

    <DisplayName("Valor da Equivalencia")>
    Public Overridable Property Valor As Double
        Get
            Return dblValor
        End Get
        Set(value As Double)
            dblValor = value
        End Set
    End Property

    <DisplayName("Percentual do valor")>
    Public Overridable Property Pervalor As Double
        Get
            Return dblPervalor
        End Get
        Set(value As Double)
            dblPervalor = value
        End Set
    End Property

    <DisplayName("Nivel")>
    Public Overridable Property Nivel As Integer
        Get
            Return intNivel
        End Get
        Set(value As Integer)
            intNivel = value
        End Set
    End Property

    <DisplayName("Data incial da Promoção")>
    Public Overridable Property Dtiprom As String
        Get
            Return strDtiprom
        End Get
        Set(value As String)
            ' Only the length is enforced here, with nothing checked about date format.
            ' basEquivalenciaTela overrides this property to convert the value through
            ' fnConverterData.
            If value.Length > 8 Then
                strDtiprom = value.Substring(0, 8)
            Else
                strDtiprom = value
            End If
        End Set
    End Property

    <DisplayName("Data final da Promoção")>
    Public Overridable Property Dtfprom As String
        Get
            Return strDtfprom
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtfprom = value.Substring(0, 8)
            Else
                strDtfprom = value
            End If
        End Set
    End Property

    <DisplayName("Preço Promocional")>
    Public Overridable Property Prcprom As Double
        Get
            Return dblPrcprom
        End Get
        Set(value As Double)
            dblPrcprom = value
        End Set
    End Property

    <DisplayName("Tipo de distribuição")>
    Public Overridable Property Sttr As Integer
        Get
            Return intSttr
        End Get
        Set(value As Integer)
            intSttr = value
        End Set
    End Property

    <DisplayName("Descrição do produto")>
    Public Overridable Property Dscitem As String
        Get
            ' Trims on read only, while the setter stores leading and trailing spaces and counts
            ' them toward the 700-character cap. "  Caneta  " is stored with its spaces but read
            ' as "Caneta".
            Return strDscitem.Trim
        End Get
        Set(value As String)
            If value.Length > 700 Then
                strDscitem = value.Substring(0, 700)
            Else
                strDscitem = value
            End If
        End Set
    End Property

    <DisplayName("Grupo 1")>
    Public Overridable Property Grpitem As String
        Get
            Return strGrpitem
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strGrpitem = value.Substring(0, 12)
            Else
                strGrpitem = value
            End If
        End Set
    End Property

    <DisplayName("Grupo 2")>
    Public Overridable Property Grpitem2 As String
        Get
            Return strGrpitem2
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strGrpitem2 = value.Substring(0, 12)
            Else
                strGrpitem2 = value
            End If
        End Set
    End Property

    <DisplayName("Grupo 3")>
    Public Overridable Property Grpitem3 As String
        Get
            Return strGrpitem3
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strGrpitem3 = value.Substring(0, 12)
            Else
                strGrpitem3 = value
            End If
        End Set
    End Property

    <DisplayName("Grupo 4")>
    Public Overridable Property Grpitem4 As String
        Get
            Return strGrpitem4
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strGrpitem4 = value.Substring(0, 12)
            Else
                strGrpitem4 = value
            End If

        End Set
    End Property

    <DisplayName("Código do fornecedor")>
    Public Overridable Property Ultcforn As Integer
        Get
            Return intUltcforn
        End Get
        Set(value As Integer)
            intUltcforn = value
        End Set
    End Property

    <DisplayName("Nome do fornecedor")>
    Public Overridable Property Razfornec As String
        Get
            Return strRazfornec
        End Get
        Set(value As String)
            If value.Length > 60 Then
                strRazfornec = value.Substring(0, 60)
            Else
                strRazfornec = value
            End If
        End Set
    End Property
    <DisplayName("Código de refencia")>
    Public Overridable Property Codref As String
        Get
            Return strCodref
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCodref = value.Substring(0, 20)
            Else
                strCodref = value
            End If

        End Set
    End Property
    <DisplayName("Disponibilidade do produto")>
    Public Overridable Property Dispon As String
        Get
            Return strDispon
        End Get
        Set(value As String)
            ' One-character column. basEquivalenciaTela.Disponibilidade writes strDispon directly
            ' and skips this cap.
            If value.Length > 1 Then
                strDispon = value.Substring(0, 1)
            Else
                strDispon = value
            End If

        End Set
    End Property

    <DisplayName("Valor da liquota de IPI")>
    Public Overridable Property Ipi As Double
        Get
            Return dblIpi
        End Get
        Set(value As Double)
            dblIpi = value
        End Set
    End Property

    <DisplayName("Classif. Fiscal do produto")>
    Public Overridable Property Clasfiscal As String
        Get
            Return strClasfiscal
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strClasfiscal = value.Substring(0, 12)
            Else
                strClasfiscal = value
            End If
        End Set
    End Property

    <DisplayName("Situação tributaria")>
    Public Overridable Property Sittrib As String
        Get
            Return strSittrib
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strSittrib = value.Substring(0, 1)
            Else
                strSittrib = value
            End If
        End Set
    End Property

    <DisplayName("Código do ICMS do produto")>
    Public Overridable Property Percisen As Double
        Get
            Return dblPercisen
        End Get
        Set(value As Double)
            dblPercisen = value
        End Set
    End Property

    <DisplayName("Código de ICMS de substituição")>
    Public Overridable Property Codicmss As Integer
        Get
            Return intCodicmss
        End Get
        Set(value As Integer)
            intCodicmss = value
        End Set
    End Property

    <DisplayName("Percentual de comissão")>
    Public Overridable Property Percomis As Double
        Get
            Return dblPercomis
        End Get
        Set(value As Double)
            dblPercomis = value
        End Set
    End Property

    <DisplayName("Percentual maximo de desconto")>
    Public Overridable Property Perdesc As Double
        Get
            Return dblPerdesc
        End Get
        Set(value As Double)
            dblPerdesc = value
        End Set
    End Property

    Public Overridable Property Foto As String
        Get
            Return strFoto
        End Get
        Set(value As String)
            If value.Length > 25 Then
                strFoto = value.Substring(0, 25)
            Else
                strFoto = value
            End If
        End Set
    End Property
    Public Overridable Property Mensagem As String
        Get
            Return strMensagem
        End Get
        Set(value As String)
            If value.Length > 64 Then
                strMensagem = value.Substring(0, 64)
            Else
                strMensagem = value
            End If
        End Set
    End Property

    <DisplayName("Autorização linha Dagua")>
    Public Overridable Property Temautld As Integer
        Get
            Return intTemautld
        End Get
        Set(value As Integer)
            intTemautld = value
        End Set
    End Property

    <DisplayName("Peso liquido")>
    Public Overridable Property Pesoliquido As Double
        Get
            Return dblPesoliquido
        End Get
        Set(value As Double)
            dblPesoliquido = value
        End Set
    End Property

    <DisplayName("Peso bruto")>
    Public Overridable Property Pesobruto As Double
        Get
            Return dblPesobruto
        End Get
        Set(value As Double)
            dblPesobruto = value
        End Set
    End Property

    <DisplayName("Código de rentenção de ICMS")>
    Public Overridable Property Codreticms As Integer
        Get
            Return intCodreticms
        End Get
        Set(value As Integer)
            intCodreticms = value
        End Set
    End Property

    <DisplayName("Unidade Peso")>
    Public Overridable Property Undpeso As String
        Get
            Return strUndpeso
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strUndpeso = value.Substring(0, 2)
            Else
                strUndpeso = value
            End If
        End Set
    End Property

    <DisplayName("Gerencial do papel")>
    Public Overridable Property Fatorconvger As Double
        Get
            Return dblFatorconvger
        End Get
        Set(value As Double)
            dblFatorconvger = value
        End Set
    End Property

    <DisplayName("Peso gerencial")>
    Public Overridable Property Undger As String
        Get
            Return strUndger
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strUndger = value.Substring(0, 2)
            Else
                strUndger = value
            End If
        End Set
    End Property

    <DisplayName("Padão da equivalencia")>
    Public Overridable Property Unidcompra As String
        Get
            Return strUnidcompra
        End Get
        Set(value As String)
            ' One-character flag. basEquivalenciaTela reads "S" in either case as True and writes
            ' back only "S" or "N".
            If value.Length > 1 Then
                strUnidcompra = value.Substring(0, 1)
            Else
                strUnidcompra = value
            End If
        End Set
    End Property

    <DisplayName("Valor do produto com credito")>
    Public Overridable Property Valreduzido As Double
        Get
            Return dblValreduzido
        End Get
        Set(value As Double)
            dblValreduzido = value
        End Set
    End Property

    <DisplayName("Chave de registro")>
    Public Overridable Property Chavereg As String
        Get
            Return strChavereg
        End Get
        Set(value As String)
            If value.Length > 50 Then
                strChavereg = value.Substring(0, 50)
            Else
                strChavereg = value
            End If
        End Set
    End Property

    <DisplayName("Quantidade de material")>
    Public Overridable Property Qtdmat As Double
        Get
            Return dblQtdmat
        End Get
        Set(value As Double)
            dblQtdmat = value
        End Set
    End Property

    <DisplayName("ValAumentado")>
    Public Overridable Property ValAumentado As Double
        Get
            Return dblValAumentado
        End Get
        Set(value As Double)
            dblValAumentado = value
        End Set
    End Property

    <DisplayName("ItemProducao")>
    Public Overridable Property ItemProducao As Integer
        Get
            Return intItemProducao
        End Get
        Set(value As Integer)
            intItemProducao = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other properties of this class, this one and ValAtacado are not Overridable and
    ''' carry no DisplayName.
    ''' </summary>
    Public Property QtdAtacado As Integer
        Get
            Return intQtdAtacado
        End Get
        Set(value As Integer)
            intQtdAtacado = value
        End Set
    End Property

    Public Property ValAtacado As Double
        Get
            Return dblValAtacado
        End Get
        Set(value As Double)
            dblValAtacado = value
        End Set
    End Property


End Class

''' <summary>
''' Screen-binding view. It pads codes, trims the description and gates the promotion dates behind
''' check flags. It also encodes discount versus markup as the sign of dblPervalor while always
''' showing a positive percentage.
''' </summary>
Public Class basEquivalenciaTela
    Inherits basEquivalencia
#Region "Construtores"

#Region "Construtores"

    ''' <summary>
    ''' The flags are set after MyBase.new so they reflect loaded values. In VB a Nothing string
    ''' compares equal to "", so an unset date also leaves its check flag False.
    ''' </summary>
    Sub New()
        MyBase.new()
        Me.blnChkDataInicioPromo = (Me.strDtiprom <> "")
        Me.blnChkDataFimPromo = (Me.strDtfprom <> "")
        Try
            ' Only a strictly positive percentage starts as a markup. For example, 5 gives
            ' Desconto False, while -5 and 0 both give Desconto True, so a zero percentage always
            ' reloads as a discount.
            If Me.dblPervalor > 0 Then
                Me.blnDesconto = False
            Else
                Me.blnDesconto = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        Me.blnChkDataInicioPromo = (Me.strDtiprom <> "")
        Me.blnChkDataFimPromo = (Me.strDtfprom <> "")
        Try
            If Me.dblPervalor > 0 Then
                Me.blnDesconto = False
            Else
                Me.blnDesconto = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Serializing the full record and rebuilding from XML means the flags come from the stored
    ''' date strings and percentage, not from any flags the source object may hold.
    ''' </summary>
    Sub New(p_objEquivalencia As basEquivalencia)
        MyBase.new(p_objEquivalencia.fnToXml)
        Me.blnChkDataInicioPromo = (Me.strDtiprom <> "")
        Me.blnChkDataFimPromo = (Me.strDtfprom <> "")

        Try
            If Me.dblPervalor > 0 Then
                Me.blnDesconto = False
            Else
                Me.blnDesconto = True
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Sub New(p_objEquivalenciaResumo As basEquivalenciaResumo)
        MyBase.new(p_objEquivalenciaResumo.fnToXml)
        Me.blnChkDataInicioPromo = (Me.strDtiprom <> "")
        Me.blnChkDataFimPromo = (Me.strDtfprom <> "")

        Try
            If Me.dblPervalor > 0 Then
                Me.blnDesconto = False
            Else
                Me.blnDesconto = True
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Overloads with the same parameter list hides the base Clone only for calls made through a
    ''' basEquivalenciaTela reference. Through a base-typed reference the copy is a basEquivalencia
    ''' without the screen flags.
    ''' </summary>
    Public Overloads Function Clone() As basEquivalenciaTela

        Try
            ' The copy is rebuilt from fnToXml, so only state carried in that XML survives.
            ' Desconto is re-derived from the percentage sign, and the check flags from the dates.
            Return New basEquivalenciaTela(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#End Region

    <DisplayName("Código de Equivalencia")>
    Public Overrides Property Codequiv As String
        Get
            ' Codes are trimmed and left-padded with zeros to Config.IN_TamanhoCodigo, so "123" with a
            ' length of 6 becomes "000123". PadLeft never shortens, and the base setter then cuts
            ' anything past 20 characters from the right.
            Return MyBase.Codequiv.Trim.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
        End Get
        Set(value As String)
            ' Normalizing on write as well as read means the field itself holds the padded form.
            ' Code that reads strCodequiv directly, such as the summary's Equivalencia, sees
            ' "000042" rather than "42".
            MyBase.Codequiv = value.Trim.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
        End Set
    End Property

    Public Overrides Property Dscitem As String
        Get
            Return MyBase.Dscitem.Trim
        End Get
        Set(value As String)
            ' Trimming before the base setter means surrounding spaces never reach the field or
            ' count toward the 700-character cap, unlike the base class.
            MyBase.Dscitem = value.Trim
        End Set
    End Property

    ''' <summary>
    ''' Every constructor sets the check flags from the loaded dates, so a record with promotion
    ''' dates starts with them checked. The date getters return those stored dates.
    ''' </summary>
    Private blnChkDataInicioPromo As Boolean
    ''' <summary>
    ''' Unchecking clears the stored start date. Checking fills it with the current date through
    ''' fnConverterData only when it is empty, so a date already there is kept when a user rechecks
    ''' the box.
    ''' </summary>
    Public Property CheckInicioPromocao() As Boolean
        Get
            Return blnChkDataInicioPromo
        End Get
        Set(value As Boolean)
            blnChkDataInicioPromo = value
            If Not Me.blnChkDataInicioPromo Then
                strDtiprom = ""
            Else
                If strDtiprom = "" Then
                    strDtiprom = fnConverterData(Now)
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' A stored value that fnFormatarData cannot handle shows as "" instead of raising from the
    ''' getter, so bound controls still load.
    ''' </summary>
    Public Overrides Property Dtiprom As String
        Get
            Try
                If Me.strDtiprom <> "" Then
                    Return fnFormatarData(Me.strDtiprom)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""

            End Try

        End Get
        Set(value As String)

            ' Order matters: CheckInicioPromocao must be True before this setter runs, or the
            ' incoming value is thrown away and the date cleared. With the flag on, CDate uses the
            ' current culture and throws InvalidCastException for text that is not a date,
            ' including "". That exception is not caught here.
            If Me.blnChkDataInicioPromo Then
                strDtiprom = fnConverterData(CDate(value))
            Else
                strDtiprom = ""
            End If

        End Set
    End Property

    Private blnChkDataFimPromo As Boolean
    ''' <summary>
    ''' Works like CheckInicioPromocao for the end date: False clears strDtfprom, and True fills it
    ''' with the current date only when it is empty.
    ''' </summary>
    Public Property CheckFimPromocao() As Boolean
        Get
            Return blnChkDataFimPromo
        End Get
        Set(value As Boolean)
            blnChkDataFimPromo = value
            If Not Me.blnChkDataFimPromo Then
                strDtfprom = ""
            Else
                If strDtfprom = "" Then
                    strDtfprom = fnConverterData(Now)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same error-swallowing read as Dtiprom: an empty or unformattable end date comes back as "".
    ''' </summary>
    Public Overrides Property Dtfprom As String
        Get
            Try
                If Me.strDtfprom <> "" Then
                    Return fnFormatarData(Me.strDtfprom)
                Else
                    Return ""
                End If
            Catch ex As Exception
                Return ""
            End Try

        End Get
        Set(value As String)
            ' Same rule as the start date: the value is used only while CheckFimPromocao is True,
            ' and a non-date string raises from CDate.
            If Me.blnChkDataFimPromo Then
                strDtfprom = fnConverterData(CDate(value))
            Else
                strDtfprom = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' The sign of dblPervalor carries the same fact as this flag: negative means discount,
    ''' positive means markup. Desconto, Acrescimo and the Pervalor setter each update both
    ''' together.
    ''' </summary>
    Private blnDesconto As Boolean
    Public Property Desconto() As Boolean
        Get
            Return Me.blnDesconto

        End Get
        Set(value As Boolean)
            blnDesconto = value
            ' The sign is flipped only when it disagrees with the flag. Stored 10 with Desconto
            ' set True becomes -10, setting it False again gives 10, and 0 stays 0 either way.
            If blnDesconto Then
                If Me.dblPervalor > 0 Then
                    Me.dblPervalor = Me.dblPervalor * -1
                End If

            Else
                If Me.dblPervalor < 0 Then
                    Me.dblPervalor = Me.dblPervalor * -1
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Acrescimo is the opposite of Desconto over the same flag and field. Setting it to True does
    ''' what setting Desconto to False does, so two radio buttons bound to both stay consistent.
    ''' </summary>
    Public Property Acrescimo() As Boolean
        Get
            Return Not blnDesconto
        End Get
        Set(value As Boolean)
            blnDesconto = Not value
            If Me.blnDesconto Then
                If Me.dblPervalor > 0 Then
                    Me.dblPervalor = Me.dblPervalor * -1
                End If

            Else
                If Me.dblPervalor < 0 Then
                    Me.dblPervalor = Me.dblPervalor * -1
                End If

            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads always show the magnitude, and writes apply the sign from blnDesconto. With Desconto
    ''' True, typing 15 stores -15 and shows 15. A negative entry is also multiplied by -1, so -15
    ''' typed with Desconto True stores +15.
    ''' </summary>
    Public Overrides Property Pervalor As Double
        Get
            Return Math.Abs(Me.dblPervalor)
        End Get

        Set(value As Double)
            If blnDesconto Then
                Me.dblPervalor = (value) * -1
            Else
                Me.dblPervalor = value
            End If
        End Set
    End Property

    Public Property UnidadeCompraPadrao As Boolean
        Get
            ' True only when the trimmed, upper-cased value is "S", so "s" and " S" count. "N", ""
            ' and any other text read as False.
            Return CBool(IIf(MyBase.Unidcompra.Trim.ToUpper = "S", True, False))
        End Get
        Set(value As Boolean)
            If value Then
                MyBase.Unidcompra = "S"
            Else
                MyBase.Unidcompra = "N"
            End If
        End Set
    End Property

    Public Property Disponibilidade() As Integer
        Get
            ' The one-character text goes through fnToDbl and CInt. CInt rounds halves to even, so
            ' 2.5 would become 2.
            Return CInt(fnToDbl(strDispon))
        End Get
        Set(value As Integer)
            ' Writes the field directly and skips the base one-character cap, so 12 is stored as
            ' "12".
            strDispon = CStr(value)
        End Set
    End Property
End Class
''' <summary>
''' Read-only grid projection. Every property reads the protected fields directly rather than the
''' overridable properties, so no screen-view normalization applies here. It is built from other
''' views through their fnToXml.
''' </summary>
Public Class basEquivalenciaResumo
    Inherits absEquivalencia
#Region "Construtores"

    Sub New()
        MyBase.new()
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.new(p_xmlEntrada)
    End Sub
    Sub New(p_objEquivalencia As basEquivalencia)
        MyBase.New(p_objEquivalencia.fnToXml)
    End Sub

    Sub New(p_objEquivalenciaTela As basEquivalenciaTela)
        MyBase.New(p_objEquivalenciaTela.fnToXml)
    End Sub

    Public Overloads Function Clone() As basEquivalenciaResumo
        Try
            Return New basEquivalenciaResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    <DisplayName("Equivalencia")>
    Public ReadOnly Property Equivalencia As String
        Get
            ' Pads with zeros to Config.IN_TamanhoCodigo but, unlike the screen view, does not trim
            ' first, so trailing spaces count towards the length.
            Return Me.strCodequiv.PadLeft(CInt(Config.IN_TamanhoCodigo), "0"c)
        End Get

    End Property
    <DisplayName("Tipo")>
    Public ReadOnly Property Tipo As Integer
        Get
            Return Me.intTipo

        End Get

    End Property

    <DisplayName("Unidade do item")>
    Public ReadOnly Property Unidade As String
        Get
            Return Me.strUnditem
        End Get
    End Property

    <DisplayName("Quantidade")>
    Public ReadOnly Property Quantidade As Double
        Get
            Return Me.dblQtdund
        End Get
    End Property

    <DisplayName("Valor")>
    Public ReadOnly Property Valor As String
        Get
            ' Returns display text from fnFormataValor, not a number, so a grid sorts this column
            ' as text.
            Return fnFormataValor(Me.dblValor)
        End Get
    End Property

    <DisplayName("Percentual")>
    Public ReadOnly Property Percentual As String
        Get
            ' Uses the signed field, so a screen-view discount of 15 (stored -15) appears here
            ' formatted as negative with "%" appended.
            Return fnFormataValor(Me.dblPervalor) & "%"
        End Get
    End Property

    <DisplayName("Descrição")>
    Public ReadOnly Property Descricao As String
        Get
            Return Me.strDscitem.Trim

        End Get
    End Property

End Class

''' <summary>
''' Grouping variant. QtdAgrup is a field of this class that no constructor sets, so it is Nothing
''' until assigned, even in the copy made from another basEquivalenciaAgrup.
''' </summary>
Public Class basEquivalenciaAgrup
    Inherits absEquivalencia

#Region "Construtores"

    Sub New()
        MyBase.new()
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Sub New(p_objEquivalencia As basEquivalenciaAgrup)
        MyBase.New(p_objEquivalencia.fnToXml)
    End Sub

#End Region
    Private strQtdAgrup As String

    Public Property QtdAgrup As String
        Get
            Return strQtdAgrup
        End Get
        Set(value As String)
            strQtdAgrup = value
        End Set
    End Property
End Class

''' <summary>
''' Stock view: the screen view plus stock quantities and price figures held only in private fields
''' here. Only the parameterless constructor assigns them, and numeric fields already default to 0
''' in the other constructors.
''' </summary>
Public Class basEquivalenciaEstoque
    Inherits basEquivalenciaTela
    Sub New()
        MyBase.New()
        intQtsProdutoEstoque = 0
        IntQtdEstoqueDisponivel = 0
        intcodItem = 0
        intPRCPROM = 0
        intCODREF = 0
        intQtdItemBloquiado = 0
        dblPrcItem4 = 0
        dblPrcItem = 0
        dblCustMed = 0
        dblUltCValor = 0
        intQtdItAtu = 0
    End Sub
    Sub New(p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub
    ''' <summary>
    ''' Goes through the screen-view XML constructor, so the promotion check flags and Desconto are
    ''' derived again from the source's stored fields.
    ''' </summary>
    Sub New(p_objEquivalencia As basEquivalencia)
        MyBase.New(p_objEquivalencia.fnToXml)
    End Sub

    Sub New(p_objEquivalenciaTela As basEquivalenciaTela)
        MyBase.New(p_objEquivalenciaTela.fnToXml)
    End Sub

#Region "Propriedades não persistiveis"
    Private intQtsProdutoEstoque As Integer
    Private intQtdItemBloquiado As Integer
    Private dblPRECOCUSTO As Double
    Private dblCUSTOMEDIO As Double
    Private dblULTIMOPRECO As Double
    Private IntQtdEstoqueDisponivel As Integer
    Private intcodItem As Integer
    Private intPRCPROM As Double
    Private intCODREF As Integer
    Private dblPrcItem4 As Double
    Private dblPrcItem As Double
    Private dblCustMed As Double
    Private dblUltCValor As Double
    Private intQtdItAtu As Integer
#End Region

#Region "Properties Extendidas"
    Public Property lUltCValor() As Double
        Get
            Return dblUltCValor
        End Get
        Set(value As Double)
            dblUltCValor = value
        End Set
    End Property

    ''' <summary>
    ''' CustMed and CUSTOMEDIO use separate fields, and the same holds for PrcItem versus PRECOCUSTO
    ''' and lUltCValor versus ULTIMOPRECO. Writing one never changes its look-alike.
    ''' </summary>
    Public Property CustMed() As Double
        Get
            Return dblCustMed
        End Get
        Set(value As Double)
            dblCustMed = value
        End Set
    End Property

    Public Property PrcItem() As Double
        Get
            Return dblPrcItem
        End Get
        Set(value As Double)
            dblPrcItem = value
        End Set
    End Property

    Public Property PrcItem4() As Double
        Get
            Return dblPrcItem4
        End Get
        Set(value As Double)
            dblPrcItem4 = value
        End Set
    End Property

    Public Property PRECOCUSTO() As Double
        Get
            Return dblPRECOCUSTO
        End Get
        Set(value As Double)
            dblPRECOCUSTO = value
        End Set
    End Property

    Public Property CUSTOMEDIO() As Double
        Get
            Return dblCUSTOMEDIO
        End Get
        Set(value As Double)
            dblCUSTOMEDIO = value
        End Set
    End Property

    Public Property ULTIMOPRECO() As Double
        Get
            Return dblULTIMOPRECO
        End Get
        Set(value As Double)
            dblULTIMOPRECO = value
        End Set
    End Property

    Public Property QtdItemBloquiado() As Integer
        Get
            Return intQtdItemBloquiado
        End Get
        Set(value As Integer)
            intQtdItemBloquiado = value
        End Set
    End Property

    Public Property QuantidadeEstoque() As Integer
        Get
            Return intQtsProdutoEstoque
        End Get
        Set(value As Integer)
            intQtsProdutoEstoque = value
        End Set
    End Property

    Public Property QtdEstoqueDisponivel() As Integer
        Get
            Return IntQtdEstoqueDisponivel
        End Get
        Set(value As Integer)
            IntQtdEstoqueDisponivel = value
        End Set
    End Property

    Public Property CodigoItem() As Integer
        Get
            Return intcodItem
        End Get
        Set(value As Integer)
            intcodItem = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the inherited dblPrcprom, so this property and Prcprom are two names for
    ''' the same stored value.
    ''' </summary>
    Public Property PrecoPromocional() As Double
        Get
            Return dblPrcprom
        End Get
        Set(value As Double)
            dblPrcprom = value
        End Set
    End Property

    ''' <summary>
    ''' This Integer is held apart from the inherited String Codref, and setting either leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property CodigoReferencia() As Integer
        Get
            Return intCODREF
        End Get
        Set(value As Integer)
            intCODREF = value
        End Set
    End Property

    ''' <summary>
    ''' Plain holder like the other stock fields, set only by callers and zeroed by the
    ''' parameterless constructor.
    ''' </summary>
    Public Property QtdItAtu() As Integer
        Get
            Return intQtdItAtu
        End Get
        Set(value As Integer)
            intQtdItAtu = value
        End Set
    End Property


#End Region


End Class
