''' <summary>
''' Holds the header data of a client report as a set of text fields and converts it to and from an
''' XML document whose root is "Cabecalho", with one child element per field. An instance is either
''' built empty, with every field set to "", or filled from such a document through sbMontaPorXml.
''' fnToXml writes the fields back out under the same element names, and Clone copies an instance by
''' sending it through fnToXml and then the XML constructor. The properties read and write the
''' fields directly with no checks, so the XML methods are the only place where the element names
''' are tied to the fields.
''' </summary>
Public Class basDadosRelatorioDeCliente
    ''' <summary>
    ''' Each field stores its value as plain text with no parsing, so dates, times, page numbers and
    ''' codes are kept exactly as the caller or the XML supplies them.
    ''' </summary>
    Dim strEmpresa As String
    Dim strData As String
    Dim strHora As String
    Dim strPagina As String
    Dim strCodigo As String
    Dim strRazaoSocial As String
    Dim strNomeFantasia As String
    Dim strInscricaoEstadual As String
    Dim strInscricaoEstadualReduzida As String
    Dim strCNAE As String
    Dim strCNPJ As String
    ''' <summary>
    ''' The name DanaNascimento is also used as the XML element name in both directions, so renaming
    ''' it in only one place would break the round trip.
    ''' </summary>
    Dim strDanaNascimento As String
    Dim strSexo As String
    Dim strEstadoCivil As String
    Dim strEscolaridade As String
    Dim strSituacao As String
    Dim strEndereco As String
    Dim strCidade As String
    Dim strCEP As String
    Dim strTelefone1 As String
    Dim strTelefone2 As String
    Dim strTelefone3 As String
    Dim strTelefone4 As String
    Dim strEmail1 As String
    Dim strEmail2 As String
    Dim strEmail3 As String
    Dim strSite As String
    Dim strSimples As String
    Dim strEmZonaEspecial As String
    Dim strFranquia As String
    Dim strZonaFranca As String


    ''' <summary>
    ''' Sets all 31 fields to "" rather than leaving them Nothing, so fnToXml on a fresh instance
    ''' writes 31 empty child elements under Cabecalho.
    ''' </summary>
    Public Sub New()
        Try
            strEmpresa = ""
            strData = ""
            strHora = ""
            strPagina = ""
            strCodigo = ""
            strRazaoSocial = ""
            strNomeFantasia = ""
            strInscricaoEstadual = ""
            strInscricaoEstadualReduzida = ""
            strCNAE = ""
            strCNPJ = ""
            strDanaNascimento = ""
            strSexo = ""
            strEstadoCivil = ""
            strEscolaridade = ""
            strSituacao = ""
            strEndereco = ""
            strCidade = ""
            strCEP = ""
            strTelefone1 = ""
            strTelefone2 = ""
            strTelefone3 = ""
            strTelefone4 = ""
            strEmail1 = ""
            strEmail2 = ""
            strEmail3 = ""
            strSite = ""
            strSimples = ""
            strEmZonaEspecial = ""
            strFranquia = ""
            strZonaFranca = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Fills the fields from a document built like the one fnToXml returns; passing Nothing makes
    ''' the first Elements call in sbMontaPorXml throw a NullReferenceException, which reaches the
    ''' caller.
    ''' </summary>
    Public Sub New(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads each field from the child of the root element that has the same name as the field.
    ''' Element order does not matter, because each lookup is by name. Elements not listed here are
    ''' ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As System.Xml.Linq.XDocument)
        Try

            ' On an XDocument, Elements("Cabecalho") yields the root only when it is named
            ' Cabecalho; otherwise the sequence is empty and every field below ends up Nothing.
            ' The Visual Basic Value extension returns the text of the first matching element, or
            ' Nothing when there is none. For example, a document without Empresa leaves
            ' strEmpresa as Nothing, not "", and a document with two Empresa elements keeps only
            ' the first.
            strEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("Empresa").Value
            strData = p_xmlEntrada.Elements("Cabecalho").Elements("Data").Value
            strHora = p_xmlEntrada.Elements("Cabecalho").Elements("Hora").Value
            strPagina = p_xmlEntrada.Elements("Cabecalho").Elements("Pagina").Value
            strCodigo = p_xmlEntrada.Elements("Cabecalho").Elements("Codigo").Value
            strRazaoSocial = p_xmlEntrada.Elements("Cabecalho").Elements("RazaoSocial").Value
            strNomeFantasia = p_xmlEntrada.Elements("Cabecalho").Elements("NomeFantasia").Value
            strInscricaoEstadual = p_xmlEntrada.Elements("Cabecalho").Elements("InscricaoEstadual").Value
            strInscricaoEstadualReduzida = p_xmlEntrada.Elements("Cabecalho").Elements("InscricaoEstadualReduzida").Value
            strCNAE = p_xmlEntrada.Elements("Cabecalho").Elements("CNAE").Value
            strCNPJ = p_xmlEntrada.Elements("Cabecalho").Elements("CNPJ").Value
            strDanaNascimento = p_xmlEntrada.Elements("Cabecalho").Elements("DanaNascimento").Value
            strSexo = p_xmlEntrada.Elements("Cabecalho").Elements("Sexo").Value
            strEstadoCivil = p_xmlEntrada.Elements("Cabecalho").Elements("EstadoCivil").Value
            strEscolaridade = p_xmlEntrada.Elements("Cabecalho").Elements("Escolaridade").Value
            strSituacao = p_xmlEntrada.Elements("Cabecalho").Elements("Situacao").Value
            strEndereco = p_xmlEntrada.Elements("Cabecalho").Elements("Endereco").Value
            strCidade = p_xmlEntrada.Elements("Cabecalho").Elements("Cidade").Value
            strCEP = p_xmlEntrada.Elements("Cabecalho").Elements("CEP").Value
            strTelefone1 = p_xmlEntrada.Elements("Cabecalho").Elements("Telefone1").Value
            strTelefone2 = p_xmlEntrada.Elements("Cabecalho").Elements("Telefone2").Value
            strTelefone3 = p_xmlEntrada.Elements("Cabecalho").Elements("Telefone3").Value
            strTelefone4 = p_xmlEntrada.Elements("Cabecalho").Elements("Telefone4").Value
            strEmail1 = p_xmlEntrada.Elements("Cabecalho").Elements("Email1").Value
            strEmail2 = p_xmlEntrada.Elements("Cabecalho").Elements("Email2").Value
            strEmail3 = p_xmlEntrada.Elements("Cabecalho").Elements("Email3").Value
            strSite = p_xmlEntrada.Elements("Cabecalho").Elements("Site").Value
            strSimples = p_xmlEntrada.Elements("Cabecalho").Elements("Simples").Value
            strEmZonaEspecial = p_xmlEntrada.Elements("Cabecalho").Elements("EmZonaEspecial").Value
            strFranquia = p_xmlEntrada.Elements("Cabecalho").Elements("Franquia").Value
            strZonaFranca = p_xmlEntrada.Elements("Cabecalho").Elements("ZonaFranca").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call, so the caller can change the result without affecting
    ''' this instance.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument
        Try
            ' The root is created first so that each later line can find it by name and append one
            ' child to it.
            Dim xmlRetorno As New System.Xml.Linq.XDocument(New System.Xml.Linq.XElement("Cabecalho",
                                                                                         ""))

            ' Each Add appends at the end, so the children appear in the order of these lines. A
            ' field holding Nothing becomes an empty element such as <Empresa />, which reads back
            ' as "" through sbMontaPorXml.
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Empresa", strEmpresa))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Data", strData))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Hora", strHora))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Pagina", strPagina))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Codigo", strCodigo))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("RazaoSocial", strRazaoSocial))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("NomeFantasia", strNomeFantasia))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("InscricaoEstadual", strInscricaoEstadual))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("InscricaoEstadualReduzida", strInscricaoEstadualReduzida))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("CNAE", strCNAE))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("CNPJ", strCNPJ))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("DanaNascimento", strDanaNascimento))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Sexo", strSexo))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("EstadoCivil", strEstadoCivil))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Escolaridade", strEscolaridade))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Situacao", strSituacao))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Endereco", strEndereco))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Cidade", strCidade))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("CEP", strCEP))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Telefone1", strTelefone1))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Telefone2", strTelefone2))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Telefone3", strTelefone3))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Telefone4", strTelefone4))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Email1", strEmail1))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Email2", strEmail2))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Email3", strEmail3))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Site", strSite))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Simples", strSimples))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("EmZonaEspecial", strEmZonaEspecial))
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("Franquia", strFranquia))
            ' ZonaFranca is the last child. Any new field must be added both here and in
            ' sbMontaPorXml under the same name, or it will be lost by Clone.
            xmlRetorno.Elements("Cabecalho").First.Add(New System.Xml.Linq.XElement("ZonaFranca", strZonaFranca))

            Return xmlRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by round trip through XML rather than field by field. The copy shares no XML objects
    ''' with the original, and changing one instance's properties does not change the other.
    ''' </summary>
    Public Function Clone() As basDadosRelatorioDeCliente
        Try
            ' A field that is Nothing in the original is written as an empty element and read back
            ' as "". For example, after building from a document missing Site, the original's Site
            ' is Nothing, but Clone().Site is "".
            Return New basDadosRelatorioDeCliente(Me.fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    '-------------------------------------------------------------------------------------------------------
    ' Propriedades
    '-------------------------------------------------------------------------------------------------------


    Public Property Empresa() As String
        Get
            Return strEmpresa
        End Get

        Set(ByVal value As String)
            strEmpresa = value
        End Set
    End Property
    ''' <summary>
    ''' Data and Hora are strings like every other field. No date or time format is applied here, so
    ''' the report shows whatever text was set.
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
    ''' Pagina is text, not a number. Code that counts pages must convert it itself.
    ''' </summary>
    Public Property Pagina() As String
        Get
            Return strPagina
        End Get

        Set(ByVal value As String)
            strPagina = value
        End Set
    End Property
    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get

        Set(ByVal value As String)
            strCodigo = value
        End Set
    End Property
    Public Property RazaoSocial() As String
        Get
            Return strRazaoSocial
        End Get

        Set(ByVal value As String)
            strRazaoSocial = value
        End Set
    End Property
    Public Property NomeFantasia() As String
        Get
            Return strNomeFantasia
        End Get

        Set(ByVal value As String)
            strNomeFantasia = value
        End Set
    End Property
    Public Property InscricaoEstadual() As String
        Get
            Return strInscricaoEstadual
        End Get

        Set(ByVal value As String)
            strInscricaoEstadual = value
        End Set
    End Property
    Public Property InscricaoEstadualReduzida() As String
        Get
            Return strInscricaoEstadualReduzida
        End Get

        Set(ByVal value As String)
            strInscricaoEstadualReduzida = value
        End Set
    End Property
    Public Property CNAE() As String
        Get
            Return strCNAE
        End Get

        Set(ByVal value As String)
            strCNAE = value
        End Set
    End Property
    Public Property CNPJ() As String
        Get
            Return strCNPJ
        End Get

        Set(ByVal value As String)
            strCNPJ = value
        End Set
    End Property
    ''' <summary>
    ''' Uses the same spelling as the field and the XML element, so external XML must use the
    ''' element name DanaNascimento.
    ''' </summary>
    Public Property DanaNascimento() As String
        Get
            Return strDanaNascimento
        End Get

        Set(ByVal value As String)
            strDanaNascimento = value
        End Set
    End Property
    Public Property Sexo() As String
        Get
            Return strSexo
        End Get

        Set(ByVal value As String)
            strSexo = value
        End Set
    End Property
    Public Property EstadoCivil() As String
        Get
            Return strEstadoCivil
        End Get

        Set(ByVal value As String)
            strEstadoCivil = value
        End Set
    End Property
    Public Property Escolaridade() As String
        Get
            Return strEscolaridade
        End Get

        Set(ByVal value As String)
            strEscolaridade = value
        End Set
    End Property
    Public Property Situacao() As String
        Get
            Return strSituacao
        End Get

        Set(ByVal value As String)
            strSituacao = value
        End Set
    End Property
    Public Property Endereco() As String
        Get
            Return strEndereco
        End Get

        Set(ByVal value As String)
            strEndereco = value
        End Set
    End Property
    Public Property Cidade() As String
        Get
            Return strCidade
        End Get

        Set(ByVal value As String)
            strCidade = value
        End Set
    End Property
    Public Property CEP() As String
        Get
            Return strCEP
        End Get

        Set(ByVal value As String)
            strCEP = value
        End Set
    End Property
    ''' <summary>
    ''' Telefone1 to Telefone4 are separate slots with no ordering rule. An empty one is written as
    ''' an empty element rather than left out.
    ''' </summary>
    Public Property Telefone1() As String
        Get
            Return strTelefone1
        End Get

        Set(ByVal value As String)
            strTelefone1 = value
        End Set
    End Property
    Public Property Telefone2() As String
        Get
            Return strTelefone2
        End Get

        Set(ByVal value As String)
            strTelefone2 = value
        End Set
    End Property
    Public Property Telefone3() As String
        Get
            Return strTelefone3
        End Get

        Set(ByVal value As String)
            strTelefone3 = value
        End Set
    End Property
    Public Property Telefone4() As String
        Get
            Return strTelefone4
        End Get

        Set(ByVal value As String)
            strTelefone4 = value
        End Set
    End Property
    ''' <summary>
    ''' Email1 to Email3 are stored and written without any format check.
    ''' </summary>
    Public Property Email1() As String
        Get
            Return strEmail1
        End Get

        Set(ByVal value As String)
            strEmail1 = value
        End Set
    End Property
    Public Property Email2() As String
        Get
            Return strEmail2
        End Get

        Set(ByVal value As String)
            strEmail2 = value
        End Set
    End Property
    Public Property Email3() As String
        Get
            Return strEmail3
        End Get

        Set(ByVal value As String)
            strEmail3 = value
        End Set
    End Property
    Public Property Site() As String
        Get
            Return strSite
        End Get

        Set(ByVal value As String)
            strSite = value
        End Set
    End Property
    ''' <summary>
    ''' Simples, EmZonaEspecial, Franquia and ZonaFranca hold flags as text. Whatever values the
    ''' caller uses, such as yes or no markers, pass through the XML round trip unchanged.
    ''' </summary>
    Public Property Simples() As String
        Get
            Return strSimples
        End Get

        Set(ByVal value As String)
            strSimples = value
        End Set
    End Property
    Public Property EmZonaEspecial() As String
        Get
            Return strEmZonaEspecial
        End Get

        Set(ByVal value As String)
            strEmZonaEspecial = value
        End Set
    End Property
    Public Property Franquia() As String
        Get
            Return strFranquia
        End Get

        Set(ByVal value As String)
            strFranquia = value
        End Set
    End Property
    ''' <summary>
    ''' Last property, matching the last element written by fnToXml.
    ''' </summary>
    Public Property ZonaFranca() As String
        Get
            Return strZonaFranca
        End Get

        Set(ByVal value As String)
            strZonaFranca = value
        End Set
    End Property

End Class
