''' <summary>
''' Holds seven text values for one report row and converts them to and from an XDocument whose root
''' is named Dado, with one child element per value. The XML constructor fills the fields through
''' sbMontaPorXml, and fnToXml writes them back in a fixed order. Clone chains the two, so a copy is
''' a full XML round trip rather than a field copy. The parameterless constructor starts every field
''' as an empty string, and the properties read and write the fields with no checks.
''' </summary>
Class basDadosRelatorioDeGrupo

    Private strCodigo As String
    Private strDescricao As String
    Private strGrupo As String
    Private strNivel As String
    Private strTipoNivel As String
    Private strBonificacao As String
    Private strMensagem As String

    Public Sub New()
        Try
            strCodigo = ""
            strDescricao = ""
            strGrupo = ""
            strNivel = ""
            strTipoNivel = ""
            strBonificacao = ""
            strMensagem = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Expects the shape that fnToXml produces, and leaves all reading to sbMontaPorXml.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)

        Try
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)

        Try

            ' Each line uses the VB Value extension on an element sequence, which gives the text
            ' of the first match or Nothing when nothing matches. A missing child, or a root not
            ' named Dado, therefore leaves that field Nothing rather than the empty string the
            ' parameterless constructor sets.
            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value
            strDescricao = p_xmlEntrada.Elements("Dado").Elements("Descricao").Value
            strGrupo = p_xmlEntrada.Elements("Dado").Elements("Grupo").Value
            strNivel = p_xmlEntrada.Elements("Dado").Elements("Nivel").Value
            strTipoNivel = p_xmlEntrada.Elements("Dado").Elements("TipoNivel").Value
            strBonificacao = p_xmlEntrada.Elements("Dado").Elements("Bonificacao").Value
            strMensagem = p_xmlEntrada.Elements("Dado").Elements("Mensagem").Value

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As XDocument

        Try

            ' The root starts with empty text content so the children below can be appended to it,
            ' and the order of the Add calls is the order of the output.
            Dim p_xml As XDocument = _
                                New XDocument( _
                                    New XElement("Dado", "") _
                                )

            With p_xml

                .Element("Dado").Add(New XElement("Codigo", strCodigo))
                .Element("Dado").Add(New XElement("Descricao", strDescricao))
                .Element("Dado").Add(New XElement("Grupo", strGrupo))
                .Element("Dado").Add(New XElement("Nivel", strNivel))
                .Element("Dado").Add(New XElement("TipoNivel", strTipoNivel))
                .Element("Dado").Add(New XElement("Bonificacao", strBonificacao))
                .Element("Dado").Add(New XElement("Mensagem", strMensagem))

            End With

            Return p_xml

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' fnToXml writes a Nothing field as an empty element, and that element reads back as an empty
    ''' string, so a field that is Nothing on the source becomes "" on the copy.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioDeGrupo

        Try
            Return New basDadosRelatorioDeGrupo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Property Codigo As String
        Get
            Return strCodigo
        End Get
        Set(value As String)
            strCodigo = value
        End Set
    End Property

    Public Property Descricao As String
        Get
            Return strDescricao
        End Get
        Set(value As String)
            strDescricao = value
        End Set
    End Property

    Public Property Grupo As String
        Get
            Return strGrupo
        End Get
        Set(value As String)
            strGrupo = value
        End Set
    End Property

    Public Property Nivel As String
        Get
            Return strNivel
        End Get
        Set(value As String)
            strNivel = value
        End Set
    End Property

    Public Property TipoNivel As String
        Get
            Return strTipoNivel
        End Get
        Set(value As String)
            strTipoNivel = value
        End Set
    End Property

    Public Property Bonificacao As String
        Get
            Return strBonificacao
        End Get
        Set(value As String)
            strBonificacao = value
        End Set
    End Property

    Public Property Mensagem As String
        Get
            Return strMensagem
        End Get
        Set(value As String)
            strMensagem = value
        End Set
    End Property

End Class
