' Holds note filter criteria and note header fields as plain values and converts each to and from
' a flat XML document, with one child element per field under a fixed root element. basFiltrosNota
' writes and reads the FiltrosNota root. It copies itself by writing XML and reading that XML
' back, so only the fields fnToXml emits survive a copy. absHeaderNotaFiscal keeps its fields
' Protected for derived classes and handles only the XML round trip under the HeaderNotaFiscal
' root, turning its two numeric elements back into integers through fnToDbl. Element names in each
' writer and its reader must stay identical, because a name that does not match loads Nothing with
' no error.
Option Explicit On
Option Strict On

Imports sa_glo_FuncoesGlobais.Globais


''' <summary>
''' Mutable set of search criteria whose fields are Strings except TelaNfce, CodFornecedor and
''' NumNFE; the parameterless constructor sets every String field to an empty string, which lets
''' fnToXml call Trim on each without a null check.
''' </summary>
Public Class basFiltrosNota
    Private strDataEmissao As String
    Private strProduto As String
    Private strSEQ As String
    Private strNota As String
    Private strCliente As String
    Private strNomeCliente As String
    Private strStatus As String
    Private strDataInicial As String
    Private strDataFinal As String
    Private blnTelaNfec As Boolean
    Private StrNomeFornecedor As String
    Private IntCodFornecedor As Integer
    ''' <summary>
    ''' Declared Long despite its prefix, and NumNFE exposes it as Long, so numbers above
    ''' Integer.MaxValue are kept.
    ''' </summary>
    Private IntNumNFE As Long


    ''' <summary>
    ''' Construtor vazio
    ''' </summary>
    Public Sub New()
        ' blnTelaNfec is not assigned here and stays at the Boolean default False.
        Try
            strDataEmissao = ""
            strProduto = ""
            strSEQ = ""
            strNota = ""
            strCliente = ""
            strStatus = ""
            strDataInicial = ""
            strDataFinal = ""
            strNomeCliente = ""
            StrNomeFornecedor = ""
            IntCodFornecedor = 0
            IntNumNFE = 0

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor por XML
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            ' Only the nine elements fnToXml writes are read, so TelaNfce, CodFornecedor and
            ' NumNFE keep their type defaults and Fornecedor is left Nothing rather than an empty
            ' string.
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    '''   Retorna um XML com todas as propriedades do objeto.
    ''' </summary>
    ''' <returns>XDocument - XML </returns>
    Public Function fnToXml() As XDocument
        Try
            ' The reader looks children up by name, so the order they are added in below does not
            ' affect loading.
            Dim xmlSaida As XDocument = New XDocument(
                New XElement("FiltrosNota", ""))

            ' Each value is trimmed before it is written, so a Nota of " 123 " is stored as "123"
            ' and comes back trimmed after a round trip; a field set to Nothing through its
            ' property makes Trim throw NullReferenceException, which the Catch rethrows.
            xmlSaida.Element("FiltrosNota").Add(New XElement("DataEmissao", strDataEmissao.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("Produto", strProduto.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("SEQ", strSEQ.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("Nota", strNota.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("Cliente", strCliente.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("NomeCliente", strNomeCliente.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("Status", strStatus.Trim))
            xmlSaida.Element("FiltrosNota").Add(New XElement("DataInicial", strDataInicial.Trim))
            ' TelaNfce, Fornecedor, CodFornecedor and NumNFE are not written, so any object
            ' rebuilt from this XML loses them.
            xmlSaida.Element("FiltrosNota").Add(New XElement("DataFinal", strDataFinal.Trim))

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Configura atributos do objetos a partir de um XML.
    ''' </summary>
    ''' <param name="p_xmlEntrada">XML com dados para carga no objeto.</param>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' The Value extension on the element sequence returns the first match's text, or
            ' Nothing when the element is absent, so a missing tag leaves the field Nothing and a
            ' later fnToXml would then throw on Trim.
            strDataEmissao = p_xmlEntrada.Elements("FiltrosNota").Elements("DataEmissao").Value
            strProduto = p_xmlEntrada.Elements("FiltrosNota").Elements("Produto").Value
            strSEQ = p_xmlEntrada.Elements("FiltrosNota").Elements("SEQ").Value
            strNota = p_xmlEntrada.Elements("FiltrosNota").Elements("Nota").Value
            strCliente = p_xmlEntrada.Elements("FiltrosNota").Elements("Cliente").Value
            strNomeCliente = p_xmlEntrada.Elements("FiltrosNota").Elements("NomeCliente").Value
            strStatus = p_xmlEntrada.Elements("FiltrosNota").Elements("Status").Value
            strDataInicial = p_xmlEntrada.Elements("FiltrosNota").Elements("DataInicial").Value
            strDataFinal = p_xmlEntrada.Elements("FiltrosNota").Elements("DataFinal").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    '''   Clona o objeto FiltrosNota
    ''' </summary>
    Public Function Clone() As basFiltrosNota
        Try
            ' Copying through XML gives the clone trimmed strings and defaults for the
            ' unserialized fields; a filter with CodFornecedor 15 and TelaNfce True clones with
            ' CodFornecedor 0 and TelaNfce False.
            Return New basFiltrosNota(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Setters store values as given, with no trimming or validation; trimming happens only when
    ''' fnToXml writes the value out.
    ''' </summary>
    Public Property DataEmissao() As String
        Get
            Return strDataEmissao
        End Get
        Set(p_Value As String)
            strDataEmissao = p_Value
        End Set
    End Property

    Public Property Produto() As String
        Get
            Return strProduto
        End Get
        Set(p_Value As String)
            strProduto = p_Value
        End Set
    End Property

    Public Property SEQ() As String
        Get
            Return strSEQ
        End Get
        Set(ByVal p_Value As String)
            strSEQ = p_Value
        End Set
    End Property

    Public Property Nota() As String
        Get
            Return strNota
        End Get
        Set(p_Value As String)
            strNota = p_Value
        End Set
    End Property

    Public Property Cliente() As String
        Get
            Return strCliente
        End Get
        Set(p_Value As String)
            strCliente = p_Value
        End Set
    End Property

    Public Property NomeCliente() As String
        Get
            Return strNomeCliente
        End Get
        Set(p_Value As String)
            strNomeCliente = p_Value
        End Set
    End Property

    Public Property Status() As String
        Get
            Return strStatus
        End Get
        Set(p_Value As String)
            strStatus = p_Value
        End Set
    End Property

    Public Property DataInicial() As String
        Get
            Return strDataInicial
        End Get
        Set(p_Value As String)
            strDataInicial = p_Value
        End Set
    End Property

    Public Property DataFinal() As String
        Get
            Return strDataFinal
        End Get
        Set(p_Value As String)
            strDataFinal = p_Value
        End Set
    End Property

    ''' <summary>
    ''' Lives only in memory: neither fnToXml nor sbMontaPorXml touches blnTelaNfec.
    ''' </summary>
    Public Property TelaNfce() As Boolean
        Get
            Return blnTelaNfec
        End Get
        Set(ByVal p_Value As Boolean)
            blnTelaNfec = p_Value
        End Set
    End Property

    Public Property Fornecedor() As String
        Get
            Return StrNomeFornecedor
        End Get
        Set(ByVal value As String)
            StrNomeFornecedor = value
        End Set
    End Property

    Public Property CodFornecedor() As Integer
        Get
            Return IntCodFornecedor
        End Get
        Set(ByVal value As Integer)
            IntCodFornecedor = value
        End Set
    End Property

    Public Property NumNFE() As Long
        Get
            Return IntNumNFE
        End Get
        Set(ByVal value As Long)
            IntNumNFE = value
        End Set
    End Property

