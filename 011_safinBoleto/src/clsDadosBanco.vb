''' <summary>
''' Holds a set of bank and issuer text values in twenty-five private strings and moves them between
''' three forms: public properties, an XML document rooted at DadosBanco, and JSON. An instance
''' starts either empty, with every field set to an empty string, or from an XDocument read by
''' sbMontaPorXml, which takes one child element per field. fnToXml writes the same fields back as
''' trimmed child elements in a fixed order. Clone chains fnToXml into the XML constructor to copy
''' an instance. JSON conversion goes through Newtonsoft.Json over the public properties, whose
''' upper-case key names differ from the mixed-case XML element names.
''' </summary>
Public Class clsDadosBanco

#Region "Variaveis Internas"
    ''' <summary>
    ''' These fields back the properties. Each field maps to one XML element named like the field
    ''' without the str prefix, and to one upper-case JSON key. No field is validated or reformatted
    ''' when it is assigned.
    ''' </summary>
    Private strEmpresa As String
    Private strCodigo As String
    Private strDescricao As String
    Private strAgencia As String
    Private strDigitoAgencia As String
    Private strEspecieDocumento As String
    Private strNomeAgencia As String
    Private strConta As String
    Private strDigitoConta As String
    Private strCarteira As String
    Private strNossoNumero As String
    Private strMoeda As String
    Private strRazaoSocialDaEmpresa As String
    Private strCodigoUsuarioRemessa As String
    Private strLote As String
    Private strEnderecoDaEmpresa As String
    Private strCnpjDaEmpresa As String
    Private strMensagem As String
    Private strTpMora As String
    Private strMora As String
    Private strMulta As String
    Private strINSTRUCAO As String
    Private strTipoRemessa As String
    Private strIdCobr As String
    Private strPrazoProt As String
#End Region

