''' <summary>
''' Holds the five text fields of a report header and converts them to and from an XDocument whose
''' root element is Cabecalho. The default constructor sets every field to an empty string. The XML
''' constructor reads each field from the child of that root with the same name, and a missing child
''' or a root with another name leaves that field Nothing rather than empty. fnToXml always writes
''' all five children in a fixed order. Clone builds the copy by passing fnToXml output to the XML
''' constructor, so the copy shares no XML with the source and a Nothing field comes back as an
''' empty string.
''' </summary>
Class basCabecalhoRelatorioFaturamentoNFCEPorData

    Private strNomeEmpresa As String
    Private strInscEstad As String
    Private strCNPJ As String
    Private strUsuario As String
    Private strDataHora As String


    'Construtor padrão
    Public Sub New()
        Try
            Me.strNomeEmpresa = ""
            Me.strInscEstad = ""
            Me.strCNPJ = ""
            Me.strUsuario = ""
            Me.strDataHora = ""
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            With p_xmlEntrada
                Me.strNomeEmpresa = .<Cabecalho>.<NomeEmpresa>.Value
                Me.strInscEstad = .<Cabecalho>.<InscEstad>.Value
                Me.strCNPJ = .<Cabecalho>.<CNPJ>.Value
                Me.strUsuario = .<Cabecalho>.<Usuario>.Value
                Me.strDataHora = .<Cabecalho>.<DataHora>.Value

            End With
        Catch excErro As Exception
            Throw excErro
        End Try
    End Sub

    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            Dim xmlSaida As New System.Xml.Linq.XDocument(<Cabecalho></Cabecalho>)
            With xmlSaida
                .<Cabecalho>(0).Add(<NomeEmpresa><%= Me.strNomeEmpresa %></NomeEmpresa>)
                .<Cabecalho>(0).Add(<InscEstad><%= Me.strInscEstad %></InscEstad>)
                .<Cabecalho>(0).Add(<CNPJ><%= Me.strCNPJ %></CNPJ>)
                .<Cabecalho>(0).Add(<Usuario><%= Me.strUsuario %></Usuario>)
                .<Cabecalho>(0).Add(<DataHora><%= Me.strDataHora %></DataHora>)

            End With
            Return xmlSaida
        Catch excErro As Exception
            Throw excErro
        End Try
    End Function

    Public Function Clone() As basCabecalhoRelatorioFaturamentoNFCEPorData
        Try
            Return New basCabecalhoRelatorioFaturamentoNFCEPorData(Me.fnToXml)
        Catch excErro As Exception
            Throw excErro
        End Try
    End Function

    Public Property NomeEmpresa As String
        Get
            Return Me.strNomeEmpresa
        End Get
        Set(value As String)
            Me.strNomeEmpresa = value
        End Set
    End Property

    Public Property InscEstad As String
        Get
            Return Me.strInscEstad
        End Get
        Set(value As String)
            Me.strInscEstad = value
        End Set
    End Property

    Public Property CNPJ As String
        Get
            Return Me.strCNPJ
        End Get
        Set(value As String)
            Me.strCNPJ = value
        End Set
    End Property

    Public Property Usuario As String
        Get
            Return Me.strUsuario
        End Get
        Set(value As String)
            Me.strUsuario = value
        End Set
    End Property

    Public Property DataHora As String
        Get
            Return Me.strDataHora
        End Get
        Set(value As String)
            Me.strDataHora = value
        End Set
    End Property

End Class
