''' <summary>
''' Holds thirty-five string values for one record and converts them to and from an XDocument whose
''' root element is Dado, with one child element per value. Values come in through the property
''' setters or through the XML constructor, which passes the document to sbMontaPorXml to copy each
''' child element's text into its matching private field. fnToXml goes the other way and builds a
''' new document from the same fields. Clone chains the two, so a field handled in only one of
''' sbMontaPorXml or fnToXml is lost on copy. No value is parsed or checked; dates and codes stay as
''' text.
''' </summary>
Friend Class basDadosOsSaida
    ''' <summary>
    ''' Each private field backs the property of the same name without the str prefix. It is also
    ''' the text of the child element of Dado with that name, so the field, property and element
    ''' names must stay in step.
    ''' </summary>
    Private strcliente As String
    Private strendereco As String
    Private strbairro As String
    Private strcidade As String
    Private strtelefone As String
    Private strcelular As String
    Private strcnpjcpf As String
    Private strusuario As String
    Private strcategoria As String
    ''' <summary>
    ''' Like every other field, nserie is stored and written exactly as given, with no formatting
    ''' applied.
    ''' </summary>
    Private strnserie As String
    Private strproduto1 As String
    Private strproduto2 As String
    Private strproduto3 As String
    Private strproduto4 As String
    ''' <summary>
    ''' The material fields are numbered 2 through 6, and the element names and properties use the
    ''' same numbering, so a material1 element in incoming XML is never read.
    ''' </summary>
    Private strmaterial2 As String
    Private strmaterial3 As String
    Private strmaterial4 As String
    Private strmaterial5 As String
    Private strmaterial6 As String
    ''' <summary>
    ''' The defeito fields are declared in the order 1, 3, 4, 5, 6, 2, and fnToXml writes them in
    ''' that order. sbMontaPorXml finds each element by name, so element order in the XML has no
    ''' effect on reading.
    ''' </summary>
    Private strdefeito1 As String
    Private strdefeito3 As String
    Private strdefeito4 As String
    Private strdefeito5 As String
    Private strdefeito6 As String
    Private strdefeito2 As String
    ''' <summary>
    ''' dataEntrega and dataCompleta are kept as plain text, so no date format is enforced and
    ''' whatever string a caller sets is written to the XML unchanged.
    ''' </summary>
    Private strdataEntrega As String
    Private strclienteAss As String
    Private strdataCompleta As String
    Private strnumeroOrdem As String
    Private strsolucao1 As String
    Private strsolucao2 As String
    Private strsolucao3 As String
    Private strsolucao4 As String
    Private strCodVendedor As String
    Private strCodAtendente As String
    ''' <summary>
    ''' Sets every field to an empty string rather than Nothing. A new object therefore serializes
    ''' through fnToXml with all thirty-five elements present and empty, and the same empty strings
    ''' read back.
    ''' </summary>
    Public Sub New()
		Try
			strcliente = ""
            strendereco = ""
            strbairro = ""
            strcidade = ""
            strtelefone = ""
            strcelular = ""
            strcnpjcpf = ""
            strusuario = ""
            strcategoria = ""
            strnserie = ""
            strproduto1 = ""
            strproduto2 = ""
            strproduto3 = ""
            strproduto4 = ""
            strmaterial2 = ""
            strmaterial3 = ""
            strmaterial4 = ""
            strmaterial5 = ""
            strmaterial6 = ""
            strdefeito1 = ""
            strdefeito3 = ""
            strdefeito4 = ""
            strdefeito5 = ""
            strdefeito6 = ""
            strdefeito2 = ""
            strdataEntrega = ""
            strclienteAss = ""
            strdataCompleta = ""
            strnumeroOrdem = ""
            strsolucao1 = ""
            strsolucao2 = ""
            strsolucao3 = ""
            strsolucao4 = ""
            strCodVendedor = ""
            strCodAtendente = ""
		Catch ex As System.Exception
			Throw ex
		End Try
	End Sub
    ''' <summary>
    ''' Expects a document shaped like fnToXml's output. It sets no defaults first, so a field whose
    ''' element is absent ends up Nothing instead of the empty string the parameterless constructor
    ''' gives.
    ''' </summary>
    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Each line uses the XML axis properties. The &lt;Dado&gt; step picks the root element named
    ''' Dado, the next step picks its children with the given name, and .Value returns the text of
    ''' the first match or Nothing when there is none. Names match case-sensitively. A document
    ''' whose root is not Dado leaves every field Nothing, and if p_xmlEntrada is Nothing the first
    ''' line throws.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            ' For <Dado><cliente>abc</cliente></Dado> this sets strcliente to "abc". When cliente
            ' appears twice, only the first element's text is taken, and any child elements inside
            ' it contribute their combined text.
            strcliente = p_xmlEntrada.<Dado>.<cliente>.Value
            strendereco = p_xmlEntrada.<Dado>.<endereco>.Value
            strbairro = p_xmlEntrada.<Dado>.<bairro>.Value
            strcidade = p_xmlEntrada.<Dado>.<cidade>.Value
            strtelefone = p_xmlEntrada.<Dado>.<telefone>.Value
            strcelular = p_xmlEntrada.<Dado>.<celular>.Value
            strcnpjcpf = p_xmlEntrada.<Dado>.<cnpjcpf>.Value
            strusuario = p_xmlEntrada.<Dado>.<usuario>.Value
            strcategoria = p_xmlEntrada.<Dado>.<categoria>.Value
            strnserie = p_xmlEntrada.<Dado>.<nserie>.Value
            strproduto1 = p_xmlEntrada.<Dado>.<produto1>.Value
            strproduto2 = p_xmlEntrada.<Dado>.<produto2>.Value
            strproduto3 = p_xmlEntrada.<Dado>.<produto3>.Value
            strproduto4 = p_xmlEntrada.<Dado>.<produto4>.Value
            strmaterial2 = p_xmlEntrada.<Dado>.<material2>.Value
            strmaterial3 = p_xmlEntrada.<Dado>.<material3>.Value
            strmaterial4 = p_xmlEntrada.<Dado>.<material4>.Value
            strmaterial5 = p_xmlEntrada.<Dado>.<material5>.Value
            strmaterial6 = p_xmlEntrada.<Dado>.<material6>.Value
            strdefeito1 = p_xmlEntrada.<Dado>.<defeito1>.Value
            strdefeito3 = p_xmlEntrada.<Dado>.<defeito3>.Value
            strdefeito4 = p_xmlEntrada.<Dado>.<defeito4>.Value
            strdefeito5 = p_xmlEntrada.<Dado>.<defeito5>.Value
            strdefeito6 = p_xmlEntrada.<Dado>.<defeito6>.Value
            strdefeito2 = p_xmlEntrada.<Dado>.<defeito2>.Value
            strdataEntrega = p_xmlEntrada.<Dado>.<dataEntrega>.Value
            strclienteAss = p_xmlEntrada.<Dado>.<clienteAss>.Value
            strdataCompleta = p_xmlEntrada.<Dado>.<dataCompleta>.Value
            strnumeroOrdem = p_xmlEntrada.<Dado>.<numeroOrdem>.Value
            strsolucao1 = p_xmlEntrada.<Dado>.<solucao1>.Value
            strsolucao2 = p_xmlEntrada.<Dado>.<solucao2>.Value
            strsolucao3 = p_xmlEntrada.<Dado>.<solucao3>.Value
            strsolucao4 = p_xmlEntrada.<Dado>.<solucao4>.Value
            ' These two element names start with an uppercase C, unlike the names above. fnToXml
            ' writes them with the same casing, so the round trip holds.
            strCodVendedor = p_xmlEntrada.<Dado>.<CodVendedor>.Value
            strCodAtendente = p_xmlEntrada.<Dado>.<CodAtendente>.Value
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new document on each call, so a caller may change the result without affecting this
    ''' object; the fields are only read.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            ' The root is created with empty content, and each following line appends one child to
            ' it. An XDocument has a single root, so Elements("Dado").First finds this same
            ' element every time.
            Dim xmlRetorno As New System.Xml.Linq.XDocument(New System.Xml.Linq.XElement("Dado", ""))
            ' A field holding Nothing is added as an empty element, because XElement ignores null
            ' content. This can happen after the XML constructor read a document missing that
            ' element. The empty element reads back as "", which is how Clone turns Nothing into
            ' an empty string.
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("cliente", strcliente))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("endereco", strendereco))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("bairro", strbairro))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("cidade", strcidade))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("telefone", strtelefone))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("celular", strcelular))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("cnpjcpf", strcnpjcpf))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("usuario", strusuario))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("categoria", strcategoria))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("nserie", strnserie))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("produto1", strproduto1))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("produto2", strproduto2))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("produto3", strproduto3))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("produto4", strproduto4))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("material2", strmaterial2))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("material3", strmaterial3))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("material4", strmaterial4))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("material5", strmaterial5))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("material6", strmaterial6))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito1", strdefeito1))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito3", strdefeito3))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito4", strdefeito4))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito5", strdefeito5))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito6", strdefeito6))
            ' Follows defeito6 to match the field declaration order, so in the output defeito2
            ' sits between defeito6 and dataEntrega.
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("defeito2", strdefeito2))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("dataEntrega", strdataEntrega))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("clienteAss", strclienteAss))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("dataCompleta", strdataCompleta))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("numeroOrdem", strnumeroOrdem))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("solucao1", strsolucao1))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("solucao2", strsolucao2))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("solucao3", strsolucao3))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("solucao4", strsolucao4))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CodVendedor", strCodVendedor))
            xmlRetorno.Elements("Dado").First.Add(New System.Xml.Linq.XElement("CodAtendente", strCodAtendente))
            ' At this point Dado holds thirty-five children, one per field, in the order the lines
            ' above added them.
            Return xmlRetorno
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function
	''' <summary>
	''' Copies the object through a full XML round trip: fnToXml captures the current values, and
	''' the XML constructor reads them into a new instance. Later setter calls on either object do
	''' not affect the other.
	''' </summary>
	Public Function Clone() As basDadosOsSaida
		Try
			' Worked case: if cliente is "abc" and endereco is Nothing, the clone gets cliente
			' "abc" and endereco "". The empty element written for Nothing reads back as an empty
			' string.
			Return New basDadosOsSaida(Me.fnToXml)
		Catch ex As System.Exception
			Throw ex
		End Try
	End Function
	''' <summary>
	''' All properties below pass straight through to their fields, with no validation, trimming or
	''' null check. Setting Nothing stores Nothing, and fnToXml later writes that field as an empty
	''' element.
	''' </summary>
	Public Property cliente() As String
		Get
			' Assigning to the property name sets the Get's return value, which gives the same
			' result as the Return form used by the other properties.
			cliente = strcliente
		End Get
		Set(vNewValue As String)
			strcliente = vNewValue
		End Set
    End Property
    Public Property endereco() As String
        Get
            Return strendereco
        End Get
        Set(vNewValue As String)
            strendereco = vNewValue
        End Set
    End Property
    Public Property bairro() As String
        Get
            Return strbairro
        End Get
        Set(vNewValue As String)
            strbairro = vNewValue
        End Set
    End Property
    Public Property cidade() As String
        Get
            Return strcidade
        End Get
        Set(vNewValue As String)
            strcidade = vNewValue
        End Set
    End Property
    Public Property telefone() As String
        Get
            Return strtelefone
        End Get
        Set(vNewValue As String)
            strtelefone = vNewValue
        End Set
    End Property
    Public Property celular() As String
        Get
            Return strcelular
        End Get
        Set(vNewValue As String)
            strcelular = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Stored as given; no formatting or digit check is applied before the value reaches the XML.
    ''' </summary>
    Public Property cnpjcpf() As String
        Get
            Return strcnpjcpf
        End Get
        Set(vNewValue As String)
            strcnpjcpf = vNewValue
        End Set
    End Property
    Public Property usuario() As String
        Get
            Return strusuario
        End Get
        Set(vNewValue As String)
            strusuario = vNewValue
        End Set
    End Property
    Public Property categoria() As String
        Get
            Return strcategoria
        End Get
        Set(vNewValue As String)
            strcategoria = vNewValue
        End Set
    End Property
    Public Property nserie() As String
        Get
            Return strnserie
        End Get
        Set(vNewValue As String)
            strnserie = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' produto1 to produto4 are separate fields with no collection behind them. Adding a fifth
    ''' needs a new field, a new property, and a matching line in both sbMontaPorXml and fnToXml.
    ''' </summary>
    Public Property produto1() As String
        Get
            Return strproduto1
        End Get
        Set(vNewValue As String)
            strproduto1 = vNewValue
        End Set
    End Property
    Public Property produto2() As String
        Get
            Return strproduto2
        End Get
        Set(vNewValue As String)
            strproduto2 = vNewValue
        End Set
    End Property
    Public Property produto3() As String
        Get
            Return strproduto3
        End Get
        Set(vNewValue As String)
            strproduto3 = vNewValue
        End Set
    End Property
    Public Property produto4() As String
        Get
            Return strproduto4
        End Get
        Set(vNewValue As String)
            strproduto4 = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Properties start at material2 to match the field numbering; there is no material1 property.
    ''' </summary>
    Public Property material2() As String
        Get
            Return strmaterial2
        End Get
        Set(vNewValue As String)
            strmaterial2 = vNewValue
        End Set
    End Property
    Public Property material3() As String
        Get
            Return strmaterial3
        End Get
        Set(vNewValue As String)
            strmaterial3 = vNewValue
        End Set
    End Property
    Public Property material4() As String
        Get
            Return strmaterial4
        End Get
        Set(vNewValue As String)
            strmaterial4 = vNewValue
        End Set
    End Property
    Public Property material5() As String
        Get
            Return strmaterial5
        End Get
        Set(vNewValue As String)
            strmaterial5 = vNewValue
        End Set
    End Property
    Public Property material6() As String
        Get
            Return strmaterial6
        End Get
        Set(vNewValue As String)
            strmaterial6 = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The defeito properties follow the same 1, 3, 4, 5, 6, 2 order as their fields. Order matters
    ''' only for where fnToXml places each element.
    ''' </summary>
    Public Property defeito1() As String
        Get
            Return strdefeito1
        End Get
        Set(vNewValue As String)
            strdefeito1 = vNewValue
        End Set
    End Property
    Public Property defeito3() As String
        Get
            Return strdefeito3
        End Get
        Set(vNewValue As String)
            strdefeito3 = vNewValue
        End Set
    End Property
    Public Property defeito4() As String
        Get
            Return strdefeito4
        End Get
        Set(vNewValue As String)
            strdefeito4 = vNewValue
        End Set
    End Property
    Public Property defeito5() As String
        Get
            Return strdefeito5
        End Get
        Set(vNewValue As String)
            strdefeito5 = vNewValue
        End Set
    End Property
    Public Property defeito6() As String
        Get
            Return strdefeito6
        End Get
        Set(vNewValue As String)
            strdefeito6 = vNewValue
        End Set
    End Property
    Public Property defeito2() As String
        Get
            Return strdefeito2
        End Get
        Set(vNewValue As String)
            strdefeito2 = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' No conversion to a date type happens on get or set. An empty or malformed date passes
    ''' through untouched.
    ''' </summary>
    Public Property dataEntrega() As String
        Get
            Return strdataEntrega
        End Get
        Set(vNewValue As String)
            strdataEntrega = vNewValue
        End Set
    End Property
    Public Property clienteAss() As String
        Get
            Return strclienteAss
        End Get
        Set(vNewValue As String)
            strclienteAss = vNewValue
        End Set
    End Property
    Public Property dataCompleta() As String
        Get
            Return strdataCompleta
        End Get
        Set(vNewValue As String)
            strdataCompleta = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' numeroOrdem is a string, so leading zeros or separators survive the XML round trip
    ''' unchanged.
    ''' </summary>
    Public Property numeroOrdem() As String
        Get
            Return strnumeroOrdem
        End Get
        Set(vNewValue As String)
            strnumeroOrdem = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The solucao values are four fixed slots, numbered 1 through 4. Each maps to its own element
    ''' name.
    ''' </summary>
    Public Property solucao1() As String
        Get
            Return strsolucao1
        End Get
        Set(vNewValue As String)
            strsolucao1 = vNewValue
        End Set
    End Property
    Public Property solucao2() As String
        Get
            Return strsolucao2
        End Get
        Set(vNewValue As String)
            strsolucao2 = vNewValue
        End Set
    End Property
    Public Property solucao3() As String
        Get
            Return strsolucao3
        End Get
        Set(vNewValue As String)
            strsolucao3 = vNewValue
        End Set
    End Property
    Public Property solucao4() As String
        Get
            Return strsolucao4
        End Get
        Set(vNewValue As String)
            strsolucao4 = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' CodVendedor and CodAtendente use the capitalized element names. XML produced elsewhere must
    ''' use the same casing for these two values to be read.
    ''' </summary>
    Public Property CodVendedor() As String
        Get
            Return strCodVendedor
        End Get
        Set(vNewValue As String)
            strCodVendedor = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Backs the last element fnToXml appends under Dado.
    ''' </summary>
    Public Property CodAtendente() As String
        Get
            Return strCodAtendente
        End Get
        Set(vNewValue As String)
            strCodAtendente = vNewValue
        End Set
    End Property
End Class