#Region "Construtor"

    ''' <summary>
    ''' Every field starts as an empty string rather than Nothing, so fnToXml can call Trim on each
    ''' one right away. Json.NET also uses this parameterless constructor when deserializing, so
    ''' keys absent from the JSON stay empty strings.
    ''' </summary>
    Public Sub New()
        Try
            strEmpresa = ""
            strCodigo = ""
            strDescricao = ""
            strAgencia = ""
            strDigitoAgencia = ""
            strEspecieDocumento = ""
            strNomeAgencia = ""
            strConta = ""
            strDigitoConta = ""
            strCarteira = ""
            strNossoNumero = ""
            strMoeda = ""
            strRazaoSocialDaEmpresa = ""
            strCodigoUsuarioRemessa = ""
            strLote = ""
            strEnderecoDaEmpresa = ""
            strCnpjDaEmpresa = ""
            strMensagem = ""
            strTpMora = ""
            strMora = ""
            strMulta = ""
            strINSTRUCAO = ""
            strTipoRemessa = ""
            strIdCobr = ""
            strPrazoProt = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the instance straight from XML and skips the empty-string setup of the other
    ''' constructor. Any element missing from p_xmlEntrada therefore leaves its field as Nothing,
    ''' and a later fnToXml or Clone on that instance fails when Trim reaches that field.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region "Metodos"
    Public Function fnToXml() As XDocument
        Try

            ' Creates the document with an empty DadosBanco root. The children below are appended
            ' one at a time, so their order in the output follows the order of these statements.
            Dim objXml = New XDocument(
                                         New XElement("DadosBanco",
                                             ""
                                                    )
                                     )

            ' Each value is trimmed before writing, so a field holding " 12 " becomes "12" in the
            ' XML while the field itself keeps its spaces. Trim on a field holding Nothing throws
            ' NullReferenceException, which the Catch passes up. That happens after a property is
            ' set to Nothing, after an XML load with a missing element, or after JSON with a null
            ' value.
            objXml.Elements("DadosBanco").First.Add(New XElement("Empresa", Me.strEmpresa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Codigo", Me.strCodigo.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Descricao", Me.strDescricao.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Agencia", Me.strAgencia.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("DigitoAgencia", Me.strDigitoAgencia.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("EspecieDocumento", Me.strEspecieDocumento.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("NomeAgencia", Me.strNomeAgencia.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Conta", Me.strConta.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("DigitoConta", Me.strDigitoConta.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Carteira", Me.strCarteira.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("NossoNumero", Me.strNossoNumero.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Moeda", Me.strMoeda.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("RazaoSocialDaEmpresa", Me.strRazaoSocialDaEmpresa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("CodigoUsuarioRemessa", Me.strCodigoUsuarioRemessa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Lote", Me.strLote.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("EnderecoDaEmpresa", Me.strEnderecoDaEmpresa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("CnpjDaEmpresa", Me.strCnpjDaEmpresa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Mensagem", Me.strMensagem.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("TpMora", Me.strTpMora.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Mora", Me.strMora.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("Multa", Me.strMulta.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("INSTRUCAO", Me.strINSTRUCAO.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("TipoRemessa", Me.strTipoRemessa.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("IdCobr", Me.strIdCobr.Trim))
            objXml.Elements("DadosBanco").First.Add(New XElement("PrazoProt", Me.strPrazoProt.Trim))

            ' The root now holds 25 children named exactly as sbMontaPorXml expects, so this
            ' result can be fed back into the XML constructor.
            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Metodos Privados"

    ''' <summary>
    ''' Reads each field from a child of the DadosBanco root. The root and child names must match
    ''' exactly, including case, so a document rooted at dadosbanco leaves every field as Nothing.
    ''' VB's Value on an element sequence returns the text of the first match, so a repeated child
    ''' keeps only its first occurrence, and a missing child gives Nothing without an error. Values
    ''' are not trimmed here, so &lt;Agencia&gt; 12 &lt;/Agencia&gt; stores " 12 ".
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            Me.strEmpresa = p_xmlEntrada.Elements("DadosBanco").Elements("Empresa").Value
            Me.strCodigo = p_xmlEntrada.Elements("DadosBanco").Elements("Codigo").Value
            Me.strDescricao = p_xmlEntrada.Elements("DadosBanco").Elements("Descricao").Value
            Me.strAgencia = p_xmlEntrada.Elements("DadosBanco").Elements("Agencia").Value
            Me.strDigitoAgencia = p_xmlEntrada.Elements("DadosBanco").Elements("DigitoAgencia").Value
            Me.strEspecieDocumento = p_xmlEntrada.Elements("DadosBanco").Elements("EspecieDocumento").Value
            Me.strNomeAgencia = p_xmlEntrada.Elements("DadosBanco").Elements("NomeAgencia").Value
            Me.strConta = p_xmlEntrada.Elements("DadosBanco").Elements("Conta").Value
            Me.strDigitoConta = p_xmlEntrada.Elements("DadosBanco").Elements("DigitoConta").Value
            Me.strCarteira = p_xmlEntrada.Elements("DadosBanco").Elements("Carteira").Value
            Me.strNossoNumero = p_xmlEntrada.Elements("DadosBanco").Elements("NossoNumero").Value
            Me.strMoeda = p_xmlEntrada.Elements("DadosBanco").Elements("Moeda").Value
            Me.strRazaoSocialDaEmpresa = p_xmlEntrada.Elements("DadosBanco").Elements("RazaoSocialDaEmpresa").Value
            Me.strCodigoUsuarioRemessa = p_xmlEntrada.Elements("DadosBanco").Elements("CodigoUsuarioRemessa").Value
            Me.strLote = p_xmlEntrada.Elements("DadosBanco").Elements("Lote").Value
            Me.strEnderecoDaEmpresa = p_xmlEntrada.Elements("DadosBanco").Elements("EnderecoDaEmpresa").Value
            Me.strCnpjDaEmpresa = p_xmlEntrada.Elements("DadosBanco").Elements("CnpjDaEmpresa").Value
            Me.strMensagem = p_xmlEntrada.Elements("DadosBanco").Elements("Mensagem").Value
            Me.strTpMora = p_xmlEntrada.Elements("DadosBanco").Elements("TpMora").Value
            Me.strMora = p_xmlEntrada.Elements("DadosBanco").Elements("Mora").Value
            Me.strMulta = p_xmlEntrada.Elements("DadosBanco").Elements("Multa").Value
            Me.strINSTRUCAO = p_xmlEntrada.Elements("DadosBanco").Elements("INSTRUCAO").Value
            Me.strTipoRemessa = p_xmlEntrada.Elements("DadosBanco").Elements("TipoRemessa").Value
            Me.strIdCobr = p_xmlEntrada.Elements("DadosBanco").Elements("IdCobr").Value
            Me.strPrazoProt = p_xmlEntrada.Elements("DadosBanco").Elements("PrazoProt").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Metodos Compartilhados"

    ''' <summary>
    ''' Copies through XML rather than field by field. Because fnToXml trims every value, the copy
    ''' can differ from the source by surrounding spaces. A source field holding Nothing makes the
    ''' copy fail rather than carry Nothing across. All values are strings, so the copy and the
    ''' source share no state that either could change.
    ''' </summary>
    Public Function Clone() As clsDadosBanco
        Try
            Return New clsDadosBanco(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Json.NET writes the public properties under their attribute names, for example EMPRESA and
    ''' AGENCIA. The private fields are not written as separate keys. A field holding Nothing is
    ''' written as null, and values keep their spaces because no trimming happens on this path.
    ''' </summary>
    Public Function fnSerializar() As String
        Try

            Return Newtonsoft.Json.JsonConvert.SerializeObject(Me)

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gives the same JSON as the instance method. Passing Nothing yields the text null rather than
    ''' an exception.
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objclsDadosBanco As clsDadosBanco) As String
        Try
            Return Newtonsoft.Json.JsonConvert.SerializeObject(p_objclsDadosBanco)

        Catch
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Json.NET calls the parameterless constructor, then sets each property whose key appears in
    ''' p_strJson. Absent keys keep the empty string, while a key with a JSON null sets that field
    ''' to Nothing. The text null returns Nothing, and malformed JSON raises a Json.NET exception
    ''' that the bare Throw passes on unchanged.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As clsDadosBanco
        Try
            Return Newtonsoft.Json.JsonConvert.DeserializeObject(Of clsDadosBanco)(p_strJson)

        Catch
            Throw
        End Try
    End Function

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Each property passes straight through to its field, with no check or trimming. The attribute
    ''' fixes only the JSON key, EMPRESA here, and has no effect on the XML element name used by
    ''' fnToXml and sbMontaPorXml.
    ''' </summary>
    <Newtonsoft.Json.JsonPropertyAttribute("EMPRESA")>
    Public Property Empresa() As String
        Get
            Return strEmpresa
        End Get
        Set(ByVal value As String)
            strEmpresa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("CODIGO")>
    Public Property Codigo() As String
        Get
            Return strCodigo
        End Get
        Set(ByVal value As String)
            strCodigo = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("DESCRICAO")>
    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("AGENCIA")>
    Public Property Agencia() As String
        Get
            Return strAgencia
        End Get
        Set(ByVal value As String)
            strAgencia = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("DIGITOAGENCIA")>
    Public Property DigitoAgencia() As String
        Get
            Return strDigitoAgencia
        End Get
        Set(ByVal value As String)
            strDigitoAgencia = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("ESPECIEDOCUMENTO")>
    Public Property EspecieDocumento() As String
        Get
            Return strEspecieDocumento
        End Get
        Set(ByVal value As String)
            strEspecieDocumento = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("NOMEAGENCIA")>
    Public Property NomeAgencia() As String
        Get
            Return strNomeAgencia
        End Get
        Set(ByVal value As String)
            strNomeAgencia = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("CONTA")>
    Public Property Conta() As String
        Get
            Return strConta
        End Get
        Set(ByVal value As String)
            strConta = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("DIGITOCONTA")>
    Public Property DigitoConta() As String
        Get
            Return strDigitoConta
        End Get
        Set(ByVal value As String)
            strDigitoConta = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("CARTEIRA")>
    Public Property Carteira() As String
        Get
            Return strCarteira
        End Get
        Set(ByVal value As String)
            strCarteira = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("NOSSONUMERO")>
    Public Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("MOEDA")>
    Public Property Moeda() As String
        Get
            Return strMoeda
        End Get
        Set(ByVal value As String)
            strMoeda = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("RAZAOSOCIALDAEMPRESA")>
    Public Property RazaoSocialDaEmpresa() As String
        Get
            Return strRazaoSocialDaEmpresa
        End Get
        Set(ByVal value As String)
            strRazaoSocialDaEmpresa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("CODIGOUSUARIOREMESSA")>
    Public Property CodigoUsuarioRemessa() As String
        Get
            Return strCodigoUsuarioRemessa
        End Get
        Set(ByVal value As String)
            strCodigoUsuarioRemessa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("LOTE")>
    Public Property Lote() As String
        Get
            Return strLote
        End Get
        Set(ByVal value As String)
            strLote = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("ENDERECODAEMPRESA")>
    Public Property EnderecoDaEmpresa() As String
        Get
            Return strEnderecoDaEmpresa
        End Get
        Set(ByVal value As String)
            strEnderecoDaEmpresa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("CNPJDAEMPRESA")>
    Public Property CnpjDaEmpresa() As String
        Get
            Return strCnpjDaEmpresa
        End Get
        Set(ByVal value As String)
            strCnpjDaEmpresa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("MENSAGEM")>
    Public Property Mensagem() As String
        Get
            Return strMensagem
        End Get
        Set(ByVal value As String)
            strMensagem = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("TPMORA")>
    Public Property TpMora() As String
        Get
            Return strTpMora
        End Get
        Set(ByVal value As String)
            strTpMora = value
        End Set
    End Property
    ''' <summary>
    ''' Like every other value, this is kept as text, so no numeric format is enforced. Whatever
    ''' string is set is written as is to JSON and trimmed on the way to XML.
    ''' </summary>
    <Newtonsoft.Json.JsonPropertyAttribute("MORA")>
    Public Property Mora() As String
        Get
            Return strMora
        End Get
        Set(ByVal value As String)
            strMora = value
        End Set
    End Property

    <Newtonsoft.Json.JsonPropertyAttribute("MULTA")>
    Public Property Multa() As String
        Get
            Return strMulta
        End Get
        Set(ByVal value As String)
            strMulta = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("INSTRUCAO")>
    Public Property INSTRUCAO() As String
        Get
            Return strINSTRUCAO
        End Get
        Set(ByVal value As String)
            strINSTRUCAO = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("TIPOREMESSA")>
    Public Property TipoRemessa() As String
        Get
            Return strTipoRemessa
        End Get
        Set(ByVal value As String)
            strTipoRemessa = value
        End Set
    End Property
    <Newtonsoft.Json.JsonPropertyAttribute("IDCOBR")>
    Public Property IdCobr() As String
        Get
            Return strIdCobr
        End Get
        Set(ByVal value As String)
            strIdCobr = value
        End Set
    End Property
    ''' <summary>
    ''' This is the last of the 25 properties. A new field needs matching lines in the parameterless
    ''' constructor, fnToXml, sbMontaPorXml and a property like this one; otherwise Clone, which
    ''' goes through XML, will not carry it, and a field left uninitialized reaches fnToXml as
    ''' Nothing.
    ''' </summary>
    <Newtonsoft.Json.JsonPropertyAttribute("PRAZOPROT")>
    Public Property PrazoProt() As String
        Get
            Return strPrazoProt
        End Get
        Set(ByVal value As String)
            strPrazoProt = value
        End Set
    End Property

#End Region

End Class
