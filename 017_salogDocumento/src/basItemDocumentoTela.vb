' Provides two item wrappers over absItemDocumento that share the same backing fields but show
' them in different ways. basItemDocumentoTela exposes most fields as read/write properties:
' string setters cut input to a fixed width, and numeric values are read and written as formatted
' strings. basItemNotaResumo exposes a read-only, display-ready subset of the same fields under
' descriptive names. Both classes convert from the other item types by passing that object's
' fnToXml output to the base XML constructor, so any conversion between types goes through
' serialization of the shared base state. The formatting helpers come from the imported Globais
' module.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Editable view of an item. Every string property here reads and writes a base-class field
''' directly, so a change made through this class shows up in fnToXml and in any object later built
''' from that XML.
''' </summary>
Public Class basItemDocumentoTela
    Inherits absItemDocumento

#Region " Construtor "

    ''' <summary>
    ''' Passes no arguments to the base, so the item starts with whatever defaults absItemDocumento
    ''' sets.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads all field values from the given XML through the base constructor. The other
    ''' constructors below reach this same path by serializing their source first.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Copies a basItemDocumento by serializing it with fnToXml and parsing the result. The new
    ''' object shares no field references with the source, apart from anything the XML round trip
    ''' hands back as the same object.
    ''' </summary>
    Public Sub New(p_objItemDocumento As basItemDocumento)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Sub New(p_objItemDocumentoResumo As basItemDocumentoResumo)
        MyBase.New(p_objItemDocumentoResumo.fnToXml)
    End Sub

    Public Sub New(p_objItemDocumentoAux As basItemDocumentoAux)
        MyBase.New(p_objItemDocumentoAux.fnToXml)
    End Sub

    Public Sub New(p_objItemDocumento As basItemNotaResumo)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub
#End Region

