''' <summary>
''' Holds eighteen string fields and converts them to and from an XML document whose root is
''' "Cabecalho", with one child element per field. The XDocument constructor loads the fields
''' through sbMontaPorXml, and fnToXml writes them back out under the same element names. Clone
''' chains the two: it serializes with fnToXml and parses the result with the XDocument constructor.
''' Because of this, the element names used in sbMontaPorXml and fnToXml must match for data to
''' survive a round trip. The parameterless constructor starts every field as an empty string, and
''' the public properties read and write the fields with no checks.
''' </summary>
Class basCabecalhoCupomDevolucaoNFCE

    Private strEmpRazaoSocial As String

    Private strEmpCNPJ As String

    Private strEmpInscEst As String

    Private strEmpEndereco1 As String

    Private strEmpEndereco2 As String

    Private strValorTotalDAV As String

    Private strNumeroDocumentoAuxiliarVenda As String

    Private strNomeDestinatario As String

    Private strCpfCpnjDestinatario As String

    Private strNumeroNFCEOriginal As String

    Private strEmpresaNFCEOriginal As String

    Private strCodigoNomeVendedor As String

    Private strPDVNFCEOriginal As String

    Private strDataNFCEOriginal As String

    Private strPDV As String

    Private strData As String

    Private strHora As String

    Private strTurno As String

    ''' <summary>
    ''' Construtor padrão, os valores devem serem passados pelas propriedades de acesso
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        Try

            ' Every field starts as a non-Nothing string, so each getter returns a String even on
            ' an instance whose setters were never called.
            strEmpRazaoSocial = ""
            strEmpCNPJ = ""
            strEmpInscEst = ""
            strEmpEndereco1 = ""
            strEmpEndereco2 = ""
            strValorTotalDAV = ""
            strNumeroDocumentoAuxiliarVenda = ""
            strNomeDestinatario = ""
            strCpfCpnjDestinatario = ""
            strNumeroNFCEOriginal = ""
            strEmpresaNFCEOriginal = ""
            strCodigoNomeVendedor = ""
            strPDVNFCEOriginal = ""
            strDataNFCEOriginal = ""
            strPDV = ""
            strData = ""
            strHora = ""
            strTurno = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor que inicializa a classe com os valores passados
    ''' </summary>
    ''' <param name="p_xmlEntrada">Estrutura XML com os valores para serem carregados nas propriedades</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal p_xmlEntrada As XDocument)

        Try

            ' All loading is delegated to sbMontaPorXml, so this constructor leaves exactly the
            ' field values that method produces.
            sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os valores passados para as propriedades do objeto
    ''' </summary>
    ''' <param name="p_xmlEntrada">Estrutura XML com os valores para serem carregados nas propriedades</param>
    ''' <remarks></remarks>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)

        Try

            ' The Value extension on the element sequence returns the text of the first match, or
            ' Nothing when there is none. A missing child, or a root not named "Cabecalho",
            ' therefore leaves the field Nothing instead of raising an error. With duplicates the
            ' first one wins: given <Cabecalho><PDV>3</PDV><PDV>4</PDV></Cabecalho>, strPDV
            ' becomes "3". A Nothing document fails on the first Elements call.
            strEmpRazaoSocial = p_xmlEntrada.Elements("Cabecalho").Elements("EmpRazaoSocial").Value
            strEmpCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("EmpCNPJ").Value
            strEmpInscEst = p_xmlEntrada.Elements("Cabecalho").Elements("EmpInscEst").Value
            strEmpEndereco1 = p_xmlEntrada.Elements("Cabecalho").Elements("EmpEndereco1").Value
            strEmpEndereco2 = p_xmlEntrada.Elements("Cabecalho").Elements("EmpEndereco2").Value

            ' The amount is copied as raw text with no numeric parsing, so whatever decimal or
            ' thousands format the XML uses is kept unchanged.
            strValorTotalDAV = p_xmlEntrada.Elements("Cabecalho").Elements("ValorTotalDAV").Value


            strNumeroDocumentoAuxiliarVenda = p_xmlEntrada.Elements("Cabecalho").Elements("NumeroDocumentoAuxiliarVenda").Value

            strNomeDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("NomeDestinatario").Value
            strCpfCpnjDestinatario = p_xmlEntrada.Elements("Cabecalho").Elements("CpfCpnjDestinatario").Value
            ' The fields describing the earlier document are read independently of the current
            ' PDV, Data and Hora values. Nothing here checks that the two sets differ or agree.
            strNumeroNFCEOriginal = p_xmlEntrada.Elements("Cabecalho").Elements("NumeroNFCEOriginal").Value
            strEmpresaNFCEOriginal = p_xmlEntrada.Elements("Cabecalho").Elements("EmpresaNFCEOriginal").Value
            strCodigoNomeVendedor = p_xmlEntrada.Elements("Cabecalho").Elements("CodigoNomeVendedor").Value
            strPDVNFCEOriginal = p_xmlEntrada.Elements("Cabecalho").Elements("PDVNFCEOriginal").Value
            strDataNFCEOriginal = p_xmlEntrada.Elements("Cabecalho").Elements("DataNFCEOriginal").Value
            strPDV = p_xmlEntrada.Elements("Cabecalho").Elements("PDV").Value
            strData = p_xmlEntrada.Elements("Cabecalho").Elements("Data").Value
            strHora = p_xmlEntrada.Elements("Cabecalho").Elements("Hora").Value
            strTurno = p_xmlEntrada.Elements("Cabecalho").Elements("Turno").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Retorna uma estrutura XML a partir das propriedades da classe
    ''' </summary>
    ''' <returns>Um objeto XDocument com as propriedades nos respectivos valores</returns>
    ''' <remarks></remarks>
    Public Function fnToXml() As XDocument

        Try

            ' The single-element Object array goes to the XDocument constructor, making the
            ' "Cabecalho" element the document root that every later Add targets.
            Dim arrArray(0) As Object

            arrArray(0) = New XElement("Cabecalho", "")
            fnToXml = New XDocument(arrArray)

            ' Each Add looks the root up again with First and appends to it, so the order of these
            ' calls sets the child order in the output. Reading in sbMontaPorXml goes by name, so
            ' reordering here does not affect a reload.
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpRazaoSocial", strEmpRazaoSocial))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpCNPJ", strEmpCNPJ))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpInscEst", strEmpInscEst))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpEndereco1", strEmpEndereco1))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpEndereco2", strEmpEndereco2))

            fnToXml.Elements("Cabecalho").First.Add(New XElement("ValorTotalDAV", strValorTotalDAV))

            fnToXml.Elements("Cabecalho").First.Add(New XElement("NumeroDocumentoAuxiliarVenda", strNumeroDocumentoAuxiliarVenda))

            fnToXml.Elements("Cabecalho").First.Add(New XElement("NomeDestinatario", strNomeDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CpfCpnjDestinatario", strCpfCpnjDestinatario))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("NumeroNFCEOriginal", strNumeroNFCEOriginal))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("EmpresaNFCEOriginal", strEmpresaNFCEOriginal))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("CodigoNomeVendedor", strCodigoNomeVendedor))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("PDVNFCEOriginal", strPDVNFCEOriginal))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("DataNFCEOriginal", strDataNFCEOriginal))
            ' A field that is Nothing, for example after loading XML that lacked the element, is
            ' written as an empty element. Reading that element back gives "", so Nothing becomes
            ' "" after a round trip.
            fnToXml.Elements("Cabecalho").First.Add(New XElement("PDV", strPDV))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Data", strData))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Hora", strHora))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("Turno", strTurno))

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Clona o objeto para outro de mesmo tipo
    ''' </summary>
    ''' <returns>Outro objeto da mesma classe com os mesmos valores já carregados</returns>
    ''' <remarks></remarks>
    Public Function Clone() As basCabecalhoCupomDevolucaoNFCE

        Try

            ' Copies by serializing to XML and parsing it back, not by assigning fields. A new
            ' field must therefore be handled in both fnToXml and sbMontaPorXml, or the clone
            ' silently loses it. A Nothing field in the source comes back as "" in the clone.
            Clone = New basCabecalhoCupomDevolucaoNFCE(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Each property maps straight onto its private field with no validation or trimming. Assigning
    ''' Nothing is accepted and is serialized as an empty element by fnToXml.
    ''' </summary>
    Public Property EmpRazaoSocial() As String
        Get
            Return strEmpRazaoSocial
        End Get
        Set(ByVal value As String)
            strEmpRazaoSocial = value
        End Set
    End Property

    Public Property EmpCNPJ() As String
        Get
            Return strEmpCNPJ
        End Get
        Set(ByVal value As String)
            strEmpCNPJ = value
        End Set
    End Property

    Public Property EmpInscEst() As String
        Get
            Return strEmpInscEst
        End Get
        Set(ByVal value As String)
            strEmpInscEst = value
        End Set
    End Property

    Public Property EmpEndereco1() As String
        Get
            Return strEmpEndereco1
        End Get
        Set(ByVal value As String)
            strEmpEndereco1 = value
        End Set
    End Property

    Public Property EmpEndereco2() As String
        Get
            Return strEmpEndereco2
        End Get
        Set(ByVal value As String)
            strEmpEndereco2 = value
        End Set
    End Property

    ''' <summary>
    ''' The total is held as text. Nothing here checks that it parses as a number or that it matches
    ''' any item values.
    ''' </summary>
    Public Property ValorTotalDAV() As String
        Get
            Return strValorTotalDAV
        End Get
        Set(ByVal value As String)
            strValorTotalDAV = value
        End Set
    End Property

    Public Property NumeroDocumentoAuxiliarVenda() As String
        Get
            Return strNumeroDocumentoAuxiliarVenda
        End Get
        Set(ByVal value As String)
            strNumeroDocumentoAuxiliarVenda = value
        End Set
    End Property

    Public Property NomeDestinatario() As String
        Get
            Return strNomeDestinatario
        End Get
        Set(ByVal value As String)
            strNomeDestinatario = value
        End Set
    End Property

    ''' <summary>
    ''' The document number is stored exactly as assigned, with no check on digit count or
    ''' punctuation.
    ''' </summary>
    Public Property CpfCpnjDestinatario() As String
        Get
            Return strCpfCpnjDestinatario
        End Get
        Set(ByVal value As String)
            strCpfCpnjDestinatario = value
        End Set
    End Property

    Public Property NumeroNFCEOriginal() As String
        Get
            Return strNumeroNFCEOriginal
        End Get
        Set(ByVal value As String)
            strNumeroNFCEOriginal = value
        End Set
    End Property

    Public Property EmpresaNFCEOriginal() As String
        Get
            Return strEmpresaNFCEOriginal
        End Get
        Set(ByVal value As String)
            strEmpresaNFCEOriginal = value
        End Set
    End Property

    Public Property CodigoNomeVendedor() As String
        Get
            Return strCodigoNomeVendedor
        End Get
        Set(ByVal value As String)
            strCodigoNomeVendedor = value
        End Set
    End Property

    Public Property PDVNFCEOriginal() As String
        Get
            Return strPDVNFCEOriginal
        End Get
        Set(ByVal value As String)
            strPDVNFCEOriginal = value
        End Set
    End Property

    ''' <summary>
    ''' This date is plain text and is neither parsed nor compared with Data.
    ''' </summary>
    Public Property DataNFCEOriginal() As String
        Get
            Return strDataNFCEOriginal
        End Get
        Set(ByVal value As String)
            strDataNFCEOriginal = value
        End Set
    End Property

    Public Property PDV() As String
        Get
            Return strPDV
        End Get
        Set(ByVal value As String)
            strPDV = value
        End Set
    End Property

    ''' <summary>
    ''' Data and Hora are kept as separate strings, and no date or time parsing happens anywhere in
    ''' the class.
    ''' </summary>
    Public Property Data() As String
        Get
            Return strData
        End Get
        Set(ByVal value As String)
            strData = value
        End Set
    End Property

    Public Property Hora() As String
        Get
            Return strHora
        End Get
        Set(ByVal value As String)
            strHora = value
        End Set
    End Property

    ''' <summary>
    ''' Turno follows the same plain get/set pattern, and its element name "Turno" must stay the
    ''' same in both conversion methods.
    ''' </summary>
    Public Property Turno() As String
        Get
            Return strTurno
        End Get
        Set(ByVal value As String)
            strTurno = value
        End Set
    End Property

End Class
