' Holds one boleto remittance record in two views that share the field storage of an abstract
' base: a full view where every property can be read and written, and a summary view where only
' the selection flag can be changed. The base writes its fields to a BoletoRemessa XML document
' and rebuilds them from one. Cloning and conversion between the two views both go through that
' XML, so fields the summary does not expose are still carried across. Each view also maps to JSON
' through Newtonsoft.Json with uppercase keys, and the summary's JSON is read by going through the
' full view first.
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Owns every field of the record, so both derived views read and write the same storage, and the
''' fnToXml / sbMontaPorXml pair is their shared way to copy a record.
''' </summary>
Public MustInherit Class absBoletoRemessa
    Protected intEmpresa As Integer
    Protected strNossoNumero As String
    Protected intTipoCodigo As Integer
    Protected blnSelecao As Boolean
    Protected strNumeroDuplicata As String
    Protected strRazaoSocial As String
    Protected strDescricao As String
    ''' <summary>
    ''' Amounts and dates are kept as plain text. The shown code does not parse or check their
    ''' format; it only trims them on output.
    ''' </summary>
    Protected strValor As String
    Protected strValorLiquido As String
    Protected strDataEmissao As String
    Protected strDataVencimento As String
    Protected strObservacao As String
    Protected intLote As Integer

    ''' <summary>
    ''' Sets every field to empty text, zero or False. Derived constructors that take input run this
    ''' first, and sbMontaPorXml then overwrites the fields.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            strNossoNumero = ""
            intTipoCodigo = 0
            blnSelecao = False
            strNumeroDuplicata = ""
            strRazaoSocial = ""
            strDescricao = ""
            strValor = ""
            strValorLiquido = ""
            strDataEmissao = ""
            strDataVencimento = ""
            strObservacao = ""
            intLote = 0
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            ' The root element starts with empty content, and each field is appended as a child of
            ' it. Readers look children up by name, so the order they are added in does not matter
            ' for sbMontaPorXml.
            Dim xmlSaida As XDocument = New XDocument(
                New XElement("BoletoRemessa", "")
            )

            'campos chave
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Empresa", intEmpresa))
            ' Every text field is trimmed here. Any clone or view conversion built from this XML
            ' therefore loses leading and trailing spaces.
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("NossoNumero", strNossoNumero.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("TipoCodigo", intTipoCodigo))
            ' Boolean.ToString gives "True" or "False", and upper-casing it yields "TRUE" or
            ' "FALSE", which is the exact text that sbMontaPorXml tests for.
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Selecao", blnSelecao.ToString.Trim.ToUpper))

            'campos não chave
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("NumeroDuplicata", strNumeroDuplicata.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("RazaoSocial", strRazaoSocial.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Descricao", strDescricao.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Valor", strValor.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("ValorLiquido", strValorLiquido.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("DataEmissao", strDataEmissao.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("DataVencimento", strDataVencimento.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Observacao", strObservacao.Trim))
            xmlSaida.Elements("BoletoRemessa").First.Add(New XElement("Lote", intLote))

            Return xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each field from the first child with the matching name under BoletoRemessa. It accepts
    ''' both XML built by fnToXml and hand-built documents with the same element names.
    ''' </summary>
    Protected Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            'campos chave
            intEmpresa = CInt(fnToDbl(p_xmlEntrada.Elements("BoletoRemessa").Elements("Empresa").Value))
            strNossoNumero = p_xmlEntrada.Elements("BoletoRemessa").Elements("NossoNumero").Value
            intTipoCodigo = CInt(fnToDbl(p_xmlEntrada.Elements("BoletoRemessa").Elements("TipoCodigo").Value))
            ' The flag is true only for text that reads TRUE after trimming and upper-casing, so "
            ' true " is true. Any other text, such as "1" or "yes", gives False.
            blnSelecao = IIf(p_xmlEntrada.Elements("BoletoRemessa").Elements("Selecao").Value.Trim.ToUpper = "TRUE", True, False)

            'campos não chave
            strNumeroDuplicata = p_xmlEntrada.Elements("BoletoRemessa").Elements("NumeroDuplicata").Value
            strRazaoSocial = p_xmlEntrada.Elements("BoletoRemessa").Elements("RazaoSocial").Value
            strDescricao = p_xmlEntrada.Elements("BoletoRemessa").Elements("Descricao").Value
            strValor = p_xmlEntrada.Elements("BoletoRemessa").Elements("Valor").Value
            strValorLiquido = p_xmlEntrada.Elements("BoletoRemessa").Elements("ValorLiquido").Value
            strDataEmissao = p_xmlEntrada.Elements("BoletoRemessa").Elements("DataEmissao").Value
            strDataVencimento = p_xmlEntrada.Elements("BoletoRemessa").Elements("DataVencimento").Value
            strObservacao = p_xmlEntrada.Elements("BoletoRemessa").Elements("Observacao").Value
            ' Unlike the other integers, Lote uses VB's implicit string-to-Integer conversion. "7"
            ' becomes 7, while non-numeric text, including empty text, raises
            ' InvalidCastException.
            intLote = p_xmlEntrada.Elements("BoletoRemessa").Elements("Lote").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class

''' <summary>
''' Full view of the record. Every property has a setter, so Json.NET can fill every field back from
''' the keys that fnSerializar writes.
''' </summary>
Public Class clsBoletoRemessa : Inherits absBoletoRemessa

#Region " Propriedade"

    <JsonProperty("EMPRESA")>
    Public Property Empresa As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property

    <JsonProperty("NOSSONUMERO")>
    Public Property NossoNumero As String
        Get
            Return strNossoNumero
        End Get
        Set(ByVal value As String)
            strNossoNumero = value
        End Set
    End Property

    <JsonProperty("TIPOCODIGO")>
    Public Property TipoCodigo As Integer
        Get
            Return intTipoCodigo
        End Get
        Set(ByVal value As Integer)
            intTipoCodigo = value
        End Set
    End Property

    <JsonProperty("SELECAO")>
    Public Property Selecao As Boolean
        Get
            Return blnSelecao
        End Get
        Set(ByVal value As Boolean)
            blnSelecao = value
        End Set
    End Property

    <JsonProperty("NUMERODUPLICATA")>
    Public Property NumeroDuplicata As String
        Get
            Return strNumeroDuplicata
        End Get
        Set(ByVal value As String)
            strNumeroDuplicata = value
        End Set
    End Property

    <JsonProperty("RAZAOSOCIAL")>
    Public Property RazaoSocial As String
        Get
            Return strRazaoSocial
        End Get
        Set(ByVal value As String)
            strRazaoSocial = value
        End Set
    End Property

    <JsonProperty("DESCRICAO")>
    Public Property Descricao As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property

    <JsonProperty("VALOR")>
    Public Property Valor As String
        Get
            Return strValor
        End Get
        Set(ByVal value As String)
            strValor = value
        End Set
    End Property

    <JsonProperty("VALORLIQUIDO")>
    Public Property ValorLiquido As String
        Get
            Return strValorLiquido
        End Get
        Set(ByVal value As String)
            strValorLiquido = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAO")>
    Public Property DataEmissao As String
        Get
            Return strDataEmissao
        End Get
        Set(ByVal value As String)
            strDataEmissao = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTO")>
    Public Property DataVencimento As String
        Get
            Return strDataVencimento
        End Get
        Set(ByVal value As String)
            strDataVencimento = value
        End Set
    End Property

    <JsonProperty("OBSERVACAO")>
    Public Property Observacao As String
        Get
            Return strObservacao
        End Get
        Set(ByVal value As String)
            strObservacao = value
        End Set
    End Property

    <JsonProperty("LOTE")>
    Public Property Lote As Integer
        Get
            Return intLote
        End Get
        Set(ByVal value As Integer)
            intLote = value
        End Set
    End Property
#End Region

#Region " Construtores "
    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' No base constructor is named here, so the parameterless base constructor runs first and sets
    ''' the defaults before the XML overwrites them.
    ''' </summary>
    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Goes through XML instead of copying properties, so Empresa, NossoNumero and Descricao come
    ''' back from the base fields even though the summary view hides them.
    ''' </summary>
    Public Sub New(p_objRemessa As clsBoletoRemessaResumo)
        Try
            sbMontaPorXml(p_objRemessa.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    Public Function Clone() As clsBoletoRemessa
        Try
            ' Copies the record by round-tripping it through XML, so the copy shares no state with
            ' this instance and its text fields come back trimmed.
            Return New clsBoletoRemessa(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnSerializar() As String
        Try
            ' The output has one key for each property, named by its JsonProperty attribute, for
            ' example "NOSSONUMERO" and "LOTE". The shared overload below gives the same text for
            ' a given instance.
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsBoletoRemessa As clsBoletoRemessa) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsBoletoRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As clsBoletoRemessa
        Try
            ' Json.NET builds the object through the public parameterless constructor, so keys
            ' that are missing from the JSON keep their defaults of empty text or zero.
            Return JsonConvert.DeserializeObject(Of clsBoletoRemessa)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class

''' <summary>
''' Summary view of the same record. Only Selecao has a setter, and the DisplayName attributes
''' supply captions to components that read property descriptors. Empresa, NossoNumero and Descricao
''' are not exposed, but they stay in the base fields.
''' </summary>
Public Class clsBoletoRemessaResumo : Inherits absBoletoRemessa

