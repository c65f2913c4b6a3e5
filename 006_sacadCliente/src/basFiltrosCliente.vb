' Holds the criteria for a customer search and converts them to and from a FiltrosCliente XML
' document. fnToXml writes each string field, the four dates and the attendance flag as one child
' element each. The private sbMontaPorXml, reached only through the XML constructor, reads the
' same element names back. Clone joins the two by serializing and then rebuilding, so a field
' added to one side must be added to the other under the same element name, or it will not survive
' a copy. Most string setters trim their input, and Pessoa turns a word into a one-letter code.
Option Strict On
Option Explicit On
Imports System.ServiceModel


''' <summary>
''' Filter criteria for a customer search, held as trimmed strings, two date ranges and three flags.
''' Clone goes through fnToXml and the XML constructor, then copies the representative range and
''' the two enable flags, which the XML does not hold.
''' </summary>
Public Class basFiltrosCliente

#Region "Atributos"
    ''' <summary>
    ''' Lower and upper bounds of the customer code range. The default constructor starts both
    ''' empty, and their setters trim.
    ''' </summary>
    Private strCodigoInicial As String
    Private strCodigoFinal As String
    Private strCodigoVendedorInicial As String
    Private strCodigoVendedorFinal As String
    ''' <summary>
    ''' The XML constructor never assigns these two, so an object built only from XML leaves them
    ''' Nothing until Clone or a setter fills them.
    ''' </summary>
    Private strCodigoRepresentanteInicial As String
    Private strCodigoRepresentanteFinal As String
    ''' <summary>
    ''' Set through Pessoa, this holds only "F", "J" or "". The XML constructor copies whatever text
    ''' the FisicaJuridica element carries, with no such mapping.
    ''' </summary>
    Private strFisicaJuridica As String
    Private strCPFCNPJ As String
    Private strClassificacaoABC As String
    Private strInscricaoEstadual As String
    Private strNomeRazaoSocial As String
    ''' <summary>
    ''' Each Final string pairs with the start value on the line above it to form a range. No code
    ''' here checks that the start sorts before the end.
    ''' </summary>
    Private strNomeRazaoSocialFinal As String
    Private strApelidoNomeFantasia As String
    Private strApelidoNomeFantasiaFinal As String
    Private strPais As String
    Private strUF As String
    Private strCidade As String
    Private strAtividade As String
    Private strStatus As String
    Private strFormaPag As String
    Private strPlanoPag As String
    ''' <summary>
    ''' Inclusion and update date ranges. The default constructor seeds each from its own Now()
    ''' call, so the four values can differ by a few ticks.
    ''' </summary>
    Private dtIncINI As DateTime
    Private dtIncFim As DateTime
    Private dtAtuIni As DateTime
    Private dtAtuFim As DateTime
    ''' <summary>
    ''' blnDataInc and blnDataAtu stay False after the XML constructor, because sbMontaPorXml never
    ''' sets them. blnAtendimento is the only flag written to and read from XML.
    ''' </summary>
    Private blnDataInc As Boolean
    Private blnDataAtu As Boolean
    Private blnAtendimento As Boolean
#End Region
#Region "Construtores"
    ''' <summary>
    ''' Every string starts at "" so that fnToXml can call Trim on each one without meeting Nothing.
    ''' Dates start at the current time and all flags start off.
    ''' </summary>
    Public Sub New()

        ' The Catch only rethrows, so any exception reaches the caller with its original type.
        Try

            Me.strCodigoInicial = ""
            Me.strCodigoFinal = ""
            Me.strCodigoVendedorInicial = ""
            Me.strCodigoVendedorFinal = ""
            Me.strCodigoRepresentanteInicial = ""
            Me.strCodigoRepresentanteFinal = ""
            Me.strFisicaJuridica = ""
            Me.strCPFCNPJ = ""
            Me.strClassificacaoABC = ""
            Me.strInscricaoEstadual = ""
            Me.strNomeRazaoSocial = ""
            Me.strNomeRazaoSocialFinal = ""
            Me.strApelidoNomeFantasia = ""
            Me.strApelidoNomeFantasiaFinal = ""
            Me.strUF = ""
            Me.strCidade = ""
            Me.strPais = ""
            Me.strAtividade = ""
            Me.strStatus = ""
            Me.strFormaPag = ""
            Me.strPlanoPag = ""
            Me.dtIncINI = Now()
            Me.dtIncFim = Now()
            Me.dtAtuIni = Now()
            Me.dtAtuFim = Now()
            Me.blnDataInc = False
            Me.blnDataAtu = False
            Me.blnAtendimento = False
        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Expects a document shaped like fnToXml's output. Fields with no matching element are left as
    ''' they were before sbMontaPorXml ran, because sbMontaPorXml does not assign them.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            Me.sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
