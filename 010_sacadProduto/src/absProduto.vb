' Holds one product record as a flat set of protected fields and converts it to and from an
' XDocument whose root is Produto. A subclass gets a blank record from the parameterless
' constructor, which gives every field an empty string, a zero or a fixed text default. It gets a
' loaded record from the XDocument constructor, which passes the document to sbMontaPorXml.
' fnToXml goes the other way, writing every field as a child element of a new Produto root, and
' sbMontaPorXml reads the same element names back by name. Each method wraps its body in Try and
' passes any exception on to its caller, and Option Strict On is why every Integer read uses an
' explicit CInt.
Option Strict On

Imports sa_glo_FuncoesGlobais

''' <summary>
''' Classe Produto
''' </summary>
Public MustInherit Class absProduto

    ''' <summary>
    ''' Each field maps to an XML element with the same name minus its type prefix, for example
    ''' intEmpresa to Empresa and strCEST to CEST. A new field needs a default in New(), an Add in
    ''' fnToXml and a read in sbMontaPorXml, or it will not survive a round trip.
    ''' </summary>
    Protected intEmpresa As Integer
    ''' <summary>
    ''' Text fields are copied as they are in both directions. Nothing in this class trims them,
    ''' checks their length or checks their format, so whatever text a subclass or an input document
    ''' supplies is what gets stored and written back.
    ''' </summary>
    Protected strCoditem As String
    Protected strDscitem As String
    Protected strGrpitem As String
    Protected strGrpitem2 As String
    Protected strGrpitem3 As String
    Protected strGrpitem4 As String
    ''' <summary>
    ''' strDispon is held as text even though its default looks numeric, so a subclass comparing it
    ''' has to compare strings such as "0", not numbers.
    ''' </summary>
    Protected strDispon As String
    ''' <summary>
    ''' Fields such as strDtultvend and strHoraultvend are plain strings. This class neither parses
    ''' nor validates them, so any text that arrives in the XML is kept unchanged, including text
    ''' that is not a date or a time.
    ''' </summary>
    Protected strDtultvend As String
    Protected strHoraultvend As String
    Protected strUltnfvend As String
    ''' <summary>
    ''' Double fields have no fixed scale and are not rounded anywhere in this class. Reading them
    ''' back depends on Globais.fnToDbl, and writing them uses the invariant text form noted in
    ''' fnToXml.
    ''' </summary>
    Protected dblValultvend As Double
    Protected strDtba As String
    ''' <summary>
    ''' The Double fields from dblQtditant to dblQtditdan are independent values. Nothing in this
    ''' class computes one from another or checks that they agree, so a subclass that changes one
    ''' must keep any relation between them itself.
    ''' </summary>
    Protected dblQtditant As Double
    Protected dblQtditentr As Double
    Protected dblQtditsaida As Double
    Protected dblQtditatu As Double
    Protected dblQtditbloq As Double
    Protected dblQtditdan As Double
    ''' <summary>
    ''' dblPrcitem through dblPrcitem4 and the three dblPercprc fields are stored separately. No
    ''' value is derived from a percentage here, so changing one leaves the others exactly as they
    ''' were.
    ''' </summary>
    Protected dblPrcitem As Double
    Protected dblPrcprom As Double
    Protected strDtiprom As String
    Protected strDtfprom As String
    Protected strUltcdata As String
    ''' <summary>
    ''' Integer fields such as intUltcforn are written as whole numbers but read back through
    ''' Globais.fnToDbl and then CInt. A fractional value in an input document is therefore rounded
    ''' on load rather than rejected.
    ''' </summary>
    Protected intUltcforn As Integer
    Protected strRazfornec As String
    Protected dblUltcqtd As Double
    Protected dblUltcvalor As Double
    Protected dblCustmed As Double
    Protected dblCustpadr As Double
    Protected strUnditem As String
    Protected strEmbal As String
    Protected dblQtdembal As Double
    Protected dblEstreserva As Double
    Protected dblEstmin As Double
    Protected dblEstmax As Double
    Protected dblIpi As Double
    Protected strClasabc As String
    Protected strClasfiscal As String
    Protected strSittrib As String
    Protected dblPercisen As Double
    Protected intCodicmss As Integer
    Protected dblRedicms As Double
    Protected dblLoteecon As Double
    Protected dblPercomis As Double
    Protected dblPerdesc As Double
    Protected dblMargvend As Double
    Protected dblGiroideal As Double
    Protected strFoto As String
    Protected strMensagem As String
    Protected intSeqmat As Integer
    Protected intNumdoccomp As Integer
    Protected intNumdocvend As Integer
    Protected strUltnfcomp As String
    Protected dblQtdultvend As Double
    Protected dblMultvenda As Double
    Protected strGondola As String
    Protected strCodequiv As String
    Protected dblPrcitem2 As Double
    Protected dblPrcitem3 As Double
    Protected dblPrcitem4 As Double
    Protected dblPercprc1 As Double
    Protected dblPercprc2 As Double
    Protected dblPercprc3 As Double
    Protected strClasabcvol As String
    Protected intTpdist As Integer
    Protected intSttr As Integer
    Protected strDtval As String
    Protected strDtatmat As String
    Protected dblCustoctb As Double
    Protected intTemautld As Integer
    Protected intCodreticms As Integer
    Protected strNbm As String
    Protected intPistrib As Integer
    Protected intCofinstrib As Integer
    Protected strDtinc As String
    Protected strHrinc As String
    Protected strDtatu As String
    Protected strHratu As String
    Protected dblRedicmsent As Double
    Protected intNatoper As Integer
    Protected strIncluijuros As String
    Protected strCcusto As String
    Protected dblRedcredicms As Double
    Protected dblPercprodepe As Double
    Protected intLiberacao As Integer
    Protected strFlaggrp As String
    Protected intMeta As Integer
    Protected intCodtabela As Integer
    Protected intSeqconv As Integer
    Protected strProdsoft As String
    Protected intNaturezaprod As Integer
    Protected intObrigalote As Integer
    Protected strLeiinfo As String
    Protected strCodticket As String
    Protected strChavereg As String
    Protected strCstentradapis As String
    Protected strCstsaidapis As String
    Protected dblAliquotapis As Double
    Protected dblMultbasepis As Double
    Protected dblMultsubpis As Double
    Protected strCstentradacofins As String
    Protected strCstsaidacofins As String
    Protected dblAliquotacofins As Double
    Protected dblMultbasecofins As Double
    Protected dblMultsubcofins As Double
    Protected strMarca As String
    Protected strObservacao As String
    Protected dblAliquotaPisSaida As Double
    Protected dblAliquotaCofinsSaida As Double
    ''' <summary>
    ''' Apart from strDispon, these two are the only string fields whose default is not the empty
    ''' string.
    ''' </summary>
    Protected strStatusCalces As String
    Protected strStatusVertis As String
    Protected strCSTIPIENTRADA As String
    Protected strCSTIPISAIDA As String

    ''' <summary>
    ''' strCEST is the only field whose read in sbMontaPorXml guards against a missing element, so
    ''' it is never Nothing after a load.
    ''' </summary>
    Protected strCEST As String
    ''' <summary>
	''' Construtor padrao
	''' </summary>
    Public Sub New()
        ' Every field is assigned once here, in the same order as the declarations. Comparing this
        ' list with the field list is the way to spot a field that was given no default.
        Try
            'inicializar campos

            intEmpresa = 0
            ' Strings start empty and numbers start at zero. A record built this way therefore
            ' serialises with every element present and no Nothing values.
            strCoditem = ""
            ' The empty default means a subclass that uses a text field before any load meets an
            ' empty string, not Nothing, so calls such as Length or Trim do not fail on a new
            ' instance.
            strDscitem = ""
            strGrpitem = ""
            strGrpitem2 = ""
            strGrpitem3 = ""
            strGrpitem4 = ""
            ' strDispon starts as the text "0", not the empty string. It is held and written as
            ' text and is never parsed as a number in this class.
            strDispon = "0"
            strDtultvend = ""
            strHoraultvend = ""
            strUltnfvend = ""
            dblValultvend = 0
            strDtba = ""
            dblQtditant = 0
            dblQtditentr = 0
            dblQtditsaida = 0
            dblQtditatu = 0
            dblQtditbloq = 0
            dblQtditdan = 0
            ' dblPrcitem and the other Double fields start at 0, which fnToXml writes as the text
            ' "0".
            dblPrcitem = 0
            dblPrcprom = 0
            strDtiprom = ""
            strDtfprom = ""
            strUltcdata = ""
            intUltcforn = 0
            strRazfornec = ""
            dblUltcqtd = 0
            dblUltcvalor = 0
            dblCustmed = 0
            dblCustpadr = 0
            strUnditem = ""
            strEmbal = ""
            dblQtdembal = 0
            dblEstreserva = 0
            dblEstmin = 0
            dblEstmax = 0
            dblIpi = 0
            strClasabc = ""
            strClasfiscal = ""
            strSittrib = ""
            dblPercisen = 0
            intCodicmss = 0
            dblRedicms = 0
            dblLoteecon = 0
            dblPercomis = 0
            dblPerdesc = 0
            dblMargvend = 0
            dblGiroideal = 0
            strFoto = ""
            strMensagem = ""
            intSeqmat = 0
            intNumdoccomp = 0
            intNumdocvend = 0
            strUltnfcomp = ""
            dblQtdultvend = 0
            dblMultvenda = 0
            strGondola = ""
            strCodequiv = ""
            dblPrcitem2 = 0
            dblPrcitem3 = 0
            dblPrcitem4 = 0
            dblPercprc1 = 0
            dblPercprc2 = 0
            dblPercprc3 = 0
            strClasabcvol = ""
            intTpdist = 0
            intSttr = 0
            strDtval = ""
            strDtatmat = ""
            dblCustoctb = 0
            intTemautld = 0
            intCodreticms = 0
            strNbm = ""
            intPistrib = 0
            intCofinstrib = 0
            strDtinc = ""
            strHrinc = ""
            strDtatu = ""
            strHratu = ""
            dblRedicmsent = 0
            intNatoper = 0
            strIncluijuros = ""
            strCcusto = ""
            dblRedcredicms = 0
            dblPercprodepe = 0
            intLiberacao = 0
            strFlaggrp = ""
            intMeta = 0
            intCodtabela = 0
            intSeqconv = 0
            strProdsoft = ""
            intNaturezaprod = 0
            intObrigalote = 0
            strLeiinfo = ""
            strCodticket = ""
            strChavereg = ""
            strCstentradapis = ""
            strCstsaidapis = ""
            dblAliquotapis = 0
            dblMultbasepis = 0
            dblMultsubpis = 0
            strCstentradacofins = ""
            strCstsaidacofins = ""
            dblAliquotacofins = 0
            dblMultbasecofins = 0
            dblMultsubcofins = 0
            strMarca = ""
            strObservacao = ""
            dblAliquotaPisSaida = 0
            dblAliquotaCofinsSaida = 0
            ' Both status fields start as "PENDENTE" only through this constructor.
            strStatusCalces = "PENDENTE"
            strStatusVertis = "PENDENTE"
            ' strCEST is reset again in sbMontaPorXml, but strCSTIPIENTRADA and strCSTIPISAIDA are
            ' not. Only this constructor guarantees those two a value other than Nothing.
            strCSTIPIENTRADA = ""
            strCSTIPISAIDA = ""
            strCEST = ""

        Catch ex As Exception
            ' When the exception goes back to the caller of New, no instance is returned, so a
            ' partly initialised object is never seen.
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
	''' Construtor passando Xml
	''' </summary>
    ''' <param name="p_xmlEntrada">Xml com dados do Produto</param>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        ' This constructor skips the defaults set in New(). Every field comes from sbMontaPorXml,
        ' so when the document lacks an element, that string field is left as Nothing rather than
        ' the empty string. CEST is the only string field that falls back to the empty string.
        Try
            'montar classe
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            ' If sbMontaPorXml throws partway through, for example on a CInt overflow, the
            ' exception leaves this constructor and no instance is produced. The fields already
            ' read are then never visible to anyone.
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
	''' Monta o Xml de resposta do objeto 
	''' </summary>
	''' <returns>XDocument</returns>
    Public Function fnToXml() As XDocument
        ' Each field becomes one child element of a single Produto root, added in field order. The
        ' method only reads fields and never changes them, so it can be called any number of times
        ' on the same instance.
        Try

            ' The root element must stay named Produto. sbMontaPorXml reads every value through
            ' the Produto child of the document, so with a renamed root every lookup finds
            ' nothing.
            Dim xmlRetorno As New XDocument(<Produto></Produto>)
            'montar Xml
            xmlRetorno.Element("Produto").Add(<Empresa><%= intEmpresa %></Empresa>)
            ' A string field holding Nothing is written as an empty element, and an empty element
            ' reads back as the empty string. So Nothing does not survive a round trip through
            ' fnToXml and sbMontaPorXml.
            xmlRetorno.Element("Produto").Add(<Coditem><%= strCoditem %></Coditem>)
            ' Each Add looks up Element("Produto") again. It finds the same single root every
            ' time, so all the elements land under one parent, in the order of these calls.
            xmlRetorno.Element("Produto").Add(<Dscitem><%= strDscitem %></Dscitem>)
            xmlRetorno.Element("Produto").Add(<Grpitem><%= strGrpitem %></Grpitem>)
            xmlRetorno.Element("Produto").Add(<Grpitem2><%= strGrpitem2 %></Grpitem2>)
            xmlRetorno.Element("Produto").Add(<Grpitem3><%= strGrpitem3 %></Grpitem3>)
            xmlRetorno.Element("Produto").Add(<Grpitem4><%= strGrpitem4 %></Grpitem4>)
            ' strDispon is written as text, so the default "0" appears as the text 0, and any
            ' other text held in it is written unchanged.
            xmlRetorno.Element("Produto").Add(<Dispon><%= strDispon %></Dispon>)
            xmlRetorno.Element("Produto").Add(<Dtultvend><%= strDtultvend %></Dtultvend>)
            xmlRetorno.Element("Produto").Add(<Horaultvend><%= strHoraultvend %></Horaultvend>)
            xmlRetorno.Element("Produto").Add(<Ultnfvend><%= strUltnfvend %></Ultnfvend>)
            ' LINQ to XML writes a Double in invariant form, so 1234.5 becomes "1234.5" even where
            ' the machine uses a decimal comma. Very large or very small values can come out in
            ' exponent form, such as "1E+20". The same holds for every Double element below.
            xmlRetorno.Element("Produto").Add(<Valultvend><%= dblValultvend %></Valultvend>)
            xmlRetorno.Element("Produto").Add(<Dtba><%= strDtba %></Dtba>)
            xmlRetorno.Element("Produto").Add(<Qtditant><%= dblQtditant %></Qtditant>)
            xmlRetorno.Element("Produto").Add(<Qtditentr><%= dblQtditentr %></Qtditentr>)
            xmlRetorno.Element("Produto").Add(<Qtditsaida><%= dblQtditsaida %></Qtditsaida>)
            xmlRetorno.Element("Produto").Add(<Qtditatu><%= dblQtditatu %></Qtditatu>)
            xmlRetorno.Element("Produto").Add(<Qtditbloq><%= dblQtditbloq %></Qtditbloq>)
            xmlRetorno.Element("Produto").Add(<Qtditdan><%= dblQtditdan %></Qtditdan>)
            xmlRetorno.Element("Produto").Add(<Prcitem><%= dblPrcitem %></Prcitem>)
            xmlRetorno.Element("Produto").Add(<Prcprom><%= dblPrcprom %></Prcprom>)
            xmlRetorno.Element("Produto").Add(<Dtiprom><%= strDtiprom %></Dtiprom>)
            xmlRetorno.Element("Produto").Add(<Dtfprom><%= strDtfprom %></Dtfprom>)
            xmlRetorno.Element("Produto").Add(<Ultcdata><%= strUltcdata %></Ultcdata>)
            ' Integer values are written as plain decimal digits, for example 42 as "42", never in
            ' exponent form.
            xmlRetorno.Element("Produto").Add(<Ultcforn><%= intUltcforn %></Ultcforn>)
            xmlRetorno.Element("Produto").Add(<Razfornec><%= strRazfornec %></Razfornec>)
            xmlRetorno.Element("Produto").Add(<Ultcqtd><%= dblUltcqtd %></Ultcqtd>)
            xmlRetorno.Element("Produto").Add(<Ultcvalor><%= dblUltcvalor %></Ultcvalor>)
            xmlRetorno.Element("Produto").Add(<Custmed><%= dblCustmed %></Custmed>)
            xmlRetorno.Element("Produto").Add(<Custpadr><%= dblCustpadr %></Custpadr>)
            xmlRetorno.Element("Produto").Add(<Unditem><%= strUnditem %></Unditem>)
            xmlRetorno.Element("Produto").Add(<Embal><%= strEmbal %></Embal>)
            xmlRetorno.Element("Produto").Add(<Qtdembal><%= dblQtdembal %></Qtdembal>)
            xmlRetorno.Element("Produto").Add(<Estreserva><%= dblEstreserva %></Estreserva>)
            xmlRetorno.Element("Produto").Add(<Estmin><%= dblEstmin %></Estmin>)
            xmlRetorno.Element("Produto").Add(<Estmax><%= dblEstmax %></Estmax>)
            xmlRetorno.Element("Produto").Add(<Ipi><%= dblIpi %></Ipi>)
            xmlRetorno.Element("Produto").Add(<Clasabc><%= strClasabc %></Clasabc>)
            xmlRetorno.Element("Produto").Add(<Clasfiscal><%= strClasfiscal %></Clasfiscal>)
            xmlRetorno.Element("Produto").Add(<Sittrib><%= strSittrib %></Sittrib>)
            xmlRetorno.Element("Produto").Add(<Percisen><%= dblPercisen %></Percisen>)
            xmlRetorno.Element("Produto").Add(<Codicmss><%= intCodicmss %></Codicmss>)
            xmlRetorno.Element("Produto").Add(<Redicms><%= dblRedicms %></Redicms>)
            xmlRetorno.Element("Produto").Add(<Loteecon><%= dblLoteecon %></Loteecon>)
            xmlRetorno.Element("Produto").Add(<Percomis><%= dblPercomis %></Percomis>)
            xmlRetorno.Element("Produto").Add(<Perdesc><%= dblPerdesc %></Perdesc>)
            xmlRetorno.Element("Produto").Add(<Margvend><%= dblMargvend %></Margvend>)
            xmlRetorno.Element("Produto").Add(<Giroideal><%= dblGiroideal %></Giroideal>)
            ' Embedding a String in an XML literal creates a text node. Characters such as < and &
            ' in strFoto or any other text field are escaped when the document is saved and never
            ' turn into markup.
            xmlRetorno.Element("Produto").Add(<Foto><%= strFoto %></Foto>)
            xmlRetorno.Element("Produto").Add(<Mensagem><%= strMensagem %></Mensagem>)
            xmlRetorno.Element("Produto").Add(<Seqmat><%= intSeqmat %></Seqmat>)
            xmlRetorno.Element("Produto").Add(<Numdoccomp><%= intNumdoccomp %></Numdoccomp>)
            xmlRetorno.Element("Produto").Add(<Numdocvend><%= intNumdocvend %></Numdocvend>)
            xmlRetorno.Element("Produto").Add(<Ultnfcomp><%= strUltnfcomp %></Ultnfcomp>)
            xmlRetorno.Element("Produto").Add(<Qtdultvend><%= dblQtdultvend %></Qtdultvend>)
            xmlRetorno.Element("Produto").Add(<Multvenda><%= dblMultvenda %></Multvenda>)
            xmlRetorno.Element("Produto").Add(<Gondola><%= strGondola %></Gondola>)
            xmlRetorno.Element("Produto").Add(<Codequiv><%= strCodequiv %></Codequiv>)
            xmlRetorno.Element("Produto").Add(<Prcitem2><%= dblPrcitem2 %></Prcitem2>)
            xmlRetorno.Element("Produto").Add(<Prcitem3><%= dblPrcitem3 %></Prcitem3>)
            xmlRetorno.Element("Produto").Add(<Prcitem4><%= dblPrcitem4 %></Prcitem4>)
            xmlRetorno.Element("Produto").Add(<Percprc1><%= dblPercprc1 %></Percprc1>)
            xmlRetorno.Element("Produto").Add(<Percprc2><%= dblPercprc2 %></Percprc2>)
            xmlRetorno.Element("Produto").Add(<Percprc3><%= dblPercprc3 %></Percprc3>)
            xmlRetorno.Element("Produto").Add(<Clasabcvol><%= strClasabcvol %></Clasabcvol>)
            xmlRetorno.Element("Produto").Add(<Tpdist><%= intTpdist %></Tpdist>)
            xmlRetorno.Element("Produto").Add(<Sttr><%= intSttr %></Sttr>)
            xmlRetorno.Element("Produto").Add(<Dtval><%= strDtval %></Dtval>)
            xmlRetorno.Element("Produto").Add(<Dtatmat><%= strDtatmat %></Dtatmat>)
            xmlRetorno.Element("Produto").Add(<Custoctb><%= dblCustoctb %></Custoctb>)
            xmlRetorno.Element("Produto").Add(<Temautld><%= intTemautld %></Temautld>)
            xmlRetorno.Element("Produto").Add(<Codreticms><%= intCodreticms %></Codreticms>)
            xmlRetorno.Element("Produto").Add(<Nbm><%= strNbm %></Nbm>)
            xmlRetorno.Element("Produto").Add(<Pistrib><%= intPistrib %></Pistrib>)
            xmlRetorno.Element("Produto").Add(<Cofinstrib><%= intCofinstrib %></Cofinstrib>)
            xmlRetorno.Element("Produto").Add(<Dtinc><%= strDtinc %></Dtinc>)
            xmlRetorno.Element("Produto").Add(<Hrinc><%= strHrinc %></Hrinc>)
            xmlRetorno.Element("Produto").Add(<Dtatu><%= strDtatu %></Dtatu>)
            xmlRetorno.Element("Produto").Add(<Hratu><%= strHratu %></Hratu>)
            xmlRetorno.Element("Produto").Add(<Redicmsent><%= dblRedicmsent %></Redicmsent>)
            xmlRetorno.Element("Produto").Add(<Natoper><%= intNatoper %></Natoper>)
            xmlRetorno.Element("Produto").Add(<Incluijuros><%= strIncluijuros %></Incluijuros>)
            xmlRetorno.Element("Produto").Add(<Ccusto><%= strCcusto %></Ccusto>)
            xmlRetorno.Element("Produto").Add(<Redcredicms><%= dblRedcredicms %></Redcredicms>)
            xmlRetorno.Element("Produto").Add(<Percprodepe><%= dblPercprodepe %></Percprodepe>)
            xmlRetorno.Element("Produto").Add(<Liberacao><%= intLiberacao %></Liberacao>)
            xmlRetorno.Element("Produto").Add(<Flaggrp><%= strFlaggrp %></Flaggrp>)
            xmlRetorno.Element("Produto").Add(<Meta><%= intMeta %></Meta>)
            xmlRetorno.Element("Produto").Add(<Codtabela><%= intCodtabela %></Codtabela>)
            xmlRetorno.Element("Produto").Add(<Seqconv><%= intSeqconv %></Seqconv>)
            xmlRetorno.Element("Produto").Add(<Prodsoft><%= strProdsoft %></Prodsoft>)
            xmlRetorno.Element("Produto").Add(<Naturezaprod><%= intNaturezaprod %></Naturezaprod>)
            xmlRetorno.Element("Produto").Add(<Obrigalote><%= intObrigalote %></Obrigalote>)
            xmlRetorno.Element("Produto").Add(<Leiinfo><%= strLeiinfo %></Leiinfo>)
            xmlRetorno.Element("Produto").Add(<Codticket><%= strCodticket %></Codticket>)
            xmlRetorno.Element("Produto").Add(<Chavereg><%= strChavereg %></Chavereg>)
            xmlRetorno.Element("Produto").Add(<Cstentradapis><%= strCstentradapis %></Cstentradapis>)
            xmlRetorno.Element("Produto").Add(<Cstsaidapis><%= strCstsaidapis %></Cstsaidapis>)
            xmlRetorno.Element("Produto").Add(<Aliquotapis><%= dblAliquotapis %></Aliquotapis>)
            xmlRetorno.Element("Produto").Add(<Multbasepis><%= dblMultbasepis %></Multbasepis>)
            xmlRetorno.Element("Produto").Add(<Multsubpis><%= dblMultsubpis %></Multsubpis>)
            xmlRetorno.Element("Produto").Add(<Cstentradacofins><%= strCstentradacofins %></Cstentradacofins>)
            xmlRetorno.Element("Produto").Add(<Cstsaidacofins><%= strCstsaidacofins %></Cstsaidacofins>)
            xmlRetorno.Element("Produto").Add(<Aliquotacofins><%= dblAliquotacofins %></Aliquotacofins>)
            xmlRetorno.Element("Produto").Add(<Multbasecofins><%= dblMultbasecofins %></Multbasecofins>)
            xmlRetorno.Element("Produto").Add(<Multsubcofins><%= dblMultsubcofins %></Multsubcofins>)
            xmlRetorno.Element("Produto").Add(<Marca><%= strMarca %></Marca>)
            xmlRetorno.Element("Produto").Add(<Observacao><%= strObservacao %></Observacao>)
            xmlRetorno.Element("Produto").Add(<AliquotaPisSaida><%= dblAliquotaPisSaida %></AliquotaPisSaida>)
            xmlRetorno.Element("Produto").Add(<AliquotaCofinsSaida><%= dblAliquotaCofinsSaida %></AliquotaCofinsSaida>)
            ' A record built with the default constructor writes PENDENTE in both status elements,
            ' while a record loaded from XML writes whatever text was read.
            xmlRetorno.Element("Produto").Add(<StatusCalces><%= strStatusCalces %></StatusCalces>)
            xmlRetorno.Element("Produto").Add(<StatusVertis><%= strStatusVertis %></StatusVertis>)
            xmlRetorno.Element("Produto").Add(<CSTIPIENTRADA><%= strCSTIPIENTRADA %></CSTIPIENTRADA>)
            xmlRetorno.Element("Produto").Add(<CSTIPISAIDA><%= strCSTIPISAIDA %></CSTIPISAIDA>)
            ' Element order follows the field order, but sbMontaPorXml looks each element up by
            ' name, so the order here does not matter for reading back.
            xmlRetorno.Element("Produto").Add(<CEST><%= strCEST %></CEST>)
            ' A new document is built on every call and holds text copies of the values. A caller
            ' can edit it or add to it without changing this object.
            Return xmlRetorno
        Catch ex As Exception
            ' Any exception raised while building the tree goes back to the caller of fnToXml, so
            ' a half-built document is never returned.
            Throw (ex)
        End Try
    End Function

    ''' <summary>
	''' Monta objeto por Xml
	''' </summary>
    ''' <param name="p_xmlEntrada">Xml com dados do Produto</param>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        ' Each value is taken from the first element of that name directly under the Produto root.
        ' A duplicate element is ignored, and a missing one yields Nothing.
        Try
            'Carregar classe 
            intEmpresa = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Empresa>.Value))
            ' String elements are copied as they are, with no trimming or conversion. Numeric
            ' elements go through Globais.fnToDbl.
            strCoditem = p_xmlEntrada.<Produto>.<Coditem>.Value
            ' Element names are matched exactly, case included. An input spelling the element as
            ' CODITEM is treated as missing, and the field becomes Nothing.
            strDscitem = p_xmlEntrada.<Produto>.<Dscitem>.Value
            strGrpitem = p_xmlEntrada.<Produto>.<Grpitem>.Value
            strGrpitem2 = p_xmlEntrada.<Produto>.<Grpitem2>.Value
            strGrpitem3 = p_xmlEntrada.<Produto>.<Grpitem3>.Value
            strGrpitem4 = p_xmlEntrada.<Produto>.<Grpitem4>.Value
            ' strDispon has no fallback here, so a missing Dispon element leaves Nothing rather
            ' than the "0" that the default constructor sets.
            strDispon = p_xmlEntrada.<Produto>.<Dispon>.Value
            strDtultvend = p_xmlEntrada.<Produto>.<Dtultvend>.Value
            strHoraultvend = p_xmlEntrada.<Produto>.<Horaultvend>.Value
            strUltnfvend = p_xmlEntrada.<Produto>.<Ultnfvend>.Value
            ' Reading a Double back relies on Globais.fnToDbl accepting the invariant text that
            ' fnToXml writes, such as "1234.5" or "1E+20". How other text, an empty element or
            ' Nothing is treated is decided inside fnToDbl.
            dblValultvend = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Valultvend>.Value)
            strDtba = p_xmlEntrada.<Produto>.<Dtba>.Value
            dblQtditant = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditant>.Value)
            dblQtditentr = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditentr>.Value)
            dblQtditsaida = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditsaida>.Value)
            dblQtditatu = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditatu>.Value)
            dblQtditbloq = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditbloq>.Value)
            dblQtditdan = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtditdan>.Value)
            dblPrcitem = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Prcitem>.Value)
            dblPrcprom = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Prcprom>.Value)
            ' strDtiprom and strDtfprom are read independently, and no check relates one to the
            ' other.
            strDtiprom = p_xmlEntrada.<Produto>.<Dtiprom>.Value
            strDtfprom = p_xmlEntrada.<Produto>.<Dtfprom>.Value
            strUltcdata = p_xmlEntrada.<Produto>.<Ultcdata>.Value
            ' CInt rounds to the nearest integer, with halves going to the even neighbour, so 2.5
            ' gives 2 and 3.5 gives 4. A value outside the Integer range throws OverflowException,
            ' which is rethrown to the caller. The same applies to every CInt read in this method.
            intUltcforn = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Ultcforn>.Value))
            ' XElement.Value joins the text of all descendants. If an element such as Razfornec
            ' held child elements, their texts would be run together into this one string.
            strRazfornec = p_xmlEntrada.<Produto>.<Razfornec>.Value
            dblUltcqtd = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Ultcqtd>.Value)
            dblUltcvalor = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Ultcvalor>.Value)
            dblCustmed = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Custmed>.Value)
            dblCustpadr = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Custpadr>.Value)
            strUnditem = p_xmlEntrada.<Produto>.<Unditem>.Value
            strEmbal = p_xmlEntrada.<Produto>.<Embal>.Value
            dblQtdembal = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtdembal>.Value)
            dblEstreserva = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Estreserva>.Value)
            dblEstmin = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Estmin>.Value)
            dblEstmax = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Estmax>.Value)
            dblIpi = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Ipi>.Value)
            strClasabc = p_xmlEntrada.<Produto>.<Clasabc>.Value
            strClasfiscal = p_xmlEntrada.<Produto>.<Clasfiscal>.Value
            strSittrib = p_xmlEntrada.<Produto>.<Sittrib>.Value
            dblPercisen = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percisen>.Value)
            ' Example: if fnToDbl returns 7.5 for the Codicmss element, CInt stores 8, and if it
            ' returns 6.5, CInt stores 6, since halves go to the even neighbour.
            intCodicmss = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Codicmss>.Value))
            dblRedicms = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Redicms>.Value)
            dblLoteecon = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Loteecon>.Value)
            dblPercomis = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percomis>.Value)
            dblPerdesc = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Perdesc>.Value)
            dblMargvend = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Margvend>.Value)
            dblGiroideal = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Giroideal>.Value)
            strFoto = p_xmlEntrada.<Produto>.<Foto>.Value
            strMensagem = p_xmlEntrada.<Produto>.<Mensagem>.Value
            intSeqmat = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Seqmat>.Value))
            intNumdoccomp = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Numdoccomp>.Value))
            intNumdocvend = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Numdocvend>.Value))
            strUltnfcomp = p_xmlEntrada.<Produto>.<Ultnfcomp>.Value
            dblQtdultvend = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Qtdultvend>.Value)
            dblMultvenda = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Multvenda>.Value)
            strGondola = p_xmlEntrada.<Produto>.<Gondola>.Value
            strCodequiv = p_xmlEntrada.<Produto>.<Codequiv>.Value
            dblPrcitem2 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Prcitem2>.Value)
            dblPrcitem3 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Prcitem3>.Value)
            dblPrcitem4 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Prcitem4>.Value)
            dblPercprc1 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percprc1>.Value)
            dblPercprc2 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percprc2>.Value)
            dblPercprc3 = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percprc3>.Value)
            strClasabcvol = p_xmlEntrada.<Produto>.<Clasabcvol>.Value
            intTpdist = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Tpdist>.Value))
            intSttr = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Sttr>.Value))
            strDtval = p_xmlEntrada.<Produto>.<Dtval>.Value
            strDtatmat = p_xmlEntrada.<Produto>.<Dtatmat>.Value
            dblCustoctb = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Custoctb>.Value)
            intTemautld = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Temautld>.Value))
            intCodreticms = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Codreticms>.Value))
            strNbm = p_xmlEntrada.<Produto>.<Nbm>.Value
            intPistrib = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Pistrib>.Value))
            intCofinstrib = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Cofinstrib>.Value))
            strDtinc = p_xmlEntrada.<Produto>.<Dtinc>.Value
            strHrinc = p_xmlEntrada.<Produto>.<Hrinc>.Value
            ' Nothing in this class fills strDtatu or strHratu from the clock. They come back
            ' exactly as stored, so keeping them current is up to the code that changes the
            ' record.
            strDtatu = p_xmlEntrada.<Produto>.<Dtatu>.Value
            strHratu = p_xmlEntrada.<Produto>.<Hratu>.Value
            dblRedicmsent = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Redicmsent>.Value)
            intNatoper = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Natoper>.Value))
            strIncluijuros = p_xmlEntrada.<Produto>.<Incluijuros>.Value
            strCcusto = p_xmlEntrada.<Produto>.<Ccusto>.Value
            dblRedcredicms = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Redcredicms>.Value)
            dblPercprodepe = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Percprodepe>.Value)
            intLiberacao = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Liberacao>.Value))
            strFlaggrp = p_xmlEntrada.<Produto>.<Flaggrp>.Value
            intMeta = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Meta>.Value))
            intCodtabela = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Codtabela>.Value))
            intSeqconv = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Seqconv>.Value))
            strProdsoft = p_xmlEntrada.<Produto>.<Prodsoft>.Value
            intNaturezaprod = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Naturezaprod>.Value))
            intObrigalote = CInt(Globais.fnToDbl(p_xmlEntrada.<Produto>.<Obrigalote>.Value))
            strLeiinfo = p_xmlEntrada.<Produto>.<Leiinfo>.Value
            strCodticket = p_xmlEntrada.<Produto>.<Codticket>.Value
            strChavereg = p_xmlEntrada.<Produto>.<Chavereg>.Value
            ' The CST fields stay as text, so a value with a leading zero such as "01" keeps it.
            ' Reading them as numbers would drop that zero.
            strCstentradapis = p_xmlEntrada.<Produto>.<Cstentradapis>.Value
            strCstsaidapis = p_xmlEntrada.<Produto>.<Cstsaidapis>.Value
            dblAliquotapis = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Aliquotapis>.Value)
            dblMultbasepis = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Multbasepis>.Value)
            dblMultsubpis = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Multsubpis>.Value)
            strCstentradacofins = p_xmlEntrada.<Produto>.<Cstentradacofins>.Value
            strCstsaidacofins = p_xmlEntrada.<Produto>.<Cstsaidacofins>.Value
            dblAliquotacofins = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Aliquotacofins>.Value)
            dblMultbasecofins = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Multbasecofins>.Value)
            dblMultsubcofins = Globais.fnToDbl(p_xmlEntrada.<Produto>.<Multsubcofins>.Value)
            strMarca = p_xmlEntrada.<Produto>.<Marca>.Value
            strObservacao = p_xmlEntrada.<Produto>.<Observacao>.Value
            ' AliquotaPisSaida and AliquotaCofinsSaida are read independently of Aliquotapis and
            ' Aliquotacofins, and nothing here copies one into the other when an element is
            ' absent.
            dblAliquotaPisSaida = Globais.fnToDbl(p_xmlEntrada.<Produto>.<AliquotaPisSaida>.Value)
            dblAliquotaCofinsSaida = Globais.fnToDbl(p_xmlEntrada.<Produto>.<AliquotaCofinsSaida>.Value)
            ' There is no fallback for either status. A document without StatusCalces or
            ' StatusVertis leaves Nothing here, not the "PENDENTE" that the default constructor
            ' sets.
            strStatusCalces = p_xmlEntrada.<Produto>.<StatusCalces>.Value
            strStatusVertis = p_xmlEntrada.<Produto>.<StatusVertis>.Value
            ' strCSTIPIENTRADA and strCSTIPISAIDA have no fallback either, unlike strCEST below,
            ' so a document without these elements leaves them as Nothing.
            strCSTIPIENTRADA = p_xmlEntrada.<Produto>.<CSTIPIENTRADA>.Value
            strCSTIPISAIDA = p_xmlEntrada.<Produto>.<CSTIPISAIDA>.Value

            ' Reset first so that a document without a CEST element still leaves strCEST as the
            ' empty string instead of Nothing.
            strCEST = ""
            ' An absent CEST element gives Nothing and skips the assignment. A present but empty
            ' one assigns "", so both cases end as the empty string. The element is looked up a
            ' second time to fetch the value.
            If (p_xmlEntrada.<Produto>.<CEST>.Value) IsNot Nothing Then
                strCEST = p_xmlEntrada.<Produto>.<CEST>.Value
            End If

        Catch ex As Exception
            ' This method is called from the XDocument constructor, so an exception here ends that
            ' construction and no instance is returned.
            Throw (ex)
        End Try

    End Sub

End Class
