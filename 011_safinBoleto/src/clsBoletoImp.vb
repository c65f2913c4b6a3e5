' Holds the fields of one boleto record: bank and account data, amounts, identifiers,
' instructions, beneficiary and customer. The record can be converted to two text forms. fnToXml
' writes every field as a child of a BoletoImp root. The XDocument constructor reads the same
' element names back through sbMontaPorXml, so the two lists must stay in step whenever a field is
' added or renamed. Clone copies the object by writing it to XML and reading it back through that
' pair. A separate JSON path goes through Newtonsoft over the public properties, whose upper-case
' JsonProperty names differ from the XML element names, so the XML form cannot be read as JSON or
' the reverse.
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Mutable record in which each private field backs exactly one public property and appears once in
''' fnToXml and once in sbMontaPorXml.
''' </summary>
Public Class clsBoletoImp

#Region "Propriedades"

    ''' <summary>
    ''' Empresa and TipoCodigo are the only integer fields; fnToXml writes them as plain integers,
    ''' and sbMontaPorXml reads them through fnToDbl, converting its result to Int32 on assignment.
    ''' </summary>
    Private intEmpresa As Int32
    Private strCodigoDoBanco As String
    Private strAgencia As String
    Private strDigitoAgencia As String
    Private strCodigoDaConta As String
    Private strDigitoDaConta As String
    Private strNumeroDuplicata As String
    ''' <summary>
    ''' Dates and times are kept as plain text and nothing here parses or checks them, so whatever
    ''' format the caller stores is what both XML and JSON emit (trimmed in XML only).
    ''' </summary>
    Private strDataEmissao As String
    Private strDataVencimento As String
    ''' <summary>
    ''' Amounts are Double; fnToXml writes them with a dot decimal separator whatever the current
    ''' culture, and JSON writes them as numbers.
    ''' </summary>
    Private dblValor As Double
    Private dblValorLiquido As Double
    Private strSituacaoDoBoleto As String
    Private strCodigoCedente As String
    Private strEspecieDocumento As String
    Private strDataImpressao As String
    Private strHoraImpressao As String
    Private strNossoNumero As String
    Private strNossoNumeroNaoFormatado As String
    Private strDigitoVerificador As String
    Private strLinhaDigitavel As String
    Private strCodigoDeBarra As String
    Private strCodigioCarteira As String
    Private strEnderecoBeneficiario As String
    Private strCnpjBeneficiario As String
    Private strInstrucao01 As String
    Private strInstrucao02 As String
    Private strInstrucao03 As String
    Private strInstrucao04 As String
    Private intTipoCodigo As Int32
    Private strRazaoSocialDoCliente As String
    Private strEnderecoDoCliente As String
    Private strNumeroDoCliente As String
    Private strCEPDoCliente As String
    Private strBairroDoCliente As String
    Private strCidadeDoCliente As String
    Private strUFDoCliente As String
    Private strCPFDoCliente As String
    Private strRazaoSocialBeneficiario As String

#End Region