#End Region
#Region "Metodos"
    ''' <summary>
    ''' Builds a fresh document on each call and leaves the object unchanged. Children appear in the
    ''' order of the blocks below: nineteen trimmed strings, then four dates, then the attendance
    ''' flag.
    ''' </summary>
    Public Function fnToXml() As System.Xml.Linq.XDocument

        Try

            ' The root starts with no child elements. Each block below fetches this same root
            ' again through Elements(...).First and appends one child to it.
            Dim xmlDoc As New Xml.Linq.XDocument(<FiltrosCliente><%= "" %></FiltrosCliente>)
            'Codigo Inicial
            Dim xmlCodigoInicial As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCodigoInicial2 As New System.Xml.Linq.XElement("CodigoInicial")
            ' Trim runs on the stored field. If the field is Nothing, for example after reading
            ' XML that lacked this element, this line throws NullReferenceException.
            xmlCodigoInicial2.Add(Me.strCodigoInicial.Trim)
            xmlCodigoInicial.Add(xmlCodigoInicial2)
            'Codigo Final
            Dim xmlCodigoFinal As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCodigoFinal2 As New System.Xml.Linq.XElement("CodigoFinal")
            xmlCodigoFinal2.Add(Me.strCodigoFinal.Trim)
            xmlCodigoFinal.Add(xmlCodigoFinal2)
            'Codigo Vendedor Inicial
            Dim xmlCodigoVendedorInicial As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCodigoVendedorInicial2 As New System.Xml.Linq.XElement("CodigoVendedorInicial")
            xmlCodigoVendedorInicial2.Add(Me.strCodigoVendedorInicial.Trim)
            xmlCodigoVendedorInicial.Add(xmlCodigoVendedorInicial2)
            'Codigo Vendedor Final
            Dim xmlCodigoVendedorFinal As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCodigoVendedorFinal2 As New System.Xml.Linq.XElement("CodigoVendedorFinal")
            xmlCodigoVendedorFinal2.Add(Me.strCodigoVendedorFinal.Trim)
            xmlCodigoVendedorFinal.Add(xmlCodigoVendedorFinal2)
            'Fisica Juridica
            Dim xmlFisicaJuridica As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlFisicaJuridica2 As New System.Xml.Linq.XElement("FisicaJuridica")
            ' Written under the name FisicaJuridica rather than Pessoa. It holds the stored code,
            ' such as "F", rather than the word the Pessoa setter accepted.
            xmlFisicaJuridica2.Add(Me.strFisicaJuridica.Trim)
            xmlFisicaJuridica.Add(xmlFisicaJuridica2)
            'Cpf Cnpj
            Dim xmlCpfCnpj As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCpfCnpj2 As New System.Xml.Linq.XElement("CPFCNPJ")
            xmlCpfCnpj2.Add(Me.strCPFCNPJ.Trim)
            xmlCpfCnpj.Add(xmlCpfCnpj2)
            'Classificacao ABC
            Dim xmlClassificacaoABC As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlClassificacaoABC2 As New System.Xml.Linq.XElement("ClassificacaoABC")
            xmlClassificacaoABC2.Add(Me.strClassificacaoABC.Trim)
            xmlClassificacaoABC.Add(xmlClassificacaoABC2)
            'Inscricao Estadual
            Dim xmlInscricaoEstadual As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlInscricaoEstadual2 As New System.Xml.Linq.XElement("InscricaoEstadual")
            xmlInscricaoEstadual2.Add(Me.strInscricaoEstadual.Trim)
            xmlInscricaoEstadual.Add(xmlInscricaoEstadual2)
            'Nome Razao Social
            Dim xmlNomeRazaoSocial As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlNomeRazaoSocial2 As New System.Xml.Linq.XElement("NomeRazaoSocial")
            xmlNomeRazaoSocial2.Add(Me.strNomeRazaoSocial.Trim)
            xmlNomeRazaoSocial.Add(xmlNomeRazaoSocial2)
            'Nome Razao Social Final
            Dim xmlNomeRazaoSocialFinal As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlNomeRazaoSocialFinal2 As New System.Xml.Linq.XElement("NomeRazaoSocialFinal")
            xmlNomeRazaoSocialFinal2.Add(Me.strNomeRazaoSocialFinal.Trim)
            xmlNomeRazaoSocialFinal.Add(xmlNomeRazaoSocialFinal2)
            'Apelido Nome Fantasia
            Dim xmlApelidoNomeFantasia As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlApelidoNomeFantasia2 As New System.Xml.Linq.XElement("ApelidoNomeFantasia")
            xmlApelidoNomeFantasia2.Add(Me.strApelidoNomeFantasia.Trim)
            xmlApelidoNomeFantasia.Add(xmlApelidoNomeFantasia2)
            'Apelido Nome Fantasia Final
            Dim xmlApelidoNomeFantasiaFinal As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlApelidoNomeFantasiaFinal2 As New System.Xml.Linq.XElement("ApelidoNomeFantasiaFinal")
            xmlApelidoNomeFantasiaFinal2.Add(Me.strApelidoNomeFantasiaFinal.Trim)
            xmlApelidoNomeFantasiaFinal.Add(xmlApelidoNomeFantasiaFinal2)
            'Pais
            Dim xmlPais As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlPais2 As New System.Xml.Linq.XElement("Pais")
            xmlPais2.Add(Me.strPais.Trim)
            xmlPais.Add(xmlPais2)
            'UF
            Dim xmlUF As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlUF2 As New System.Xml.Linq.XElement("UF")
            xmlUF2.Add(Me.strUF.Trim)
            xmlUF.Add(xmlUF2)
            'Cidade
            Dim xmlCidade As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlCidade2 As New System.Xml.Linq.XElement("Cidade")
            xmlCidade2.Add(Me.strCidade.Trim)
            xmlCidade.Add(xmlCidade2)
            'Atividade
            Dim xmlAtividade As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlAtividade2 As New System.Xml.Linq.XElement("Atividade")
            xmlAtividade2.Add(Me.strAtividade.Trim)
            xmlAtividade.Add(xmlAtividade2)
            'Status
            Dim xmlStatus As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlStatus2 As New System.Xml.Linq.XElement("Status")
            xmlStatus2.Add(Me.strStatus.Trim)
            xmlStatus.Add(xmlStatus2)
            'Forma Pag
            Dim xmlFormaPag As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlFormaPag2 As New System.Xml.Linq.XElement("FormaPag")
            xmlFormaPag2.Add(Me.strFormaPag.Trim)
            xmlFormaPag.Add(xmlFormaPag2)
            'Plano Pag
            Dim xmlPlanoPag As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlPlanoPag2 As New System.Xml.Linq.XElement("PlanoPag")
            xmlPlanoPag2.Add(Me.strPlanoPag.Trim)
            xmlPlanoPag.Add(xmlPlanoPag2)
            'Data Inc Ini
            Dim xmlDtIncIni As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            ' Date elements take their names from the fields, so "dtIncINI" ends in capital INI,
            ' and sbMontaPorXml must use that exact casing. The value goes in unformatted, and
            ' LINQ to XML writes it in XmlConvert's ISO 8601 round-trip form.
            Dim xmlDtIncIni2 As New System.Xml.Linq.XElement("dtIncINI")
            xmlDtIncIni2.Add(Me.dtIncINI)
            xmlDtIncIni.Add(xmlDtIncIni2)
            'Data Inc Fim
            Dim xmlDtIncFim As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlDtIncFim2 As New System.Xml.Linq.XElement("dtIncFim")
            xmlDtIncFim2.Add(Me.dtIncFim)
            xmlDtIncFim.Add(xmlDtIncFim2)
            'Data Alt Ini
            Dim xmlDtAtuIni As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlDtAtuIni2 As New System.Xml.Linq.XElement("dtAtuIni")
            xmlDtAtuIni2.Add(Me.dtAtuIni)
            xmlDtAtuIni.Add(xmlDtAtuIni2)
            'Data Alt Fim
            Dim xmlDtAtuFim As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            Dim xmlDtAtuFim2 As New System.Xml.Linq.XElement("dtAtuFim")
            xmlDtAtuFim2.Add(Me.dtAtuFim)
            xmlDtAtuFim.Add(xmlDtAtuFim2)
            'Atendimento
            Dim xmlAtendimento As System.Xml.Linq.XElement = xmlDoc.Elements("FiltrosCliente").First
            ' A Boolean added this way is written as the text "true" or "false".
            Dim xmlAtendimento2 As New System.Xml.Linq.XElement("blnAtendimento")
            xmlAtendimento2.Add(Me.blnAtendimento)
            xmlAtendimento.Add(xmlAtendimento2)

            Return xmlDoc

        Catch ex As Exception

            Throw ex

        End Try

    End Function
    ''' <summary>
    ''' Each lookup uses the VB axis .Value, which returns the text of the first matching element,
    ''' or Nothing when there is none. A missing string element therefore leaves its field Nothing.
    ''' Element names match case-sensitively and must equal those that fnToXml writes.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As System.Xml.Linq.XDocument)

        Try

            ' No trimming happens here. Text is taken exactly as written, and fnToXml output is
            ' already trimmed.
            Me.strCodigoInicial = p_xmlEntrada.<FiltrosCliente>.<CodigoInicial>.Value
            Me.strCodigoFinal = p_xmlEntrada.<FiltrosCliente>.<CodigoFinal>.Value
            Me.strCodigoVendedorInicial = p_xmlEntrada.<FiltrosCliente>.<CodigoVendedorInicial>.Value
            Me.strCodigoVendedorFinal = p_xmlEntrada.<FiltrosCliente>.<CodigoVendedorFinal>.Value
            Me.strFisicaJuridica = p_xmlEntrada.<FiltrosCliente>.<FisicaJuridica>.Value
            Me.strCPFCNPJ = p_xmlEntrada.<FiltrosCliente>.<CPFCNPJ>.Value
            Me.strClassificacaoABC = p_xmlEntrada.<FiltrosCliente>.<ClassificacaoABC>.Value
            Me.strInscricaoEstadual = p_xmlEntrada.<FiltrosCliente>.<InscricaoEstadual>.Value
            Me.strNomeRazaoSocial = p_xmlEntrada.<FiltrosCliente>.<NomeRazaoSocial>.Value
            Me.strNomeRazaoSocialFinal = p_xmlEntrada.<FiltrosCliente>.<NomeRazaoSocialFinal>.Value
            Me.strApelidoNomeFantasia = p_xmlEntrada.<FiltrosCliente>.<ApelidoNomeFantasia>.Value
            Me.strApelidoNomeFantasiaFinal = p_xmlEntrada.<FiltrosCliente>.<ApelidoNomeFantasiaFinal>.Value
            Me.strPais = p_xmlEntrada.<FiltrosCliente>.<Pais>.Value
            Me.strUF = p_xmlEntrada.<FiltrosCliente>.<UF>.Value
            Me.strCidade = p_xmlEntrada.<FiltrosCliente>.<Cidade>.Value
            Me.strAtividade = p_xmlEntrada.<FiltrosCliente>.<Atividade>.Value
            Me.strStatus = p_xmlEntrada.<FiltrosCliente>.<Status>.Value
            Me.strFormaPag = p_xmlEntrada.<FiltrosCliente>.<FormaPag>.Value
            Me.strPlanoPag = p_xmlEntrada.<FiltrosCliente>.<PlanoPag>.Value
            ' CDate and CBool raise an exception on text they cannot convert, and the Catch passes
            ' it on. One malformed date or flag therefore aborts the whole construction.
            Me.dtIncINI = CDate(p_xmlEntrada.<FiltrosCliente>.<dtIncINI>.Value)
            Me.dtIncFim = CDate(p_xmlEntrada.<FiltrosCliente>.<dtIncFim>.Value)
            Me.dtAtuIni = CDate(p_xmlEntrada.<FiltrosCliente>.<dtAtuIni>.Value)
            Me.dtAtuFim = CDate(p_xmlEntrada.<FiltrosCliente>.<dtAtuFim>.Value)
            ' CBool accepts the "true" or "false" text that fnToXml writes for this flag.
            Me.blnAtendimento = CBool(p_xmlEntrada.<FiltrosCliente>.<blnAtendimento>.Value)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' A copy made by round-tripping through XML. It also trims Atividade, Status, FormaPag and
    ''' PlanoPag, which their own setters keep untrimmed. The representative range and the two
    ''' enable flags are copied directly, since the XML does not carry them.
    ''' </summary>
    Public Function Clone() As basFiltrosCliente

        Try

            ' The order matters here. The XML constructor runs first and leaves the next four
            ' fields unset, and the lines below then assign them from this instance.
            Dim objClone As New basFiltrosCliente(Me.fnToXml)
            objClone.strCodigoRepresentanteInicial = Me.strCodigoRepresentanteInicial
            objClone.strCodigoRepresentanteFinal = Me.strCodigoRepresentanteFinal
            objClone.blnDataInc = Me.blnDataInc
            objClone.blnDataAtu = Me.blnDataAtu
            Return objClone

        Catch ex As Exception

            Throw ex

        End Try

    End Function
