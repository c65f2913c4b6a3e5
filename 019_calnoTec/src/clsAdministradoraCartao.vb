''' <summary>
''' Holds one card administrator's data and maps it to and from a document whose root element is
''' AdministradoraCartao.
''' </summary>
Public Class clsAdministradoraCartao

    Private strCNPJ As String                                                       '<CNPJ/>
    Private strRedeCartao As String                                                 '<RedeCartao>Visa</RedeCartao>
    Private strBandeira As String                                                   '<Bandeira>VISA ELECTRON</Bandeira>
    Private strCodigoBandeira As String                                             '<CodigoBandeira/>
    Private strCodAdministradora As String                                          '<CodAdministradora>01</CodAdministradora>

#Disable Warning
#Disable Warning BC42105 ' A Function cannot return a value on all code paths. Are you missing a Return statement?
#Disable Warning BC42106 ' A Function cannot return a value on all code paths. Did you set the function's return value?

    ''' <summary>
    ''' Every field starts as "" so that fnToXml can call Trim on each one without meeting
    ''' Nothing.
    ''' </summary>
    Public Sub New()

        Try
            'inicializo as variaveis
            Me.strCNPJ = ""                                                         '<CNPJ/>
            Me.strRedeCartao = ""                                                   '<RedeCartao>Visa</RedeCartao>
            Me.strBandeira = ""                                                     '<Bandeira>VISA ELECTRON</Bandeira>
            Me.strCodigoBandeira = ""                                               '<CodigoBandeira/>
            Me.strCodAdministradora = ""                                            '<CodAdministradora>01</CodAdministradora>

        Catch ex As Exception
            Throw ex                                                                'Repasso o erro
        End Try
    End Sub

    ''' <summary>
    ''' The fields are filled only from the XML; a missing child element leaves its field as
    ''' Nothing.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)

        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex 'repasso o erro
        End Try
    End Sub

    ''' <summary>
    ''' Builds the AdministradoraCartao root with one child per field, in a fixed order. A field
    ''' set to Nothing through its property makes Trim fail here.
    ''' </summary>
    Public Function fnToXml() As XDocument

        Try
            Dim xDocumento = New XDocument(New XElement("AdministradoraCartao", ""))

            Dim xElementoCNPJ As XElement
            Dim xElementoRedeCartao As XElement
            Dim xElementoBandeira As XElement
            Dim xElementoCodigoBandeira As XElement
            Dim xElementoCodAdministradora As XElement

            ' Values are written trimmed, so "  123 " is stored as "123".
            xElementoCNPJ = New XElement("CNPJ", Me.strCNPJ.Trim)
            xDocumento.Elements("AdministradoraCartao").First.Add(xElementoCNPJ)

            xElementoRedeCartao = New XElement("RedeCartao", Me.strRedeCartao.Trim)
            xDocumento.Elements("AdministradoraCartao").First.Add(xElementoRedeCartao)

            xElementoBandeira = New XElement("Bandeira", Me.strBandeira.Trim)
            xDocumento.Elements("AdministradoraCartao").First.Add(xElementoBandeira)

            ' CodigoBandeira is the only value written without Trim, so any surrounding spaces
            ' stay in the XML.
            xElementoCodigoBandeira = New XElement("CodigoBandeira", Me.strCodigoBandeira)
            xDocumento.Elements("AdministradoraCartao").First.Add(xElementoCodigoBandeira)

            xElementoCodAdministradora = New XElement("CodAdministradora", Me.strCodAdministradora.Trim)
            xDocumento.Elements("AdministradoraCartao").First.Add(xElementoCodAdministradora)

            Return xDocumento

        Catch ex As Exception
            Throw ex    'repasso o erro
        End Try
    End Function

    ''' <summary>
    ''' The document's top element must be AdministradoraCartao. The VB Value property reads the
    ''' first matching child, or gives Nothing when there is none.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            Me.strCNPJ = p_xmlEntrada.Elements("AdministradoraCartao").Elements("CNPJ").Value
            Me.strRedeCartao = p_xmlEntrada.Elements("AdministradoraCartao").Elements("RedeCartao").Value
            Me.strBandeira = p_xmlEntrada.Elements("AdministradoraCartao").Elements("Bandeira").Value
            Me.strCodigoBandeira = p_xmlEntrada.Elements("AdministradoraCartao").Elements("CodigoBandeira").Value
            Me.strCodAdministradora = p_xmlEntrada.Elements("AdministradoraCartao").Elements("CodAdministradora").Value

        Catch ex As Exception
            Throw ex 'repasso o erro
        End Try
    End Sub

    ''' <summary>
    ''' Copies by going through fnToXml, so the copy gets trimmed values for every field except
    ''' CodigoBandeira.
    ''' </summary>
    Function Clone() As clsAdministradoraCartao
        Try

            Return New clsAdministradoraCartao(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Enable Warning BC42106 ' A Function cannot return a value on all code paths. Did you set the function's return value?
#Enable Warning BC42105 ' A Function cannot return a value on all code paths. Are you missing a Return statement?
    Public Property CNPJ As String
        Get
            Return strCNPJ
        End Get
        Set(value As String)
            strCNPJ = value
        End Set
    End Property
    Public Property RedeCartao As String
        Get
            Return strRedeCartao
        End Get
        Set(value As String)
            strRedeCartao = value
        End Set
    End Property
    Public Property Bandeira As String
        Get
            Return strBandeira
        End Get
        Set(value As String)
            strBandeira = value
        End Set
    End Property
    Public Property CodigoBandeira As String
        'CodigoBandeira Não é mais usado, então deixar ""
        Get
            Return strCodigoBandeira
        End Get
        Set(value As String)
            strCodigoBandeira = value
        End Set
    End Property
    Public Property CodAdministradora As String
        Get
            Return strCodAdministradora
        End Get
        Set(value As String)
            strCodAdministradora = value
        End Set
    End Property

End Class