#Region "Construtores"

    ''' <summary>
    ''' Starts every string at "" and every number at 0, so fnToXml can call Trim on each string
    ''' field of a freshly built object. Newtonsoft also builds objects through this parameterless
    ''' constructor when deserializing, so keys absent from the JSON keep these defaults.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            strCodigoDoBanco = ""
            strAgencia = ""
            strDigitoAgencia = ""
            strCodigoDaConta = ""
            strDigitoDaConta = ""
            strNumeroDuplicata = ""
            strDataEmissao = ""
            strDataVencimento = ""
            dblValor = 0
            dblValorLiquido = 0
            strSituacaoDoBoleto = ""
            strCodigoCedente = ""
            strEspecieDocumento = ""
            strDataImpressao = ""
            strHoraImpressao = ""
            strNossoNumero = ""
            strNossoNumeroNaoFormatado = ""
            strDigitoVerificador = ""
            strLinhaDigitavel = ""
            strCodigoDeBarra = ""
            strCodigioCarteira = ""
            strEnderecoBeneficiario = ""
            strCnpjBeneficiario = ""
            strInstrucao01 = ""
            strInstrucao02 = ""
            strInstrucao03 = ""
            strInstrucao04 = ""
            intTipoCodigo = 0
            strRazaoSocialDoCliente = ""
            strEnderecoDoCliente = ""
            strNumeroDoCliente = ""
            strCEPDoCliente = ""
            strBairroDoCliente = ""
            strCidadeDoCliente = ""
            strUFDoCliente = ""
            strCPFDoCliente = ""
            strRazaoSocialBeneficiario = ""
        Catch ex As Exception
            'Joga a exceção de volta para quem chamou tratar.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object from a document shaped like fnToXml's output. The defaults set in New()
    ''' are not applied here; every field gets its value only from sbMontaPorXml.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            'Joga a exceção de volta para quem chamou tratar.
            Throw ex
        End Try
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Produces a new document with root BoletoImp and one child per field in a fixed order. String
    ''' fields are trimmed, so leading and trailing spaces are lost. Every string field must be
    ''' non-Nothing, because Trim is called on each one.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' The XML literal creates the root element; each following line looks that root up
            ' again by name and appends one child to it.
            Dim xmlRetorno As New XDocument(<BoletoImp></BoletoImp>)

            ' The Int32 is added as a typed value and written as plain integer text, e.g. 12
            ' becomes <Empresa>12</Empresa>.
            xmlRetorno.Element("BoletoImp").Add(New XElement("Empresa", intEmpresa))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CodigoDoBanco", strCodigoDoBanco.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("Agencia", strAgencia.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DigitoAgencia", strDigitoAgencia.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CodigoDaConta", strCodigoDaConta.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DigitoDaConta", strDigitoDaConta.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("NumeroDuplicata", strNumeroDuplicata.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DataEmissao", strDataEmissao.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DataVencimento", strDataVencimento.Trim))
            ' Double.ToString follows the current culture, and the comma swap makes the output
            ' culture-independent. Under a comma-decimal culture, 1234.5 is first formatted as
            ' "1234,5" and then becomes "1234.5". Under a dot culture the Replace changes nothing.
            ' The default format adds no group separators, so the only comma that can appear is
            ' the decimal one.
            xmlRetorno.Element("BoletoImp").Add(New XElement("Valor", dblValor.ToString.Replace(",", ".")))
            xmlRetorno.Element("BoletoImp").Add(New XElement("ValorLiquido", dblValorLiquido.ToString.Replace(",", ".")))
            xmlRetorno.Element("BoletoImp").Add(New XElement("SituacaoDoBoleto", strSituacaoDoBoleto.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CodigoCedente", strCodigoCedente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("EspecieDocumento", strEspecieDocumento.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DataImpressao", strDataImpressao.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("HoraImpressao", strHoraImpressao.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("NossoNumero", strNossoNumero.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("NossoNumeroNaoFormatado", strNossoNumeroNaoFormatado.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("DigitoVerificador", strDigitoVerificador.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("LinhaDigitavel", strLinhaDigitavel.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CodigoDeBarra", strCodigoDeBarra.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CodigioCarteira", strCodigioCarteira.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("EnderecoBeneficiario", strEnderecoBeneficiario.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CnpjBeneficiario", strCnpjBeneficiario.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("Instrucao01", strInstrucao01.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("Instrucao02", strInstrucao02.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("Instrucao03", strInstrucao03.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("Instrucao04", strInstrucao04.Trim))
            ' TipoCodigo, like Empresa, is written as an integer without Trim.
            xmlRetorno.Element("BoletoImp").Add(New XElement("TipoCodigo", intTipoCodigo))
            xmlRetorno.Element("BoletoImp").Add(New XElement("RazaoSocialDoCliente", strRazaoSocialDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("EnderecoDoCliente", strEnderecoDoCliente.Trim))

            xmlRetorno.Element("BoletoImp").Add(New XElement("NumeroDoCliente", strNumeroDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CEPDoCliente", strCEPDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("BairroDoCliente", strBairroDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CidadeDoCliente", strCidadeDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("UFDoCliente", strUFDoCliente.Trim))
            xmlRetorno.Element("BoletoImp").Add(New XElement("CPFDoCliente", strCPFDoCliente.Trim))
            ' RazaoSocialBeneficiario is written last. sbMontaPorXml looks each element up by
            ' name, so element order does not matter when the document is read back.
            xmlRetorno.Element("BoletoImp").Add(New XElement("RazaoSocialBeneficiario", strRazaoSocialBeneficiario.Trim))

            Return xmlRetorno
        Catch ex As Exception
            'Joga a exceção de volta para quem chamou tratar.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fills every field from the root, which must be named BoletoImp or every lookup finds
    ''' nothing. Each line uses the VB Value extension on the element sequence, which returns the
    ''' first match's text, "" for an empty element, and Nothing when the element is missing. A
    ''' missing element therefore leaves that string field Nothing, and a later fnToXml or Clone
    ''' then fails on Trim. Extra or reordered elements are ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' fnToDbl comes from the global helpers imported above; its result is converted to
            ' Int32 on assignment.
            Me.intEmpresa = fnToDbl(p_xmlEntrada.Elements("BoletoImp").Elements("Empresa").Value)
            Me.strCodigoDoBanco = p_xmlEntrada.Elements("BoletoImp").Elements("CodigoDoBanco").Value
            Me.strAgencia = p_xmlEntrada.Elements("BoletoImp").Elements("Agencia").Value
            Me.strDigitoAgencia = p_xmlEntrada.Elements("BoletoImp").Elements("DigitoAgencia").Value
            Me.strCodigoDaConta = p_xmlEntrada.Elements("BoletoImp").Elements("CodigoDaConta").Value
            Me.strDigitoDaConta = p_xmlEntrada.Elements("BoletoImp").Elements("DigitoDaConta").Value
            Me.strNumeroDuplicata = p_xmlEntrada.Elements("BoletoImp").Elements("NumeroDuplicata").Value
            Me.strDataEmissao = p_xmlEntrada.Elements("BoletoImp").Elements("DataEmissao").Value
            Me.strDataVencimento = p_xmlEntrada.Elements("BoletoImp").Elements("DataVencimento").Value
            ' Amounts read here were written by fnToXml with a dot decimal separator, so a value
            ' survives Clone only as far as fnToDbl parses that dot form.
            Me.dblValor = fnToDbl(p_xmlEntrada.Elements("BoletoImp").Elements("Valor").Value)
            Me.dblValorLiquido = fnToDbl(p_xmlEntrada.Elements("BoletoImp").Elements("ValorLiquido").Value)
            Me.strSituacaoDoBoleto = p_xmlEntrada.Elements("BoletoImp").Elements("SituacaoDoBoleto").Value
            Me.strCodigoCedente = p_xmlEntrada.Elements("BoletoImp").Elements("CodigoCedente").Value
            Me.strEspecieDocumento = p_xmlEntrada.Elements("BoletoImp").Elements("EspecieDocumento").Value
            Me.strDataImpressao = p_xmlEntrada.Elements("BoletoImp").Elements("DataImpressao").Value
            Me.strHoraImpressao = p_xmlEntrada.Elements("BoletoImp").Elements("HoraImpressao").Value
            Me.strNossoNumero = p_xmlEntrada.Elements("BoletoImp").Elements("NossoNumero").Value
            ' Read independently of NossoNumero; nothing in this class derives either value from
            ' the other.
            Me.strNossoNumeroNaoFormatado = p_xmlEntrada.Elements("BoletoImp").Elements("NossoNumeroNaoFormatado").Value
            Me.strDigitoVerificador = p_xmlEntrada.Elements("BoletoImp").Elements("DigitoVerificador").Value
            Me.strLinhaDigitavel = p_xmlEntrada.Elements("BoletoImp").Elements("LinhaDigitavel").Value
            Me.strCodigoDeBarra = p_xmlEntrada.Elements("BoletoImp").Elements("CodigoDeBarra").Value
            Me.strCodigioCarteira = p_xmlEntrada.Elements("BoletoImp").Elements("CodigioCarteira").Value
            Me.strEnderecoBeneficiario = p_xmlEntrada.Elements("BoletoImp").Elements("EnderecoBeneficiario").Value
            Me.strCnpjBeneficiario = p_xmlEntrada.Elements("BoletoImp").Elements("CnpjBeneficiario").Value
            Me.strInstrucao01 = p_xmlEntrada.Elements("BoletoImp").Elements("Instrucao01").Value
            Me.strInstrucao02 = p_xmlEntrada.Elements("BoletoImp").Elements("Instrucao02").Value
            Me.strInstrucao03 = p_xmlEntrada.Elements("BoletoImp").Elements("Instrucao03").Value
            Me.strInstrucao04 = p_xmlEntrada.Elements("BoletoImp").Elements("Instrucao04").Value
            ' Same conversion as Empresa: the text goes through fnToDbl and is then narrowed to
            ' Int32.
            Me.intTipoCodigo = fnToDbl(p_xmlEntrada.Elements("BoletoImp").Elements("TipoCodigo").Value)
            Me.strRazaoSocialDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("RazaoSocialDoCliente").Value
            Me.strEnderecoDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("EnderecoDoCliente").Value

            Me.strNumeroDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("NumeroDoCliente").Value
            Me.strCEPDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("CEPDoCliente").Value
            Me.strBairroDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("BairroDoCliente").Value
            Me.strCidadeDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("CidadeDoCliente").Value
            Me.strUFDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("UFDoCliente").Value
            Me.strCPFDoCliente = p_xmlEntrada.Elements("BoletoImp").Elements("CPFDoCliente").Value
            ' This is the last lookup and mirrors the last element written by fnToXml; a new field
            ' needs a matching line both here and there.
            Me.strRazaoSocialBeneficiario = p_xmlEntrada.Elements("BoletoImp").Elements("RazaoSocialBeneficiario").Value

        Catch ex As Exception
            'Joga a exceção de volta para quem chamou tratar.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies by round trip: fnToXml writes the current state, and the XDocument constructor reads
    ''' it into a new instance. As a result the copy's strings come back trimmed, and its amounts
    ''' pass through their text form. It throws if any string field is Nothing, since fnToXml trims
    ''' each one.
    ''' </summary>
    Public Function Clone() As clsBoletoImp
        Try
            ' Assigning to the function name sets the value the function returns.
            Clone = New clsBoletoImp(fnToXml)
        Catch ex As Exception
            'Joga a exceção de volta para quem chamou tratar.
            Throw ex
        End Try
    End Function

    'Implementação do JSON
    'Todo mapeamento ficou direto nas propriedades
    'para ficar mais simples de fazer as alterações
    Public Function fnSerializar() As String
        ' Serializes the public properties under their JsonProperty names; the private fields
        ' themselves are not written. Unlike fnToXml, nothing is trimmed, and Valor stays a JSON
        ' number.
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            ' A bare Throw rethrows the caught exception with its original stack trace kept.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gives the same output as the instance overload for callers holding a reference. Passing
    ''' Nothing yields the JSON text null rather than an error.
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objclsBoletoImp As clsBoletoImp) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsBoletoImp)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Expects keys named as in the JsonProperty attributes, e.g. "VALOR", not the XML element
    ''' names. Newtonsoft falls back to a case-insensitive match, so "valor" also fills Valor. Keys
    ''' that are not present keep the defaults from New(), and the text null returns Nothing.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As clsBoletoImp
        Try
            Return JsonConvert.DeserializeObject(Of clsBoletoImp)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Each JSON key is the property name in upper case, e.g. CodigoDoBanco becomes CODIGODOBANCO.
    ''' The accessors do no checking, so a value set here reaches fnToXml and JSON unchanged.
    ''' </summary>
    <JsonProperty("EMPRESA")>
    Public Property Empresa() As Int32
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Int32)
            intEmpresa = value
        End Set
    End Property

    <JsonProperty("CODIGODOBANCO")>
    Public Property CodigoDoBanco() As String
        Get
            Return strCodigoDoBanco
        End Get
        Set(ByVal value As String)
            strCodigoDoBanco = value
        End Set
    End Property

    <JsonProperty("AGENCIA")>
    Public Property Agencia() As String
        Get
            Return strAgencia
        End Get
        Set(ByVal value As String)
            strAgencia = value
        End Set
    End Property

    <JsonProperty("DIGITOAGENCIA")>
    Public Property DigitoAgencia() As String
        Get
            Return strDigitoAgencia
        End Get
        Set(ByVal value As String)
            strDigitoAgencia = value
        End Set
    End Property

    <JsonProperty("CODIGODACONTA")>
    Public Property CodigoDaConta() As String
        Get
            Return strCodigoDaConta
        End Get
        Set(ByVal value As String)
            strCodigoDaConta = value
        End Set
    End Property

    <JsonProperty("DIGITODACONTA")>
    Public Property DigitoDaConta() As String
        Get
            Return strDigitoDaConta
        End Get
        Set(ByVal value As String)
            strDigitoDaConta = value
        End Set
    End Property

    <JsonProperty("NUMERODUPLICATA")>
    Public Property NumeroDuplicata() As String
        Get
            Return strNumeroDuplicata
        End Get
        Set(ByVal value As String)
            strNumeroDuplicata = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAO")>
    Public Property DataEmissao() As String
        Get
            Return strDataEmissao
        End Get
        Set(ByVal value As String)
            strDataEmissao = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTO")>
    Public Property DataVencimento() As String
        Get
            Return strDataVencimento
        End Get
        Set(ByVal value As String)
            strDataVencimento = value
        End Set
    End Property

    ''' <summary>
    ''' In JSON this is written as a number with a dot decimal separator, e.g. 1234.5; the XML path
    ''' reaches the same form through the comma swap in fnToXml.
    ''' </summary>
    <JsonProperty("VALOR")>
    Public Property Valor() As Double
        Get
            Return dblValor
        End Get
        Set(ByVal value As Double)
            dblValor = value
        End Set
    End Property

    <JsonProperty("VALORLIQUIDO")>
    Public Property ValorLiquido() As Double
        Get
            Return dblValorLiquido
        End Get
        Set(ByVal value As Double)
            dblValorLiquido = value
        End Set
    End Property

    <JsonProperty("SITUACAODOBOLETO")>
    Public Property SituacaoDoBoleto() As String
        Get
            Return strSituacaoDoBoleto
        End Get
        Set(ByVal value As String)
            strSituacaoDoBoleto = value
        End Set
    End Property

    <JsonProperty("CODIGOCEDENTE")>
    Public Property CodigoCedente() As String
        Get
            Return strCodigoCedente
        End Get
        Set(ByVal value As String)
            strCodigoCedente = value
        End Set
    End Property

    <JsonProperty("ESPECIEDOCUMENTO")>
    Public Property EspecieDocumento() As String
        Get
            Return strEspecieDocumento
        End Get
        Set(ByVal value As String)
            strEspecieDocumento = value
        End Set
    End Property

    <JsonProperty("DATAIMPRESSAO")>
    Public Property DataImpressao() As String
        Get
            Return strDataImpressao
        End Get
        Set(ByVal value As String)
            strDataImpressao = value
        End Set
    End Property

    <JsonProperty("HORAIMPRESSAO")>
    Public Property HoraImpressao() As String
        Get
            Return strHoraImpressao
        End Get
        Set(ByVal value As String)
            strHoraImpressao = value
        End Set
    End Property

    <JsonProperty("NOSSONUMERO")>
    Public Property NossoNumero() As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from NossoNumero; no accessor here fills one from the other, so each must be set
    ''' on its own.
    ''' </summary>
    <JsonProperty("NOSSONUMERONAOFORMATADO")>
    Public Property NossoNumeroNaoFormatado() As String
        Get
            Return strNossoNumeroNaoFormatado
        End Get
        Set(ByVal value As String)
            strNossoNumeroNaoFormatado = value
        End Set
    End Property

    <JsonProperty("DIGITOVERIFICADOR")>
    Public Property DigitoVerificador() As String
        Get
            Return strDigitoVerificador
        End Get
        Set(ByVal value As String)
            strDigitoVerificador = value
        End Set
    End Property

    <JsonProperty("LINHADIGITAVEL")>
    Public Property LinhaDigitavel() As String
        Get
            Return strLinhaDigitavel
        End Get
        Set(ByVal value As String)
            strLinhaDigitavel = value
        End Set
    End Property

    <JsonProperty("CODIGODEBARRA")>
    Public Property CodigoDeBarra() As String
        Get
            Return strCodigoDeBarra
        End Get
        Set(ByVal value As String)
            strCodigoDeBarra = value
        End Set
    End Property

    ''' <summary>
    ''' The key CODIGIOCARTEIRA and the element CodigioCarteira are spelled this way in every reader
    ''' and writer. Renaming one side without the others makes round trips drop the value.
    ''' </summary>
    <JsonProperty("CODIGIOCARTEIRA")>
    Public Property CodigioCarteira() As String
        Get
            Return strCodigioCarteira
        End Get
        Set(ByVal value As String)
            strCodigioCarteira = value
        End Set
    End Property

    <JsonProperty("ENDERECOBENEFICIARIO")>
    Public Property EnderecoBeneficiario() As String
        Get
            Return strEnderecoBeneficiario
        End Get
        Set(ByVal value As String)
            strEnderecoBeneficiario = value
        End Set
    End Property

    <JsonProperty("CNPJBENEFICIARIO")>
    Public Property CnpjBeneficiario() As String
        Get
            Return strCnpjBeneficiario
        End Get
        Set(ByVal value As String)
            strCnpjBeneficiario = value
        End Set
    End Property

    ''' <summary>
    ''' Written last by fnToXml, while it sits here among the beneficiary properties; neither reader
    ''' depends on order, since both match by name.
    ''' </summary>
    <JsonProperty("RAZAOSOCIALBENEFICIARIO")>
    Public Property RazaoSocialBeneficiario() As String
        Get
            Return strRazaoSocialBeneficiario
        End Get
        Set(ByVal value As String)
            strRazaoSocialBeneficiario = value
        End Set
    End Property

    ''' <summary>
    ''' The four instruction lines are independent fields with no length or content checks here.
    ''' </summary>
    <JsonProperty("INSTRUCAO01")>
    Public Property Instrucao01() As String
        Get
            Return strInstrucao01
        End Get
        Set(ByVal value As String)
            strInstrucao01 = value
        End Set
    End Property

    <JsonProperty("INSTRUCAO02")>
    Public Property Instrucao02() As String
        Get
            Return strInstrucao02
        End Get
        Set(ByVal value As String)
            strInstrucao02 = value
        End Set
    End Property

    <JsonProperty("INSTRUCAO03")>
    Public Property Instrucao03() As String
        Get
            Return strInstrucao03
        End Get
        Set(ByVal value As String)
            strInstrucao03 = value
        End Set
    End Property

    <JsonProperty("INSTRUCAO04")>
    Public Property Instrucao04() As String
        Get
            Return strInstrucao04
        End Get
        Set(ByVal value As String)
            strInstrucao04 = value
        End Set
    End Property

    ''' <summary>
    ''' Integer like Empresa; the XML path converts it through fnToDbl, while JSON reads it directly
    ''' as an integer.
    ''' </summary>
    <JsonProperty("TIPOCODIGO")>
    Public Property TipoCodigo() As Int32
        Get
            Return intTipoCodigo
        End Get
        Set(ByVal value As Int32)
            intTipoCodigo = value
        End Set
    End Property

    <JsonProperty("RAZAOSOCIALDOCLIENTE")>
    Public Property RazaoSocialDoCliente() As String
        Get
            Return strRazaoSocialDoCliente
        End Get
        Set(ByVal value As String)
            strRazaoSocialDoCliente = value
        End Set
    End Property

    <JsonProperty("ENDERECODOCLIENTE")>
    Public Property EnderecoDoCliente() As String
        Get
            Return strEnderecoDoCliente
        End Get
        Set(ByVal value As String)
            strEnderecoDoCliente = value
        End Set
    End Property

    <JsonProperty("NUMERODOCLIENTE")>
    Public Property NumeroDoCliente() As String
        Get
            Return strNumeroDoCliente
        End Get
        Set(ByVal value As String)
            strNumeroDoCliente = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text, so a value starting with 0 keeps its leading zeros in both XML and JSON.
    ''' </summary>
    <JsonProperty("CEPDOCLIENTE")>
    Public Property CEPDoCliente() As String
        Get
            Return strCEPDoCliente
        End Get
        Set(ByVal value As String)
            strCEPDoCliente = value
        End Set
    End Property

    <JsonProperty("BAIRRODOCLIENTE")>
    Public Property BairroDoCliente() As String
        Get
            Return strBairroDoCliente
        End Get
        Set(ByVal value As String)
            strBairroDoCliente = value
        End Set
    End Property

    <JsonProperty("CIDADEDOCLIENTE")>
    Public Property CidadeDoCliente() As String
        Get
            Return strCidadeDoCliente
        End Get
        Set(ByVal value As String)
            strCidadeDoCliente = value
        End Set
    End Property

    <JsonProperty("UFDOCLIENTE")>
    Public Property UFDoCliente() As String
        Get
            Return strUFDoCliente
        End Get
        Set(ByVal value As String)
            strUFDoCliente = value
        End Set
    End Property

    ''' <summary>
    ''' Last property. A new field needs all of the following, or one of the paths silently drops
    ''' it: a backing field, a default in New(), an element in fnToXml, a read in sbMontaPorXml, and
    ''' a property with a JsonProperty name.
    ''' </summary>
    <JsonProperty("CPFDOCLIENTE")>
    Public Property CPFDoCliente() As String
        Get
            Return strCPFDoCliente
        End Get
        Set(ByVal value As String)
            strCPFDoCliente = value
        End Set
    End Property

#End Region


End Class
