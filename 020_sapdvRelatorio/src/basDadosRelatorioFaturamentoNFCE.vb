''' <summary>
''' Holds one row of the NFC-e billing report as a set of text fields plus an integer note number,
''' and converts it to and from an XDocument whose root is &lt;Dado&gt; with one child element per
''' field. The XML constructor hands the document to sbMontaPorXml, which reads each child by name,
''' and fnToXml writes the same names back. Clone depends on that round trip, so a field added to
''' one of those two methods but not the other is lost or breaks cloning. The properties are plain
''' get/set pairs with no validation or conversion.
''' </summary>
Class basDadosRelatorioFaturamentoNFCE
    ''' <summary>
    ''' Every value except the note number is kept as raw text, so amounts and dates are never
    ''' parsed or checked here.
    ''' </summary>
    Dim strpagina As String
    Dim strpdv As String
    Dim strchaveDaNota As String
    Dim strdocumento As String
    Dim strsituacao As String
    Dim strdata As String
    Dim strquantidade As String
    Dim strvalorTotal As String
    Dim strdesconto As String
    Dim strvendedor As String
    Dim strhora As String
    Dim stroperador As String
    Dim strturno As String
    Dim stracrescimo As String
    Dim strtotalVendaBruta As String
    Dim strtotalDesconto As String
    Dim strtotalAcrescimo As String
    Dim strtotalCancelamento As String
    Dim strtotalLiquido As String
    Dim intNumNfCE As Integer

    ''' <summary>
    ''' Starts every text field as an empty string and the note number as 0. Calling fnToXml on a
    ''' fresh instance therefore gives empty elements and &lt;numnf&gt;0&lt;/numnf&gt;.
    ''' </summary>
    Public Sub New()
        Try

            strpagina = ""
            strpdv = ""
            strchaveDaNota = ""
            strdocumento = ""
            strsituacao = ""
            strdata = ""
            strquantidade = ""
            strvalorTotal = ""
            strdesconto = ""
            strvendedor = ""
            strhora = ""
            stroperador = ""
            strturno = ""
            stracrescimo = ""
            strtotalVendaBruta = ""
            strtotalDesconto = ""
            strtotalAcrescimo = ""
            strtotalCancelamento = ""
            strtotalLiquido = ""
            intNumNfCE = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from a document shaped like fnToXml's output. Any exception raised while
    ''' reading it, such as a non-numeric numnf, is passed on to the caller.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try

            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' Elements("Dado") matches the root only when it is named Dado. The VB Value extension
            ' returns the text of the first matching child, or Nothing when there is none, so a
            ' missing element leaves the field Nothing rather than an empty string.
            strpagina = p_xmlEntrada.Elements("Dado").Elements("pagina").Value
            strpdv = p_xmlEntrada.Elements("Dado").Elements("pdv").Value
            strchaveDaNota = p_xmlEntrada.Elements("Dado").Elements("chaveDaNota").Value
            strdocumento = p_xmlEntrada.Elements("Dado").Elements("documento").Value
            strsituacao = p_xmlEntrada.Elements("Dado").Elements("situacao").Value
            strdata = p_xmlEntrada.Elements("Dado").Elements("data").Value
            strquantidade = p_xmlEntrada.Elements("Dado").Elements("quantidade").Value
            strvalorTotal = p_xmlEntrada.Elements("Dado").Elements("valorTotal").Value
            strdesconto = p_xmlEntrada.Elements("Dado").Elements("desconto").Value
            strvendedor = p_xmlEntrada.Elements("Dado").Elements("vendedor").Value
            strhora = p_xmlEntrada.Elements("Dado").Elements("hora").Value
            stroperador = p_xmlEntrada.Elements("Dado").Elements("operador").Value
            strturno = p_xmlEntrada.Elements("Dado").Elements("turno").Value
            stracrescimo = p_xmlEntrada.Elements("Dado").Elements("acrescimo").Value
            strtotalVendaBruta = p_xmlEntrada.Elements("Dado").Elements("totalVendaBruta").Value
            strtotalDesconto = p_xmlEntrada.Elements("Dado").Elements("totalDesconto").Value
            strtotalAcrescimo = p_xmlEntrada.Elements("Dado").Elements("totalAcrescimo").Value
            strtotalCancelamento = p_xmlEntrada.Elements("Dado").Elements("totalCancelamento").Value
            strtotalLiquido = p_xmlEntrada.Elements("Dado").Elements("totalLiquido").Value
            ' This is the only field that is converted. For example, <numnf>42</numnf> becomes 42,
            ' while text that CInt cannot convert throws and aborts the whole read.
            intNumNfCE = CInt(p_xmlEntrada.Elements("Dado").Elements("numnf").Value)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on every call. Nothing is cached, so later property changes show up
    ''' the next time this is called.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            ' The root is created empty. Each Add below appends one child at the end, so the
            ' children appear in the order of these lines. The reader finds them by name, so that
            ' order does not affect reading.
            Dim xmlDados As New XDocument(<Dado></Dado>)

            xmlDados.<Dado>.First.Add(<pagina><%= Me.strpagina %></pagina>)
            xmlDados.<Dado>.First.Add(<pdv><%= Me.strpdv %></pdv>)
            xmlDados.<Dado>.First.Add(<chaveDaNota><%= Me.strchaveDaNota %></chaveDaNota>)
            xmlDados.<Dado>.First.Add(<documento><%= Me.strdocumento %></documento>)
            xmlDados.<Dado>.First.Add(<situacao><%= Me.strsituacao %></situacao>)
            xmlDados.<Dado>.First.Add(<data><%= Me.strdata %></data>)
            xmlDados.<Dado>.First.Add(<quantidade><%= Me.strquantidade %></quantidade>)
            xmlDados.<Dado>.First.Add(<valorTotal><%= Me.strvalorTotal %></valorTotal>)
            xmlDados.<Dado>.First.Add(<desconto><%= Me.strdesconto %></desconto>)
            xmlDados.<Dado>.First.Add(<vendedor><%= Me.strvendedor %></vendedor>)
            xmlDados.<Dado>.First.Add(<hora><%= Me.strhora %></hora>)
            xmlDados.<Dado>.First.Add(<operador><%= Me.stroperador %></operador>)
            xmlDados.<Dado>.First.Add(<turno><%= Me.strturno %></turno>)
            xmlDados.<Dado>.First.Add(<acrescimo><%= Me.stracrescimo %></acrescimo>)
            xmlDados.<Dado>.First.Add(<totalVendaBruta><%= Me.strtotalVendaBruta %></totalVendaBruta>)
            xmlDados.<Dado>.First.Add(<totalDesconto><%= Me.strtotalDesconto %></totalDesconto>)
            xmlDados.<Dado>.First.Add(<totalAcrescimo><%= Me.strtotalAcrescimo %></totalAcrescimo>)
            xmlDados.<Dado>.First.Add(<totalCancelamento><%= Me.strtotalCancelamento %></totalCancelamento>)
            xmlDados.<Dado>.First.Add(<totalLiquido><%= Me.strtotalLiquido %></totalLiquido>)
            ' The integer is embedded as its decimal text, so sbMontaPorXml can read it back with
            ' CInt. A value of 0 writes "0" and reads back as 0.
            xmlDados.<Dado>.First.Add(<numnf><%= Me.intNumNfCE %></numnf>)

            Return xmlDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies the object by serializing it with fnToXml and rebuilding it with the XML constructor,
    ''' so the copy does not share the original's field storage. The cost is a full XML build and
    ''' parse per clone.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioFaturamentoNFCE
        Try
            Return New basDadosRelatorioFaturamentoNFCE(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Exposes the note number that is written to and read from the numnf element, not an element
    ''' named NumNFCE.
    ''' </summary>
    Property NumNFCE As Integer
        Get
            Return intNumNfCE
        End Get
        Set(ByVal value As Integer)
            intNumNfCE = value
        End Set
    End Property

    ''' <summary>
    ''' The other properties are named after the XML element that carries their field. Any string,
    ''' including Nothing, is accepted and stored as it is.
    ''' </summary>
    Property pagina As String
        Get
            Return strpagina
        End Get
        Set(ByVal value As String)
            strpagina = value
        End Set
    End Property

    Property pdv As String
        Get
            Return strpdv
        End Get
        Set(ByVal value As String)
            strpdv = value
        End Set
    End Property

    ''' <summary>
    ''' The note key is stored as given. Nothing here checks its length or format.
    ''' </summary>
    Property chaveDaNota As String
        Get
            Return strchaveDaNota
        End Get
        Set(ByVal value As String)
            strchaveDaNota = value
        End Set
    End Property

    Property documento As String
        Get
            Return strdocumento
        End Get
        Set(ByVal value As String)
            strdocumento = value
        End Set
    End Property

    Property situacao As String
        Get
            Return strsituacao
        End Get
        Set(ByVal value As String)
            strsituacao = value
        End Set
    End Property

    ''' <summary>
    ''' Date and time are kept as separate strings in whatever format the source used, and they are
    ''' never combined or parsed.
    ''' </summary>
    Property data As String
        Get
            Return strdata
        End Get
        Set(ByVal value As String)
            strdata = value
        End Set
    End Property

    Property quantidade As String
        Get
            Return strquantidade
        End Get
        Set(ByVal value As String)
            strquantidade = value
        End Set
    End Property

    Property valorTotal As String
        Get
            Return strvalorTotal
        End Get
        Set(ByVal value As String)
            strvalorTotal = value
        End Set
    End Property

    Property desconto As String
        Get
            Return strdesconto
        End Get
        Set(ByVal value As String)
            strdesconto = value
        End Set
    End Property

    Property vendedor As String
        Get
            Return strvendedor
        End Get
        Set(ByVal value As String)
            strvendedor = value
        End Set
    End Property

    Property hora As String
        Get
            Return strhora
        End Get
        Set(ByVal value As String)
            strhora = value
        End Set
    End Property

    Property operador As String
        Get
            Return stroperador
        End Get
        Set(ByVal value As String)
            stroperador = value
        End Set
    End Property

    Property turno As String
        Get
            Return strturno
        End Get
        Set(ByVal value As String)
            strturno = value
        End Set
    End Property

    Property acrescimo As String
        Get
            Return stracrescimo
        End Get
        Set(ByVal value As String)
            stracrescimo = value
        End Set
    End Property

    ''' <summary>
    ''' The total fields are independent strings. The class never works out one total from the
    ''' others.
    ''' </summary>
    Property totalVendaBruta As String
        Get
            Return strtotalVendaBruta
        End Get
        Set(ByVal value As String)
            strtotalVendaBruta = value
        End Set
    End Property

    Property totalDesconto As String
        Get
            Return strtotalDesconto
        End Get
        Set(ByVal value As String)
            strtotalDesconto = value
        End Set
    End Property

    Property totalAcrescimo As String
        Get
            Return strtotalAcrescimo
        End Get
        Set(ByVal value As String)
            strtotalAcrescimo = value
        End Set
    End Property

    Property totalCancelamento As String
        Get
            Return strtotalCancelamento
        End Get
        Set(ByVal value As String)
            strtotalCancelamento = value
        End Set
    End Property

    ''' <summary>
    ''' totalLiquido is not derived from totalVendaBruta, totalDesconto, totalAcrescimo or
    ''' totalCancelamento. It holds whatever text was last read from XML or assigned.
    ''' </summary>
    Property totalLiquido As String
        Get
            Return strtotalLiquido
        End Get
        Set(ByVal value As String)
            strtotalLiquido = value
        End Set
    End Property

End Class
