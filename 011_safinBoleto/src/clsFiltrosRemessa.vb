' Holds a set of filter values (bank, client, date and number ranges, situation codes) plus a list
' of selectable duplicata types, and converts them to and from XML and JSON. clsFiltrosRemessa
' owns a list of clsTipoDuplicata and a list of integer situations. Its XML writer nests each
' type's own XML under TiposDuplicatas, and its XML reader rebuilds each type by passing a
' one-element document to the clsTipoDuplicata constructor. In both classes, Clone is a round trip
' through fnToXml and the XDocument constructor. JSON goes through Newtonsoft using the upper-case
' names set on the properties.
Imports sa_glo_FuncoesGlobais
Imports Newtonsoft.Json

Public Class clsFiltrosRemessa

#Region "Atributos"

    ''' <summary>
    ''' Filter values are kept as text exactly as given; this class parses no dates or numbers and
    ''' only trims strings when writing XML.
    ''' </summary>
    Private strCodigoBanco As String
    Private objTiposDuplicatas As List(Of clsTipoDuplicata)
    Private strCodigoCliente As String
    Private strDataEmissaoIni As String
    Private strDataEmissaoFim As String
    Private strDataVencimentoIni As String
    Private strDataVencimentoFim As String
    Private strDataGeracao As String
    Private strDuplicataIni As String
    Private strDuplicataFim As String
    ''' <summary>
    ''' Situation codes, written as repeated Situacao elements and read back through VB's implicit
    ''' String-to-Integer conversion.
    ''' </summary>
    Private intSituacoes As List(Of Integer)

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Starts every string at "" and every list empty, so fnToXml can call Trim and iterate without
    ''' null checks. Newtonsoft also runs this parameterless constructor before filling properties
    ''' from JSON.
    ''' </summary>
    Sub New()
        Try
            strCodigoBanco = ""
            objTiposDuplicatas = New List(Of clsTipoDuplicata)
            strCodigoCliente = ""
            strDataEmissaoIni = ""
            strDataEmissaoFim = ""
            strDataVencimentoIni = ""
            strDataVencimentoFim = ""
            strDataGeracao = ""
            strDuplicataIni = ""
            strDuplicataFim = ""
            intSituacoes = New List(Of Integer)
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object from XML in the shape fnToXml produces: a FiltrosRemessa root with one
    ''' child element per field.
    ''' </summary>
    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Writes the child elements in a fixed order and trims each string, so a string field set to
    ''' Nothing through its property makes this throw. Example: CodigoBanco " 001 " is written as
    ''' &lt;CodigoBanco&gt;001&lt;/CodigoBanco&gt;.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXML As New XDocument(
            New XElement("FiltrosRemessa", ""))

            objXML.Elements("FiltrosRemessa").First.Add(New XElement("CodigoBanco", strCodigoBanco.Trim))
            ' The empty container is added first. The loop then appends the root TipoDuplicata
            ' element of each type's own document, giving the nesting
            ' FiltrosRemessa/TiposDuplicatas/TipoDuplicata.
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("TiposDuplicatas", ""))
            For i As Integer = 0 To objTiposDuplicatas.Count - 1
                objXML.Elements("FiltrosRemessa").Elements("TiposDuplicatas").First.Add(objTiposDuplicatas(i).fnToXml.Elements)
            Next i
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("CodigoCliente", strCodigoCliente.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DataEmissaoIni", strDataEmissaoIni.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DataEmissaoFim", strDataEmissaoFim.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DataVencimentoIni", strDataVencimentoIni.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DataVencimentoFim", strDataVencimentoFim.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DataGeracao", strDataGeracao.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DuplicataIni", strDuplicataIni.Trim))
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("DuplicataFim", strDuplicataFim.Trim))
            ' Each integer becomes its own Situacao element; for example, the list {1, 3} gives
            ' two children with text 1 and 3.
            objXML.Elements("FiltrosRemessa").First.Add(New XElement("Situacoes", ""))
            For i As Integer = 0 To intSituacoes.Count - 1
                objXML.Elements("FiltrosRemessa").Elements("Situacoes").First().Add(New XElement("Situacao", intSituacoes(i)))
            Next i

            Return objXML
        Catch e As Exception
            Throw e
        End Try
    End Function

    ''' <summary>
    ''' Each Value read returns the text of the first matching element, or Nothing when the element
    ''' is absent, so a missing element leaves that field Nothing rather than "". Both lists are
    ''' replaced with new ones, so any earlier contents are dropped.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            strCodigoBanco = p_xmlEntrada.Elements("FiltrosRemessa").Elements("CodigoBanco").Value
            objTiposDuplicatas = New List(Of clsTipoDuplicata)
            ' Each TipoDuplicata element is wrapped in a new XDocument because clsTipoDuplicata's
            ' reader expects TipoDuplicata as the document root.
            For i As Integer = 0 To p_xmlEntrada.Elements("FiltrosRemessa").Elements("TiposDuplicatas").Elements("TipoDuplicata").Count - 1
                objTiposDuplicatas.Add(New clsTipoDuplicata(New XDocument(p_xmlEntrada.Elements("FiltrosRemessa").Elements("TiposDuplicatas").Elements("TipoDuplicata")(i))))
            Next i
            strCodigoCliente = p_xmlEntrada.Elements("FiltrosRemessa").Elements("CodigoCliente").Value
            strDataEmissaoIni = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DataEmissaoIni").Value
            strDataEmissaoFim = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DataEmissaoFim").Value
            strDataVencimentoIni = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DataVencimentoIni").Value
            strDataVencimentoFim = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DataVencimentoFim").Value
            strDataGeracao = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DataGeracao").Value
            strDuplicataIni = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DuplicataIni").Value
            strDuplicataFim = p_xmlEntrada.Elements("FiltrosRemessa").Elements("DuplicataFim").Value
            intSituacoes = New List(Of Integer)
            For i As Integer = 0 To p_xmlEntrada.Elements("FiltrosRemessa").Elements("Situacoes").Elements("Situacao").Count - 1
                ' The element text is converted implicitly to Integer, so non-numeric text such as
                ' "A" raises an exception that propagates out of the constructor.
                intSituacoes.Add(p_xmlEntrada.Elements("FiltrosRemessa").Elements("Situacoes").Elements("Situacao")(i).Value)
            Next i
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' The XML round trip yields new lists and new clsTipoDuplicata objects, so changes to the copy
    ''' do not touch this instance. Strings come back trimmed.
    ''' </summary>
    Function Clone() As clsFiltrosRemessa
        Try
            Return New clsFiltrosRemessa(Me.fnToXml)
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Serializes the public properties under their JsonProperty names, such as CODIGOBANCO and
    ''' TIPOSDUPLICATAS.
    ''' </summary>
    Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Shared Function fnSerializar(p_objclsFiltrosRemessa As clsFiltrosRemessa) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsFiltrosRemessa)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Newtonsoft creates the object through the parameterless constructor and then assigns the
    ''' properties it finds by their JsonProperty names. Properties absent from the JSON keep the
    ''' constructor's defaults.
    ''' </summary>
    Shared Function fnDeserializar(p_strJson As String) As clsFiltrosRemessa
        Try
            Return JsonConvert.DeserializeObject(Of clsFiltrosRemessa)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function


