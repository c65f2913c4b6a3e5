' Holds one product record as a flat set of typed properties over values kept in the absProduto
' base, plus two things the base does not carry: a list of basEquivalencia items and an optional
' sa_cad_Grupo.basTbGrp group. Every constructor first runs a base constructor. That base call
' gets no data, an XDocument, or the XML that fnToXml produces from a basProdutoResumo or
' basProduto. Each constructor then starts the extras as an empty list and no group. String
' setters cut their input to a fixed maximum length, while numeric setters store the value
' unchanged. Clone rebuilds a copy from this object's own XML and then copies the equivalences and
' the group by hand.
Option Strict On
Option Explicit On


''' <summary>
''' The Obsolete attribute makes the compiler warn wherever this type is used, and its message sends
''' callers to the classes built on the extended product class.
''' </summary>
<Obsolete("Esta classe esta depreciada utilizar as que utilizam a classe produto extendido.")>
Public Class basProdutoCompleto
    Inherits absProduto

    ''' <summary>
    ''' Starts as an empty list in every constructor and lives only in this class, so the XML round
    ''' trip in Clone cannot carry it. The Equivalencias setter can replace it, even with Nothing,
    ''' and Clone then throws NullReferenceException when it reads Count.
    ''' </summary>
    Private objEquivalencias As List(Of basEquivalencia)
    ''' <summary>
    ''' Nothing means no group is attached; every constructor sets it that way, and Clone copies it
    ''' only when it is set.
    ''' </summary>
    Private objGrupo As sa_cad_Grupo.basTbGrp

    ''' <summary>
    ''' Runs the base's parameterless constructor, so the base decides every initial property value,
    ''' and this class adds only the empty equivalence list and the missing group.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            ' The list must exist before anything calls Equivalencias.Add. Clone does exactly that
            ' on the new copy straight after constructing it.
            objEquivalencias = New List(Of basEquivalencia)
            objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The base fills its values from the given XDocument; whatever that parsing leaves unset keeps
    ''' the base's defaults, and the two extras start empty here.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        MyBase.New(p_xmlEntrada)
        Try
            objEquivalencias = New List(Of basEquivalencia)
            objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Turns a summary product into XML and hands it to the base, so only the values that
    ''' basProdutoResumo.fnToXml writes reach this object. A Nothing argument throws
    ''' NullReferenceException before the base constructor runs.
    ''' </summary>
    Public Sub New(ByVal p_objProdutoResumo As basProdutoResumo)
        MyBase.New(p_objProdutoResumo.fnToXml())
        Try
            objEquivalencias = New List(Of basEquivalencia)
            objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Takes the same XML route for a basProduto. The source's own list or group, if it has any, is
    ''' never read, so the new object always starts with an empty list and no group.
    ''' </summary>
    Public Sub New(ByVal p_objProduto As basProduto)
        MyBase.New(p_objProduto.fnToXml())
        Try
            objEquivalencias = New List(Of basEquivalencia)
            objGrupo = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds an independent copy in two stages. First the base values go through XML, and then the
    ''' two extras are copied by hand. How deep each element's copy goes depends on
    ''' basEquivalencia.Clone and basTbGrp.Clone.
    ''' </summary>
    Public Function Clone() As basProdutoCompleto
        Try
            ' The round trip through fnToXml and the XDocument constructor copies the values held
            ' by the base. The new instance's own constructor has already given it an empty list
            ' and a Nothing group, ready to be filled below.
            Dim objResult As New basProdutoCompleto(Me.fnToXml())

            ' With zero equivalences the range 0 To -1 is empty, so the copy keeps an empty list.
            ' Otherwise each element's clone is appended in the original order, so index 2 in the
            ' copy matches index 2 in the source.
            For intC As Integer = 0 To objEquivalencias.Count - 1
                objResult.Equivalencias.Add(objEquivalencias(intC).Clone)
            Next

            ' When no group is attached, nothing is cloned, and the copy keeps the Nothing its
            ' constructor set.
            If Not objGrupo Is Nothing Then
                objResult.Grupo = objGrupo.Clone
            End If

            Return objResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Numeric properties like this one read and write the base field directly with no range check,
    ''' so zero and negative values are stored exactly as given.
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
    ''' Every string setter uses one pattern: a value longer than the limit keeps only its leading
    ''' characters, and anything at or under the limit is stored whole. For example, a 25-character
    ''' code keeps its first 20 characters and drops the last 5.
    ''' </summary>
    Public Property Coditem() As String
        Get
            Return strCoditem
        End Get
        Set(ByVal value As String)
            ' The check reads value.Length, so assigning Nothing throws NullReferenceException and
            ' leaves the old value in place. An empty string passes because 0 is not greater than
            ' 20, and it is stored as empty.
            If value.Length > 20 Then
                strCoditem = value.Substring(0, 20)
            Else
                strCoditem = value
            End If
        End Set
    End Property

    Public Property Dscitem() As String
        Get
            Return strDscitem
        End Get
        Set(ByVal value As String)
            ' The limit here is 700, so a 701-character text loses only its final character and a
            ' 700-character text is kept intact.
            If value.Length > 700 Then
                strDscitem = value.Substring(0, 700)
            Else
                strDscitem = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Grpitem through Grpitem4 share the 12-character limit but are stored separately, so setting
    ''' one never changes the others. A 15-character value keeps its first 12 characters.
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

    Public Property Dispon() As String
        Get
            Return strDispon
        End Get
        Set(ByVal value As String)
            ' One-character limit, so "AB" becomes "A" and "" stays "". Clasabc, Sittrib,
            ' Clasabcvol, Incluijuros, Flaggrp and Prodsoft use the same one-character cut.
            If value.Length > 1 Then
                strDispon = value.Substring(0, 1)
            Else
                strDispon = value
            End If
        End Set
    End Property

    Public Property Dtultvend() As String
        Get
            Return strDtultvend
        End Get
        Set(ByVal value As String)
            ' Eight-character limit, which Dtba, Dtiprom, Dtfprom, Ultcdata, Gondola, Dtval,
            ' Dtatmat, Dtinc and Dtatu share. Only the length is checked, not the content, so
            ' "123456789" becomes "12345678" and letters pass unchanged.
            If value.Length > 8 Then
                strDtultvend = value.Substring(0, 8)
            Else
                strDtultvend = value
            End If
        End Set
    End Property

    Public Property Horaultvend() As String
        Get
            Return strHoraultvend
        End Get
        Set(ByVal value As String)
            ' Six-character limit, shared with Hrinc and Hratu. The cut always drops characters
            ' from the end, so "12345678" becomes "123456".
            If value.Length > 6 Then
                strHoraultvend = value.Substring(0, 6)
            Else
                strHoraultvend = value
            End If
        End Set
    End Property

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
    ''' Double setters store the value as given, including NaN or infinities, since nothing here
    ''' inspects the number.
    ''' </summary>
    Public Property Valultvend() As Double
        Get
            Return dblValultvend
        End Get
        Set(ByVal value As Double)
            dblValultvend = value
        End Set
    End Property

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
    ''' Qtditant, Qtditentr, Qtditsaida, Qtditatu, Qtditbloq and Qtditdan are independent fields. No
    ''' setter recomputes another from them, so a caller that changes one must update any related
    ''' ones itself.
    ''' </summary>
    Public Property Qtditant() As Double
        Get
            Return dblQtditant
        End Get
        Set(ByVal value As Double)
            dblQtditant = value
        End Set
    End Property

    Public Property Qtditentr() As Double
        Get
            Return dblQtditentr
        End Get
        Set(ByVal value As Double)
            dblQtditentr = value
        End Set
    End Property

    Public Property Qtditsaida() As Double
        Get
            Return dblQtditsaida
        End Get
        Set(ByVal value As Double)
            dblQtditsaida = value
        End Set
    End Property

    Public Property Qtditatu() As Double
        Get
            Return dblQtditatu
        End Get
        Set(ByVal value As Double)
            dblQtditatu = value
        End Set
    End Property

    Public Property Qtditbloq() As Double
        Get
            Return dblQtditbloq
        End Get
        Set(ByVal value As Double)
            dblQtditbloq = value
        End Set
    End Property

    Public Property Qtditdan() As Double
        Get
            Return dblQtditdan
        End Get
        Set(ByVal value As Double)
            dblQtditdan = value
        End Set
    End Property

    ''' <summary>
    ''' Prcitem, Prcprom and Prcitem2 to Prcitem4 are stored separately, and no setter compares them
    ''' or derives one from another.
    ''' </summary>
    Public Property Prcitem() As Double
        Get
            Return dblPrcitem
        End Get
        Set(ByVal value As Double)
            dblPrcitem = value
        End Set
    End Property

    Public Property Prcprom() As Double
        Get
            Return dblPrcprom
        End Get
        Set(ByVal value As Double)
            dblPrcprom = value
        End Set
    End Property

    Public Property Dtiprom() As String
        Get
            Return strDtiprom
        End Get
        Set(ByVal value As String)
            ' Dtiprom and Dtfprom are each cut to 8 characters on their own. Nothing compares the
            ' two values, so any order between them is accepted.
            If value.Length > 8 Then
                strDtiprom = value.Substring(0, 8)
            Else
                strDtiprom = value
            End If
        End Set
    End Property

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
    ''' Stored as a plain integer. Setting it does not touch Razfornec below, which is separate text
    ''' with its own 60-character limit.
    ''' </summary>
    Public Property Ultcforn() As Integer
        Get
            Return intUltcforn
        End Get
        Set(ByVal value As Integer)
            intUltcforn = value
        End Set
    End Property

    Public Property Razfornec() As String
        Get
            Return strRazfornec
        End Get
        Set(ByVal value As String)
            ' A 61-character name keeps its first 60 characters; at 60 or fewer the whole value is
            ' stored.
            If value.Length > 60 Then
                strRazfornec = value.Substring(0, 60)
            Else
                strRazfornec = value
            End If
        End Set
    End Property

    Public Property Ultcqtd() As Double
        Get
            Return dblUltcqtd
        End Get
        Set(ByVal value As Double)
            dblUltcqtd = value
        End Set
    End Property

    Public Property Ultcvalor() As Double
        Get
            Return dblUltcvalor
        End Get
        Set(ByVal value As Double)
            dblUltcvalor = value
        End Set
    End Property

    Public Property Custmed() As Double
        Get
            Return dblCustmed
        End Get
        Set(ByVal value As Double)
            dblCustmed = value
        End Set
    End Property

    Public Property Custpadr() As Double
        Get
            Return dblCustpadr
        End Get
        Set(ByVal value As Double)
            dblCustpadr = value
        End Set
    End Property

    Public Property Unditem() As String
        Get
            Return strUnditem
        End Get
        Set(ByVal value As String)
            ' Unditem and Embal share a two-character limit, so "ABC" becomes "AB" and a single
            ' character is kept as is.
            If value.Length > 2 Then
                strUnditem = value.Substring(0, 2)
            Else
                strUnditem = value
            End If
        End Set
    End Property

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
    ''' Stored independently of Embal and Unditem; nothing here multiplies or checks it against
    ''' them.
    ''' </summary>
    Public Property Qtdembal() As Double
        Get
            Return dblQtdembal
        End Get
        Set(ByVal value As Double)
            dblQtdembal = value
        End Set
    End Property

    Public Property Estreserva() As Double
        Get
            Return dblEstreserva
        End Get
        Set(ByVal value As Double)
            dblEstreserva = value
        End Set
    End Property

    ''' <summary>
    ''' Estmin and Estmax are accepted in any order, because no setter checks that the minimum stays
    ''' at or below the maximum.
    ''' </summary>
    Public Property Estmin() As Double
        Get
            Return dblEstmin
        End Get
        Set(ByVal value As Double)
            dblEstmin = value
        End Set
    End Property

    Public Property Estmax() As Double
        Get
            Return dblEstmax
        End Get
        Set(ByVal value As Double)
            dblEstmax = value
        End Set
    End Property

    Public Property Ipi() As Double
        Get
            Return dblIpi
        End Get
        Set(ByVal value As Double)
            dblIpi = value
        End Set
    End Property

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

    Public Property Clasfiscal() As String
        Get
            Return strClasfiscal
        End Get
        Set(ByVal value As String)
            ' Twelve-character limit, the same one Nbm uses, but the two are separate fields and
            ' setting one does not change the other.
            If value.Length > 12 Then
                strClasfiscal = value.Substring(0, 12)
            Else
                strClasfiscal = value
            End If
        End Set
    End Property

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

    Public Property Percisen() As Double
        Get
            Return dblPercisen
        End Get
        Set(ByVal value As Double)
            dblPercisen = value
        End Set
    End Property

    Public Property Codicmss() As Integer
        Get
            Return intCodicmss
        End Get
        Set(ByVal value As Integer)
            intCodicmss = value
        End Set
    End Property

    Public Property Redicms() As Double
        Get
            Return dblRedicms
        End Get
        Set(ByVal value As Double)
            dblRedicms = value
        End Set
    End Property

    Public Property Loteecon() As Double
        Get
            Return dblLoteecon
        End Get
        Set(ByVal value As Double)
            dblLoteecon = value
        End Set
    End Property

    Public Property Percomis() As Double
        Get
            Return dblPercomis
        End Get
        Set(ByVal value As Double)
            dblPercomis = value
        End Set
    End Property

    Public Property Perdesc() As Double
        Get
            Return dblPerdesc
        End Get
        Set(ByVal value As Double)
            dblPerdesc = value
        End Set
    End Property

    Public Property Margvend() As Double
        Get
            Return dblMargvend
        End Get
        Set(ByVal value As Double)
            dblMargvend = value
        End Set
    End Property

    Public Property Giroideal() As Double
        Get
            Return dblGiroideal
        End Get
        Set(ByVal value As Double)
            dblGiroideal = value
        End Set
    End Property

    Public Property Foto() As String
        Get
            Return strFoto
        End Get
        Set(ByVal value As String)
            ' Keeps at most 25 characters and drops the rest from the end. Only the length is
            ' checked; the content is stored as given.
            If value.Length > 25 Then
                strFoto = value.Substring(0, 25)
            Else
                strFoto = value
            End If
        End Set
    End Property

    Public Property Mensagem() As String
        Get
            Return strMensagem
        End Get
        Set(ByVal value As String)
            ' Sixty-four-character limit, so a 70-character message loses its last 6 characters.
            If value.Length > 64 Then
                strMensagem = value.Substring(0, 64)
            Else
                strMensagem = value
            End If
        End Set
    End Property

    Public Property Seqmat() As Integer
        Get
            Return intSeqmat
        End Get
        Set(ByVal value As Integer)
            intSeqmat = value
        End Set
    End Property

    Public Property Numdoccomp() As Integer
        Get
            Return intNumdoccomp
        End Get
        Set(ByVal value As Integer)
            intNumdoccomp = value
        End Set
    End Property

    Public Property Numdocvend() As Integer
        Get
            Return intNumdocvend
        End Get
        Set(ByVal value As Integer)
            intNumdocvend = value
        End Set
    End Property

    Public Property Ultnfcomp() As String
        Get
            Return strUltnfcomp
        End Get
        Set(ByVal value As String)
            ' Same 12-character limit as Ultnfvend. The two values are stored separately and never
            ' compared.
            If value.Length > 12 Then
                strUltnfcomp = value.Substring(0, 12)
            Else
                strUltnfcomp = value
            End If
        End Set
    End Property

    Public Property Qtdultvend() As Double
        Get
            Return dblQtdultvend
        End Get
        Set(ByVal value As Double)
            dblQtdultvend = value
        End Set
    End Property

    Public Property Multvenda() As Double
        Get
            Return dblMultvenda
        End Get
        Set(ByVal value As Double)
            dblMultvenda = value
        End Set
    End Property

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
    ''' A base string with its own 20-character limit. It is separate from the Equivalencias list,
    ''' so setting one leaves the other unchanged.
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

    Public Property Prcitem2() As Double
        Get
            Return dblPrcitem2
        End Get
        Set(ByVal value As Double)
            dblPrcitem2 = value
        End Set
    End Property

    Public Property Prcitem3() As Double
        Get
            Return dblPrcitem3
        End Get
        Set(ByVal value As Double)
            dblPrcitem3 = value
        End Set
    End Property

    Public Property Prcitem4() As Double
        Get
            Return dblPrcitem4
        End Get
        Set(ByVal value As Double)
            dblPrcitem4 = value
        End Set
    End Property

    ''' <summary>
    ''' Percprc1 to Percprc3 are stored raw, and nothing here recomputes Prcitem2 to Prcitem4 when
    ''' they change.
    ''' </summary>
    Public Property Percprc1() As Double
        Get
            Return dblPercprc1
        End Get
        Set(ByVal value As Double)
            dblPercprc1 = value
        End Set
    End Property

    Public Property Percprc2() As Double
        Get
            Return dblPercprc2
        End Get
        Set(ByVal value As Double)
            dblPercprc2 = value
        End Set
    End Property

    Public Property Percprc3() As Double
        Get
            Return dblPercprc3
        End Get
        Set(ByVal value As Double)
            dblPercprc3 = value
        End Set
    End Property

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

    Public Property Tpdist() As Integer
        Get
            Return intTpdist
        End Get
        Set(ByVal value As Integer)
            intTpdist = value
        End Set
    End Property

    Public Property Sttr() As Integer
        Get
            Return intSttr
        End Get
        Set(ByVal value As Integer)
            intSttr = value
        End Set
    End Property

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

    Public Property Custoctb() As Double
        Get
            Return dblCustoctb
        End Get
        Set(ByVal value As Double)
            dblCustoctb = value
        End Set
    End Property

    Public Property Temautld() As Integer
        Get
            Return intTemautld
        End Get
        Set(ByVal value As Integer)
            intTemautld = value
        End Set
    End Property

    Public Property Codreticms() As Integer
        Get
            Return intCodreticms
        End Get
        Set(ByVal value As Integer)
            intCodreticms = value
        End Set
    End Property

    Public Property Nbm() As String
        Get
            Return strNbm
        End Get
        Set(ByVal value As String)
            ' Twelve-character limit. A 13-character value keeps its first 12 characters.
            If value.Length > 12 Then
                strNbm = value.Substring(0, 12)
            Else
                strNbm = value
            End If
        End Set
    End Property

    Public Property Pistrib() As Integer
        Get
            Return intPistrib
        End Get
        Set(ByVal value As Integer)
            intPistrib = value
        End Set
    End Property

    Public Property Cofinstrib() As Integer
        Get
            Return intCofinstrib
        End Get
        Set(ByVal value As Integer)
            intCofinstrib = value
        End Set
    End Property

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

    Public Property Redicmsent() As Double
        Get
            Return dblRedicmsent
        End Get
        Set(ByVal value As Double)
            dblRedicmsent = value
        End Set
    End Property

    Public Property Natoper() As Integer
        Get
            Return intNatoper
        End Get
        Set(ByVal value As Integer)
            intNatoper = value
        End Set
    End Property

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

    Public Property Ccusto() As String
        Get
            Return strCcusto
        End Get
        Set(ByVal value As String)
            ' Twenty-character limit, the same one Coditem and Codequiv use.
            If value.Length > 20 Then
                strCcusto = value.Substring(0, 20)
            Else
                strCcusto = value
            End If
        End Set
    End Property

    Public Property Redcredicms() As Double
        Get
            Return dblRedcredicms
        End Get
        Set(ByVal value As Double)
            dblRedcredicms = value
        End Set
    End Property

    Public Property Percprodepe() As Double
        Get
            Return dblPercprodepe
        End Get
        Set(ByVal value As Double)
            dblPercprodepe = value
        End Set
    End Property

    Public Property Liberacao() As Integer
        Get
            Return intLiberacao
        End Get
        Set(ByVal value As Integer)
            intLiberacao = value
        End Set
    End Property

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

    Public Property Meta() As Integer
        Get
            Return intMeta
        End Get
        Set(ByVal value As Integer)
            intMeta = value
        End Set
    End Property

    Public Property Codtabela() As Integer
        Get
            Return intCodtabela
        End Get
        Set(ByVal value As Integer)
            intCodtabela = value
        End Set
    End Property

    Public Property Seqconv() As Integer
        Get
            Return intSeqconv
        End Get
        Set(ByVal value As Integer)
            intSeqconv = value
        End Set
    End Property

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

    Public Property Naturezaprod() As Integer
        Get
            Return intNaturezaprod
        End Get
        Set(ByVal value As Integer)
            intNaturezaprod = value
        End Set
    End Property

    Public Property Obrigalote() As Integer
        Get
            Return intObrigalote
        End Get
        Set(ByVal value As Integer)
            intObrigalote = value
        End Set
    End Property

    Public Property Leiinfo() As String
        Get
            Return strLeiinfo
        End Get
        Set(ByVal value As String)
            ' Three-character limit, so "ABCD" becomes "ABC".
            If value.Length > 3 Then
                strLeiinfo = value.Substring(0, 3)
            Else
                strLeiinfo = value
            End If
        End Set
    End Property

    Public Property Codticket() As String
        Get
            Return strCodticket
        End Get
        Set(ByVal value As String)
            ' Five-character limit. A six-character code drops its last character.
            If value.Length > 5 Then
                strCodticket = value.Substring(0, 5)
            Else
                strCodticket = value
            End If
        End Set
    End Property

    Public Property Chavereg() As String
        Get
            Return strChavereg
        End Get
        Set(ByVal value As String)
            ' Fifty-character limit. Longer keys are cut silently rather than rejected, so two
            ' inputs that differ only after the 50th character end up equal.
            If value.Length > 50 Then
                strChavereg = value.Substring(0, 50)
            Else
                strChavereg = value
            End If
        End Set
    End Property

    Public Property Cstentradapis() As String
        Get
            Return strCstentradapis
        End Get
        Set(ByVal value As String)
            ' The Cstentradapis, Cstsaidapis, Cstentradacofins and Cstsaidacofins codes each keep
            ' at most two characters and are cut separately, so "123" becomes "12".
            If value.Length > 2 Then
                strCstentradapis = value.Substring(0, 2)
            Else
                strCstentradapis = value
            End If
        End Set
    End Property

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
    ''' Stored exactly as given. Nothing in this class fixes whether the number is a fraction or a
    ''' percentage, or uses it in any calculation.
    ''' </summary>
    Public Property Aliquotapis() As Double
        Get
            Return dblAliquotapis
        End Get
        Set(ByVal value As Double)
            dblAliquotapis = value
        End Set
    End Property

    Public Property Multbasepis() As Double
        Get
            Return dblMultbasepis
        End Get
        Set(ByVal value As Double)
            dblMultbasepis = value
        End Set
    End Property

    Public Property Multsubpis() As Double
        Get
            Return dblMultsubpis
        End Get
        Set(ByVal value As Double)
            dblMultsubpis = value
        End Set
    End Property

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

    Public Property Aliquotacofins() As Double
        Get
            Return dblAliquotacofins
        End Get
        Set(ByVal value As Double)
            dblAliquotacofins = value
        End Set
    End Property

    Public Property Multbasecofins() As Double
        Get
            Return dblMultbasecofins
        End Get
        Set(ByVal value As Double)
            dblMultbasecofins = value
        End Set
    End Property

    Public Property Multsubcofins() As Double
        Get
            Return dblMultsubcofins
        End Get
        Set(ByVal value As Double)
            dblMultsubcofins = value
        End Set
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''
    ' Adicionado em 30/05/2014, para atender
    ' evolução do DANFE.
    Public Property Marca() As String
        Get
            Return strMarca
        End Get
        Set(ByVal value As String)
            ' At most 100 characters are kept, so a 150-character value is cut to its first 100.
            If value.Length > 100 Then
                strMarca = value.Substring(0, 100)
            Else
                strMarca = value
            End If
        End Set
    End Property

    ''''''''''''''''''''''''''''''''''''''''''''''
    ' Adicionado em 29/09/2014, para atender a
    ' evolução da Nota de Saída.
    Public Property Observacao() As String
        Get
            Return strObservacao
        End Get
        Set(ByVal value As String)
            ' The largest limit in the class, 1000 characters. Anything longer is cut silently
            ' from the end.
            If value.Length > 1000 Then
                strObservacao = value.Substring(0, 1000)
            Else
                strObservacao = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Separate from Aliquotapis, just as AliquotaCofinsSaida is separate from Aliquotacofins, so
    ''' setting one leaves the other unchanged.
    ''' </summary>
    Public Property AliquotaPisSaida() As Double
        Get
            Return dblAliquotaPisSaida
        End Get
        Set(ByVal value As Double)
            dblAliquotaPisSaida = value
        End Set
    End Property

    Public Property AliquotaCofinsSaida() As Double
        Get
            Return dblAliquotaCofinsSaida
        End Get
        Set(ByVal value As Double)
            dblAliquotaCofinsSaida = value
        End Set
    End Property

    Public Property StatusCalces() As String
        Get
            Return strStatusCalces
        End Get
        Set(ByVal value As String)
            ' Ten-character limit, which StatusVertis shares. A longer value keeps its first 10
            ' characters.
            If value.Length > 10 Then
                strStatusCalces = value.Substring(0, 10)
            Else
                strStatusCalces = value
            End If
        End Set
    End Property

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

    Public Property CSTIPIENTRADA() As String
        Get
            Return strCSTIPIENTRADA
        End Get
        Set(ByVal value As String)
            ' CSTIPIENTRADA and CSTIPISAIDA each keep at most two characters.
            If value.Length > 2 Then
                strCSTIPIENTRADA = value.Substring(0, 2)
            Else
                strCSTIPIENTRADA = value
            End If
        End Set
    End Property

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

    Public Property CEST() As String
        Get
            Return strCEST
        End Get
        Set(ByVal value As String)
            ' Seven-character limit, so "12345678" becomes "1234567".
            If value.Length > 7 Then
                strCEST = value.Substring(0, 7)
            Else
                strCEST = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the live list, not a copy, so a caller's Add or Remove changes this
    ''' object directly and shows up in the next Clone. The setter likewise keeps the caller's list
    ''' by reference.
    ''' </summary>
    Public Property Equivalencias() As List(Of basEquivalencia)
        Get
            Return objEquivalencias
        End Get
        Set(ByVal value As List(Of basEquivalencia))
            objEquivalencias = value
        End Set
    End Property

    ''' <summary>
    ''' Stored by reference with no copy. Assigning Nothing detaches the group, and Clone then
    ''' leaves the copy's group as Nothing. Otherwise Clone copies it through basTbGrp.Clone.
    ''' </summary>
    Public Property Grupo() As sa_cad_Grupo.basTbGrp
        Get
            Return objGrupo
        End Get
        Set(ByVal value As sa_cad_Grupo.basTbGrp)
            objGrupo = value
        End Set
    End Property

End Class
