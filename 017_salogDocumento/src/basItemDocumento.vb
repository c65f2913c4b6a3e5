''' <summary>
''' Editable line item. All state lives in the absItemDocumento fields, and this class exposes them
''' as properties. String setters cut each value to its stored width.
''' </summary>
Public Class basItemDocumento

    Inherits absItemDocumento

    ''' <summary>
    ''' Parameterless construction leaves every field as the base constructor sets it. Callers then
    ''' fill the item through the properties below, and only those string setters apply the width
    ''' cuts.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Loads the fields from XML of the kind fnToXml produces. The other item views are converted
    ''' to this class through that XML.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        ' Nothing in this class reads or changes the XML before the base constructor loads it. The
        ' values in the document reach the base as they are.
        MyBase.New(p_xmlEntrada)
    End Sub

    ''' <summary>
    ''' Converts through the source object's XML, so only what its fnToXml writes reaches this item.
    ''' </summary>
    Public Sub New(ByVal p_objItemDocumentoResumo As basItemDocumentoResumo)
        ' fnToXml is called before the base constructor runs. A Nothing argument therefore raises
        ' NullReferenceException here, before any field is set.
        MyBase.New(p_objItemDocumentoResumo.fnToXml)
    End Sub

    ''' <summary>
    ''' Only the fields that basItemDocumentoAux writes into its XML arrive here. A field missing
    ''' from that XML is left as the base constructor leaves it.
    ''' </summary>
    Public Sub New(ByVal p_objItemDocumentoAux As basItemDocumentoAux)
        MyBase.New(p_objItemDocumentoAux.fnToXml)
    End Sub

    ''' <summary>
    ''' Same XML path as above, here from a basItemNotaResumo.
    ''' </summary>
    Public Sub New(ByVal p_objItemDocumento As basItemNotaResumo)
        ' A Nothing argument fails at the fnToXml call, the same way as in the other converting
        ' constructors.
        MyBase.New(p_objItemDocumento.fnToXml)
    End Sub

    ''' <summary>
    ''' Copies by writing to XML and loading it back. The clone holds what fnToXml writes and the
    ''' XML constructor reads, not a field-by-field copy.
    ''' </summary>
    Public Function Clone() As basItemDocumento
        ' The Try block adds no handling of its own. Any exception from fnToXml or from the XML
        ' constructor leaves through the Throw, so the caller never receives a partly built clone.
        Try
            ' A new basItemDocumento is built, so assigning a property on the clone afterwards
            ' does not change this item.
            Return New basItemDocumento(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Empresa and Seq are plain Int32 stores. Any value, zero and negatives included, is kept with
    ''' no check.
    ''' </summary>
    Public Property Empresa As Int32
        Get
            Return intEmpresa
        End Get
        Set(value As Int32)
            intEmpresa = value
        End Set
    End Property

    Public Property Seq As Int32
        Get
            Return intSeq
        End Get
        Set(value As Int32)
            intSeq = value
        End Set
    End Property

    ''' <summary>
    ''' Every string setter here follows one rule. A longer value keeps only its first N characters,
    ''' and a shorter or empty value is stored unchanged. Nothing throws, because Length is read
    ''' before any check. Example: a 15-character number becomes its first 12 characters.
    ''' </summary>
    Public Property Numnf As String
        Get
            Return strNumnf
        End Get
        Set(value As String)
            ' 12 is the stored width for the number; keep this limit in step with the storage.
            If value.Length > 12 Then
                ' Substring(0, 12) keeps the leading characters. A Nothing value never gets this
                ' far, because value.Length above raises NullReferenceException for it. Callers
                ' must pass String.Empty for a blank number, and the same holds for every string
                ' setter in this class.
                strNumnf = value.Substring(0, 12)
            Else
                ' Values of 12 characters or fewer are stored without trimming or padding. Leading
                ' and trailing spaces count toward the 12.
                strNumnf = value
            End If
        End Set
    End Property

    Public Property Serienf As String
        Get
            Return strSerienf
        End Get
        Set(value As String)
            ' Series keeps at most 3 characters, so "ABCD" is stored as "ABC".
            If value.Length > 3 Then
                strSerienf = value.Substring(0, 3)
            Else
                strSerienf = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Item is stored with no reference to Seq, Seqmat or Itemrelacionado. Nothing here keeps those
    ''' numbers consistent with one another.
    ''' </summary>
    Public Property Item As Int32
        Get
            Return intItem
        End Get
        Set(value As Int32)
            intItem = value
        End Set
    End Property

    Public Property Codmat As String
        Get
            Return strCodmat
        End Get
        Set(value As String)
            ' Product codes keep at most 20 characters. Codmat2 follows the same limit.
            If value.Length > 20 Then
                strCodmat = value.Substring(0, 20)
            Else
                strCodmat = value
            End If
        End Set
    End Property

    Public Property Codmat2 As String
        Get
            Return strCodmat2
        End Get
        Set(value As String)
            ' A 25-character code keeps characters 1 to 20. A code of exactly 20 characters is
            ' stored unchanged, because the test is strictly greater than 20.
            If value.Length > 20 Then
                strCodmat2 = value.Substring(0, 20)
            Else
                strCodmat2 = value
            End If
        End Set
    End Property

    Public Property Dscmat As String
        Get
            Return strDscmat
        End Get
        Set(value As String)
            ' Longer descriptions are cut to 700 characters without any error, so trailing text is
            ' lost.
            If value.Length > 700 Then
                strDscmat = value.Substring(0, 700)
            Else
                strDscmat = value
            End If
        End Set
    End Property

    Public Property Undmat As String
        Get
            Return strUndmat
        End Get
        Set(value As String)
            ' Unit keeps 2 characters, so "UNID" is stored as "UN".
            If value.Length > 2 Then
                strUndmat = value.Substring(0, 2)
            Else
                ' A one-character unit such as "M" is kept as it is. The setter does not pad it to
                ' two characters.
                strUndmat = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Numeric properties accept any Double as given, including negatives. No rounding or range
    ''' check is done here.
    ''' </summary>
    Public Property Valunit As Double
        Get
            ' Valunit is not multiplied by any quantity here. Setting it leaves Valitem, Valtotal
            ' and Valorfinal as they were, so the caller must keep those totals in step.
            Return dblValunit
        End Get
        Set(value As Double)
            dblValunit = value
        End Set
    End Property

    Public Property Custmedant As Double
        Get
            Return dblCustmedant
        End Get
        Set(value As Double)
            dblCustmedant = value
        End Set
    End Property

    Public Property Custmedatu As Double
        Get
            Return dblCustmedatu
        End Get
        Set(value As Double)
            dblCustmedatu = value
        End Set
    End Property

    ''' <summary>
    ''' Qtdund, Qtdmat and Qtdest are three separate fields with no conversion between them. Setting
    ''' one leaves the other two unchanged.
    ''' </summary>
    Public Property Qtdund As Double
        Get
            Return dblQtdund
        End Get
        Set(value As Double)
            dblQtdund = value
        End Set
    End Property

    Public Property Qtdmat As Double
        Get
            Return dblQtdmat
        End Get
        Set(value As Double)
            dblQtdmat = value
        End Set
    End Property

    Public Property Qtdest As Double
        Get
            Return dblQtdest
        End Get
        Set(value As Double)
            dblQtdest = value
        End Set
    End Property

    Public Property Clfisipi As String
        Get
            Return strClfisipi
        End Get
        Set(value As String)
            ' Fiscal class keeps 12 characters. The summary view returns it unchanged as NCM.
            If value.Length > 12 Then
                ' Separators count toward the limit. For example, 10 digits plus 2 dots make 12
                ' characters and fit exactly, while a 13-character value loses its last character.
                strClfisipi = value.Substring(0, 12)
            Else
                strClfisipi = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Percentages are stored as raw Doubles. Whether 18 or 0.18 is passed, the value is kept
    ''' exactly as given, with no scaling.
    ''' </summary>
    Public Property Percipi As Double
        Get
            Return dblPercipi
        End Get
        Set(value As Double)
            dblPercipi = value
        End Set
    End Property

    Public Property Percicms As Double
        Get
            Return dblPercicms
        End Get
        Set(value As Double)
            dblPercicms = value
        End Set
    End Property

    Public Property Sittrib As String
        Get
            Return strSittrib
        End Get
        Set(value As String)
            ' Single-character flag: only the first character is kept, so "AB" becomes "A".
            ' Flcmes, Status and Prodconsig follow the same rule.
            If value.Length > 1 Then
                strSittrib = value.Substring(0, 1)
            Else
                strSittrib = value
            End If
        End Set
    End Property

    Public Property Flcmes As String
        Get
            Return strFlcmes
        End Get
        Set(value As String)
            ' Only index 0 survives, so "SN" is stored as "S". An empty string stays empty and is
            ' not turned into a blank flag.
            If value.Length > 1 Then
                strFlcmes = value.Substring(0, 1)
            Else
                strFlcmes = value
            End If
        End Set
    End Property

    Public Property Seqmat As Int32
        Get
            Return intSeqmat
        End Get
        Set(value As Int32)
            intSeqmat = value
        End Set
    End Property

    Public Property Status As String
        Get
            Return strStatus
        End Get
        Set(value As String)
            ' This one-character Status is a different field from the Int32 Statu below. Setting
            ' either one does not update the other.
            If value.Length > 1 Then
                strStatus = value.Substring(0, 1)
            Else
                strStatus = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Valfrete, Valseguro, Valacresc and Valdesc are stored as given. None of them changes
    ''' Valtotal, Valitem or Valorfinal when it is set.
    ''' </summary>
    Public Property Valfrete As Double
        Get
            Return dblValfrete
        End Get
        Set(value As Double)
            dblValfrete = value
        End Set
    End Property

    Public Property Valseguro As Double
        Get
            Return dblValseguro
        End Get
        Set(value As Double)
            dblValseguro = value
        End Set
    End Property

    Public Property Valacresc As Double
        Get
            Return dblValacresc
        End Get
        Set(value As Double)
            dblValacresc = value
        End Set
    End Property

    Public Property Valdesc As Double
        Get
            Return dblValdesc
        End Get
        Set(value As Double)
            dblValdesc = value
        End Set
    End Property

    ''' <summary>
    ''' Comissvnd, Comissrep and Perccomissao are independent stores. No setter derives one from
    ''' another or adds them up.
    ''' </summary>
    Public Property Comissvnd As Double
        Get
            Return dblComissvnd
        End Get
        Set(value As Double)
            dblComissvnd = value
        End Set
    End Property

    Public Property Comissrep As Double
        Get
            Return dblComissrep
        End Get
        Set(value As Double)
            dblComissrep = value
        End Set
    End Property

    Public Property Percicmss As Double
        Get
            Return dblPercicmss
        End Get
        Set(value As Double)
            dblPercicmss = value
        End Set
    End Property

    ''' <summary>
    ''' Any Int32 is accepted. No set of allowed values is checked here.
    ''' </summary>
    Public Property Tpmov As Int32
        Get
            Return intTpmov
        End Get
        Set(value As Int32)
            intTpmov = value
        End Set
    End Property

    Public Property Grpmat As String
        Get
            Return strGrpmat
        End Get
        Set(value As String)
            ' Group code keeps 12 characters.
            If value.Length > 12 Then
                strGrpmat = value.Substring(0, 12)
            Else
                ' Group codes of 12 or fewer characters pass through unchanged, trailing spaces
                ' included.
                strGrpmat = value
            End If
        End Set
    End Property

    Public Property Dtatdoc As String
        Get
            Return strDtatdoc
        End Get
        Set(value As String)
            ' Fixed at 8 characters, as is Dtemdoc; Hratdoc keeps 6. No format check is made, so
            ' any text up to that length is accepted.
            If value.Length > 8 Then
                ' A 10-character text such as "ABCDEFGHIJ" is stored as "ABCDEFGH". Separator
                ' characters count toward the 8, so a value written with two separators loses its
                ' last two characters.
                strDtatdoc = value.Substring(0, 8)
            Else
                strDtatdoc = value
            End If
        End Set
    End Property

    Public Property Hratdoc As String
        Get
            Return strHratdoc
        End Get
        Set(value As String)
            ' Hratdoc cuts at 6, so a 7-character "1234567" is stored as "123456". A 4-character
            ' value stays 4 characters long, with no padding.
            If value.Length > 6 Then
                strHratdoc = value.Substring(0, 6)
            Else
                strHratdoc = value
            End If
        End Set
    End Property

    Public Property Valtotal As Double
        Get
            Return dblValtotal
        End Get
        Set(value As Double)
            dblValtotal = value
        End Set
    End Property

    Public Property Dtemdoc As String
        Get
            Return strDtemdoc
        End Get
        Set(value As String)
            ' Dtemdoc follows the same 8-character rule as Dtatdoc. The two are stored separately,
            ' and no order between them is checked.
            If value.Length > 8 Then
                strDtemdoc = value.Substring(0, 8)
            Else
                strDtemdoc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Statu is an Int32 stored as given. It has no connection to the single-character Status
    ''' above.
    ''' </summary>
    Public Property Statu As Int32
        Get
            Return intStatu
        End Get
        Set(value As Int32)
            intStatu = value
        End Set
    End Property

    ''' <summary>
    ''' Stimp, Stformimp and Sttr are plain Int32 stores with no range check. Zero and negative
    ''' values are kept.
    ''' </summary>
    Public Property Stimp As Int32
        Get
            Return intStimp
        End Get
        Set(value As Int32)
            intStimp = value
        End Set
    End Property

    Public Property Stformimp As Int32
        Get
            Return intStformimp
        End Get
        Set(value As Int32)
            intStformimp = value
        End Set
    End Property

    Public Property Sttr As Int32
        Get
            Return intSttr
        End Get
        Set(value As Int32)
            intSttr = value
        End Set
    End Property

    Public Property Valicmss As Double
        Get
            Return dblValicmss
        End Get
        Set(value As Double)
            dblValicmss = value
        End Set
    End Property

    Public Property Prodconsig As String
        Get
            Return strProdconsig
        End Get
        Set(value As String)
            ' An empty string stays empty here too, so an unset flag and a cleared flag look the
            ' same.
            If value.Length > 1 Then
                strProdconsig = value.Substring(0, 1)
            Else
                strProdconsig = value
            End If
        End Set
    End Property

    Public Property Custoctb As Double
        Get
            Return dblCustoctb
        End Get
        Set(value As Double)
            dblCustoctb = value
        End Set
    End Property

    Public Property Custoger As Double
        Get
            Return dblCustoger
        End Get
        Set(value As Double)
            dblCustoger = value
        End Set
    End Property

    ''' <summary>
    ''' Margemliq is stored, not computed. Changing Custoctb, Custoger or Valunit leaves it at
    ''' whatever was last assigned.
    ''' </summary>
    Public Property Margemliq As Double
        Get
            Return dblMargemliq
        End Get
        Set(value As Double)
            dblMargemliq = value
        End Set
    End Property

    ''' <summary>
    ''' Each base and value pair (Baseicms and Valicms, Baseicmss and Valicmss, Baseipi and Valipi)
    ''' is stored separately. A base of 1000 with Percicms 18 does not become a Valicms of 180 in
    ''' this class; the caller assigns both values.
    ''' </summary>
    Public Property Baseicms As Double
        Get
            Return dblBaseicms
        End Get
        Set(value As Double)
            dblBaseicms = value
        End Set
    End Property

    Public Property Valicms As Double
        Get
            Return dblValicms
        End Get
        Set(value As Double)
            dblValicms = value
        End Set
    End Property

    Public Property Baseicmss As Double
        Get
            Return dblBaseicmss
        End Get
        Set(value As Double)
            dblBaseicmss = value
        End Set
    End Property

    Public Property Baseipi As Double
        Get
            Return dblBaseipi
        End Get
        Set(value As Double)
            dblBaseipi = value
        End Set
    End Property

    Public Property Valipi As Double
        Get
            Return dblValipi
        End Get
        Set(value As Double)
            dblValipi = value
        End Set
    End Property

    Public Property Valdespacess As Double
        Get
            Return dblValdespacess
        End Get
        Set(value As Double)
            dblValdespacess = value
        End Set
    End Property

    ''' <summary>
    ''' Natoper accepts any Int32 as given.
    ''' </summary>
    Public Property Natoper As Int32
        Get
            Return intNatoper
        End Get
        Set(value As Int32)
            intNatoper = value
        End Set
    End Property

    Public Property Codsittrib As String
        Get
            Return strCodsittrib
        End Get
        Set(value As String)
            ' Holds up to 3 characters. basItemDocumentoAux only recognises the two-character
            ' codes "00" through "90" and "0", so any other stored code gives list index -1.
            If value.Length > 3 Then
                ' "0000" becomes "000". That result is still three characters, so it is not one of
                ' the codes that basItemDocumentoAux recognises.
                strCodsittrib = value.Substring(0, 3)
            Else
                strCodsittrib = value
            End If
        End Set
    End Property

    Public Property Ccusto As String
        Get
            Return strCcusto
        End Get
        Set(value As String)
            ' Cost centre keeps 20 characters.
            If value.Length > 20 Then
                strCcusto = value.Substring(0, 20)
            Else
                strCcusto = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Valdesczona and Valdescconv are separate from Valdesc. None of them is subtracted from any
    ''' total here.
    ''' </summary>
    Public Property Valdesczona As Double
        Get
            Return dblValdesczona
        End Get
        Set(value As Double)
            dblValdesczona = value
        End Set
    End Property

    Public Property Valitem As Double
        Get
            Return dblValitem
        End Get
        Set(value As Double)
            dblValitem = value
        End Set
    End Property

    Public Property Valdescconv As Double
        Get
            Return dblValdescconv
        End Get
        Set(value As Double)
            dblValdescconv = value
        End Set
    End Property

    ''' <summary>
    ''' Tipoconv and Bloqueio are plain Int32 stores with no range check.
    ''' </summary>
    Public Property Tipoconv As Int32
        Get
            Return intTipoconv
        End Get
        Set(value As Int32)
            intTipoconv = value
        End Set
    End Property

    Public Property Bloqueio As Int32
        Get
            Return intBloqueio
        End Get
        Set(value As Int32)
            intBloqueio = value
        End Set
    End Property

    ''' <summary>
    ''' Precovenda is typed Int32, unlike the Double price fields, so it holds only whole numbers.
    ''' </summary>
    Public Property Precovenda As Int32
        Get
            Return intPrecovenda
        End Get
        Set(value As Int32)
            intPrecovenda = value
        End Set
    End Property

    ''' <summary>
    ''' Percredcred and Valorredcred are stored independently. Setting the percentage does not
    ''' recompute the value.
    ''' </summary>
    Public Property Percredcred As Double
        Get
            Return dblPercredcred
        End Get
        Set(value As Double)
            dblPercredcred = value
        End Set
    End Property

    Public Property Valorredcred As Double
        Get
            Return dblValorredcred
        End Get
        Set(value As Double)
            dblValorredcred = value
        End Set
    End Property

    Public Property Cstpis As String
        Get
            Return strCstpis
        End Get
        Set(value As String)
            ' The PIS tax situation code keeps 2 characters, as do Cstcofins and Cstipi; Cstiss
            ' keeps 3.
            If value.Length > 2 Then
                ' A three-character code such as "010" is stored as "01".
                strCstpis = value.Substring(0, 2)
            Else
                strCstpis = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aliquotapis, Basepis and Valpis form one group, and Basesubpis and Valsubpis form another.
    ''' No setter links them, so a caller that changes a base must also set the matching value.
    ''' </summary>
    Public Property Aliquotapis As Double
        Get
            Return dblAliquotapis
        End Get
        Set(value As Double)
            dblAliquotapis = value
        End Set
    End Property

    Public Property Basepis As Double
        Get
            Return dblBasepis
        End Get
        Set(value As Double)
            dblBasepis = value
        End Set
    End Property

    Public Property Valpis As Double
        Get
            Return dblValpis
        End Get
        Set(value As Double)
            dblValpis = value
        End Set
    End Property

    Public Property Basesubpis As Double
        Get
            Return dblBasesubpis
        End Get
        Set(value As Double)
            dblBasesubpis = value
        End Set
    End Property

    Public Property Valsubpis As Double
        Get
            Return dblValsubpis
        End Get
        Set(value As Double)
            dblValsubpis = value
        End Set
    End Property

    Public Property Cstcofins As String
        Get
            Return strCstcofins
        End Get
        Set(value As String)
            ' Cstcofins follows the same 2-character cut, so "123" is stored as "12".
            If value.Length > 2 Then
                strCstcofins = value.Substring(0, 2)
            Else
                strCstcofins = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The cofins fields mirror the pis fields one for one. They are likewise unlinked, and each is
    ''' stored exactly as assigned.
    ''' </summary>
    Public Property Aliquotacofins As Double
        Get
            Return dblAliquotacofins
        End Get
        Set(value As Double)
            dblAliquotacofins = value
        End Set
    End Property

    Public Property Basecofins As Double
        Get
            Return dblBasecofins
        End Get
        Set(value As Double)
            dblBasecofins = value
        End Set
    End Property

    Public Property Valcofins As Double
        Get
            Return dblValcofins
        End Get
        Set(value As Double)
            dblValcofins = value
        End Set
    End Property

    Public Property Basesubcofins As Double
        Get
            Return dblBasesubcofins
        End Get
        Set(value As Double)
            dblBasesubcofins = value
        End Set
    End Property

    Public Property Valsubcofins As Double
        Get
            Return dblValsubcofins
        End Get
        Set(value As Double)
            dblValsubcofins = value
        End Set
    End Property

    ''' <summary>
    ''' Codtabelapreco accepts any Int32 as given.
    ''' </summary>
    Public Property Codtabelapreco As Int32
        Get
            Return intCodtabelapreco
        End Get
        Set(value As Int32)
            intCodtabelapreco = value
        End Set
    End Property

    Public Property Perccomissao As Double
        Get
            Return dblPerccomissao
        End Get
        Set(value As Double)
            dblPerccomissao = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the XDocument reference as given. Later changes to that document are seen through
    ''' this property, and the getter hands back the same instance.
    ''' </summary>
    Public Property Retornowebservice As XDocument
        Get
            Return xmlRetornowebservice
        End Get
        Set(value As XDocument)
            ' Assigning Nothing is accepted and stored, and the getter then returns Nothing.
            xmlRetornowebservice = value
        End Set
    End Property

    Public Property Pin As String
        Get
            Return strPin
        End Get
        Set(value As String)
            ' Pin keeps 18 characters.
            If value.Length > 18 Then
                ' An 18-character Pin is kept whole, while a 20-character Pin loses its last 2
                ' characters.
                strPin = value.Substring(0, 18)
            Else
                strPin = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Itemrelacionado is stored as given. Nothing checks that it matches the Item of another line.
    ''' </summary>
    Public Property Itemrelacionado As Int32
        Get
            Return intItemrelacionado
        End Get
        Set(value As Int32)
            intItemrelacionado = value
        End Set
    End Property

    Public Property Idplano As Int32
        Get
            Return intIdplano
        End Get
        Set(value As Int32)
            intIdplano = value
        End Set
    End Property

    Public Property Cstipi As String
        Get
            Return strCstipi
        End Get
        Set(value As String)
            ' Cstipi keeps 2 characters, so "1234" becomes "12" here. The same input becomes "123"
            ' in Cstiss below.
            If value.Length > 2 Then
                strCstipi = value.Substring(0, 2)
            Else
                strCstipi = value
            End If
        End Set
    End Property

    Public Property Cstiss As String
        Get
            Return strCstiss
        End Get
        Set(value As String)
            ' Cstiss keeps 3 characters, one more than the other Cst fields, so "12" and "123" are
            ' both stored whole.
            If value.Length > 3 Then
                strCstiss = value.Substring(0, 3)
            Else
                strCstiss = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Aliquotaiss, Baseiss and Valoriss are unlinked stores, like the pis and cofins groups.
    ''' </summary>
    Public Property Aliquotaiss As Double
        Get
            Return dblAliquotaiss
        End Get
        Set(value As Double)
            dblAliquotaiss = value
        End Set
    End Property

    Public Property Baseiss As Double
        Get
            Return dblBaseiss
        End Get
        Set(value As Double)
            dblBaseiss = value
        End Set
    End Property

    Public Property Valoriss As Double
        Get
            Return dblValoriss
        End Get
        Set(value As Double)
            dblValoriss = value
        End Set
    End Property

    ''' <summary>
    ''' Aliquotaii and Valorii are stored as given. The rate is not applied to any base here.
    ''' </summary>
    Public Property Aliquotaii As Double
        Get
            Return dblAliquotaii
        End Get
        Set(value As Double)
            dblAliquotaii = value
        End Set
    End Property

    Public Property Valorii As Double
        Get
            Return dblValorii
        End Get
        Set(value As Double)
            dblValorii = value
        End Set
    End Property

    Public Property Aliquotaicmsfrete As Double
        Get
            Return dblAliquotaicmsfrete
        End Get
        Set(value As Double)
            dblAliquotaicmsfrete = value
        End Set
    End Property

    Public Property Valoricmsfrete As Double
        Get
            Return dblValoricmsfrete
        End Get
        Set(value As Double)
            dblValoricmsfrete = value
        End Set
    End Property

    ''' <summary>
    ''' Valoricmstotal is not summed from Valicms, Valicmss and Valoricmsfrete. It holds whatever
    ''' was last assigned.
    ''' </summary>
    Public Property Valoricmstotal As Double
        Get
            Return dblValoricmstotal
        End Get
        Set(value As Double)
            dblValoricmstotal = value
        End Set
    End Property

    Public Property Insentivoicms As Double
        Get
            Return dblInsentivoicms
        End Get
        Set(value As Double)
            dblInsentivoicms = value
        End Set
    End Property

    ''' <summary>
    ''' Mva is a raw Double with no bounds. This class does not apply it to Baseicmss.
    ''' </summary>
    Public Property Mva As Double
        Get
            Return dblMva
        End Get
        Set(value As Double)
            dblMva = value
        End Set
    End Property

    Public Property Leidobem As String
        Get
            Return strLeidobem
        End Get
        Set(value As String)
            ' Keeps 3 characters.
            If value.Length > 3 Then
                ' Leidobem keeps 3 characters, so "1234" is stored as "123".
                strLeidobem = value.Substring(0, 3)
            Else
                strLeidobem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Id_trib and Id_Situacao are plain Int32 stores. Neither is checked against Codsittrib or the
    ''' Cst codes.
    ''' </summary>
    Public Property Id_trib As Int32
        Get
            Return intId_trib
        End Get
        Set(value As Int32)
            intId_trib = value
        End Set
    End Property

    Public Property Id_Situacao As Int32
        Get
            Return intId_Situacao
        End Get
        Set(value As Int32)
            intId_Situacao = value
        End Set
    End Property

    ''' <summary>
    ''' Valorfinal, like Valtotal and Valitem, changes only by assignment. No property here derives
    ''' it from prices, quantities, discounts or taxes.
    ''' </summary>
    Public Property Valorfinal As Double
        Get
            Return dblValorfinal
        End Get
        Set(value As Double)
            dblValorfinal = value
        End Set
    End Property

End Class