#End Region

#Region "Propriedades"

    <JsonProperty("CODIGOBANCO")>
    Public Property CodigoBanco As String
        Get
            Return strCodigoBanco
        End Get
        Set(ByVal value As String)
            strCodigoBanco = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the internal list itself, so a caller that adds to it changes this
    ''' object's filters.
    ''' </summary>
    <JsonProperty("TIPOSDUPLICATAS")>
    Public Property TiposDuplicatas As List(Of clsTipoDuplicata)
        Get
            Return objTiposDuplicatas
        End Get
        Set(ByVal value As List(Of clsTipoDuplicata))
            objTiposDuplicatas = value
        End Set
    End Property

    <JsonProperty("CODIGOCLIENTE")>
    Public Property CodigoCliente As String
        Get
            Return strCodigoCliente
        End Get
        Set(ByVal value As String)
            strCodigoCliente = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAOINI")>
    Public Property DataEmissaoIni As String
        Get
            Return strDataEmissaoIni
        End Get
        Set(ByVal value As String)
            strDataEmissaoIni = value
        End Set
    End Property

    <JsonProperty("DATAEMISSAOFIM")>
    Public Property DataEmissaoFim As String
        Get
            Return strDataEmissaoFim
        End Get
        Set(ByVal value As String)
            strDataEmissaoFim = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTOINI")>
    Public Property DataVencimentoIni As String
        Get
            Return strDataVencimentoIni
        End Get
        Set(ByVal value As String)
            strDataVencimentoIni = value
        End Set
    End Property

    <JsonProperty("DATAVENCIMENTOFIM")>
    Public Property DataVencimentoFim As String
        Get
            Return strDataVencimentoFim
        End Get
        Set(ByVal value As String)
            strDataVencimentoFim = value
        End Set
    End Property

    <JsonProperty("DATAGERACAO")>
    Public Property DataGeracao As String
        Get
            Return strDataGeracao
        End Get
        Set(ByVal value As String)
            strDataGeracao = value
        End Set
    End Property

    <JsonProperty("DUPLICATAINI")>
    Public Property DuplicataIni As String
        Get
            Return strDuplicataIni
        End Get
        Set(ByVal value As String)
            strDuplicataIni = value
        End Set
    End Property

    <JsonProperty("DUPLICATAFIM")>
    Public Property DuplicataFim As String
        Get
            Return strDuplicataFim
        End Get
        Set(ByVal value As String)
            strDuplicataFim = value
        End Set
    End Property

    <JsonProperty("SITUACOES")>
    Public Property Situacoes As List(Of Integer)
        Get
            Return intSituacoes
        End Get
        Set(ByVal value As List(Of Integer))
            intSituacoes = value
        End Set
    End Property