#Region " Clone "

    Public Function Clone() As basItemDocumentoTela
        Try
            ' Cloning is done as an XML round trip, so the copy holds only what fnToXml writes and
            ' the base constructor reads back.
            Return New basItemDocumentoTela(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region " Propriedades Extendidas "

#Region " Selecao de CST "

    ''' <summary>
    ''' Maps the two-character ICMS situation code onto an index from 0 to 10, in the order listed
    ''' in the CSTICMS summary. For example, a stored "41" gives 5 and "90" gives 10.
    ''' </summary>
    Private Function fnSelecionaCST() As Integer
        Try
            ' The stored code is trimmed before matching, so " 10" and "10 " both give 1. If
            ' strCodsittrib is Nothing, Trim raises a NullReferenceException, and the Catch block
            ' rethrows it.
            Select Case strCodsittrib.Trim
                ' The single-character "0" is accepted as well as "00". Reading and then writing
                ' CSTICMS therefore turns "0" into "00".
                Case "00", "0" : Return 0
                Case "10" : Return 1
                Case "20" : Return 2
                Case "30" : Return 3
                Case "40" : Return 4
                Case "41" : Return 5
                Case "50" : Return 6
                Case "51" : Return 7
                Case "60" : Return 8
                Case "70" : Return 9
                Case "90" : Return 10
            End Select
        Catch ex As Exception
            Throw
        End Try

        ' Any code that is not in the table, including an empty string, ends up here and gives -1.
        Return -1
    End Function

    ''' <summary>
    ''' Inverse of fnSelecionaCST: writes the code for an index through the Codsittrib setter, so
    ''' its two-character limit still applies. An index outside 0–10 matches no case and leaves the
    ''' current code unchanged.
    ''' </summary>
    Private Sub sbSelecionaCST(p_intIndex As Integer)
        Try
            Select Case p_intIndex
                Case 0 : Codsittrib = "00"
                Case 1 : Codsittrib = "10"
                Case 2 : Codsittrib = "20"
                Case 3 : Codsittrib = "30"
                Case 4 : Codsittrib = "40"
                Case 5 : Codsittrib = "41"
                Case 6 : Codsittrib = "50"
                Case 7 : Codsittrib = "51"
                Case 8 : Codsittrib = "60"
                Case 9 : Codsittrib = "70"
                Case 10 : Codsittrib = "90"
            End Select
        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

    Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(value As Integer)
            intEmpresa = value
        End Set
    End Property

    Public Property Seq() As Integer
        Get
            Return intSeq
        End Get
        Set(value As Integer)
            intSeq = value
        End Set
    End Property

    ''' <summary>
    ''' Like most string setters below, this one truncates rather than rejects overlong input. It
    ''' reads value.Length first, so value must not be Nothing.
    ''' </summary>
    Public Property Numnf() As String
        Get
            Return strNumnf
        End Get
        Set(value As String)
            ' The number keeps at most 12 characters and is not trimmed, so padding is kept. For
            ' example, a 15-character input keeps its first 12 characters exactly as given.
            If value.Length > 12 Then
                strNumnf = value.Substring(0, 12)
            Else
                strNumnf = value
            End If
        End Set
    End Property

    Public Property Serienf() As String
        Get
            Return strSerienf
        End Get
        Set(value As String)
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    Public Property Item() As Integer
        Get
            Return intItem
        End Get
        Set(value As Integer)
            intItem = value
        End Set
    End Property

    ''' <summary>
    ''' Truncates to 20 characters and then trims. For example, a 25-character value whose 20th
    ''' character is a space is stored with 19 characters.
    ''' </summary>
    Public Property Codmat() As String
        Get
            Return strCodmat
        End Get
        Set(value As String)
            ' The length check runs on the untrimmed input, so "  ABC" (5 characters) skips the
            ' Substring and is stored as "ABC".
            If value.Length > 20 Then
                strCodmat = value.Substring(0, 20).Trim
            Else
                strCodmat = value.Trim
            End If
        End Set
    End Property

    Public Property Codmat2() As String
        Get
            Return strCodmat2
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCodmat2 = value.Substring(0, 20).Trim
            Else
                strCodmat2 = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' The description allows up to 700 characters and is trimmed, like Codmat.
    ''' </summary>
    Public Property Dscmat() As String
        Get
            Return strDscmat
        End Get
        Set(value As String)
            If value.Length > 700 Then
                strDscmat = value.Substring(0, 700).Trim
            Else
                strDscmat = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' The unit keeps only its first 2 characters and is not trimmed, so " KG" is stored as " K".
    ''' </summary>
    Public Property Undmat() As String
        Get
            Return strUndmat
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strUndmat = value.Substring(0, 2)
            Else
                strUndmat = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same truncate-then-trim rule as Codmat, with a 12-character limit. basItemNotaResumo exposes
    ''' this field as NCM.
    ''' </summary>
    Public Property Clfisipi() As String
        Get
            Return strClfisipi
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strClfisipi = value.Substring(0, 12).Trim
            Else
                strClfisipi = value.Trim
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sittrib, Flcmes, Status and Prodconsig all keep only the first character of their input. An
    ''' empty string is stored as empty.
    ''' </summary>
    Public Property Sittrib() As String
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

    Public Property Flcmes() As String
        Get
            Return strFlcmes
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strFlcmes = value.Substring(0, 1)
            Else
                strFlcmes = value
            End If
        End Set
    End Property

    Public Property Seqmat() As Integer
        Get
            Return intSeqmat
        End Get
        Set(value As Integer)
            intSeqmat = value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strStatus = value.Substring(0, 1)
            Else
                strStatus = value
            End If
        End Set
    End Property

    Public Property Tpmov() As Integer
        Get
            Return intTpmov
        End Get
        Set(value As Integer)
            intTpmov = value
        End Set
    End Property

    Public Property Grpmat() As String
        Get
            Return strGrpmat
        End Get
        Set(value As String)
            If value.Length > 12 Then
                strGrpmat = value.Substring(0, 12)
            Else
                strGrpmat = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Dtatdoc and Dtemdoc keep at most 8 characters, and Hratdoc keeps at most 6. No format check
    ''' is made, so any text of that length is accepted.
    ''' </summary>
    Public Property Dtatdoc() As String
        Get
            Return strDtatdoc
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtatdoc = value.Substring(0, 8)
            Else
                strDtatdoc = value
            End If
        End Set
    End Property

    Public Property Hratdoc() As String
        Get
            Return strHratdoc
        End Get
        Set(value As String)
            If value.Length > 6 Then
                strHratdoc = value.Substring(0, 6)
            Else
                strHratdoc = value
            End If
        End Set
    End Property

    Public Property Dtemdoc() As String
        Get
            Return strDtemdoc
        End Get
        Set(value As String)
            If value.Length > 8 Then
                strDtemdoc = value.Substring(0, 8)
            Else
                strDtemdoc = value
            End If
        End Set
    End Property

    Public Property Statu() As Integer
        Get
            Return intStatu
        End Get
        Set(value As Integer)
            intStatu = value
        End Set
    End Property

    Public Property Stimp() As Integer
        Get
            Return intStimp
        End Get
        Set(value As Integer)
            intStimp = value
        End Set
    End Property

    Public Property Stformimp() As Integer
        Get
            Return intStformimp
        End Get
        Set(value As Integer)
            intStformimp = value
        End Set
    End Property

    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(value As Integer)
            intSttr = value
        End Set
    End Property

    Public Property Prodconsig() As String
        Get
            Return strProdconsig
        End Get
        Set(value As String)
            If value.Length > 1 Then
                strProdconsig = value.Substring(0, 1)
            Else
                strProdconsig = value
            End If
        End Set
    End Property

    Public Property Natoper() As Integer
        Get
            Return intNatoper
        End Get
        Set(value As Integer)
            intNatoper = value
        End Set
    End Property

    ''' <summary>
    ''' The situation code keeps its first two characters. This is the field that fnSelecionaCST
    ''' reads and sbSelecionaCST writes, so a value longer than two characters is cut before CSTICMS
    ''' ever sees it.
    ''' </summary>
    Public Property Codsittrib() As String
        Get
            Return strCodsittrib
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strCodsittrib = value.Substring(0, 2)
            Else
                strCodsittrib = value
            End If
        End Set
    End Property

    Public Property Ccusto() As String
        Get
            Return strCcusto
        End Get
        Set(value As String)
            If value.Length > 20 Then
                strCcusto = value.Substring(0, 20)
            Else
                strCcusto = value
            End If
        End Set
    End Property

    Public Property Tipoconv() As Integer
        Get
            Return intTipoconv
        End Get
        Set(value As Integer)
            intTipoconv = value
        End Set
    End Property

    Public Property Bloqueio() As Integer
        Get
            Return intBloqueio
        End Get
        Set(value As Integer)
            intBloqueio = value
        End Set
    End Property

    Public Property Precovenda() As Integer
        Get
            Return intPrecovenda
        End Get
        Set(value As Integer)
            intPrecovenda = value
        End Set
    End Property

    ''' <summary>
    ''' Cstpis and Cstcofins follow the same two-character rule as Codsittrib. Nothing maps them to
    ''' an index.
    ''' </summary>
    Public Property Cstpis() As String
        Get
            Return strCstpis
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strCstpis = value.Substring(0, 2)
            Else
                strCstpis = value
            End If
        End Set
    End Property

    Public Property Cstcofins() As String
        Get
            Return strCstcofins
        End Get
        Set(value As String)
            If value.Length > 2 Then
                strCstcofins = value.Substring(0, 2)
            Else
                strCstcofins = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These four COFINS values are plain Double properties. Unlike the string-typed numeric
    ''' properties further down, they are not formatted on read.
    ''' </summary>
    Public Property Basecofins() As Double
        Get
            Return dblBasecofins
        End Get
        Set(value As Double)
            dblBasecofins = value
        End Set
    End Property

    Public Property Valcofins() As Double
        Get
            Return dblValcofins
        End Get
        Set(value As Double)
            dblValcofins = value
        End Set
    End Property

    Public Property Basesubcofins() As Double
        Get
            Return dblBasesubcofins
        End Get
        Set(value As Double)
            dblBasesubcofins = value
        End Set
    End Property

    Public Property Valsubcofins() As Double
        Get
            Return dblValsubcofins
        End Get
        Set(value As Double)
            dblValsubcofins = value
        End Set
    End Property

    Public Property Codtabelapreco() As Integer
        Get
            Return intCodtabelapreco
        End Get
        Set(value As Integer)
            intCodtabelapreco = value
        End Set
    End Property

    ''' <summary>
    ''' Holds an XDocument by reference. The getter returns the same instance, so changes made by a
    ''' caller show up in this item.
    ''' </summary>
    Public Property Retornowebservice() As XDocument
        Get
            Return xmlRetornowebservice
        End Get
        Set(value As XDocument)
            xmlRetornowebservice = value
        End Set
    End Property

    ''' <summary>
    ''' Pin keeps at most 18 characters and is not trimmed.
    ''' </summary>
    Public Property Pin() As String
        Get
            Return strPin
        End Get
        Set(value As String)
            If value.Length > 18 Then
                strPin = value.Substring(0, 18)
            Else
                strPin = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' basItemNotaResumo reads this same field as SeqDoc.
    ''' </summary>
    Public Property Itemrelacionado() As Integer
        Get
            Return intItemrelacionado
        End Get
        Set(value As Integer)
            intItemrelacionado = value
        End Set
    End Property

    Public Property Idplano() As Integer
        Get
            Return intIdplano
        End Get
        Set(value As Integer)
            intIdplano = value
        End Set
    End Property

    ''' <summary>
    ''' From here on, each numeric value is exposed as a string. On read it goes through
    ''' Globais.fnFormataValorMonetario, with both flags False.
    ''' </summary>
    Public Property Aliquotacofins() As String
        Get
            Return Globais.fnFormataValorMonetario(dblAliquotacofins, False, False)
        End Get
        Set(value As String)
            ' The incoming string is assigned directly to the backing field. Visual Basic's
            ' implicit conversion to that field's type decides the stored number, so a string that
            ' cannot be converted raises an exception at this point.
            dblAliquotacofins = value
        End Set
    End Property

    Public Property Perccomissao() As String
        Get
            Return Globais.fnFormataValorMonetario(dblPerccomissao, False, False)
        End Get
        Set(value As String)
            dblPerccomissao = value
        End Set
    End Property

    Public Property Percipi() As String
        Get
            Return Globais.fnFormataValorMonetario(dblPercipi, False, False)
        End Get
        Set(value As String)
            dblPercipi = value
        End Set
    End Property

    Public Property Percicms() As String
        Get
            Return Globais.fnFormataValorMonetario(dblPercicms, False, False)
        End Get
        Set(value As String)
            dblPercicms = value
        End Set
    End Property

    ''' <summary>
    ''' Valtotal is stored as given. Nothing here derives it from Valunit and Qtdmat, so callers
    ''' must keep those values consistent themselves.
    ''' </summary>
    Public Property Valtotal() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValtotal, False, False)
        End Get
        Set(value As String)
            dblValtotal = value
        End Set
    End Property

    Public Property Valdesczona() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdesczona, False, False)
        End Get
        Set(value As String)
            dblValdesczona = value
        End Set
    End Property

    Public Property Valitem() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValitem, False, False)
        End Get
        Set(value As String)
            dblValitem = value
        End Set
    End Property

    Public Property Valdescconv() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdescconv, False, False)
        End Get
        Set(value As String)
            dblValdescconv = value
        End Set
    End Property

    Public Property Custoctb() As String
        Get
            Return Globais.fnFormataValorMonetario(dblCustoctb, False, False)
        End Get
        Set(value As String)
            dblCustoctb = value
        End Set
    End Property

    Public Property Custoger() As String
        Get
            Return Globais.fnFormataValorMonetario(dblCustoger, False, False)
        End Get
        Set(value As String)
            dblCustoger = value
        End Set
    End Property

    Public Property Margemliq() As String
        Get
            Return Globais.fnFormataValorMonetario(dblMargemliq, False, False)
        End Get
        Set(value As String)
            dblMargemliq = value
        End Set
    End Property

    Public Property Baseicms() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicms, False, False)
        End Get
        Set(value As String)
            dblBaseicms = value
        End Set
    End Property

    Public Property Valicms() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicms, False, False)
        End Get
        Set(value As String)
            dblValicms = value
        End Set
    End Property

    Public Property Baseicmss() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicmss, False, False)
        End Get
        Set(value As String)
            dblBaseicmss = value
        End Set
    End Property

    Public Property Baseipi() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseipi, False, False)
        End Get
        Set(value As String)
            dblBaseipi = value
        End Set
    End Property

    Public Property Valipi() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValipi, False, False)
        End Get
        Set(value As String)
            dblValipi = value
        End Set
    End Property

    Public Property Valdespacess() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdespacess, False, False)
        End Get
        Set(value As String)
            dblValdespacess = value
        End Set
    End Property

    Public Property Percredcred() As String
        Get
            Return Globais.fnFormataValorMonetario(dblPercredcred, False, False)
        End Get
        Set(value As String)
            dblPercredcred = value
        End Set
    End Property

    Public Property Valorredcred() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValorredcred, False, False)
        End Get
        Set(value As String)
            dblValorredcred = value
        End Set
    End Property

    Public Property Aliquotapis() As String
        Get
            Return Globais.fnFormataValorMonetario(dblAliquotapis, False, False)
        End Get
        Set(value As String)
            dblAliquotapis = value
        End Set
    End Property

    Public Property Basepis() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBasepis, False, False)
        End Get
        Set(value As String)
            dblBasepis = value
        End Set
    End Property

    Public Property Valpis() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValpis, False, False)
        End Get
        Set(value As String)
            dblValpis = value
        End Set
    End Property

    Public Property Basesubpis() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBasesubpis, False, False)
        End Get
        Set(value As String)
            dblBasesubpis = value
        End Set
    End Property

    Public Property Valsubpis() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValsubpis, False, False)
        End Get
        Set(value As String)
            dblValsubpis = value
        End Set
    End Property

    Public Property Valicmss() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicmss, False, False)
        End Get
        Set(value As String)
            dblValicmss = value
        End Set
    End Property

    Public Property Valfrete() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValfrete, False, False)
        End Get
        Set(value As String)
            dblValfrete = value
        End Set
    End Property

    Public Property Valseguro() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValseguro, False, False)
        End Get
        Set(value As String)
            dblValseguro = value
        End Set
    End Property

    Public Property Valacresc() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValacresc, False, False)
        End Get
        Set(value As String)
            dblValacresc = value
        End Set
    End Property

    Public Property Valdesc() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdesc, False, False)
        End Get
        Set(value As String)
            dblValdesc = value
        End Set
    End Property

    Public Property Comissvnd() As String
        Get
            Return Globais.fnFormataValorMonetario(dblComissvnd, False, False)
        End Get
        Set(value As String)
            dblComissvnd = value
        End Set
    End Property

    Public Property Comissrep() As String
        Get
            Return Globais.fnFormataValorMonetario(dblComissrep, False, False)
        End Get
        Set(value As String)
            dblComissrep = value
        End Set
    End Property

    Public Property Percicmss() As String
        Get
            Return Globais.fnFormataValorMonetario(dblPercicmss, False, False)
        End Get
        Set(value As String)
            dblPercicmss = value
        End Set
    End Property

    Public Property Valunit() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValunit, False, False)
        End Get
        Set(value As String)
            dblValunit = value
        End Set
    End Property

    Public Property Custmedant() As String
        Get
            Return Globais.fnFormataValorMonetario(dblCustmedant, False, False)
        End Get
        Set(value As String)
            dblCustmedant = value
        End Set
    End Property

    Public Property Custmedatu() As String
        Get
            Return Globais.fnFormataValorMonetario(dblCustmedatu, False, False)
        End Get
        Set(value As String)
            dblCustmedatu = value
        End Set
    End Property

    ''' <summary>
    ''' Quantities use the same monetary formatter as prices in this class. basItemNotaResumo
    ''' formats the same fields with fnFormataValor instead.
    ''' </summary>
    Public Property Qtdund() As String
        Get
            Return Globais.fnFormataValorMonetario(dblQtdund, False, False)
        End Get
        Set(value As String)
            dblQtdund = value
        End Set
    End Property

    Public Property Qtdmat() As String
        Get
            Return Globais.fnFormataValorMonetario(dblQtdmat, False, False)
        End Get
        Set(value As String)
            dblQtdmat = value
        End Set
    End Property

    Public Property Qtdest() As String
        Get
            Return Globais.fnFormataValorMonetario(dblQtdest, False, False)
        End Get
        Set(value As String)
            dblQtdest = value
        End Set
    End Property

    ''' <summary>
    ''' 0 -00, 1 - 10, 2 - 20, 3 - 30, 4 - 40,
    ''' 5 - 41, 6 - 50, 7 - 51, 8 - 60, 9 - 70, 10 - 90
    ''' </summary>
    Public Property CSTICMS() As String
        Get
            ' The Integer index from fnSelecionaCST is converted to a string on return. For
            ' example, a stored "51" reads as "7", and an unknown code reads as "-1".
            Return fnSelecionaCST()
        End Get
        Set(value As String)
            ' The string is converted to the Integer parameter of sbSelecionaCST. Writing "3"
            ' stores "30" in Codsittrib, while a non-numeric string fails in that conversion
            ' before any mapping happens.
            sbSelecionaCST(value)
        End Set
    End Property

