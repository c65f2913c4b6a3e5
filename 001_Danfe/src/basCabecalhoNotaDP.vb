''' <summary>
''' Header data of one printed invoice, kept entirely as strings with no parsing or validation.
''' fnToXml writes every field and the XDocument constructor reads every field back, so a new field
''' has to be added to both or Clone will drop it.
''' </summary>
Public Class basCabecalhoNotaDP

    ''' <summary>
    ''' The next three fields are the first children fnToXml writes. Each holds whatever text the
    ''' caller or the XML supplied. Nothing here checks that DataEmissao looks like a date or that
    ''' CNAE has any particular form.
    ''' </summary>
    Private strRazaoSocial As String
    Private strCNAE As String
    ''' <summary>
    ''' Besides being written to its own element, this value is copied into DataLimiteEmissao when
    ''' an XML load finds no DataLimiteEmissao element. So one issue date in the input can end up in
    ''' two fields after a load.
    ''' </summary>
    Private strDataEmissao As String

    ''' <summary>
    ''' The twelve Subs fields are declared second, but fnToXml writes them after ValorTotal and
    ''' sbMontaPorXml reads them late too. Only the element names tie each field to its XML, so
    ''' their position in either method does not matter.
    ''' </summary>
    Private strSubsEndereco As String
    Private strSubsNumero As String
    Private strSubsBairro As String
    Private strSubsCEP As String
    Private strSubsCidade As String
    Private strSubsUF As String
    Private strSubsFax As String
    Private strSubsTelefones As String
    Private strSubsCNPJ As String
    Private strSubsInscMun As String
    Private strSubsInscEstad As String
    Private strSubsNumFatura As String

    ''' <summary>
    ''' These are the ten fields of the Anunciante party. Each maps to an element named like the
    ''' field without the str prefix. Every field in this class follows that pattern in both fnToXml
    ''' and sbMontaPorXml.
    ''' </summary>
    Private strRazaoSocialAnunciante As String
    Private strCPFCNPJAnunciante As String
    Private strEnderecoAnunciante As String
    Private strBairroAnunciante As String
    Private strCEPAnunciante As String
    Private strMunicipioAnunciante As String
    Private strFoneFaxAnunciante As String
    Private strUFAnunciante As String
    Private strInscMunAnunciante As String
    Private strInscEstAnunciante As String

    ''' <summary>
    ''' The ten CoResponsavel fields mirror the Anunciante group name for name, with a different
    ''' suffix. Code copied between the two groups needs the suffix changed in three places: the
    ''' field, the write in fnToXml and the read in sbMontaPorXml.
    ''' </summary>
    Private strRazaoSocialCoResponsavel As String
    Private strCPFCNPJCoResponsavel As String
    Private strEnderecoCoResponsavel As String
    Private strBairroCoResponsavel As String
    Private strCEPCoResponsavel As String
    Private strMunicipioCoResponsavel As String
    Private strFoneFaxCoResponsavel As String
    Private strUFCoResponsavel As String
    Private strInscMunCoResponsavel As String
    Private strInscEstCoResponsavel As String

    ''' <summary>
    ''' Discount data is kept as raw text. No arithmetic is done on Desconto or DescontoAte in this
    ''' class, so any amount, percentage or date format the caller uses passes through unchanged.
    ''' </summary>
    Private strDesconto As String
    Private strDescontoAte As String
    Private strCondicoesEspeciais As String

    ''' <summary>
    ''' These four billing-address fields are separate from both party groups. No value is copied
    ''' between them and the Anunciante or CoResponsavel address fields in either direction.
    ''' </summary>
    Private strEnderecoCobranca As String
    Private strBairroCobranca As String
    Private strMunicipioCobranca As String
    Private strEstadoCobranca As String

    ''' <summary>
    ''' The invoice amounts, numbers and due date are all strings. Because nothing is parsed,
    ''' ValorFatura, ValorDuplicata and ValorTotal are never checked against one another.
    ''' </summary>
    Private strValorFatura As String
    Private strNumeroFatura As String
    Private strValorDuplicata As String
    Private strNumeroOrdem As String
    Private strDataVencimento As String

    ''' <summary>
    ''' The written-out amount is stored on its own. Changing ValorFatura or ValorTotal leaves this
    ''' text exactly as it was.
    ''' </summary>
    Private strValorPorExtenso As String

    ''' <summary>
    ''' Free text for the invoice body. Characters such as &lt; and &amp; are held as plain text in
    ''' the field; LINQ to XML escapes them only when a document built by fnToXml is turned into
    ''' text.
    ''' </summary>
    Private strTextoFatura As String

    ''' <summary>
    ''' The tax base and rate are stored as text. No tax amount is derived from the two anywhere in
    ''' this class.
    ''' </summary>
    Private strBaseCalculo As String
    Private strAliquota As String

    ''' <summary>
    ''' Four separate withholding strings. No relation is enforced between them or to BaseCalculo
    ''' and Aliquota.
    ''' </summary>
    Private strPisPasep As String
    Private strCofins As String
    Private strCSLL As String
    Private strIR As String

    Private strObservacao As String
    Private strValorTotal As String

    ''' <summary>
    ''' Right after either constructor returns, these two hold a string, never Nothing. The
    ''' parameterless constructor blanks them, and sbMontaPorXml substitutes "" for a missing
    ''' element.
    ''' </summary>
    Private strNaturezaOperacao As String
    Private strCFOP As String

    ''' <summary>
    ''' The deadline field has its own default and its own fallback rule. After an XML load it is
    ''' Nothing only when both the DataLimiteEmissao and the DataEmissao elements are absent.
    ''' </summary>
    Private strDataLimiteEmissao As String
    '==========================================================================
    Public Sub New()
        ' The parameterless constructor yields a blank header in which every field is "" except
        ' DataLimiteEmissao. The Catch hands the same exception object back to the caller.
        Try

            ' Every field starts as an empty string, so a new instance serializes without Nothing
            ' values.
            strRazaoSocial = ""
            strCNAE = ""
            strDataEmissao = ""

            ' The Subs fields are blanked here in declaration order. None of these assignments
            ' reads another field, so their order has no effect.
            strSubsEndereco = ""
            strSubsNumero = ""
            strSubsBairro = ""
            strSubsCEP = ""
            strSubsCidade = ""
            strSubsUF = ""
            strSubsFax = ""
            strSubsTelefones = ""
            strSubsCNPJ = ""
            strSubsInscMun = ""
            strSubsInscEstad = ""
            strSubsNumFatura = ""

            ' The Anunciante group is blanked. A blank instance passed through fnToXml therefore
            ' yields ten empty Anunciante elements, and each reads back as "".
            strRazaoSocialAnunciante = ""
            strCPFCNPJAnunciante = ""
            strEnderecoAnunciante = ""
            strBairroAnunciante = ""
            strCEPAnunciante = ""
            strMunicipioAnunciante = ""
            strFoneFaxAnunciante = ""
            strUFAnunciante = ""
            strInscMunAnunciante = ""
            strInscEstAnunciante = ""

            ' The CoResponsavel group gets the same treatment as the Anunciante group above: ten
            ' "" values, written as ten empty elements.
            strRazaoSocialCoResponsavel = ""
            strCPFCNPJCoResponsavel = ""
            strEnderecoCoResponsavel = ""
            strBairroCoResponsavel = ""
            strCEPCoResponsavel = ""
            strMunicipioCoResponsavel = ""
            strFoneFaxCoResponsavel = ""
            strUFCoResponsavel = ""
            strInscMunCoResponsavel = ""
            strInscEstCoResponsavel = ""

            strDesconto = ""
            strDescontoAte = ""
            strCondicoesEspeciais = ""

            strEnderecoCobranca = ""
            strBairroCobranca = ""
            strMunicipioCobranca = ""
            strEstadoCobranca = ""

            ' Amount fields start as "" rather than "0", so a blank instance carries no amount at
            ' all until a caller sets one.
            strValorFatura = ""
            strNumeroFatura = ""
            strValorDuplicata = ""
            strNumeroOrdem = ""
            strDataVencimento = ""

            strValorPorExtenso = ""

            strTextoFatura = ""

            strBaseCalculo = ""
            strAliquota = ""

            strPisPasep = ""
            strCofins = ""
            strCSLL = ""
            strIR = ""

            strObservacao = ""
            strValorTotal = ""

            ' NaturezaOperacao and CFOP start as "" here, matching the fallback sbMontaPorXml
            ' applies to missing elements. Both constructors therefore agree on these two fields.
            strNaturezaOperacao = ""
            strCFOP = ""

            ' This is the only field that defaults to a non-empty literal. fnToXml writes it as
            ' is, and Clone keeps it.
            strDataLimiteEmissao = "20170820"

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '==========================================================================
    Public Sub New(p_xmlEntrada As XDocument)
        ' If p_xmlEntrada is Nothing, the first axis read inside sbMontaPorXml throws a
        ' NullReferenceException. Both Catch blocks pass it on, so no instance is returned.
        Try
            ' Fields get no defaults on this path. sbMontaPorXml alone decides every value,
            ' including Nothing for elements that are absent.
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '==========================================================================
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        ' An element that itself contains child elements yields the concatenated text of all its
        ' descendants as its value. Nested markup inside, say, TextoFatura is flattened into one
        ' string rather than rejected.
        Try
            ' Each read looks only at direct children of a root element named Cabecalho. If the
            ' root has another name, every field ends up Nothing, apart from the three fallbacks
            ' at the end. The VB Value axis property returns the first matching element's text, so
            ' a duplicated element yields its first occurrence. A missing element yields Nothing,
            ' not "".
            strRazaoSocial = p_xmlEntrada.<Cabecalho>.<RazaoSocial>.Value
            ' Text is taken exactly as stored in the element. Leading and trailing spaces are
            ' kept, and no trimming or case change happens before the text lands in the field.
            strCNAE = p_xmlEntrada.<Cabecalho>.<CNAE>.Value
            ' DataEmissao must be read before the DataLimiteEmissao fallback below, which copies
            ' it.
            strDataEmissao = p_xmlEntrada.<Cabecalho>.<DataEmissao>.Value

            ' Example: with <Cabecalho><UFAnunciante>SP</UFAnunciante></Cabecalho>, UFAnunciante
            ' becomes "SP" and the other nine Anunciante fields become Nothing, because only that
            ' one element is present.
            strRazaoSocialAnunciante = p_xmlEntrada.<Cabecalho>.<RazaoSocialAnunciante>.Value
            strCPFCNPJAnunciante = p_xmlEntrada.<Cabecalho>.<CPFCNPJAnunciante>.Value
            strEnderecoAnunciante = p_xmlEntrada.<Cabecalho>.<EnderecoAnunciante>.Value
            strBairroAnunciante = p_xmlEntrada.<Cabecalho>.<BairroAnunciante>.Value
            strCEPAnunciante = p_xmlEntrada.<Cabecalho>.<CEPAnunciante>.Value
            strMunicipioAnunciante = p_xmlEntrada.<Cabecalho>.<MunicipioAnunciante>.Value
            strFoneFaxAnunciante = p_xmlEntrada.<Cabecalho>.<FoneFaxAnunciante>.Value
            strUFAnunciante = p_xmlEntrada.<Cabecalho>.<UFAnunciante>.Value
            strInscMunAnunciante = p_xmlEntrada.<Cabecalho>.<InscMunAnunciante>.Value
            strInscEstAnunciante = p_xmlEntrada.<Cabecalho>.<InscEstAnunciante>.Value

            ' This block reads the same way as the Anunciante block. A document that carries only
            ' one party leaves all ten fields of the other party as Nothing.
            strRazaoSocialCoResponsavel = p_xmlEntrada.<Cabecalho>.<RazaoSocialCoResponsavel>.Value
            strCPFCNPJCoResponsavel = p_xmlEntrada.<Cabecalho>.<CPFCNPJCoResponsavel>.Value
            strEnderecoCoResponsavel = p_xmlEntrada.<Cabecalho>.<EnderecoCoResponsavel>.Value
            strBairroCoResponsavel = p_xmlEntrada.<Cabecalho>.<BairroCoResponsavel>.Value
            strCEPCoResponsavel = p_xmlEntrada.<Cabecalho>.<CEPCoResponsavel>.Value
            strMunicipioCoResponsavel = p_xmlEntrada.<Cabecalho>.<MunicipioCoResponsavel>.Value
            strFoneFaxCoResponsavel = p_xmlEntrada.<Cabecalho>.<FoneFaxCoResponsavel>.Value
            strUFCoResponsavel = p_xmlEntrada.<Cabecalho>.<UFCoResponsavel>.Value
            strInscMunCoResponsavel = p_xmlEntrada.<Cabecalho>.<InscMunCoResponsavel>.Value
            strInscEstCoResponsavel = p_xmlEntrada.<Cabecalho>.<InscEstCoResponsavel>.Value

            ' Attributes are never consulted. A value given as an attribute, such as <Cabecalho
            ' Desconto="10"/>, is ignored and the field stays Nothing.
            strDesconto = p_xmlEntrada.<Cabecalho>.<Desconto>.Value
            strDescontoAte = p_xmlEntrada.<Cabecalho>.<DescontoAte>.Value
            strCondicoesEspeciais = p_xmlEntrada.<Cabecalho>.<CondicoesEspeciais>.Value

            strEnderecoCobranca = p_xmlEntrada.<Cabecalho>.<EnderecoCobranca>.Value
            strBairroCobranca = p_xmlEntrada.<Cabecalho>.<BairroCobranca>.Value
            strMunicipioCobranca = p_xmlEntrada.<Cabecalho>.<MunicipioCobranca>.Value
            strEstadoCobranca = p_xmlEntrada.<Cabecalho>.<EstadoCobranca>.Value

            ' No conversion happens on read: "1.234,56" and "1234.56" both arrive unchanged. The
            ' number format of ValorFatura and the fields near it is whatever the producer of the
            ' XML chose.
            strValorFatura = p_xmlEntrada.<Cabecalho>.<ValorFatura>.Value
            strNumeroFatura = p_xmlEntrada.<Cabecalho>.<NumeroFatura>.Value
            strValorDuplicata = p_xmlEntrada.<Cabecalho>.<ValorDuplicata>.Value
            strNumeroOrdem = p_xmlEntrada.<Cabecalho>.<NumeroOrdem>.Value
            strDataVencimento = p_xmlEntrada.<Cabecalho>.<DataVencimento>.Value

            strValorPorExtenso = p_xmlEntrada.<Cabecalho>.<ValorPorExtenso>.Value

            strTextoFatura = p_xmlEntrada.<Cabecalho>.<TextoFatura>.Value

            strBaseCalculo = p_xmlEntrada.<Cabecalho>.<BaseCalculo>.Value
            strAliquota = p_xmlEntrada.<Cabecalho>.<Aliquota>.Value

            strPisPasep = p_xmlEntrada.<Cabecalho>.<PisPasep>.Value
            strCofins = p_xmlEntrada.<Cabecalho>.<Cofins>.Value
            strCSLL = p_xmlEntrada.<Cabecalho>.<CSLL>.Value
            strIR = p_xmlEntrada.<Cabecalho>.<IR>.Value

            strObservacao = p_xmlEntrada.<Cabecalho>.<Observacao>.Value
            strValorTotal = p_xmlEntrada.<Cabecalho>.<ValorTotal>.Value

            ' The order of these reads does not matter because each one looks up its element by
            ' name. The one exception is that DataEmissao must be read before DataLimiteEmissao.
            strSubsEndereco = p_xmlEntrada.<Cabecalho>.<SubsEndereco>.Value
            strSubsNumero = p_xmlEntrada.<Cabecalho>.<SubsNumero>.Value
            strSubsBairro = p_xmlEntrada.<Cabecalho>.<SubsBairro>.Value
            strSubsCEP = p_xmlEntrada.<Cabecalho>.<SubsCEP>.Value
            strSubsCidade = p_xmlEntrada.<Cabecalho>.<SubsCidade>.Value
            strSubsUF = p_xmlEntrada.<Cabecalho>.<SubsUF>.Value
            strSubsFax = p_xmlEntrada.<Cabecalho>.<SubsFax>.Value
            strSubsTelefones = p_xmlEntrada.<Cabecalho>.<SubsTelefones>.Value
            strSubsCNPJ = p_xmlEntrada.<Cabecalho>.<SubsCNPJ>.Value
            strSubsInscMun = p_xmlEntrada.<Cabecalho>.<SubsInscMun>.Value
            strSubsInscEstad = p_xmlEntrada.<Cabecalho>.<SubsInscEstad>.Value
            strSubsNumFatura = p_xmlEntrada.<Cabecalho>.<SubsNumFatura>.Value

            ' Only NaturezaOperacao, CFOP and DataLimiteEmissao turn a missing element into a
            ' fallback value. Every other field stays Nothing when its element is absent.
            If p_xmlEntrada.<Cabecalho>.<NaturezaOperacao>.Value IsNot Nothing Then
                strNaturezaOperacao = p_xmlEntrada.<Cabecalho>.<NaturezaOperacao>.Value
            Else
                ' A missing element yields "" here, and <NaturezaOperacao/> also yields "" through
                ' the first branch. After the load, the two cases cannot be told apart.
                strNaturezaOperacao = ""
            End If

            ' This follows the NaturezaOperacao pattern: <CFOP>5102</CFOP> gives "5102" and no
            ' CFOP element gives "". Neither case is checked for length or for digits.
            If p_xmlEntrada.<Cabecalho>.<CFOP>.Value IsNot Nothing Then
                strCFOP = p_xmlEntrada.<Cabecalho>.<CFOP>.Value
            Else
                strCFOP = ""
            End If

            ' An element that is present but empty gives "", not Nothing, and that "" is kept as
            ' is. Because fnToXml always writes this element, a cloned instance never takes the
            ' fallback below.
            If p_xmlEntrada.<Cabecalho>.<DataLimiteEmissao>.Value IsNot Nothing Then
                ' Example: with <DataEmissao>X</DataEmissao> and no DataLimiteEmissao element, the
                ' else branch runs and both fields end up holding "X".
                strDataLimiteEmissao = p_xmlEntrada.<Cabecalho>.<DataLimiteEmissao>.Value
            Else
                ' Falls back to the issue date read above. If DataEmissao is also missing, this
                ' becomes Nothing.
                strDataLimiteEmissao = strDataEmissao
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '==========================================================================
    Public Function fnToXml() As XDocument
        ' fnToXml reads only the fields, never the properties, and changes nothing on the
        ' instance. Each call reflects the latest setter values and returns a fresh document.
        Try
            ' Builds a new document whose root is Cabecalho. The children are appended one Add at
            ' a time, so their order in the output follows the order of the calls below, not the
            ' order the fields are declared in.
            Dim doc As New XDocument(
            <Cabecalho></Cabecalho>
            )

            ' First always finds the root just created. A field that holds Nothing is written as
            ' an empty element, so reading it back gives "". A round trip therefore turns Nothing
            ' into "" for every field.
            doc.<Cabecalho>.First.Add( _
                    <RazaoSocial><%= strRazaoSocial %></RazaoSocial>
            )

            ' Each embedded string becomes one text node. A value of only spaces stays as those
            ' spaces inside the element instead of becoming an empty element.
            doc.<Cabecalho>.First.Add( _
                    <CNAE><%= strCNAE %></CNAE>
            )

            ' DataEmissao is written alongside DataLimiteEmissao. Any reader of this output
            ' therefore finds both elements and never needs the fallback copy.
            doc.<Cabecalho>.First.Add( _
                    <DataEmissao><%= strDataEmissao %></DataEmissao>
            )

            doc.<Cabecalho>.First.Add( _
                    <RazaoSocialAnunciante><%= strRazaoSocialAnunciante %></RazaoSocialAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <CPFCNPJAnunciante><%= strCPFCNPJAnunciante %></CPFCNPJAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <EnderecoAnunciante><%= strEnderecoAnunciante %></EnderecoAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <BairroAnunciante><%= strBairroAnunciante %></BairroAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <CEPAnunciante><%= strCEPAnunciante %></CEPAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <MunicipioAnunciante><%= strMunicipioAnunciante %></MunicipioAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <FoneFaxAnunciante><%= strFoneFaxAnunciante %></FoneFaxAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <UFAnunciante><%= strUFAnunciante %></UFAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <InscMunAnunciante><%= strInscMunAnunciante %></InscMunAnunciante>
            )

            doc.<Cabecalho>.First.Add( _
                    <InscEstAnunciante><%= strInscEstAnunciante %></InscEstAnunciante>
            )

            ' The CoResponsavel elements directly follow the Anunciante block. sbMontaPorXml
            ' ignores this order, but reordering these Adds changes the text of any saved
            ' document.
            doc.<Cabecalho>.First.Add( _
                    <RazaoSocialCoResponsavel><%= strRazaoSocialCoResponsavel %></RazaoSocialCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <CPFCNPJCoResponsavel><%= strCPFCNPJCoResponsavel %></CPFCNPJCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <EnderecoCoResponsavel><%= strEnderecoCoResponsavel %></EnderecoCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <BairroCoResponsavel><%= strBairroCoResponsavel %></BairroCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <CEPCoResponsavel><%= strCEPCoResponsavel %></CEPCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <MunicipioCoResponsavel><%= strMunicipioCoResponsavel %></MunicipioCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <FoneFaxCoResponsavel><%= strFoneFaxCoResponsavel %></FoneFaxCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <UFCoResponsavel><%= strUFCoResponsavel %></UFCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <InscMunCoResponsavel><%= strInscMunCoResponsavel %></InscMunCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <InscEstCoResponsavel><%= strInscEstCoResponsavel %></InscEstCoResponsavel>
            )

            doc.<Cabecalho>.First.Add( _
                    <Desconto><%= strDesconto %></Desconto>
            )

            doc.<Cabecalho>.First.Add( _
                    <DescontoAte><%= strDescontoAte %></DescontoAte>
            )

            doc.<Cabecalho>.First.Add( _
                    <CondicoesEspeciais><%= strCondicoesEspeciais %></CondicoesEspeciais>
            )

            doc.<Cabecalho>.First.Add( _
                    <EnderecoCobranca><%= strEnderecoCobranca %></EnderecoCobranca>
            )

            doc.<Cabecalho>.First.Add( _
                    <BairroCobranca><%= strBairroCobranca %></BairroCobranca>
            )

            doc.<Cabecalho>.First.Add( _
                    <MunicipioCobranca><%= strMunicipioCobranca %></MunicipioCobranca>
            )

            doc.<Cabecalho>.First.Add( _
                    <EstadoCobranca><%= strEstadoCobranca %></EstadoCobranca>
            )

            ' Amount strings are inserted as is. A value of "1.500,00" comes out as
            ' <ValorFatura>1.500,00</ValorFatura> with no reformatting.
            doc.<Cabecalho>.First.Add( _
                    <ValorFatura><%= strValorFatura %></ValorFatura>
            )

            doc.<Cabecalho>.First.Add( _
                    <NumeroFatura><%= strNumeroFatura %></NumeroFatura>
            )

            doc.<Cabecalho>.First.Add( _
                    <ValorDuplicata><%= strValorDuplicata %></ValorDuplicata>
            )

            doc.<Cabecalho>.First.Add( _
                    <NumeroOrdem><%= strNumeroOrdem %></NumeroOrdem>
            )

            doc.<Cabecalho>.First.Add( _
                    <DataVencimento><%= strDataVencimento %></DataVencimento>
            )

            doc.<Cabecalho>.First.Add( _
                    <ValorPorExtenso><%= strValorPorExtenso %></ValorPorExtenso>
            )

            ' TextoFatura containing & or < is held as text in the tree. Reading the element back
            ' through Value returns the original unescaped string.
            doc.<Cabecalho>.First.Add( _
                    <TextoFatura><%= strTextoFatura %></TextoFatura>
            )

            doc.<Cabecalho>.First.Add( _
                    <BaseCalculo><%= strBaseCalculo %></BaseCalculo>
            )

            doc.<Cabecalho>.First.Add( _
                    <Aliquota><%= strAliquota %></Aliquota>
            )

            doc.<Cabecalho>.First.Add( _
                    <PisPasep><%= strPisPasep %></PisPasep>
            )

            doc.<Cabecalho>.First.Add( _
                    <Cofins><%= strCofins %></Cofins>
            )

            doc.<Cabecalho>.First.Add( _
                    <CSLL><%= strCSLL %></CSLL>
            )

            doc.<Cabecalho>.First.Add( _
                    <IR><%= strIR %></IR>
            )

            doc.<Cabecalho>.First.Add( _
                    <Observacao><%= strObservacao %></Observacao>
            )

            doc.<Cabecalho>.First.Add( _
                    <ValorTotal><%= strValorTotal %></ValorTotal>
            )

            ' The Subs fields come after ValorTotal in the output. Readers look elements up by
            ' name, so this position has no effect on sbMontaPorXml.
            doc.<Cabecalho>.First.Add( _
                    <SubsEndereco><%= strSubsEndereco %></SubsEndereco>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsNumero><%= strSubsNumero %></SubsNumero>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsBairro><%= strSubsBairro %></SubsBairro>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsCEP><%= strSubsCEP %></SubsCEP>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsCidade><%= strSubsCidade %></SubsCidade>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsUF><%= strSubsUF %></SubsUF>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsFax><%= strSubsFax %></SubsFax>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsTelefones><%= strSubsTelefones %></SubsTelefones>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsCNPJ><%= strSubsCNPJ %></SubsCNPJ>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsInscMun><%= strSubsInscMun %></SubsInscMun>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsInscEstad><%= strSubsInscEstad %></SubsInscEstad>
            )

            doc.<Cabecalho>.First.Add( _
                    <SubsNumFatura><%= strSubsNumFatura %></SubsNumFatura>
            )

            ' NaturezaOperacao and CFOP are written even when they hold "". A later load then
            ' takes the first branch of the IsNot Nothing test for each of them.
            doc.<Cabecalho>.First.Add( _
                    <NaturezaOperacao><%= strNaturezaOperacao %></NaturezaOperacao>
            )

            doc.<Cabecalho>.First.Add( _
                    <CFOP><%= strCFOP %></CFOP>
            )

            ' This element is always written, even when empty. That keeps the reader from
            ' replacing an empty value with DataEmissao.
            doc.<Cabecalho>.First.Add( _
                    <DataLimiteEmissao><%= strDataLimiteEmissao %></DataLimiteEmissao>
            )

            ' The returned document has sixty child elements under Cabecalho, one per field, and
            ' no XML declaration.
            Return doc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '==========================================================================
    Public Function Clone() As basCabecalhoNotaDP
        ' The document from fnToXml goes straight to the XDocument constructor as an object, with
        ' no text form in between. Values therefore keep their exact characters and surrounding
        ' spaces.
        Try
            ' The copy is made by serializing and reparsing, so it shares no object with this
            ' instance. The copy equals the source except that Nothing fields come back as "".
            Return New basCabecalhoNotaDP(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '==========================================================================
    Public Property RazaoSocial() As String
        Get
            ' Each getter returns its field through the property-name assignment, with no copy or
            ' conversion. After an XML load the result can be Nothing, so code that concatenates
            ' or measures it has to allow for that.
            RazaoSocial = strRazaoSocial
        End Get
        Set(value As String)
            ' Each setter stores any value, Nothing included, with no validation. The next fnToXml
            ' or Clone call picks up the new value immediately.
            strRazaoSocial = value
        End Set
    End Property
    '==========================================================================
    Public Property CNAE() As String
        Get
            CNAE = strCNAE
        End Get
        Set(value As String)
            strCNAE = value
        End Set
    End Property
    '==========================================================================
    Public Property DataEmissao() As String
        Get
            DataEmissao = strDataEmissao
        End Get
        Set(value As String)
            ' Example: loading XML that has only DataEmissao "A" gives both fields "A". Setting
            ' DataEmissao to "B" afterwards leaves DataLimiteEmissao at "A".
            strDataEmissao = value
        End Set
    End Property
    '==========================================================================
    Public Property RazaoSocialAnunciante() As String
        Get
            RazaoSocialAnunciante = strRazaoSocialAnunciante
        End Get
        Set(value As String)
            strRazaoSocialAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property CPFCNPJAnunciante() As String
        Get
            CPFCNPJAnunciante = strCPFCNPJAnunciante
        End Get
        Set(value As String)
            ' A single string serves for either kind of tax identifier. Nothing here tells the two
            ' kinds apart or formats them.
            strCPFCNPJAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property EnderecoAnunciante() As String
        Get
            EnderecoAnunciante = strEnderecoAnunciante
        End Get
        Set(value As String)
            strEnderecoAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property BairroAnunciante() As String
        Get
            BairroAnunciante = strBairroAnunciante
        End Get
        Set(value As String)
            strBairroAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property CEPAnunciante() As String
        Get
            CEPAnunciante = strCEPAnunciante
        End Get
        Set(value As String)
            ' No mask is applied: "12345-678" and "12345678" are both stored as given and written
            ' to XML unchanged.
            strCEPAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property MunicipioAnunciante() As String
        Get
            MunicipioAnunciante = strMunicipioAnunciante
        End Get
        Set(value As String)
            strMunicipioAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property FoneFaxAnunciante() As String
        Get
            FoneFaxAnunciante = strFoneFaxAnunciante
        End Get
        Set(value As String)
            strFoneFaxAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property UFAnunciante() As String
        Get
            UFAnunciante = strUFAnunciante
        End Get
        Set(value As String)
            ' Any string is accepted, not only a two-letter code, and no upper-casing is done.
            strUFAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property InscMunAnunciante() As String
        Get
            InscMunAnunciante = strInscMunAnunciante
        End Get
        Set(value As String)
            strInscMunAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property InscEstAnunciante() As String
        Get
            InscEstAnunciante = strInscEstAnunciante
        End Get
        Set(value As String)
            strInscEstAnunciante = value
        End Set
    End Property
    '==========================================================================
    Public Property RazaoSocialCoResponsavel() As String
        Get
            RazaoSocialCoResponsavel = strRazaoSocialCoResponsavel
        End Get
        Set(value As String)
            strRazaoSocialCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property CPFCNPJCoResponsavel() As String
        Get
            CPFCNPJCoResponsavel = strCPFCNPJCoResponsavel
        End Get
        Set(value As String)
            strCPFCNPJCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property EnderecoCoResponsavel() As String
        Get
            EnderecoCoResponsavel = strEnderecoCoResponsavel
        End Get
        Set(value As String)
            strEnderecoCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property BairroCoResponsavel() As String
        Get
            BairroCoResponsavel = strBairroCoResponsavel
        End Get
        Set(value As String)
            strBairroCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property CEPCoResponsavel() As String
        Get
            CEPCoResponsavel = strCEPCoResponsavel
        End Get
        Set(value As String)
            strCEPCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property MunicipioCoResponsavel() As String
        Get
            MunicipioCoResponsavel = strMunicipioCoResponsavel
        End Get
        Set(value As String)
            strMunicipioCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property FoneFaxCoResponsavel() As String
        Get
            FoneFaxCoResponsavel = strFoneFaxCoResponsavel
        End Get
        Set(value As String)
            strFoneFaxCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property UFCoResponsavel() As String
        Get
            UFCoResponsavel = strUFCoResponsavel
        End Get
        Set(value As String)
            strUFCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property InscMunCoResponsavel() As String
        Get
            InscMunCoResponsavel = strInscMunCoResponsavel
        End Get
        Set(value As String)
            strInscMunCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property InscEstCoResponsavel() As String
        Get
            InscEstCoResponsavel = strInscEstCoResponsavel
        End Get
        Set(value As String)
            strInscEstCoResponsavel = value
        End Set
    End Property
    '==========================================================================
    Public Property Desconto() As String
        Get
            Desconto = strDesconto
        End Get
        Set(value As String)
            strDesconto = value
        End Set
    End Property
    '==========================================================================
    Public Property DescontoAte() As String
        Get
            DescontoAte = strDescontoAte
        End Get
        Set(value As String)
            strDescontoAte = value
        End Set
    End Property
    '==========================================================================
    Public Property CondicoesEspeciais() As String
        Get
            CondicoesEspeciais = strCondicoesEspeciais
        End Get
        Set(value As String)
            strCondicoesEspeciais = value
        End Set
    End Property
    '==========================================================================
    Public Property EnderecoCobranca() As String
        Get
            EnderecoCobranca = strEnderecoCobranca
        End Get
        Set(value As String)
            strEnderecoCobranca = value
        End Set
    End Property
    '==========================================================================
    Public Property BairroCobranca() As String
        Get
            BairroCobranca = strBairroCobranca
        End Get
        Set(value As String)
            strBairroCobranca = value
        End Set
    End Property
    '==========================================================================
    Public Property MunicipioCobranca() As String
        Get
            MunicipioCobranca = strMunicipioCobranca
        End Get
        Set(value As String)
            strMunicipioCobranca = value
        End Set
    End Property
    '==========================================================================
    Public Property EstadoCobranca() As String
        Get
            EstadoCobranca = strEstadoCobranca
        End Get
        Set(value As String)
            strEstadoCobranca = value
        End Set
    End Property
    '==========================================================================
    Public Property ValorFatura() As String
        Get
            ValorFatura = strValorFatura
        End Get
        Set(value As String)
            ' Assigning a new amount leaves ValorPorExtenso, ValorDuplicata and ValorTotal as they
            ' were. Nothing in this class keeps them consistent with each other.
            strValorFatura = value
        End Set
    End Property
    '==========================================================================
    Public Property NumeroFatura() As String
        Get
            NumeroFatura = strNumeroFatura
        End Get
        Set(value As String)
            strNumeroFatura = value
        End Set
    End Property
    '==========================================================================
    Public Property ValorDuplicata() As String
        Get
            ValorDuplicata = strValorDuplicata
        End Get
        Set(value As String)
            strValorDuplicata = value
        End Set
    End Property
    '==========================================================================
    Public Property NumeroOrdem() As String
        Get
            NumeroOrdem = strNumeroOrdem
        End Get
        Set(value As String)
            strNumeroOrdem = value
        End Set
    End Property
    '==========================================================================
    Public Property DataVencimento() As String
        Get
            DataVencimento = strDataVencimento
        End Get
        Set(value As String)
            strDataVencimento = value
        End Set
    End Property
    '==========================================================================
    Public Property ValorPorExtenso() As String
        Get
            ValorPorExtenso = strValorPorExtenso
        End Get
        Set(value As String)
            strValorPorExtenso = value
        End Set
    End Property
    '==========================================================================
    Public Property TextoFatura() As String
        Get
            TextoFatura = strTextoFatura
        End Get
        Set(value As String)
            strTextoFatura = value
        End Set
    End Property
    '==========================================================================
    Public Property BaseCalculo() As String
        Get
            BaseCalculo = strBaseCalculo
        End Get
        Set(value As String)
            strBaseCalculo = value
        End Set
    End Property
    '==========================================================================
    Public Property Aliquota() As String
        Get
            Aliquota = strAliquota
        End Get
        Set(value As String)
            ' Rate text is stored as given. Inputs like "5", "5%" or "0,05" are not normalized to
            ' one form.
            strAliquota = value
        End Set
    End Property
    '==========================================================================
    Public Property PisPasep() As String
        Get
            PisPasep = strPisPasep
        End Get
        Set(value As String)
            strPisPasep = value
        End Set
    End Property
    '==========================================================================
    Public Property Cofins() As String
        Get
            Cofins = strCofins
        End Get
        Set(value As String)
            strCofins = value
        End Set
    End Property
    '==========================================================================
    Public Property CSLL() As String
        Get
            CSLL = strCSLL
        End Get
        Set(value As String)
            strCSLL = value
        End Set
    End Property
    '==========================================================================
    Public Property IR() As String
        Get
            IR = strIR
        End Get
        Set(value As String)
            strIR = value
        End Set
    End Property
    '==========================================================================
    Public Property Observacao() As String
        Get
            Observacao = strObservacao
        End Get
        Set(value As String)
            strObservacao = value
        End Set
    End Property
    '==========================================================================
    Public Property ValorTotal() As String
        Get
            ValorTotal = strValorTotal
        End Get
        Set(value As String)
            strValorTotal = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsEndereco() As String
        Get
            SubsEndereco = strSubsEndereco
        End Get
        Set(value As String)
            ' Each Subs setter changes only its own field, and with it only its own element in
            ' later fnToXml output.
            strSubsEndereco = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsNumero() As String
        Get
            SubsNumero = strSubsNumero
        End Get
        Set(value As String)
            strSubsNumero = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsBairro() As String
        Get
            SubsBairro = strSubsBairro
        End Get
        Set(value As String)
            strSubsBairro = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsCEP() As String
        Get
            SubsCEP = strSubsCEP
        End Get
        Set(value As String)
            strSubsCEP = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsCidade() As String
        Get
            SubsCidade = strSubsCidade
        End Get
        Set(value As String)
            strSubsCidade = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsUF() As String
        Get
            SubsUF = strSubsUF
        End Get
        Set(value As String)
            strSubsUF = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsFax() As String
        Get
            SubsFax = strSubsFax
        End Get
        Set(value As String)
            strSubsFax = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsTelefones() As String
        Get
            SubsTelefones = strSubsTelefones
        End Get
        Set(value As String)
            strSubsTelefones = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsCNPJ() As String
        Get
            SubsCNPJ = strSubsCNPJ
        End Get
        Set(value As String)
            strSubsCNPJ = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsInscMun() As String
        Get
            SubsInscMun = strSubsInscMun
        End Get
        Set(value As String)
            strSubsInscMun = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsInscEstad() As String
        Get
            SubsInscEstad = strSubsInscEstad
        End Get
        Set(value As String)
            strSubsInscEstad = value
        End Set
    End Property
    '==========================================================================
    Public Property SubsNumFatura() As String
        Get
            SubsNumFatura = strSubsNumFatura
        End Get
        Set(value As String)
            ' This field is kept separate from NumeroFatura. Setting one never updates the other.
            strSubsNumFatura = value
        End Set
    End Property
    '==========================================================================
    Public Property NaturezaOperacao() As String
        Get
            ' Right after the XML constructor this getter never returns Nothing. After the
            ' parameterless constructor it returns "" until a value is set.
            NaturezaOperacao = strNaturezaOperacao
        End Get
        Set(value As String)
            ' Setting NaturezaOperacao, CFOP or DataLimiteEmissao to Nothing is accepted here.
            ' fnToXml then writes an empty element, and reading that XML back gives "".
            strNaturezaOperacao = value
        End Set
    End Property
    '==========================================================================
    Public Property CFOP() As String
        Get
            ' The same guarantee as NaturezaOperacao holds here: the getter returns a string after
            ' either constructor, and Nothing only once a caller assigns it.
            CFOP = strCFOP
        End Get
        Set(value As String)
            strCFOP = value
        End Set
    End Property
    '==========================================================================
    Public Property DataLimiteEmissao() As String
        Get
            ' The getter returns the built-in default after the parameterless constructor. After
            ' an XML load it returns the element text or the copied DataEmissao, and Nothing only
            ' when that load found neither element.
            DataLimiteEmissao = strDataLimiteEmissao
        End Get
        Set(value As String)
            ' This setter changes only DataLimiteEmissao. The copy from DataEmissao happens only
            ' when reading XML that lacks this element, and never afterwards.
            strDataLimiteEmissao = value
        End Set
    End Property
End Class