#End Region

End Class

''' <summary>
''' One selectable duplicata type with a selection flag, an integer code and a description. It is
''' used as the items of clsFiltrosRemessa.TiposDuplicatas and written as a TipoDuplicata element.
''' </summary>
Public Class clsTipoDuplicata

#Region "Atributos"

    Private blnSelecao As Boolean
    Private intCodigo As Integer
    Private strDescricao As String

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Defaults are not selected, code 0 and an empty description.
    ''' </summary>
    Sub New()
        Try
            blnSelecao = False
            intCodigo = 0
            strDescricao = ""
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch e As Exception
            Throw e
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim objXML As New XDocument(
            New XElement("TipoDuplicata", ""))

            ' Boolean.ToString gives "True" or "False". Uppercasing stores TRUE or FALSE, the form
            ' that sbMontaPorXml compares against.
            objXML.Elements("TipoDuplicata").First.Add(New XElement("Selecao", blnSelecao.ToString.Trim.ToUpper))
            objXML.Elements("TipoDuplicata").First.Add(New XElement("Codigo", intCodigo))
            objXML.Elements("TipoDuplicata").First.Add(New XElement("Descricao", strDescricao.Trim))

            Return objXML
        Catch err As Exception
            Throw err
        End Try
    End Function

    ''' <summary>
    ''' Reads from a document whose root is TipoDuplicata, the shape that fnToXml produces.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Only text equal to TRUE after trimming and uppercasing counts as selected, so " true
            ' " gives True while "1" or "yes" gives False. A missing Selecao element yields
            ' Nothing, and Trim then throws.
            blnSelecao = IIf(p_xmlEntrada.Elements("TipoDuplicata").Elements("Selecao").Value.Trim.ToUpper = "TRUE", True, False)
            ' The Codigo text goes through Globais.fnToDbl, and the result is stored in the
            ' Integer field by implicit conversion.
            intCodigo = Globais.fnToDbl(p_xmlEntrada.Elements("TipoDuplicata").Elements("Codigo").Value)
            strDescricao = p_xmlEntrada.Elements("TipoDuplicata").Elements("Descricao").Value
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same XML round trip as clsFiltrosRemessa.Clone, so Descricao comes back trimmed.
    ''' </summary>
    Function Clone() As clsTipoDuplicata
        Try
            Return New clsTipoDuplicata(Me.fnToXml)
        Catch err As Exception
            Throw err
        End Try
    End Function

    Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Shared Function fnSerializar(p_objclsTipoDuplicata As clsTipoDuplicata) As String
        Try
            Return JsonConvert.SerializeObject(p_objclsTipoDuplicata)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Shared Function fnDeserializar(p_strJson As String) As clsTipoDuplicata
        Try
            Return JsonConvert.DeserializeObject(Of clsTipoDuplicata)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' JSON stores the flag as a JSON boolean under SELECAO, while XML uses the text TRUE or FALSE.
    ''' </summary>
    <JsonProperty("SELECAO")>
    Public Property Selecao As Boolean
        Get
            Return blnSelecao
        End Get
        Set(ByVal value As Boolean)
            blnSelecao = value
        End Set
    End Property

    <JsonProperty("CODIGO")>
    Public Property Codigo As Integer
        Get
            Return intCodigo
        End Get
        Set(ByVal value As Integer)
            intCodigo = value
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

#End Region

End Class
