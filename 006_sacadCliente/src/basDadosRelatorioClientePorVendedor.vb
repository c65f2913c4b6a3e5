''' <summary>
''' Carries one client row of a per-seller client report, eleven strings from code to seller, and
''' converts it to and from a &lt;Dado&gt; XML element. The XML constructor fills every field from
''' the children of a &lt;Dado&gt; root, and fnToXml writes them back in the same order; Clone uses
''' both to build an independent copy. Six getters trim their text and cut it to a fixed width. The
''' setters and fnToXml keep the full stored text, so a clone keeps values longer than what those
''' getters show.
''' </summary>
Friend Class basDadosRelatorioClientePorVendedor

    Private strCodigo As String
    Private strRazaoSocial As String
    Private strEndereco As String
    Private strNumero As String
    Private strComplemento As String
    Private strUF As String
    Private strCidade As String
    Private strBairro As String
    Private strCEP As String
    Private strTelefone As String
    Private strVendedor As String

    Public Sub New()

        Try
            strCodigo = ""
            strRazaoSocial = ""
            strEndereco = ""
            strNumero = ""
            strComplemento = ""
            strUF = ""
            strCidade = ""
            strBairro = ""
            strCEP = ""
            strTelefone = ""
            strVendedor = ""

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Expects a document whose root is &lt;Dado&gt;. Any child absent from it leaves the matching
    ''' field Nothing.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try
            strCodigo = p_xmlEntrada.<Dado>.<Codigo>.Value
            strRazaoSocial = p_xmlEntrada.<Dado>.<RazaoSocial>.Value
            strEndereco = p_xmlEntrada.<Dado>.<Endereco>.Value
            strNumero = p_xmlEntrada.<Dado>.<Numero>.Value
            strComplemento = p_xmlEntrada.<Dado>.<Complemento>.Value
            strUF = p_xmlEntrada.<Dado>.<UF>.Value
            strCidade = p_xmlEntrada.<Dado>.<Cidade>.Value
            strBairro = p_xmlEntrada.<Dado>.<Bairro>.Value
            strCEP = p_xmlEntrada.<Dado>.<CEP>.Value
            strTelefone = p_xmlEntrada.<Dado>.<Telefone>.Value
            strVendedor = p_xmlEntrada.<Dado>.<Vendedor>.Value
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            ' The order of the Add calls below fixes the child order in the output. sbMontaPorXml
            ' looks children up by name, so their order does not matter on input.
            Dim xmlDoc As New System.Xml.Linq.XDocument(New Object() {New System.Xml.Linq.XElement("Dado", "")})

            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Codigo", strCodigo))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("RazaoSocial", strRazaoSocial))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Endereco", strEndereco))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Numero", strNumero))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Complemento", strComplemento))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("UF", strUF))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Cidade", strCidade))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Bairro", strBairro))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("CEP", strCEP))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Telefone", strTelefone))
            xmlDoc.<Dado>(0).Add(New System.Xml.Linq.XElement("Vendedor", strVendedor))

            Return xmlDoc
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basDadosRelatorioClientePorVendedor
        Try
            ' Round trip through fnToXml and the XML constructor, so the copy holds its own field
            ' values and a Nothing field becomes an empty string.
            Return New basDadosRelatorioClientePorVendedor(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal Value As String)
            strCodigo = Value
        End Set
    End Property

    Public Property RazaoSocial() As String
        Get
            ' Trims first, then cuts to at most 37 characters. A 50-character name yields its
            ' first 37 characters, while " Silva Ltda " yields "Silva Ltda". The field must not be
            ' Nothing, because Trim is called on it.
            If strRazaoSocial.Trim().Count() >= 37 Then
                Return strRazaoSocial.Trim().Substring(0, 37)
            Else
                Return strRazaoSocial.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strRazaoSocial = Value
        End Set
    End Property

    Public Property Endereco() As String
        Get
            ' Same trim-and-cut rule as RazaoSocial, with a 27-character limit. A trimmed address
            ' of exactly 27 characters is returned whole.
            If strEndereco.Trim().Count() >= 27 Then
                Return strEndereco.Trim().Substring(0, 27)
            Else
                Return strEndereco.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strEndereco = Value
        End Set
    End Property

    ''' <summary>
    ''' Numero, UF, CEP and Telefone are returned exactly as stored, with no trimming and no width
    ''' limit.
    ''' </summary>
    Public Property Numero() As String
        Get
            Return strNumero
        End Get
        Set(ByVal Value As String)
            strNumero = Value
        End Set
    End Property

    Public Property Complemento() As String
        Get
            ' The limit is 10 characters after trimming, and the cut happens after the trim. For
            ' example, "Apto 1203 Bloco B" becomes "Apto 1203 ", which keeps the trailing space.
            If strComplemento.Trim().Count() >= 10 Then
                Return strComplemento.Trim().Substring(0, 10)
            Else
                Return strComplemento.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strComplemento = Value
        End Set
    End Property

    Public Property UF() As String
        Get
            Return strUF
        End Get
        Set(ByVal Value As String)
            strUF = Value
        End Set
    End Property

    Public Property Cidade() As String
        Get
            ' Cut to 11 characters after trimming.
            If strCidade.Trim().Count() >= 11 Then
                Return strCidade.Trim().Substring(0, 11)
            Else
                Return strCidade.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strCidade = Value
        End Set
    End Property

    Public Property Bairro() As String
        Get
            ' Cut to 10 characters after trimming, the same rule as Complemento.
            If strBairro.Trim().Count() >= 10 Then
                Return strBairro.Trim().Substring(0, 10)
            Else
                Return strBairro.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strBairro = Value
        End Set
    End Property

    Public Property CEP() As String
        Get
            Return strCEP
        End Get
        Set(ByVal Value As String)
            strCEP = Value
        End Set
    End Property

    Public Property Telefone() As String
        Get
            Return strTelefone
        End Get
        Set(ByVal Value As String)
            strTelefone = Value
        End Set
    End Property

    Public Property Vendedor() As String
        Get
            ' This is the widest limit in the class, 40 characters after trimming. Shorter names
            ' come back trimmed but otherwise unchanged.
            If strVendedor.Trim().Count() >= 40 Then
                Return strVendedor.Trim().Substring(0, 40)
            Else
                Return strVendedor.Trim()
            End If
        End Get
        Set(ByVal Value As String)
            strVendedor = Value
        End Set
    End Property

End Class