End Class

''' <summary>
''' Base for note headers: derived classes read and write the Protected fields directly, and this
''' class supplies only construction and the HeaderNotaFiscal XML round trip.
''' </summary>
Public MustInherit Class absHeaderNotaFiscal
    Protected intEmpresa As Integer
    Protected intTpmov As Integer
    Protected strSerienf As String
    Protected strNumnf As String
    Protected strNumnfant As String
    Protected strDatanf As String
    Protected strStatus As String
    Protected strNumnfscan As String
    Protected strSerienfscan As String

    ''' <summary>
    ''' Construtor vazio
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intTpmov = 0
            strSerienf = ""
            strNumnf = ""
            strNumnfant = ""
            strDatanf = ""
            strStatus = ""
            strNumnfscan = ""
            strSerienfscan = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor por XML
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    '''   Retorna um XML com todas as propriedades do objeto.
    ''' </summary>
    ''' <returns>XDocument - XML </returns>
    Public Function fnToXml() As XDocument
        Try
            Dim xmlSaida As XDocument = New XDocument(
                New XElement("HeaderNotaFiscal", ""))

            ' Empresa and Tpmov are written as the integer's text; unlike the filter class,
            ' strings are written untrimmed, and a Nothing string yields an empty element that
            ' reads back as an empty string.
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Empresa", intEmpresa))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Tpmov", intTpmov))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Serienf", strSerienf))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Numnf", strNumnf))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Numnfant", strNumnfant))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Datanf", strDatanf))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Status", strStatus))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Numnfscan", strNumnfscan))
            xmlSaida.Element("HeaderNotaFiscal").Add(New XElement("Serienfscan", strSerienfscan))

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Configura atributos do objetos a partir de um XML.
    ''' </summary>
    ''' <param name="p_xmlEntrada">XML com dados para carga no objeto.</param>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' fnToDbl turns the element text into a Double and CInt then rounds to the nearest
            ' integer with halves going to even, so 2.5 loads as 2 and 3.5 as 4; a value beyond
            ' the Integer range makes CInt throw OverflowException.
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Empresa").Value))
            intTpmov = CInt(fnToDbl(p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Tpmov").Value))
            ' String fields are taken exactly as stored, with no trimming, and an absent element
            ' leaves the field Nothing.
            strSerienf = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Serienf").Value
            strNumnf = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Numnf").Value
            strNumnfant = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Numnfant").Value
            strDatanf = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Datanf").Value
            strStatus = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Status").Value
            strNumnfscan = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Numnfscan").Value
            strSerienfscan = p_xmlEntrada.Elements("HeaderNotaFiscal").Elements("Serienfscan").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
