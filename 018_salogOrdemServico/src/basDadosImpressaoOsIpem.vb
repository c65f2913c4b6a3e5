''' <summary>
''' Holds a flat record of 33 text values and moves it to and from an XML document whose root
''' element is Dado, with one child element per value. The parameterless constructor sets every
''' field to an empty string. The XDocument constructor fills each field from the child of the same
''' name through sbMontaPorXml. fnToXml writes the fields back out, and Clone feeds that document
''' into the XDocument constructor to make a copy. The private fields are the only shared state and
''' the properties read and write them directly, so no call order is required; element names in the
''' reader and the writer must stay identical for a value to survive a round trip.
''' </summary>
Friend Class basDadosImpressaoOsIpem

#Region "Inicialização"
    ''' <summary>
    ''' Gives every field a non-null starting value, so a record built this way can be read through
    ''' any property or written by fnToXml without null checks. A field added to the class later
    ''' needs a matching line here, or it starts as Nothing.
    ''' </summary>
    Public Sub New()
        Try
            strclienteNome = ""
            strclienteEndereco = ""
            strbalancaIventario = ""
            strbalancaFabricante = ""
            strbalancaNumeroSerie = ""

            stretiquetasRetiradas = ""
            strbalancaNumeroPortaria = ""
            stretiquetasFixadas = ""
            strlacre01Retiradas = ""
            strlacre01Fixadas = ""

            strlacre02Retiradas = ""
            strlacre02Fixadas = ""
            strtecnicoResponsavel = ""
            strRGResponsavel = ""
            strrodape01 = ""
            strrodape02 = ""
            strrodape03 = ""
            strrodape04 = ""
            strclienteCPF = ""
            strbalancaModelo = ""
            strdataDataDoReparo = ""
            strnumeroOS = ""
            strclienteEndereco02 = ""

            strlocalizacaoServicoCliente = ""
            strlocalizacaoServicoOficina = ""
            strcondicaoRecebimento = ""
            strcondicaoRecebimento02 = ""
            strcondicaoRecebimento03 = ""
            strcondicaoRecebimento04 = ""

            strservicoEfetuado = ""
            strservicoEfetuado02 = ""
            strservicoEfetuado03 = ""
            strservicoEfetuado04 = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the record from a document such as one returned by fnToXml. No field is set before
    ''' sbMontaPorXml runs, so a field whose element is missing ends up Nothing rather than the
    ''' empty string the other constructor gives.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            ' A Nothing document fails on its first member access inside sbMontaPorXml, and the
            ' rethrow below passes that exception to the caller, so no object is produced.
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Looks each value up by child-element name under the root Dado, so the order of children in
    ''' the input does not matter. The .Value axis extension returns the text of the first matching
    ''' element, or Nothing when there is none. For example,
    ''' &lt;Dado&gt;&lt;numeroOS&gt;15&lt;/numeroOS&gt;&lt;/Dado&gt; sets strnumeroOS to "15" and
    ''' leaves every other field Nothing. If a name appears twice, only the first one is kept, and
    ''' if the root is not named Dado, every field becomes Nothing without any error.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' These element names are case-sensitive and must equal the ones written in fnToXml.
            ' If one side is renamed and the other is not, the copy made by Clone holds Nothing
            ' for that value.
            strclienteNome = p_xmlEntrada.<Dado>.<clienteNome>.Value
            strclienteEndereco = p_xmlEntrada.<Dado>.<clienteEndereco>.Value
            ' balancaIventario is spelled the same way in fnToXml, so documents produced by this
            ' class read back correctly. A document that uses any other spelling leaves this field
            ' Nothing.
            strbalancaIventario = p_xmlEntrada.<Dado>.<balancaIventario>.Value
            strbalancaFabricante = p_xmlEntrada.<Dado>.<balancaFabricante>.Value
            strbalancaNumeroSerie = p_xmlEntrada.<Dado>.<balancaNumeroSerie>.Value

            stretiquetasRetiradas = p_xmlEntrada.<Dado>.<etiquetasRetiradas>.Value
            strbalancaNumeroPortaria = p_xmlEntrada.<Dado>.<balancaNumeroPortaria>.Value
            stretiquetasFixadas = p_xmlEntrada.<Dado>.<etiquetasFixadas>.Value
            strlacre01Retiradas = p_xmlEntrada.<Dado>.<lacre01Retiradas>.Value
            strlacre01Fixadas = p_xmlEntrada.<Dado>.<lacre01Fixadas>.Value

            strlacre02Retiradas = p_xmlEntrada.<Dado>.<lacre02Retiradas>.Value
            strlacre02Fixadas = p_xmlEntrada.<Dado>.<lacre02Fixadas>.Value
            strtecnicoResponsavel = p_xmlEntrada.<Dado>.<tecnicoResponsavel>.Value
            strRGResponsavel = p_xmlEntrada.<Dado>.<RGResponsavel>.Value
            strrodape01 = p_xmlEntrada.<Dado>.<rodape01>.Value
            strrodape02 = p_xmlEntrada.<Dado>.<rodape02>.Value
            strrodape03 = p_xmlEntrada.<Dado>.<rodape03>.Value
            strrodape04 = p_xmlEntrada.<Dado>.<rodape04>.Value
            strclienteCPF = p_xmlEntrada.<Dado>.<clienteCPF>.Value
            strbalancaModelo = p_xmlEntrada.<Dado>.<balancaModelo>.Value
            ' dataDataDoReparo is kept as raw text with no parsing, so whatever format the input
            ' carries is stored and written back unchanged.
            strdataDataDoReparo = p_xmlEntrada.<Dado>.<dataDataDoReparo>.Value
            strnumeroOS = p_xmlEntrada.<Dado>.<numeroOS>.Value
            strclienteEndereco02 = p_xmlEntrada.<Dado>.<clienteEndereco02>.Value

            ' When a child element contains nested elements, .Value returns their concatenated
            ' text. Any markup inside a value is therefore flattened into plain text instead of
            ' being kept.
            strlocalizacaoServicoCliente = p_xmlEntrada.<Dado>.<localizacaoServicoCliente>.Value
            strlocalizacaoServicoOficina = p_xmlEntrada.<Dado>.<localizacaoServicoOficina>.Value
            strcondicaoRecebimento = p_xmlEntrada.<Dado>.<condicaoRecebimento>.Value
            strcondicaoRecebimento02 = p_xmlEntrada.<Dado>.<condicaoRecebimento02>.Value
            strcondicaoRecebimento03 = p_xmlEntrada.<Dado>.<condicaoRecebimento03>.Value
            strcondicaoRecebimento04 = p_xmlEntrada.<Dado>.<condicaoRecebimento04>.Value

            strservicoEfetuado = p_xmlEntrada.<Dado>.<servicoEfetuado>.Value
            strservicoEfetuado02 = p_xmlEntrada.<Dado>.<servicoEfetuado02>.Value
            strservicoEfetuado03 = p_xmlEntrada.<Dado>.<servicoEfetuado03>.Value
            strservicoEfetuado04 = p_xmlEntrada.<Dado>.<servicoEfetuado04>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh document on every call. The caller can change the result without affecting
    ''' this object, and later property changes do not reach documents already returned. Each field
    ''' becomes one child of Dado in the order listed here. That order has no effect on reading
    ''' back, because sbMontaPorXml finds values by name.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            ' The root must be named Dado, because sbMontaPorXml and the axis lookups below both
            ' find it by that name.
            Dim xmlDesc As New XDocument(<Dado></Dado>)
            ' The embedded expression stores the text as element content, and characters such as <
            ' and & are escaped when the document is serialized. A field holding Nothing produces
            ' an empty element, which reads back as an empty string. For example, a record with
            ' strclienteNome = Nothing, once cloned, has clienteNome = "".
            xmlDesc.<Dado>.First.Add(<clienteNome><%= strclienteNome %></clienteNome>)
            xmlDesc.<Dado>.First.Add(<clienteEndereco><%= strclienteEndereco %></clienteEndereco>)
            xmlDesc.<Dado>.First.Add(<balancaIventario><%= strbalancaIventario %></balancaIventario>)
            xmlDesc.<Dado>.First.Add(<balancaFabricante><%= strbalancaFabricante %></balancaFabricante>)
            xmlDesc.<Dado>.First.Add(<balancaNumeroSerie><%= strbalancaNumeroSerie %></balancaNumeroSerie>)

            xmlDesc.<Dado>.First.Add(<etiquetasRetiradas><%= stretiquetasRetiradas %></etiquetasRetiradas>)
            xmlDesc.<Dado>.First.Add(<balancaNumeroPortaria><%= strbalancaNumeroPortaria %></balancaNumeroPortaria>)
            xmlDesc.<Dado>.First.Add(<etiquetasFixadas><%= stretiquetasFixadas %></etiquetasFixadas>)
            xmlDesc.<Dado>.First.Add(<lacre01Retiradas><%= strlacre01Retiradas %></lacre01Retiradas>)
            xmlDesc.<Dado>.First.Add(<lacre01Fixadas><%= strlacre01Fixadas %></lacre01Fixadas>)

            xmlDesc.<Dado>.First.Add(<lacre02Retiradas><%= strlacre02Retiradas %></lacre02Retiradas>)
            xmlDesc.<Dado>.First.Add(<lacre02Fixadas><%= strlacre02Fixadas %></lacre02Fixadas>)
            xmlDesc.<Dado>.First.Add(<tecnicoResponsavel><%= strtecnicoResponsavel %></tecnicoResponsavel>)
            xmlDesc.<Dado>.First.Add(<RGResponsavel><%= strRGResponsavel %></RGResponsavel>)
            ' rodape01 to rodape04 are independent fields with a fixed count. Adding a fifth needs
            ' a new field, a property, a default assignment, a read line and a write line, or the
            ' value will not survive Clone.
            xmlDesc.<Dado>.First.Add(<rodape01><%= strrodape01 %></rodape01>)
            xmlDesc.<Dado>.First.Add(<rodape02><%= strrodape02 %></rodape02>)
            xmlDesc.<Dado>.First.Add(<rodape03><%= strrodape03 %></rodape03>)
            xmlDesc.<Dado>.First.Add(<rodape04><%= strrodape04 %></rodape04>)
            xmlDesc.<Dado>.First.Add(<clienteCPF><%= strclienteCPF %></clienteCPF>)
            xmlDesc.<Dado>.First.Add(<balancaModelo><%= strbalancaModelo %></balancaModelo>)
            xmlDesc.<Dado>.First.Add(<dataDataDoReparo><%= strdataDataDoReparo %></dataDataDoReparo>)
            xmlDesc.<Dado>.First.Add(<numeroOS><%= strnumeroOS %></numeroOS>)
            xmlDesc.<Dado>.First.Add(<clienteEndereco02><%= strclienteEndereco02 %></clienteEndereco02>)

            xmlDesc.<Dado>.First.Add(<localizacaoServicoCliente><%= strlocalizacaoServicoCliente %></localizacaoServicoCliente>)
            xmlDesc.<Dado>.First.Add(<localizacaoServicoOficina><%= strlocalizacaoServicoOficina %></localizacaoServicoOficina>)
            xmlDesc.<Dado>.First.Add(<condicaoRecebimento><%= strcondicaoRecebimento %></condicaoRecebimento>)
            xmlDesc.<Dado>.First.Add(<condicaoRecebimento02><%= strcondicaoRecebimento02 %></condicaoRecebimento02>)
            xmlDesc.<Dado>.First.Add(<condicaoRecebimento03><%= strcondicaoRecebimento03 %></condicaoRecebimento03>)
            xmlDesc.<Dado>.First.Add(<condicaoRecebimento04><%= strcondicaoRecebimento04 %></condicaoRecebimento04>)
            ' servicoEfetuado has no 01 suffix while its siblings use 02 to 04, and the element
            ' names follow the same pattern. Code that builds these names by looping over a suffix
            ' must handle the first one separately.
            xmlDesc.<Dado>.First.Add(<servicoEfetuado><%= strservicoEfetuado %></servicoEfetuado>)
            xmlDesc.<Dado>.First.Add(<servicoEfetuado02><%= strservicoEfetuado02 %></servicoEfetuado02>)
            xmlDesc.<Dado>.First.Add(<servicoEfetuado03><%= strservicoEfetuado03 %></servicoEfetuado03>)
            xmlDesc.<Dado>.First.Add(<servicoEfetuado04><%= strservicoEfetuado04 %></servicoEfetuado04>)

            ' The returned document has a single Dado root and no XML declaration, and it can be
            ' passed straight to this class's XDocument constructor.
            Return xmlDesc
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by writing this object out with fnToXml and rebuilding it with the XDocument
    ''' constructor. Only values that appear in both the writer and the reader are carried over.
    ''' Fields that were Nothing come back as empty strings. Setting a property on either object
    ''' afterwards does not change the other.
    ''' </summary>
    Public Function Clone() As basDadosImpressaoOsIpem
        Try
            Return New basDadosImpressaoOsIpem(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Atributos"

    ''' <summary>
    ''' Each value is plain text with no parsing, length limit or format check, including the
    ''' identifier and date fields. Callers get back exactly the text that was set or read.
    ''' </summary>
    Private strclienteNome As String
    Private strclienteEndereco As String
    Private strbalancaIventario As String
    Private strbalancaFabricante As String
    Private strbalancaNumeroSerie As String

    ''' <summary>
    ''' The Retiradas and Fixadas fields come in pairs for etiquetas, lacre01 and lacre02. Each
    ''' member of a pair is read, written and exposed on its own, and nothing keeps the two
    ''' consistent.
    ''' </summary>
    Private stretiquetasRetiradas As String
    Private strbalancaNumeroPortaria As String
    Private stretiquetasFixadas As String
    Private strlacre01Retiradas As String
    Private strlacre01Fixadas As String
    Private strlacre02Retiradas As String
    Private strlacre02Fixadas As String
    Private strtecnicoResponsavel As String
    Private strRGResponsavel As String
    Private strrodape01 As String
    Private strrodape02 As String
    Private strrodape03 As String
    Private strrodape04 As String
    Private strclienteCPF As String
    Private strbalancaModelo As String
    Private strdataDataDoReparo As String
    Private strnumeroOS As String
    Private strclienteEndereco02 As String
    Private strlocalizacaoServicoCliente As String
    Private strlocalizacaoServicoOficina As String
    ''' <summary>
    ''' condicaoRecebimento to condicaoRecebimento04 are separate scalar fields, not a collection,
    ''' so nothing keeps them in sequence. An empty 02 followed by a filled 03 is stored and written
    ''' exactly as given.
    ''' </summary>
    Private strcondicaoRecebimento As String
    Private strcondicaoRecebimento02 As String
    Private strcondicaoRecebimento03 As String
    Private strcondicaoRecebimento04 As String
    Private strservicoEfetuado As String
    Private strservicoEfetuado02 As String
    Private strservicoEfetuado03 As String
    Private strservicoEfetuado04 As String

#End Region

#Region "Propriedades"

    ''' <summary>
    ''' Every property passes straight through to its backing field with no validation, trimming or
    ''' change notification. Assigning Nothing is allowed, and fnToXml then writes that value as an
    ''' empty element.
    ''' </summary>
    Public Property clienteNome As String
        Get
            Return strclienteNome
        End Get
        Set(ByVal value As String)
            strclienteNome = value
        End Set
    End Property
    Public Property clienteEndereco As String
        Get
            Return strclienteEndereco
        End Get
        Set(ByVal value As String)
            strclienteEndereco = value
        End Set
    End Property

    ''' <summary>
    ''' Renaming a property does not change the XML element name. The element name is fixed
    ''' separately in sbMontaPorXml and fnToXml, and documents already stored depend on it.
    ''' </summary>
    Public Property balancaIventario As String
        Get
            Return strbalancaIventario
        End Get
        Set(ByVal value As String)
            strbalancaIventario = value
        End Set
    End Property

    Public Property balancaFabricante As String
        Get
            Return strbalancaFabricante
        End Get
        Set(ByVal value As String)
            strbalancaFabricante = value
        End Set
    End Property
    Public Property balancaNumeroSerie As String
        Get
            Return strbalancaNumeroSerie
        End Get
        Set(ByVal value As String)
            strbalancaNumeroSerie = value
        End Set
    End Property
    Public Property etiquetasRetiradas As String
        Get
            Return stretiquetasRetiradas
        End Get
        Set(ByVal value As String)
            stretiquetasRetiradas = value
        End Set
    End Property
    Public Property balancaNumeroPortaria As String
        Get
            Return strbalancaNumeroPortaria
        End Get
        Set(ByVal value As String)
            strbalancaNumeroPortaria = value
        End Set
    End Property
    Public Property etiquetasFixadas As String
        Get
            Return stretiquetasFixadas
        End Get
        Set(ByVal value As String)
            stretiquetasFixadas = value
        End Set
    End Property
    Public Property lacre01Retiradas As String
        Get
            Return strlacre01Retiradas
        End Get
        Set(ByVal value As String)
            strlacre01Retiradas = value
        End Set
    End Property
    Public Property lacre01Fixadas As String
        Get
            Return strlacre01Fixadas
        End Get
        Set(ByVal value As String)
            strlacre01Fixadas = value
        End Set
    End Property
    Public Property lacre02Retiradas As String
        Get
            Return strlacre02Retiradas
        End Get
        Set(ByVal value As String)
            strlacre02Retiradas = value
        End Set
    End Property
    Public Property lacre02Fixadas As String
        Get
            Return strlacre02Fixadas
        End Get
        Set(ByVal value As String)
            strlacre02Fixadas = value
        End Set
    End Property
    ''' <summary>
    ''' Like the other properties, this one does not check that the field is filled. An empty or
    ''' Nothing value is accepted here and written out unchanged.
    ''' </summary>
    Public Property tecnicoResponsavel As String
        Get
            Return strtecnicoResponsavel
        End Get
        Set(ByVal value As String)
            strtecnicoResponsavel = value
        End Set
    End Property

    Public Property RGResponsavel As String
        Get
            Return strRGResponsavel
        End Get
        Set(ByVal value As String)
            strRGResponsavel = value
        End Set
    End Property
    Public Property rodape01 As String
        Get
            Return strrodape01
        End Get
        Set(ByVal value As String)
            strrodape01 = value
        End Set
    End Property
    Public Property rodape02 As String
        Get
            Return strrodape02
        End Get
        Set(ByVal value As String)
            strrodape02 = value
        End Set
    End Property
    Public Property rodape03 As String
        Get
            Return strrodape03
        End Get
        Set(ByVal value As String)
            strrodape03 = value
        End Set
    End Property
    Public Property rodape04 As String
        Get
            Return strrodape04
        End Get
        Set(ByVal value As String)
            strrodape04 = value
        End Set
    End Property
    Public Property clienteCPF As String
        Get
            Return strclienteCPF
        End Get
        Set(ByVal value As String)
            strclienteCPF = value
        End Set
    End Property
    Public Property balancaModelo As String
        Get
            Return strbalancaModelo
        End Get
        Set(ByVal value As String)
            strbalancaModelo = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the stored text as it is. Comparing or sorting on this value works on the string,
    ''' not on a date, so "10/01" and "9/01" order by characters.
    ''' </summary>
    Public Property dataDataDoReparo As String
        Get
            Return strdataDataDoReparo
        End Get
        Set(ByVal value As String)
            strdataDataDoReparo = value
        End Set
    End Property
    Public Property numeroOS As String
        Get
            Return strnumeroOS
        End Get
        Set(ByVal value As String)
            strnumeroOS = value
        End Set
    End Property
    ''' <summary>
    ''' clienteEndereco02 is independent of clienteEndereco. Setting one does not clear or change
    ''' the other, and each has its own XML element.
    ''' </summary>
    Public Property clienteEndereco02 As String
        Get
            Return strclienteEndereco02
        End Get
        Set(ByVal value As String)
            strclienteEndereco02 = value
        End Set
    End Property
    Public Property localizacaoServicoCliente As String
        Get
            Return strlocalizacaoServicoCliente
        End Get
        Set(ByVal value As String)
            strlocalizacaoServicoCliente = value
        End Set
    End Property
    Public Property localizacaoServicoOficina As String
        Get
            Return strlocalizacaoServicoOficina
        End Get
        Set(ByVal value As String)
            strlocalizacaoServicoOficina = value
        End Set
    End Property
    Public Property condicaoRecebimento As String
        Get
            Return strcondicaoRecebimento
        End Get
        Set(ByVal value As String)
            strcondicaoRecebimento = value
        End Set
    End Property
    Public Property condicaoRecebimento02 As String
        Get
            Return strcondicaoRecebimento02
        End Get
        Set(ByVal value As String)
            strcondicaoRecebimento02 = value
        End Set
    End Property
    Public Property condicaoRecebimento03 As String
        Get
            Return strcondicaoRecebimento03
        End Get
        Set(ByVal value As String)
            strcondicaoRecebimento03 = value
        End Set
    End Property
    Public Property condicaoRecebimento04 As String
        Get
            Return strcondicaoRecebimento04
        End Get
        Set(ByVal value As String)
            strcondicaoRecebimento04 = value
        End Set
    End Property
    ''' <summary>
    ''' This property pairs with servicoEfetuado02 to 04 through the suffix rule noted in fnToXml.
    ''' Its own element name has no 01.
    ''' </summary>
    Public Property servicoEfetuado As String
        Get
            Return strservicoEfetuado
        End Get
        Set(ByVal value As String)
            strservicoEfetuado = value
        End Set
    End Property
    Public Property servicoEfetuado02 As String
        Get
            Return strservicoEfetuado02
        End Get
        Set(ByVal value As String)
            strservicoEfetuado02 = value
        End Set
    End Property
    Public Property servicoEfetuado03 As String
        Get
            Return strservicoEfetuado03
        End Get
        Set(ByVal value As String)
            strservicoEfetuado03 = value
        End Set
    End Property
    ''' <summary>
    ''' Last of the 33 properties. Each field has exactly one property with the same name as its XML
    ''' element, so the property list matches the element list in sbMontaPorXml and fnToXml one to
    ''' one.
    ''' </summary>
    Public Property servicoEfetuado04 As String
        Get
            Return strservicoEfetuado04
        End Get
        Set(ByVal value As String)
            strservicoEfetuado04 = value
        End Set
    End Property

#End Region

End Class