#Region " Propriedades "

    <JsonProperty("SELECAO")>
    <System.ComponentModel.DisplayName("Seleção")>
    Public Property Selecao As Boolean
        Get
            Return blnSelecao
        End Get
        Set(ByVal value As Boolean)
            blnSelecao = value
        End Set
    End Property

    <JsonProperty("NUMERODUPLICATA")>
    <System.ComponentModel.DisplayName("Nº Dup.")>
    Public ReadOnly Property NumeroDuplicata As String
        Get
            Return strNumeroDuplicata
        End Get
    End Property

    <JsonProperty("RAZAOSOCIAL")>
    <System.ComponentModel.DisplayName("Cliente")>
    Public ReadOnly Property RazaoSocial As String
        Get
            Return strRazaoSocial
        End Get
    End Property

    <JsonProperty("LOTE")>
    <System.ComponentModel.DisplayName("Lote")>
    Public ReadOnly Property Lote As Integer
        Get
            Return intLote
        End Get
    End Property

    <JsonProperty("TIPOCODIGO")>
    <System.ComponentModel.DisplayName("Tipo Duplicata")>
    Public ReadOnly Property TipoCodigo As Integer
        Get
            Return intTipoCodigo
        End Get
    End Property

    <JsonProperty("VALOR")>
    <System.ComponentModel.DisplayName("Valor")>
    Public ReadOnly Property Valor As String
        Get
            Return strValor
        End Get
    End Property

    <JsonProperty("VALORLIQUIDO")>
    <System.ComponentModel.DisplayName("Valor líquido")>
    Public ReadOnly Property ValorLiquido As String
        Get
            Return strValorLiquido
        End Get
    End Property

    <JsonProperty("DATAEMISSAO")>
    <System.ComponentModel.DisplayName("Emissão")>
    Public ReadOnly Property DataEmissao As String
        Get
            Return strDataEmissao
        End Get
    End Property

    <JsonProperty("DATAVENCIMENTO")>
    <System.ComponentModel.DisplayName("Vencimento")>
    Public ReadOnly Property DataVencimento As String
        Get
            Return strDataVencimento
        End Get
    End Property

    <JsonProperty("OBSERVACAO")>
    <System.ComponentModel.DisplayName("Observação")>
    Public ReadOnly Property Observacao As String
        Get
            Return strObservacao
        End Get
    End Property