#End Region
#Region "Propriedades"
    ''' <summary>
    ''' Getters return the stored value, which is already trimmed. Setters call Trim on the
    ''' argument, so assigning Nothing throws NullReferenceException.
    ''' </summary>
    Public Property CodigoInicial() As String
        Get
            Return Me.strCodigoInicial
        End Get
        Set(value As String)
            Me.strCodigoInicial = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' The upper bound of the customer code range, trimmed like CodigoInicial.
    ''' </summary>
    Public Property CodigoFinal() As String
        Get
            Return Me.strCodigoFinal
        End Get
        Set(value As String)
            Me.strCodigoFinal = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' The seller code range follows the same trimming rule and is written to XML as
    ''' CodigoVendedorInicial and CodigoVendedorFinal.
    ''' </summary>
    Public Property CodigoVendedorInicial() As String
        Get
            Return Me.strCodigoVendedorInicial
        End Get
        Set(value As String)
            Me.strCodigoVendedorInicial = value.Trim
        End Set
    End Property
    Public Property CodigoVendedorFinal() As String
        Get
            Return Me.strCodigoVendedorFinal
        End Get
        Set(value As String)
            Me.strCodigoVendedorFinal = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' The representative range is not serialized. Clone copies it directly.
    ''' </summary>
    Public Property CodigoRepresentanteInicial() As String
        Get
            Return Me.strCodigoRepresentanteInicial
        End Get
        Set(value As String)
            Me.strCodigoRepresentanteInicial = value.Trim
        End Set
    End Property
    Public Property CodigoRepresentanteFinal() As String
        Get
            Return Me.strCodigoRepresentanteFinal
        End Get
        Set(value As String)
            Me.strCodigoRepresentanteFinal = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Takes a word and stores a one-letter code, and the getter returns that code rather than the
    ''' word. For example, "física" upper-cases to "FÍSICA" and stores "F". Assigning the getter's
    ''' own "F" back, or "Jurídica " with a trailing space, matches nothing and stores "".
    ''' </summary>
    Public Property Pessoa() As String
        Get
            Return Me.strFisicaJuridica
        End Get
        Set(value As String)
            ' Both the accented and unaccented spellings are checked after upper-casing, so any
            ' letter case is accepted. A Nothing value throws at ToUpper.
            If value.ToUpper = "FÍSICA" OrElse value.ToUpper() = "FISICA" Then
                Me.strFisicaJuridica = "F"
            ElseIf value.ToUpper = "JURÍDICA" OrElse value.ToUpper = "JURIDICA" Then
                Me.strFisicaJuridica = "J"
            Else
                Me.strFisicaJuridica = ""
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only leading and trailing spaces are removed. Any punctuation inside the number stays as
    ''' given.
    ''' </summary>
    Public Property CPFCNPJ() As String
        Get
            Return Me.strCPFCNPJ
        End Get
        Set(value As String)
            Me.strCPFCNPJ = value.Trim()
        End Set
    End Property
    ''' <summary>
    ''' Trimmed on assignment and written under ClassificacaoABC.
    ''' </summary>
    Public Property ClassificacaoABC() As String
        Get
            Return Me.strClassificacaoABC
        End Get
        Set(value As String)
            Me.strClassificacaoABC = value.Trim
        End Set
    End Property
    Public Property InscricaoEstadual() As String
        Get
            Return Me.strInscricaoEstadual
        End Get
        Set(value As String)
            Me.strInscricaoEstadual = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' The name range also runs from this value to NomeRazaoSocialFinal. Both are stored trimmed.
    ''' </summary>
    Public Property NomeRazaoSocial() As String
        Get
            Return Me.strNomeRazaoSocial
        End Get
        Set(value As String)
            Me.strNomeRazaoSocial = value.Trim
        End Set
    End Property
    Public Property NomeRazaoSocialFinal() As String
        Get
            Return Me.strNomeRazaoSocialFinal
        End Get
        Set(value As String)
            Me.strNomeRazaoSocialFinal = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' The nickname range pairs this value with ApelidoNomeFantasiaFinal, trimmed the same way.
    ''' </summary>
    Public Property ApelidoNomeFantasia() As String
        Get
            Return Me.strApelidoNomeFantasia
        End Get
        Set(value As String)
            Me.strApelidoNomeFantasia = value.Trim
        End Set
    End Property
    Public Property ApelidoNomeFantasiaFinal() As String
        Get
            Return Me.strApelidoNomeFantasiaFinal
        End Get
        Set(value As String)
            Me.strApelidoNomeFantasiaFinal = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Country, state and city are each trimmed and serialized separately, with no check that they
    ''' agree with one another.
    ''' </summary>
    Public Property Pais() As String
        Get
            Return Me.strPais
        End Get
        Set(value As String)
            Me.strPais = value.Trim
        End Set
    End Property
    Public Property UF() As String
        Get
            Return Me.strUF
        End Get
        Set(value As String)
            Me.strUF = value.Trim
        End Set
    End Property
    Public Property Cidade As String
        Get
            Return Me.strCidade
        End Get
        Set(value As String)
            Me.strCidade = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' This setter accepts Nothing without error. fnToXml then throws when it calls Trim on the
    ''' stored Nothing, and the same holds for Status, FormaPag and PlanoPag.
    ''' </summary>
    Public Property Atividade() As String
        Get
            Return Me.strAtividade
        End Get
        Set(value As String)
            Me.strAtividade = value
        End Set
    End Property
    Public Property Status() As String
        Get
            Return Me.strStatus
        End Get
        Set(value As String)
            Me.strStatus = value
        End Set
    End Property
    Public Property FormaPag() As String
        Get
            Return Me.strFormaPag
        End Get
        Set(value As String)
            Me.strFormaPag = value
        End Set
    End Property
    Public Property PlanoPag() As String
        Get
            Return Me.strPlanoPag
        End Get
        Set(value As String)
            Me.strPlanoPag = value
        End Set
    End Property
    ''' <summary>
    ''' Stored exactly as given, with no ordering check against DataAtuIni. It is serialized whether
    ''' or not HabilitaDataAtu is set.
    ''' </summary>
    Public Property DataAtuFim() As DateTime
        Get
            Return Me.dtAtuFim
        End Get
        Set(value As DateTime)
            Me.dtAtuFim = value
        End Set
    End Property
    Public Property DataAtuIni() As DateTime
        Get
            Return Me.dtAtuIni
        End Get
        Set(value As DateTime)
            Me.dtAtuIni = value
        End Set
    End Property
    ''' <summary>
    ''' The inclusion range end, stored as given. It is written to XML regardless of
    ''' HabilitaDataInc.
    ''' </summary>
    Public Property DataIncFim() As DateTime
        Get
            Return Me.dtIncFim
        End Get
        Set(value As DateTime)
            Me.dtIncFim = value
        End Set
    End Property
    ''' <summary>
    ''' The inclusion range start, serialized under the element name dtIncINI.
    ''' </summary>
    Public Property DataIncINI() As DateTime
        Get
            Return Me.dtIncINI
        End Get
        Set(value As DateTime)
            Me.dtIncINI = value
        End Set
    End Property
    ''' <summary>
    ''' This flag and HabilitaDataAtu are not part of the XML; Clone copies them directly.
    ''' </summary>
    Public Property HabilitaDataInc() As Boolean
        Get
            Return Me.blnDataInc
        End Get
        Set(value As Boolean)
            Me.blnDataInc = value
        End Set
    End Property
    Public Property HabilitaDataAtu() As Boolean
        Get
            Return Me.blnDataAtu
        End Get
        Set(value As Boolean)
            Me.blnDataAtu = value
        End Set
    End Property
    ''' <summary>
    ''' The only Boolean that survives an XML round trip, so it is the only flag that Clone carries
    ''' through fnToXml.
    ''' </summary>
    Public Property Atendimento() As Boolean
        Get
            Return Me.blnAtendimento
        End Get
        Set(value As Boolean)
            Me.blnAtendimento = value
        End Set
    End Property
#End Region
End Class
