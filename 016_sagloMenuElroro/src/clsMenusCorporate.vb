' Models a menu bar as a tree: basMenuCorporate holds one attributes object, a list of top-level
' basItemMenuCorporate entries and a source-file string, and each item holds its own sub-items.
' Both classes convert to and from XML. The menu becomes BarraMenu/Itens, which holds the
' attributes, every Item and ArquivoOrigem, and each Item nests its sub-items under itself after
' an Atributos block. Parsing goes down the tree through the XDocument constructors, one level per
' item, and Clone joins fnToXml to that constructor for a deep copy. Separately, Newtonsoft.Json
' serializes the same objects under the upper-case names given by the JsonProperty attributes.
Imports System.Xml.Serialization
Imports System.Xml.Linq
Imports Newtonsoft.Json


Public Class basMenuCorporate

    Sub New()
        Try
            objAtributos = New basAtributosMenuCorporate
            objItens = New List(Of basItemMenuCorporate)()

            strArquivoOrigem = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub New(ByVal p_strCaminho As String)
        Try
            ' XDocument.Load takes a file path or URI; a missing file or malformed XML raises an
            ' exception that reaches the caller.
            Dim objDoc As XDocument = XDocument.Load(p_strCaminho)

            sbMontaPorXml(objDoc)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Propriedades"

    Private objAtributos As basAtributosMenuCorporate
    <JsonProperty("ATRIBUTOS")>
    Public Property Atributos() As basAtributosMenuCorporate
        Get
            Return objAtributos
        End Get
        Set(ByVal value As basAtributosMenuCorporate)
            objAtributos = value
        End Set
    End Property
    Private objItens As List(Of basItemMenuCorporate)
    <JsonProperty("ITENS")>
    Public Property Itens() As List(Of basItemMenuCorporate)
        Get
            Return objItens
        End Get
        Set(ByVal value As List(Of basItemMenuCorporate))
            objItens = value
        End Set
    End Property
    Private strArquivoOrigem As String
    <JsonProperty("ARQUIVOORIGEM")>
    Public Property ArquivoOrigem() As String
        Get
            Return strArquivoOrigem
        End Get
        Set(ByVal value As String)
            strArquivoOrigem = value
        End Set
    End Property
#End Region


    Public Function fnToXml() As XDocument
        Try
            Dim objxmlSaida = New XDocument(<BarraMenu>
                                                <Itens></Itens>
                                            </BarraMenu>)

            ' The attributes object's root element goes inside Itens, ahead of the items. Clone
            ' keeps the attributes only if that root is named Parametros, the name sbMontaPorXml
            ' reads back.
            objxmlSaida.Elements("BarraMenu").Elements("Itens").First().Add(Me.objAtributos.fnToXml.Elements)
            Dim intcont As Integer
            For intcont = 0 To Me.objItens.Count - 1

                objxmlSaida.Elements("BarraMenu").Elements("Itens").First().Add(Me.objItens.Item(intcont).fnToXml.Elements)

            Next intcont

            ' ArquivoOrigem is written last, also inside Itens, and must not be Nothing because it
            ' is trimmed.
            objxmlSaida.Elements("BarraMenu").Elements("Itens").First().Add(<ArquivoOrigem><%= Me.strArquivoOrigem.Trim %></ArquivoOrigem>)
            Return objxmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            ' Every Parametros element under Itens is passed to one XDocument, which accepts a
            ' single root. No Parametros gives an empty document, and two would make the
            ' constructor throw.
            Me.objAtributos = New basAtributosMenuCorporate(New XDocument((p_xmlEntrada.Elements("BarraMenu").Elements("Itens").Elements("Parametros"))))
            Me.objItens = New List(Of basItemMenuCorporate)
            ' Only Item elements directly under Itens become top-level entries; the name filter
            ' skips their Parametros and ArquivoOrigem siblings.
            For intcont As Integer = 0 To p_xmlEntrada.Elements("BarraMenu").Elements("Itens").Elements("Item").Count - 1
                ' Each Item is copied into its own XDocument, so the item constructor sees Item as
                ' the root and can recurse into its children.
                Me.objItens.Add(New basItemMenuCorporate(New XDocument(p_xmlEntrada.Elements("BarraMenu").Elements("Itens").Elements("Item")(intcont))))
            Next

            ' If ArquivoOrigem is absent, this leaves an empty string.
            Me.strArquivoOrigem = If(p_xmlEntrada.Elements("BarraMenu").Elements("Itens").<ArquivoOrigem>.Value, "")
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basMenuCorporate
        Try
            ' Deep copy through XML: sub-items are rebuilt recursively, and strings come back
            ' trimmed.
            Return (New basMenuCorporate(fnToXml))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Serializa"
    Public Function fnSerializar() As String
        Try
            ' The JSON property names come from the JsonProperty attributes, e.g.
            ' {"ATRIBUTOS":...,"ITENS":[...],"ARQUIVOORIGEM":""}, with sub-items nested under
            ' SUBMENUS.
            Return (JsonConvert.SerializeObject(Me))
        Catch ex As Exception
            ' Throw without an operand rethrows the caught exception and keeps its original stack
            ' trace.
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objbasMenuCorporate As basMenuCorporate) As String
        Try
            Return (JsonConvert.SerializeObject(p_objbasMenuCorporate))
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basMenuCorporate
        Try
            ' Json.NET builds the object through the public parameterless constructor, so members
            ' absent from the JSON keep that constructor's defaults.
            Return (JsonConvert.DeserializeObject(Of basMenuCorporate)(p_strJson))
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
End Class