#End Region

#Region " Construtores "
    ''' <summary>
    ''' Implicitly calls the parameterless base constructor, so a new summary starts with empty
    ''' text, zero and False.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the summary from the full record's XML, so every field is copied, including the three
    ''' that this view does not show.
    ''' </summary>
    Public Sub New(p_objRemessa As clsBoletoRemessa)
        Try
            sbMontaPorXml(p_objRemessa.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    Public Function Clone() As clsBoletoRemessaResumo
        Try
            ' Same XML round trip as the full view's Clone, so the copy keeps the hidden fields
            ' and has its text trimmed.
            Return New clsBoletoRemessaResumo(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes only the ten properties this view declares, using the same uppercase keys as the full
    ''' view, so the full view's deserializer can read the result.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objclsBoletoRemessa As clsBoletoRemessaResumo) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsBoletoRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The other properties are read-only, so the JSON is read as a clsBoletoRemessa, which uses
    ''' the same keys, and the summary is built from it. Empresa, NossoNumero and Descricao are
    ''' never written to this JSON at all.
    ''' </summary>
    Public Shared Function fnDeserializar(p_strJson As String) As clsBoletoRemessaResumo
        Try
            ' Because the JSON has no Empresa, NossoNumero or Descricao keys, these come through
            ' as 0 and empty text from the full view's parameterless constructor.
            Dim objRemessa As clsBoletoRemessa = clsBoletoRemessa.fnDeserializar(p_strJson)
            ' JSON whose top-level value is null deserializes to Nothing, and in that case no
            ' summary is built.
            If objRemessa Is Nothing Then Return Nothing
            Return New clsBoletoRemessaResumo(objRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
