''' <summary>
''' Holds 24 text fields and round-trips them through an XML document whose root is Dado, with one
''' child element per field. Reading looks up each child by name, and writing emits all 24 children
''' in a fixed order. Clone copies an instance by writing it out and reading it back. The default
''' constructor starts every field as an empty string, while the XML constructor assigns only what
''' the input supplies.
''' </summary>
Public Class basDadosCartaCorrecaoEeletronica
    ''' <summary>
    ''' Every field is stored as raw text with no parsing or checks, so dates, numbers and
    ''' identifiers keep whatever format they arrived in. Each field maps one-to-one to a child
    ''' element with the same name minus the str prefix.
    ''' </summary>
    Private strDadosMODELO As String
    Private strDadosSERIE As String
    Private strDadosNumero As String
    Private strDadosMesAnoEmissao As String
    Private strDadosChaveAcesso As String
    Private strDadosOrgao As String
    Private strDadosAmbiente As String
    Private strDadosDataHoraEvento As String
    Private strDadosSequenciaDoEvento As String
    Private strDadosStatus As String
    Private strDadosProtocolo As String
    Private strDadosDataHoraDoRegistro As String
    Private strDadosNomeRazaoSocial As String
    Private strDadosCNPJCPF As String
    Private strDadosEndereco As String
    Private strDadosBairro As String
    Private strDadosCep As String
    Private strDadosMunicipio As String
    Private strDadosFoneFax As String
    Private strDadosEstado As String
    Private strDadosInscricaoEstadual As String
    Private strDadosDataHoraImpressao As String
    Private strDadosDescricaoCorrecao As String
    Private strCodigoDeBarras0 As String
    ''' <summary>
    ''' Starting every field at "" means a fresh instance reads "" from every property. fnToXml then
    ''' writes each of the 24 children with empty text content.
    ''' </summary>
    Public Sub New()
        Try
            strDadosMODELO = ""
            strDadosSERIE = ""
            strDadosNumero = ""
            strDadosMesAnoEmissao = ""
            strDadosChaveAcesso = ""
            strDadosOrgao = ""
            strDadosAmbiente = ""
            strDadosDataHoraEvento = ""
            strDadosSequenciaDoEvento = ""
            strDadosStatus = ""
            strDadosProtocolo = ""
            strDadosDataHoraDoRegistro = ""
            strDadosNomeRazaoSocial = ""
            strDadosCNPJCPF = ""
            strDadosEndereco = ""
            strDadosBairro = ""
            strDadosCep = ""
            strDadosMunicipio = ""
            strDadosFoneFax = ""
            strDadosEstado = ""
            strDadosInscricaoEstadual = ""
            strDadosDataHoraImpressao = ""
            strDadosDescricaoCorrecao = ""
            strCodigoDeBarras0 = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Fields are not pre-set to "" on this path. A field whose element is absent from the input
    ''' stays Nothing, unlike with the default constructor.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The root must be named Dado, because Elements("Dado") looks only at the document's root. An
    ''' input rooted elsewhere leaves all 24 fields Nothing without raising an error. Children are
    ''' found by name, so their order in the input does not matter, and unknown extra children are
    ''' ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' The Value axis property returns the text of the first matching element, or Nothing
            ' when there is none. With duplicate DadosMODELO children only the first counts, and
            ' any nested markup inside it contributes its concatenated text.
            strDadosMODELO = p_xmlEntrada.Elements("Dado").Elements("DadosMODELO").Value
            strDadosSERIE = p_xmlEntrada.Elements("Dado").Elements("DadosSERIE").Value
            strDadosNumero = p_xmlEntrada.Elements("Dado").Elements("DadosNumero").Value
            strDadosMesAnoEmissao = p_xmlEntrada.Elements("Dado").Elements("DadosMesAnoEmissao").Value
            strDadosChaveAcesso = p_xmlEntrada.Elements("Dado").Elements("DadosChaveAcesso").Value
            strDadosOrgao = p_xmlEntrada.Elements("Dado").Elements("DadosOrgao").Value
            strDadosAmbiente = p_xmlEntrada.Elements("Dado").Elements("DadosAmbiente").Value
            strDadosDataHoraEvento = p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraEvento").Value
            strDadosSequenciaDoEvento = p_xmlEntrada.Elements("Dado").Elements("DadosSequenciaDoEvento").Value
            strDadosStatus = p_xmlEntrada.Elements("Dado").Elements("DadosStatus").Value
            strDadosProtocolo = p_xmlEntrada.Elements("Dado").Elements("DadosProtocolo").Value
            strDadosDataHoraDoRegistro = p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraDoRegistro").Value
            strDadosNomeRazaoSocial = p_xmlEntrada.Elements("Dado").Elements("DadosNomeRazaoSocial").Value
            strDadosCNPJCPF = p_xmlEntrada.Elements("Dado").Elements("DadosCNPJCPF").Value
            strDadosEndereco = p_xmlEntrada.Elements("Dado").Elements("DadosEndereco").Value
            strDadosBairro = p_xmlEntrada.Elements("Dado").Elements("DadosBairro").Value
            strDadosCep = p_xmlEntrada.Elements("Dado").Elements("DadosCep").Value
            strDadosMunicipio = p_xmlEntrada.Elements("Dado").Elements("DadosMunicipio").Value
            strDadosFoneFax = p_xmlEntrada.Elements("Dado").Elements("DadosFoneFax").Value
            strDadosEstado = p_xmlEntrada.Elements("Dado").Elements("DadosEstado").Value
            strDadosInscricaoEstadual = p_xmlEntrada.Elements("Dado").Elements("DadosInscricaoEstadual").Value
            strDadosDataHoraImpressao = p_xmlEntrada.Elements("Dado").Elements("DadosDataHoraImpressao").Value
            strDadosDescricaoCorrecao = p_xmlEntrada.Elements("Dado").Elements("DadosDescricaoCorrecao").Value
            ' The same rule applies to the last field: an input lacking CodigoDeBarras0 gives
            ' Nothing here, while an empty CodigoDeBarras0 element gives "".
            strCodigoDeBarras0 = p_xmlEntrada.Elements("Dado").Elements("CodigoDeBarras0").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new document on each call, so edits to the returned tree never reach this instance.
    ''' Child order follows the sequence of Add calls below, which matches the field order.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' The document has exactly one root, so each First call below finds that same Dado
            ' element and appends the next child after the previous one.
            Dim objXml As New XDocument(New XElement("Dado", ""))

            ' A field holding Nothing is written as an empty element. For example, a DadosMODELO
            ' absent from the XML that built this instance is written here as an empty DadosMODELO
            ' element and reads back as "" in a copy.
            objXml.Elements("Dado").First.Add(New XElement("DadosMODELO", strDadosMODELO))

            objXml.Elements("Dado").First.Add(New XElement("DadosSERIE", strDadosSERIE))

            objXml.Elements("Dado").First.Add(New XElement("DadosNumero", strDadosNumero))

            objXml.Elements("Dado").First.Add(New XElement("DadosMesAnoEmissao", strDadosMesAnoEmissao))

            objXml.Elements("Dado").First.Add(New XElement("DadosChaveAcesso", strDadosChaveAcesso))

            objXml.Elements("Dado").First.Add(New XElement("DadosOrgao", strDadosOrgao))

            objXml.Elements("Dado").First.Add(New XElement("DadosAmbiente", strDadosAmbiente))

            objXml.Elements("Dado").First.Add(New XElement("DadosDataHoraEvento", strDadosDataHoraEvento))

            objXml.Elements("Dado").First.Add(New XElement("DadosSequenciaDoEvento", strDadosSequenciaDoEvento))

            objXml.Elements("Dado").First.Add(New XElement("DadosStatus", strDadosStatus))

            objXml.Elements("Dado").First.Add(New XElement("DadosProtocolo", strDadosProtocolo))

            objXml.Elements("Dado").First.Add(New XElement("DadosDataHoraDoRegistro", strDadosDataHoraDoRegistro))

            objXml.Elements("Dado").First.Add(New XElement("DadosNomeRazaoSocial", strDadosNomeRazaoSocial))

            objXml.Elements("Dado").First.Add(New XElement("DadosCNPJCPF", strDadosCNPJCPF))

            objXml.Elements("Dado").First.Add(New XElement("DadosEndereco", strDadosEndereco))

            objXml.Elements("Dado").First.Add(New XElement("DadosBairro", strDadosBairro))

            objXml.Elements("Dado").First.Add(New XElement("DadosCep", strDadosCep))

            objXml.Elements("Dado").First.Add(New XElement("DadosMunicipio", strDadosMunicipio))

            objXml.Elements("Dado").First.Add(New XElement("DadosFoneFax", strDadosFoneFax))

            objXml.Elements("Dado").First.Add(New XElement("DadosEstado", strDadosEstado))

            objXml.Elements("Dado").First.Add(New XElement("DadosInscricaoEstadual", strDadosInscricaoEstadual))

            objXml.Elements("Dado").First.Add(New XElement("DadosDataHoraImpressao", strDadosDataHoraImpressao))

            objXml.Elements("Dado").First.Add(New XElement("DadosDescricaoCorrecao", strDadosDescricaoCorrecao))

            ' This is the last child written. A new field needs a matching Add here, a read in
            ' sbMontaPorXml, an initializer in New and a property. Without all four, its value is
            ' lost on Clone.
            objXml.Elements("Dado").First.Add(New XElement("CodigoDeBarras0", strCodigoDeBarras0))

            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' The copy is rebuilt from a freshly serialized tree, so later changes to either instance do
    ''' not affect the other. The only value change is that a Nothing field becomes "" in the copy.
    ''' </summary>
    Public Function Clone() As basDadosCartaCorrecaoEeletronica
        Try
            Return New basDadosCartaCorrecaoEeletronica(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Properties read and write the backing fields directly, with no checks. Assigning Nothing is
    ''' accepted and later serializes as an empty element.
    ''' </summary>
    Public Property DadosMODELO As String
        Get
            Return strDadosMODELO
        End Get
        Set(ByVal p_Valor As String)
            strDadosMODELO = p_Valor
        End Set
    End Property
    Public Property DadosSERIE As String
        Get
            Return strDadosSERIE
        End Get
        Set(ByVal p_Valor As String)
            strDadosSERIE = p_Valor
        End Set
    End Property
    Public Property DadosNumero As String
        Get
            Return strDadosNumero
        End Get
        Set(ByVal p_Valor As String)
            strDadosNumero = p_Valor
        End Set
    End Property
    Public Property DadosMesAnoEmissao As String
        Get
            Return strDadosMesAnoEmissao
        End Get
        Set(ByVal p_Valor As String)
            strDadosMesAnoEmissao = p_Valor
        End Set
    End Property
    Public Property DadosChaveAcesso As String
        Get
            Return strDadosChaveAcesso
        End Get
        Set(ByVal p_Valor As String)
            strDadosChaveAcesso = p_Valor
        End Set
    End Property
    Public Property DadosOrgao As String
        Get
            Return strDadosOrgao
        End Get
        Set(ByVal p_Valor As String)
            strDadosOrgao = p_Valor
        End Set
    End Property
    Public Property DadosAmbiente As String
        Get
            Return strDadosAmbiente
        End Get
        Set(ByVal p_Valor As String)
            strDadosAmbiente = p_Valor
        End Set
    End Property
    Public Property DadosDataHoraEvento As String
        Get
            Return strDadosDataHoraEvento
        End Get
        Set(ByVal p_Valor As String)
            strDadosDataHoraEvento = p_Valor
        End Set
    End Property
    ''' <summary>
    ''' Kept as text, so values such as "01" and "1" stay distinct through every round trip. No
    ''' numeric comparison or formatting is applied.
    ''' </summary>
    Public Property DadosSequenciaDoEvento As String
        Get
            Return strDadosSequenciaDoEvento
        End Get
        Set(ByVal p_Valor As String)
            strDadosSequenciaDoEvento = p_Valor
        End Set
    End Property
    Public Property DadosStatus As String
        Get
            Return strDadosStatus
        End Get
        Set(ByVal p_Valor As String)
            strDadosStatus = p_Valor
        End Set
    End Property
    Public Property DadosProtocolo As String
        Get
            Return strDadosProtocolo
        End Get
        Set(ByVal p_Valor As String)
            strDadosProtocolo = p_Valor
        End Set
    End Property
    Public Property DadosDataHoraDoRegistro As String
        Get
            Return strDadosDataHoraDoRegistro
        End Get
        Set(ByVal p_Valor As String)
            strDadosDataHoraDoRegistro = p_Valor
        End Set
    End Property
    Public Property DadosNomeRazaoSocial As String
        Get
            Return strDadosNomeRazaoSocial
        End Get
        Set(ByVal p_Valor As String)
            strDadosNomeRazaoSocial = p_Valor
        End Set
    End Property
    Public Property DadosCNPJCPF As String
        Get
            Return strDadosCNPJCPF
        End Get
        Set(ByVal p_Valor As String)
            strDadosCNPJCPF = p_Valor
        End Set
    End Property
    Public Property DadosEndereco As String
        Get
            Return strDadosEndereco
        End Get
        Set(ByVal p_Valor As String)
            strDadosEndereco = p_Valor
        End Set
    End Property
    Public Property DadosBairro As String
        Get
            Return strDadosBairro
        End Get
        Set(ByVal p_Valor As String)
            strDadosBairro = p_Valor
        End Set
    End Property
    Public Property DadosCep As String
        Get
            Return strDadosCep
        End Get
        Set(ByVal p_Valor As String)
            strDadosCep = p_Valor
        End Set
    End Property
    Public Property DadosMunicipio As String
        Get
            Return strDadosMunicipio
        End Get
        Set(ByVal p_Valor As String)
            strDadosMunicipio = p_Valor
        End Set
    End Property
    Public Property DadosFoneFax As String
        Get
            Return strDadosFoneFax
        End Get
        Set(ByVal p_Valor As String)
            strDadosFoneFax = p_Valor
        End Set
    End Property
    Public Property DadosEstado As String
        Get
            Return strDadosEstado
        End Get
        Set(ByVal p_Valor As String)
            strDadosEstado = p_Valor
        End Set
    End Property
    Public Property DadosInscricaoEstadual As String
        Get
            Return strDadosInscricaoEstadual
        End Get
        Set(ByVal p_Valor As String)
            strDadosInscricaoEstadual = p_Valor
        End Set
    End Property
    Public Property DadosDataHoraImpressao As String
        Get
            Return strDadosDataHoraImpressao
        End Get
        Set(ByVal p_Valor As String)
            strDadosDataHoraImpressao = p_Valor
        End Set
    End Property
    Public Property DadosDescricaoCorrecao As String
        Get
            Return strDadosDescricaoCorrecao
        End Get
        Set(ByVal p_Valor As String)
            strDadosDescricaoCorrecao = p_Valor
        End Set
    End Property
    ''' <summary>
    ''' As with the other properties, any string is accepted as is. fnToXml writes it as element
    ''' text, and XElement escapes any markup characters on output.
    ''' </summary>
    Public Property CodigoDeBarras0 As String
        Get
            Return strCodigoDeBarras0
        End Get
        Set(ByVal p_Valor As String)
            strCodigoDeBarras0 = p_Valor
        End Set
    End Property
End Class
