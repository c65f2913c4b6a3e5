''' <summary>
''' Holds the company details printed in a service-order header (name, address, CNPJ, state
''' registration, phone) and converts them to and from a &lt;Cabecalho&gt; XML document. The XML
''' constructor reads each field from a child of the root Cabecalho element. fnToXml writes the
''' fields back under the same element names, and Clone chains the two. The element names in
''' sbMontaPorXml and fnToXml must stay identical for a round trip to keep every value.
''' basImpressaoOs nests this document as the Cabecalho child of its own XML.
''' </summary>
Class basCabecalhoImpressaoOs

#Region "Atributos"

    Private strNomeEmpresa As String
    Private strEnderecoEmpresa As String
    Private strCNPJEmpresa As String
    Private strInscEstEmpresa As String
    Private strTelefoneEmpresa As String

#End Region

#Region "Construtores e Destrutores"

    ''' <summary>
    ''' Starts every field as an empty string, so the getters return "" rather than Nothing before
    ''' anything is set.
    ''' </summary>
    Public Sub New()

        Try
            strNomeEmpresa = ""
            strEnderecoEmpresa = ""
            strCNPJEmpresa = ""
            strInscEstEmpresa = ""
            strTelefoneEmpresa = ""

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Métodos Private"

    ''' <summary>
    ''' Each .Value takes the text of the first matching element and yields Nothing when there is
    ''' none. A document whose root is not named Cabecalho therefore leaves all five fields Nothing
    ''' instead of failing, and a duplicated element contributes only its first occurrence.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            strNomeEmpresa = p_xmlEntrada.<Cabecalho>.
                                              <NomeEmpresa>.Value()
            strEnderecoEmpresa = p_xmlEntrada.<Cabecalho>.
                                                      <EnderecoEmpresa>.Value()
            strCNPJEmpresa = p_xmlEntrada.<Cabecalho>.<CNPJEmpresa>.Value()
            strInscEstEmpresa = p_xmlEntrada.<Cabecalho>.<InscEstEmpresa>.Value()
            strTelefoneEmpresa = p_xmlEntrada.<Cabecalho>.<TelefoneEmpresa>.Value()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region

#Region "Métodos Public"

    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try


            ' A field holding Nothing produces an empty element, which the XML constructor reads
            ' back as "". After a Clone, Nothing has therefore become "".
            Dim xmlSaida As New System.Xml.Linq.XDocument(
                    <Cabecalho></Cabecalho>)
            xmlSaida.<Cabecalho>.First.Add(<NomeEmpresa><%= Me.strNomeEmpresa %></NomeEmpresa>)
            xmlSaida.<Cabecalho>.First.Add(<EnderecoEmpresa><%= Me.strEnderecoEmpresa %></EnderecoEmpresa>)
            xmlSaida.<Cabecalho>.First.Add(<CNPJEmpresa><%= Me.strCNPJEmpresa %></CNPJEmpresa>)
            xmlSaida.<Cabecalho>.First.Add(<InscEstEmpresa><%= Me.strInscEstEmpresa %></InscEstEmpresa>)
            xmlSaida.<Cabecalho>.First.Add(<TelefoneEmpresa><%= Me.strTelefoneEmpresa %></TelefoneEmpresa>)


            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region "Métodos Friend"

    Public Function Clone() As basCabecalhoImpressaoOs
        Try

            Return New basCabecalhoImpressaoOs(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades"

    Public Property NomeEmpresa As String
        Get
            Return strNomeEmpresa
        End Get
        Set(value As String)
            strNomeEmpresa = value
        End Set
    End Property

    Public Property EnderecoEmpresa As String
        Get
            Return strEnderecoEmpresa
        End Get
        Set(value As String)
            strEnderecoEmpresa = value
        End Set
    End Property

    Public Property CNPJEmpresa As String
        Get
            Return strCNPJEmpresa
        End Get
        Set(value As String)
            strCNPJEmpresa = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as InscEsEmpresa but stored in strInscEstEmpresa and serialized as the
    ''' InscEstEmpresa element.
    ''' </summary>
    Public Property InscEsEmpresa As String
        Get
            Return strInscEstEmpresa
        End Get
        Set(value As String)
            strInscEstEmpresa = value
        End Set
    End Property

    Public Property TelefoneEmpresa As String
        Get
            Return strTelefoneEmpresa
        End Get
        Set(value As String)
            strTelefoneEmpresa = value
        End Set
    End Property

#End Region

End Class
