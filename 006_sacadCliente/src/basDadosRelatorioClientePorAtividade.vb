''' <summary>
''' Holds one client record of the client-by-activity report, eleven string fields from code to
''' activity, and moves it to and from an XML document whose root is Dado. Values are stored as
''' given. Six getters trim their text and cut it to a fixed width when read, while the rest return
''' the stored value. fnToXml reads the fields directly, so the XML keeps the untrimmed, full-length
''' text, and Clone copies through that XML.
''' </summary>
Friend Class basDadosRelatorioClientePorAtividade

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
    Private strAtividade As String

    'Construtor Sem Parametro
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
            strAtividade = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Construtor Com Parametro
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Monta os dados a apartir de um Xml
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strCodigo = p_xmlEntrada.Elements("Dado").Elements("Codigo").Value()
            strRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("RazaoSocial").Value()
            strEndereco = p_xmlEntrada.Elements("Dado").Elements("Endereco").Value()
            strNumero = p_xmlEntrada.Elements("Dado").Elements("Numero").Value()
            strComplemento = p_xmlEntrada.Elements("Dado").Elements("Complemento").Value()
            strUF = p_xmlEntrada.Elements("Dado").Elements("UF").Value()
            strCidade = p_xmlEntrada.Elements("Dado").Elements("Cidade").Value()
            strBairro = p_xmlEntrada.Elements("Dado").Elements("Bairro").Value()
            strCEP = p_xmlEntrada.Elements("Dado").Elements("CEP").Value()
            strTelefone = p_xmlEntrada.Elements("Dado").Elements("Telefone").Value()
            strAtividade = p_xmlEntrada.Elements("Dado").Elements("Atividade").Value()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Transforma os dados do Objeto em Xml
    Public Function fnToXml() As XDocument
        Try
            ' Elements are written in the order the fields are declared, with the names
            ' sbMontaPorXml reads, so the round trip used by Clone keeps every non-Nothing value
            ' as it was.
            Dim xmlDocumento As XDocument =
                New XDocument(
                    New XElement("Dado",
                        ""
                    )
                )

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Codigo", strCodigo))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("RazaoSocial", strRazaoSocial))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Endereco", strEndereco))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Numero", strNumero))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Complemento", strComplemento))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("UF", strUF))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Cidade", strCidade))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Bairro", strBairro))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("CEP", strCEP))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Telefone", strTelefone))

            xmlDocumento.Elements("Dado").
                First.Add(New XElement("Atividade", strAtividade))

            Return xmlDocumento

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Clona o objeto 
    Public Function Clone() As basDadosRelatorioClientePorAtividade
        Try
            ' The copy is built from serialized data, so the new object shares no fields with this
            ' one, and a Nothing field comes back as an empty string.
            Return New basDadosRelatorioClientePorAtividade(Me.fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Propriedades"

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
            ' The text is trimmed before it is measured, so padding never counts toward the
            ' 37-character limit. A value that trims to 40 characters returns its first 37, while
            ' one of 37 or fewer comes back whole; at exactly 37 both branches give the same
            ' result.
            If strRazaoSocial.Trim.Count >= 37 Then
                Return strRazaoSocial.Trim.Substring(0, 37)
            Else
                Return strRazaoSocial.Trim
            End If
        End Get
        Set(ByVal Value As String)
            strRazaoSocial = Value
        End Set
    End Property

    Public Property Endereco() As String
        Get
            ' Same rule with a 27-character width: "  Rua A  " trims to 5 characters and returns
            ' as "Rua A", while a 30-character address loses its last 3 characters.
            If strEndereco.Trim.Count >= 27 Then
                Return strEndereco.Trim.Substring(0, 27)
            Else
                Return strEndereco.Trim
            End If
        End Get
        Set(ByVal Value As String)
            strEndereco = Value
        End Set
    End Property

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
            ' The cut happens after the trim, so the result can end in a space: "Apto 1204 Bloco
            ' B" returns its first 10 characters, "Apto 1204 ", including the trailing blank.
            If strComplemento.Trim.Count >= 10 Then
                Return strComplemento.Trim.Substring(0, 10)
            Else
                Return strComplemento.Trim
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
            ' City uses an 11-character width; a value of 11 characters or fewer after trimming is
            ' returned as trimmed.
            If strCidade.Trim.Count >= 11 Then
                Return strCidade.Trim.Substring(0, 11)
            Else
                Return strCidade.Trim
            End If
        End Get
        Set(ByVal Value As String)
            strCidade = Value
        End Set
    End Property

    Public Property Bairro() As String
        Get
            ' Neighborhood uses the same 10-character cut as Complemento.
            If strBairro.Trim.Count >= 10 Then
                Return strBairro.Trim.Substring(0, 10)
            Else
                Return strBairro.Trim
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

    Public Property Atividade() As String
        Get
            ' Activity allows the widest text, 40 characters. Numero, UF, CEP and Telefone have no
            ' such getter rule and come back exactly as stored, untrimmed.
            If strAtividade.Trim.Count >= 40 Then
                Return strAtividade.Trim.Substring(0, 40)
            Else
                Return strAtividade.Trim
            End If
        End Get
        Set(ByVal Value As String)
            strAtividade = Value
        End Set
    End Property

#End Region
End Class