#End Region

End Class

''' <summary>
''' Read-only summary of an item over the same base fields as basItemDocumentoTela. Money values are
''' formatted with fnFormataValorMonetario, and quantities and percentages with fnFormataValor.
''' </summary>
Public Class basItemNotaResumo
    Inherits absItemDocumento

#Region " Construtor "

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' As in basItemDocumentoTela, every constructor ends in the base XML constructor, including
    ''' the copy from another basItemNotaResumo.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
    End Sub

    Public Sub New(p_objItemDocumento As basItemDocumento)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    ''' <summary>
    ''' Lets an edited basItemDocumentoTela be turned into this read-only view by serializing it.
    ''' </summary>
    Public Sub New(p_objItemDocumento As basItemDocumentoTela)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Sub New(p_objItemDocumento As basItemNotaResumo)
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    Public Sub New(p_objItemDocumentoAux As basItemDocumentoAux)
        MyBase.New(p_objItemDocumentoAux.fnToXml)
    End Sub

#End Region

#Region " Clone "

    ''' <summary>
    ''' The copy is a basItemDocumentoResumo, not a basItemNotaResumo. It is built from this item's
    ''' XML, so only what fnToXml writes is carried over.
    ''' </summary>
    Public Function Clone() As basItemDocumentoResumo
        Try
            Return New basItemDocumentoResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades herdadas"

    ''' <summary>
    ''' Shows the base field that basItemDocumentoTela calls Itemrelacionado.
    ''' </summary>
    Public ReadOnly Property SeqDoc() As Integer
        Get
            Return intItemrelacionado
        End Get
    End Property

#End Region

#Region " Propriedades somente leitura "

    Public ReadOnly Property Item() As Integer
        Get
            Return intItem
        End Get
    End Property

    Public ReadOnly Property Descricao() As String
        Get
            ' Uses the Visual Basic Trim function, which returns an empty string rather than
            ' failing when strDscmat is Nothing.
            Return Trim(strDscmat)
        End Get
    End Property

    Public ReadOnly Property ValorUnitario() As String
        Get
            ' Money fields here use the same formatter call and flags as the matching properties
            ' in basItemDocumentoTela, so both views show the same text for a value.
            Return Globais.fnFormataValorMonetario(dblValunit, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorTotal() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValtotal, False, False)
        End Get
    End Property

    Public ReadOnly Property QuantidadeDaUnidade() As String
        Get
            ' Quantities go through fnFormataValor rather than the monetary formatter, so the same
            ' stored quantity can read differently here than through Qtdund in
            ' basItemDocumentoTela.
            Return Globais.fnFormataValor(dblQtdund)
        End Get
    End Property

    Public ReadOnly Property QuantidadeProdutos() As String
        Get
            Return Globais.fnFormataValor(dblQtdmat)
        End Get
    End Property

    Public ReadOnly Property QuantidadeEstoque() As String
        Get
            Return Globais.fnFormataValor(dblQtdest)
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored classification as is. Any trimming was already done by the Clfisipi
    ''' setter, if the value was set through it.
    ''' </summary>
    Public ReadOnly Property NCM() As String
        Get
            Return strClfisipi
        End Get
    End Property

    Public ReadOnly Property BaseIPI() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseipi, False, False)
        End Get
    End Property

    ''' <summary>
    ''' Percentages also use fnFormataValor, unlike Percipi in basItemDocumentoTela, which uses the
    ''' monetary formatter.
    ''' </summary>
    Public ReadOnly Property PercentualIPI() As String
        Get
            Return Globais.fnFormataValor(dblPercipi)
        End Get
    End Property

    Public ReadOnly Property ValorIPI() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValipi, False, False)
        End Get
    End Property

    Public ReadOnly Property BaseICMS() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicms, False, False)
        End Get
    End Property

    Public ReadOnly Property PercentualICMS() As String
        Get
            Return Globais.fnFormataValor(dblPercicms)
        End Get
    End Property

    Public ReadOnly Property ValorICMS() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicms, False, False)
        End Get
    End Property

    ''' <summary>
    ''' This and ValorICMSSubstituto read the same fields as Baseicmss and Valicmss in
    ''' basItemDocumentoTela.
    ''' </summary>
    Public ReadOnly Property BaseICMSSubstituto() As String
        Get
            Return Globais.fnFormataValorMonetario(dblBaseicmss, False, False)
        End Get
    End Property

    Public ReadOnly Property PercentualICMSSubstituicao() As String
        Get
            Return Globais.fnFormataValor(dblPercicmss)
        End Get
    End Property

    Public ReadOnly Property ValorICMSSubstituto() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValicmss, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorFrete() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValfrete, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorSeguro() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValseguro, False, False)
        End Get
    End Property

    Public ReadOnly Property ValorAcrescimo() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValacresc, False, False)
        End Get
    End Property

    ''' <summary>
    ''' The unit and the one-character situation are returned untrimmed, exactly as stored.
    ''' </summary>
    Public ReadOnly Property UnidadeProduto() As String
        Get
            Return strUndmat
        End Get
    End Property

    Public ReadOnly Property SituacaoTributaria() As String
        Get
            Return strSittrib
        End Get
    End Property

    Public ReadOnly Property SequencialItemProduto() As Integer
        Get
            Return intSeqmat
        End Get
    End Property

    ''' <summary>
    ''' Shows the same field that basItemDocumentoTela exposes as Valdespacess.
    ''' </summary>
    Public ReadOnly Property OutrasDespesas() As String
        Get
            Return Globais.fnFormataValorMonetario(dblValdespacess, False, False)
        End Get
    End Property

    ''' <summary>
    ''' Returns the raw two-character code, not the 0–10 index that CSTICMS gives in
    ''' basItemDocumentoTela.
    ''' </summary>
    Public ReadOnly Property CodigoSituacaoTributaria() As String
        Get
            Return strCodsittrib
        End Get
    End Property

    Public ReadOnly Property NaturezaOperacao() As Integer
        Get
            Return intNatoper
        End Get
    End Property

#End Region

End Class