''' <summary>
''' One menu entry holding description, class and link strings plus its own list of sub-entries,
''' which can nest to any depth.
''' </summary>
Public Class basItemMenuCorporate

    Sub New()
        Try
            ' The sub-list and the strings start non-Nothing so that fnToXml, which loops over the
            ' list and trims each string, works on a fresh item.
            objSubMenus = New List(Of basItemMenuCorporate)()

            strLink = ""
            strClasse = ""
            strDescricao = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#Region "Propriedades"
    Private objSubMenus As List(Of basItemMenuCorporate)
    <JsonProperty("SUBMENUS")>
    Public Property SubMenus() As List(Of basItemMenuCorporate)
        Get
            Return objSubMenus
        End Get
        Set(ByVal value As List(Of basItemMenuCorporate))
            objSubMenus = value
        End Set
    End Property

    Private strLink As String
    <JsonProperty("LINK")>
    Public Property Link() As String
        Get
            Return strLink
        End Get
        Set(ByVal value As String)
            strLink = value
        End Set
    End Property
    Private strClasse As String
    <JsonProperty("CLASSE")>
    Public Property Classe() As String
        Get
            Return strClasse
        End Get
        Set(ByVal value As String)
            strClasse = value
        End Set
    End Property
    Private strDescricao As String
    <JsonProperty("DESCRICAO")>
    Public Property Descricao() As String
        Get
            Return strDescricao
        End Get
        Set(ByVal value As String)
            strDescricao = value
        End Set
    End Property
#End Region


    Public Function fnToXml() As XDocument
        Try
            Dim objxmlSaida = New XDocument(<Item>
                                                <Atributos></Atributos>
                                            </Item>)

            ' Descricao, Classe and Link are written trimmed inside Atributos, the block
            ' sbMontaPorXml reads them from.
            objxmlSaida.Elements("Item").Elements("Atributos").First().Add(<Descricao><%= Me.strDescricao.Trim %></Descricao>)
            objxmlSaida.Elements("Item").Elements("Atributos").First().Add(<Classe><%= Me.strClasse.Trim %></Classe>)
            objxmlSaida.Elements("Item").Elements("Atributos").First().Add(<Link><%= Me.strLink.Trim %></Link>)

            Dim intcont As Integer
            For intcont = 0 To Me.objSubMenus.Count - 1

                ' Sub-items go directly under Item, after Atributos and not inside it. Each call
                ' recurses, so an item with two children that each have one child writes four Item
                ' elements beneath its root, on two levels.
                objxmlSaida.Elements("Item").First().Add(Me.objSubMenus.Item(intcont).fnToXml.Elements)

            Next intcont

            Return objxmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only direct Item children are read here, and deeper levels are read by each sub-item's
    ''' constructor. A missing Descricao, Classe or Link leaves an empty string, which a later
    ''' fnToXml can trim.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            Me.objSubMenus = New List(Of basItemMenuCorporate)
            Dim intcont As Integer
            For intcont = 0 To p_xmlEntrada.Elements("Item").Elements("Item").Count - 1
                ' Wrapping each child Item in a new XDocument makes that child the root, which
                ' matches the Elements("Item") lookup this method starts from.
                Me.objSubMenus.Add(New basItemMenuCorporate(New XDocument(p_xmlEntrada.Elements("Item").Elements("Item")(intcont))))
            Next intcont

            Me.strLink = If(p_xmlEntrada.Elements("Item").Elements("Atributos").<Link>.Value, "")
            Me.strClasse = If(p_xmlEntrada.Elements("Item").Elements("Atributos").<Classe>.Value, "")
            Me.strDescricao = If(p_xmlEntrada.Elements("Item").Elements("Atributos").<Descricao>.Value, "")

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function Clone() As basItemMenuCorporate
        Try
            ' Deep copy via XML: the whole sub-tree is rebuilt, and strings come back trimmed.
            Return (New basItemMenuCorporate(fnToXml))
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Serializa"
    Public Function fnSerializar() As String
        Try
            Return (JsonConvert.SerializeObject(Me))
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(p_objbasMenuCorporate As basItemMenuCorporate) As String
        Try
            Return (JsonConvert.SerializeObject(p_objbasMenuCorporate))
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnDeserializar(p_strJson As String) As basItemMenuCorporate
        Try
            ' Nested SUBMENUS arrays become new items recursively; if SUBMENUS is absent, the item
            ' keeps the empty list from the parameterless constructor.
            Return (JsonConvert.DeserializeObject(Of basItemMenuCorporate)(p_strJson))
        Catch ex As Exception
            Throw
        End Try
    End Function
#End Region
End Class
