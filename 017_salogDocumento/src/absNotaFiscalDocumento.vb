' Holds one fiscal-document record as a flat set of protected fields and converts it to and from
' an XDocument rooted at a NotaFiscalDocumento element. The parameterless constructor gives an
' empty record with zero numbers and empty strings. The XDocument constructor fills the fields
' through sbMontaPorXml instead. fnToXml writes every field as a child element under the same name
' that sbMontaPorXml looks up, so its output has the shape the XDocument constructor expects. The
' class is MustInherit, so both paths run through derived classes, which read and change the
' fields directly.
Imports System.Xml
Imports System.Xml.Serialization
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Only derived classes can be created. They inherit both constructors' behaviour by calling
''' MyBase.New with or without an XDocument, and they share the protected fields below with the XML
''' reader and writer.
''' </summary>
Public MustInherit Class absNotaFiscalDocumento

    '**************************************************************************
    '* CRIA ESTRUTURA VAZIA 
    '*
    Public Sub New()
        ' Numeric fields would already be 0 by default. The real effect of this block is that
        ' every string field starts as an empty string rather than Nothing.
        Try
            intEmpresa = 0
            intSeq = 0
            intTpmov = 0
            ' Setting strings to "" here means fnToXml on a fresh object writes them as empty
            ' elements such as <Serienf></Serienf>. A string left as Nothing would be written as a
            ' self-closing <Serienf />. Either form reads back as "" through sbMontaPorXml.
            strSerienf = ""
            strNumnf = ""
            strDtemissao = ""
            intCodfc = 0
            intNatoper = 0
            strNomenop = ""
            strLocalicms = ""
            dblValicms = 0
            dblBaseicms = 0
            dblAliqicms = 0
            dblValicmssub = 0
            dblBaseicmssub = 0
            dblAliqicmssub = 0
            dblBaseisento = 0
            dblValipi = 0
            dblBaseipi = 0
            dblAliqipi = 0
            dblValiss = 0
            dblBaseiss = 0
            dblAliqiss = 0
            dblValdesc = 0
            dblValacresc = 0
            dblValprod = 0
            dblValseguro = 0
            dblValfrete = 0
            dblValnota = 0
            intStatus = 0
            strDtcanc = ""
            intSttr = 0
            intStatu = 0
            intCont1 = 0
            intCont2 = 0
            dblValor1 = 0
            dblValor2 = 0
            strTexto1 = ""
            strTexto2 = ""
            dblValdespacess = 0
            dblImpimposto = 0
            dblImppis = 0
            dblImpcofins = 0
            dblValdesczona = 0
            dblValretpis = 0
            dblPerretpis = 0
            dblValretcsll = 0
            dblPerretcsll = 0
            dblValretcofins = 0
            dblPerretcofins = 0
            dblValretir = 0
            dblPerretir = 0
            dblValretinss = 0
            dblPerretinss = 0
            dblValretiss = 0
            dblPerretiss = 0
        Catch ex As Exception
            ' Any failure is handed to the caller, so a caller never gets a half-built object back
            ' silently.
            Throw ex
        End Try
    End Sub

    '**************************************************************************
    '* CRIA ESTRUTURA POPULANDO COM DADOS DO XML PASSADO COMO PARAMETRO
    '*
    Public Sub New(p_xmlEntrada As XDocument)
        ' This constructor does not chain to the parameterless one. Any field not set by
        ' sbMontaPorXml keeps the language default, not the "" chosen above. In practice
        ' sbMontaPorXml assigns every field, so the input XML alone decides the values.
        Try
            'Monta classe com dados do xml
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            ' A Nothing argument fails inside sbMontaPorXml with a NullReferenceException. That
            ' exception reaches the caller here, and no object is produced.
            Throw ex
        End Try
    End Sub

    '**************************************************************************
    '* ESTE METODO RETORNA A CLASSE POPULADA COM OS DADOS EM FORMATO XML
    '* Esta função é a forma geral que monta XML, que é usado no common.  
    '* Se quiser personalizar algo, escreva nas classes filhas  
    Public Function fnToXml() As XDocument


        ' A new document is built on every call, so callers may change the returned XDocument
        ' without touching this object's fields.
        Try


            ' The root is created first and then looked up again below. Each later line depends on
            ' this single NotaFiscalDocumento root existing.
            Dim xml As New XDocument(<NotaFiscalDocumento></NotaFiscalDocumento>)

            ' The child axis on the XDocument returns the root element, and First picks it. First
            ' would throw on an empty sequence, but the root is created on the previous line, so
            ' this lookup always succeeds. Each Add appends to the end, so elements appear in the
            ' order of these lines. The reader finds elements by name, so that order only matters
            ' to outside consumers.
            xml.<NotaFiscalDocumento>.First.Add(<Empresa><%= intEmpresa %></Empresa>)
            xml.<NotaFiscalDocumento>.First.Add(<Seq><%= intSeq %></Seq>)
            xml.<NotaFiscalDocumento>.First.Add(<Tpmov><%= intTpmov %></Tpmov>)
            ' String fields are embedded as text content. A value of Nothing gives an empty
            ' self-closing element rather than a missing one, so every one of these element names
            ' is present in the output.
            xml.<NotaFiscalDocumento>.First.Add(<Serienf><%= strSerienf %></Serienf>)
            xml.<NotaFiscalDocumento>.First.Add(<Numnf><%= strNumnf %></Numnf>)
            xml.<NotaFiscalDocumento>.First.Add(<Dtemissao><%= strDtemissao %></Dtemissao>)
            xml.<NotaFiscalDocumento>.First.Add(<Codfc><%= intCodfc %></Codfc>)
            xml.<NotaFiscalDocumento>.First.Add(<Natoper><%= intNatoper %></Natoper>)
            xml.<NotaFiscalDocumento>.First.Add(<Nomenop><%= strNomenop %></Nomenop>)
            xml.<NotaFiscalDocumento>.First.Add(<Localicms><%= strLocalicms %></Localicms>)
            ' Double values placed in element content are formatted by LINQ to XML with XmlConvert
            ' rather than the current culture. For example, 12.5 is written as
            ' <Valicms>12.5</Valicms> with a dot on any machine locale.
            xml.<NotaFiscalDocumento>.First.Add(<Valicms><%= dblValicms %></Valicms>)
            xml.<NotaFiscalDocumento>.First.Add(<Baseicms><%= dblBaseicms %></Baseicms>)
            xml.<NotaFiscalDocumento>.First.Add(<Aliqicms><%= dblAliqicms %></Aliqicms>)
            xml.<NotaFiscalDocumento>.First.Add(<Valicmssub><%= dblValicmssub %></Valicmssub>)
            xml.<NotaFiscalDocumento>.First.Add(<Baseicmssub><%= dblBaseicmssub %></Baseicmssub>)
            xml.<NotaFiscalDocumento>.First.Add(<Aliqicmssub><%= dblAliqicmssub %></Aliqicmssub>)
            xml.<NotaFiscalDocumento>.First.Add(<Baseisento><%= dblBaseisento %></Baseisento>)
            xml.<NotaFiscalDocumento>.First.Add(<Valipi><%= dblValipi %></Valipi>)
            xml.<NotaFiscalDocumento>.First.Add(<Baseipi><%= dblBaseipi %></Baseipi>)
            xml.<NotaFiscalDocumento>.First.Add(<Aliqipi><%= dblAliqipi %></Aliqipi>)
            xml.<NotaFiscalDocumento>.First.Add(<Valiss><%= dblValiss %></Valiss>)
            xml.<NotaFiscalDocumento>.First.Add(<Baseiss><%= dblBaseiss %></Baseiss>)
            xml.<NotaFiscalDocumento>.First.Add(<Aliqiss><%= dblAliqiss %></Aliqiss>)
            xml.<NotaFiscalDocumento>.First.Add(<Valdesc><%= dblValdesc %></Valdesc>)
            xml.<NotaFiscalDocumento>.First.Add(<Valacresc><%= dblValacresc %></Valacresc>)
            xml.<NotaFiscalDocumento>.First.Add(<Valprod><%= dblValprod %></Valprod>)
            xml.<NotaFiscalDocumento>.First.Add(<Valseguro><%= dblValseguro %></Valseguro>)
            xml.<NotaFiscalDocumento>.First.Add(<Valfrete><%= dblValfrete %></Valfrete>)
            xml.<NotaFiscalDocumento>.First.Add(<Valnota><%= dblValnota %></Valnota>)
            xml.<NotaFiscalDocumento>.First.Add(<Status><%= intStatus %></Status>)
            xml.<NotaFiscalDocumento>.First.Add(<Dtcanc><%= strDtcanc %></Dtcanc>)
            xml.<NotaFiscalDocumento>.First.Add(<Sttr><%= intSttr %></Sttr>)
            xml.<NotaFiscalDocumento>.First.Add(<Statu><%= intStatu %></Statu>)
            xml.<NotaFiscalDocumento>.First.Add(<Cont1><%= intCont1 %></Cont1>)
            xml.<NotaFiscalDocumento>.First.Add(<Cont2><%= intCont2 %></Cont2>)
            xml.<NotaFiscalDocumento>.First.Add(<Valor1><%= dblValor1 %></Valor1>)
            xml.<NotaFiscalDocumento>.First.Add(<Valor2><%= dblValor2 %></Valor2>)
            xml.<NotaFiscalDocumento>.First.Add(<Texto1><%= strTexto1 %></Texto1>)
            xml.<NotaFiscalDocumento>.First.Add(<Texto2><%= strTexto2 %></Texto2>)
            xml.<NotaFiscalDocumento>.First.Add(<Valdespacess><%= dblValdespacess %></Valdespacess>)
            xml.<NotaFiscalDocumento>.First.Add(<Impimposto><%= dblImpimposto %></Impimposto>)
            xml.<NotaFiscalDocumento>.First.Add(<Imppis><%= dblImppis %></Imppis>)
            xml.<NotaFiscalDocumento>.First.Add(<Impcofins><%= dblImpcofins %></Impcofins>)
            xml.<NotaFiscalDocumento>.First.Add(<Valdesczona><%= dblValdesczona %></Valdesczona>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretpis><%= dblValretpis %></Valretpis>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretpis><%= dblPerretpis %></Perretpis>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretcsll><%= dblValretcsll %></Valretcsll>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretcsll><%= dblPerretcsll %></Perretcsll>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretcofins><%= dblValretcofins %></Valretcofins>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretcofins><%= dblPerretcofins %></Perretcofins>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretir><%= dblValretir %></Valretir>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretir><%= dblPerretir %></Perretir>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretinss><%= dblValretinss %></Valretinss>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretinss><%= dblPerretinss %></Perretinss>)
            xml.<NotaFiscalDocumento>.First.Add(<Valretiss><%= dblValretiss %></Valretiss>)
            xml.<NotaFiscalDocumento>.First.Add(<Perretiss><%= dblPerretiss %></Perretiss>)

            ' The returned document always has exactly the root plus one child per field, in the
            ' order of the Add calls above.
            Return xml
        Catch ex As Exception
            ' Errors from building the document are passed to the caller; no partial document is
            ' returned.
            Throw ex
        End Try
    End Function

    '**************************************************************************
    '* Metodo Private que popula a classe a partir de um XML
    '*
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

            ' Each lookup takes the root element named NotaFiscalDocumento, then its children with
            ' the given name. The VB Value property on that sequence gives the text of the first
            ' match, or Nothing if there is none. A duplicate element is therefore ignored after
            ' its first occurrence. Integer fields are read through the same Globais.fnToDbl
            ' conversion as the double fields, so what a missing or non-numeric value becomes is
            ' decided by that helper.
            intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Empresa").Value)
            intSeq = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Seq").Value)
            intTpmov = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Tpmov").Value)
            ' String fields take the element text unchanged. If the Serienf element is absent,
            ' strSerienf becomes Nothing, not "". An element that is present but empty gives "".
            strSerienf = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Serienf").Value
            strNumnf = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Numnf").Value
            ' The date is stored as the raw element text. It is neither parsed nor checked here,
            ' so any format the source uses is kept as is.
            strDtemissao = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Dtemissao").Value
            intCodfc = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Codfc").Value)
            intNatoper = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Natoper").Value)
            strNomenop = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Nomenop").Value
            strLocalicms = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Localicms").Value
            dblValicms = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valicms").Value)
            dblBaseicms = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Baseicms").Value)
            dblAliqicms = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Aliqicms").Value)
            dblValicmssub = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valicmssub").Value)
            dblBaseicmssub = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Baseicmssub").Value)
            dblAliqicmssub = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Aliqicmssub").Value)
            dblBaseisento = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Baseisento").Value)
            dblValipi = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valipi").Value)
            dblBaseipi = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Baseipi").Value)
            dblAliqipi = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Aliqipi").Value)
            dblValiss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valiss").Value)
            dblBaseiss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Baseiss").Value)
            dblAliqiss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Aliqiss").Value)
            dblValdesc = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valdesc").Value)
            dblValacresc = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valacresc").Value)
            dblValprod = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valprod").Value)
            dblValseguro = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valseguro").Value)
            dblValfrete = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valfrete").Value)
            dblValnota = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valnota").Value)
            intStatus = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Status").Value)
            ' Like the emission date, the cancellation date is stored as raw text. An absent
            ' element leaves it Nothing.
            strDtcanc = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Dtcanc").Value
            intSttr = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Sttr").Value)
            ' Statu is a separate element from Status, read above. The two land in different
            ' fields and must not be merged when editing this list.
            intStatu = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Statu").Value)
            intCont1 = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Cont1").Value)
            intCont2 = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Cont2").Value)
            dblValor1 = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valor1").Value)
            dblValor2 = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valor2").Value)
            ' The two free-text slots are copied as is. Nothing here limits their length or
            ' content.
            strTexto1 = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Texto1").Value
            strTexto2 = p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Texto2").Value
            dblValdespacess = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valdespacess").Value)
            dblImpimposto = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Impimposto").Value)
            dblImppis = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Imppis").Value)
            dblImpcofins = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Impcofins").Value)
            dblValdesczona = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valdesczona").Value)
            dblValretpis = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretpis").Value)
            dblPerretpis = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretpis").Value)
            dblValretcsll = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretcsll").Value)
            dblPerretcsll = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretcsll").Value)
            dblValretcofins = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretcofins").Value)
            dblPerretcofins = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretcofins").Value)
            dblValretir = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretir").Value)
            dblPerretir = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretir").Value)
            dblValretinss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretinss").Value)
            dblPerretinss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretinss").Value)
            dblValretiss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Valretiss").Value)
            dblPerretiss = Globais.fnToDbl(p_xmlEntrada.Elements("NotaFiscalDocumento").Elements("Perretiss").Value)


        Catch ex As Exception
            ' A failure on any line stops the sequence there. The fields assigned before it keep
            ' their new values, and the exception goes back to the constructor.
            Throw ex
        End Try

    End Sub

    '**************************************************************************
    '* Propriedades Privadas
    '*
    Protected intEmpresa As Integer
    ''' <summary>
    ''' Each field matches the XML element named by what follows its type prefix; for example,
    ''' intSeq matches &lt;Seq&gt; and dblValnota matches &lt;Valnota&gt;. A new field needs a line
    ''' in the parameterless constructor, in fnToXml and in sbMontaPorXml under the same element
    ''' name, or it will not survive a write and read.
    ''' </summary>
    Protected intSeq As Integer
    Protected intTpmov As Integer
    Protected strSerienf As String
    Protected strNumnf As String
    ''' <summary>
    ''' Dates are kept as strings, so no date arithmetic or validation happens in this class.
    ''' </summary>
    Protected strDtemissao As String
    Protected intCodfc As Integer
    Protected intNatoper As Integer
    Protected strNomenop As String
    Protected strLocalicms As String
    ''' <summary>
    ''' Each Val, Base and Aliq trio is stored and serialised independently. Nothing in this class
    ''' computes one from the others or checks that they agree.
    ''' </summary>
    Protected dblValicms As Double
    Protected dblBaseicms As Double
    Protected dblAliqicms As Double
    Protected dblValicmssub As Double
    Protected dblBaseicmssub As Double
    Protected dblAliqicmssub As Double
    Protected dblBaseisento As Double
    Protected dblValipi As Double
    Protected dblBaseipi As Double
    Protected dblAliqipi As Double
    Protected dblValiss As Double
    Protected dblBaseiss As Double
    Protected dblAliqiss As Double
    Protected dblValdesc As Double
    Protected dblValacresc As Double
    Protected dblValprod As Double
    Protected dblValseguro As Double
    Protected dblValfrete As Double
    ''' <summary>
    ''' The total is stored as given. It is not recalculated from the product, freight, insurance,
    ''' discount or surcharge fields when the record is built or serialised.
    ''' </summary>
    Protected dblValnota As Double
    Protected intStatus As Integer
    Protected strDtcanc As String
    Protected intSttr As Integer
    Protected intStatu As Integer
    Protected intCont1 As Integer
    Protected intCont2 As Integer
    ''' <summary>
    ''' Cont1, Cont2, Valor1, Valor2, Texto1 and Texto2 are carried through the XML like every other
    ''' field, with no meaning given to them here.
    ''' </summary>
    Protected dblValor1 As Double
    Protected dblValor2 As Double
    Protected strTexto1 As String
    Protected strTexto2 As String
    Protected dblValdespacess As Double
    Protected dblImpimposto As Double
    Protected dblImppis As Double
    Protected dblImpcofins As Double
    Protected dblValdesczona As Double
    ''' <summary>
    ''' Each Valret field is paired with a Perret field of the same suffix. Both members of each
    ''' pair are stored and written separately, with no calculation linking them in this class.
    ''' </summary>
    Protected dblValretpis As Double
    Protected dblPerretpis As Double
    Protected dblValretcsll As Double
    Protected dblPerretcsll As Double
    Protected dblValretcofins As Double
    Protected dblPerretcofins As Double
    Protected dblValretir As Double
    Protected dblPerretir As Double
    Protected dblValretinss As Double
    Protected dblPerretinss As Double
    Protected dblValretiss As Double
    ''' <summary>
    ''' The last field matches the last element written by fnToXml and the last one read by
    ''' sbMontaPorXml. Keeping these three lists in the same order makes it easier to check that
    ''' none is missing.
    ''' </summary>
    Protected dblPerretiss As Double

#Region "Propriedades Publicas"

#End Region

End Class
