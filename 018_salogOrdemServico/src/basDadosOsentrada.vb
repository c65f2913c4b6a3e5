' Holds the data of a service order entry as 32 string fields and converts it to and from a flat
' XML document whose root is named Dado, with one child element per field. Data comes in through
' the empty constructor, which sets every field to an empty string, or through the XDocument
' constructor, which reads each field by tag name. fnToXml writes the fields back out in a fixed
' order, and Clone chains the two by serializing and rebuilding. The properties read and write the
' same fields without checks. The tag names in sbMontaPorXml and fnToXml must stay in step for a
' value to survive a round trip.
Imports System.Xml.Linq
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports Configuracao.Configuracoes

Friend Class basDadosOsentrada
    ''' <summary>
    ''' Every field is text, including dates, codes and the order number, and nothing here parses or
    ''' validates them. Each field pairs with a property of the same name without the str prefix,
    ''' and with an XML tag of that same name.
    ''' </summary>
    Dim strcliente,
        strendereco,
        strbairro,
        strcidade,
        strtelefone,
        strcelular,
        strcnpjcpf,
        strusuario,
        strcategoria,
        strnserie,
        strproduto1,
        strproduto2,
        strproduto3,
        strproduto4,
        strmaterial2,
        strmaterial3,
        strmaterial4,
        strmaterial5,
        strmaterial6,
        strdefeito1,
        strdefeito3,
        strdefeito4,
        strdefeito5,
        strdefeito6,
        strdefeito2,
        strdataEntrega,
        strprevisao,
        strclienteAss,
        strdataCompleta,
        strnumeroOrdem,
        strCodVendedor,
        strCodAtendente As String

    ''' <summary>
    ''' Starts every field as an empty string rather than Nothing, so fnToXml on a fresh instance
    ''' emits 32 empty child elements under Dado. The Catch only rethrows, so an exception reaches
    ''' the caller with its original type.
    ''' </summary>
    Sub New()
        Try

            strcliente = ""

            strendereco = ""
            strbairro = ""
            strcidade = ""
            strtelefone = ""
            strcelular = ""
            strcnpjcpf = ""
            strusuario = ""
            strcategoria = ""
            strnserie = ""
            strproduto1 = ""
            strproduto2 = ""
            strproduto3 = ""
            strproduto4 = ""
            strmaterial2 = ""
            strmaterial3 = ""
            strmaterial4 = ""
            strmaterial5 = ""
            strmaterial6 = ""
            strdefeito1 = ""
            strdefeito3 = ""
            strdefeito4 = ""
            strdefeito5 = ""
            strdefeito6 = ""
            strdefeito2 = ""
            strdataEntrega = ""
            strprevisao = ""
            strclienteAss = ""
            strdataCompleta = ""
            strnumeroOrdem = ""
            strCodVendedor = ""
            strCodAtendente = ""
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object from an XDocument such as one produced by fnToXml. Fields whose tags are
    ''' absent are not defaulted to empty strings, unlike the parameterless constructor; see
    ''' sbMontaPorXml. A null argument raises an exception that propagates to the caller.
    ''' </summary>
    Sub New(p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each field is looked up by its tag name under the root, so the order of child elements in
    ''' the input does not matter. Elements("Dado") on an XDocument only examines the root element,
    ''' so a document whose root has another name leaves every field as Nothing.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try

            ' The VB Value extension on a sequence returns the text of the first matching element,
            ' or Nothing when the sequence is empty. A missing tag therefore gives Nothing, and a
            ' repeated tag keeps only its first occurrence. An element with child elements yields
            ' their concatenated text. For example,
            ' <Dado><cliente>X</cliente><cliente>Y</cliente></Dado> sets strcliente to X and
            ' leaves strendereco as Nothing.
            strcliente = p_xmlEntrada.Elements("Dado").Elements("cliente").Value
            strendereco = p_xmlEntrada.Elements("Dado").Elements("endereco").Value
            strbairro = p_xmlEntrada.Elements("Dado").Elements("bairro").Value
            strcidade = p_xmlEntrada.Elements("Dado").Elements("cidade").Value
            strtelefone = p_xmlEntrada.Elements("Dado").Elements("telefone").Value
            strcelular = p_xmlEntrada.Elements("Dado").Elements("celular").Value
            strcnpjcpf = p_xmlEntrada.Elements("Dado").Elements("cnpjcpf").Value
            strusuario = p_xmlEntrada.Elements("Dado").Elements("usuario").Value
            strcategoria = p_xmlEntrada.Elements("Dado").Elements("categoria").Value
            strnserie = p_xmlEntrada.Elements("Dado").Elements("nserie").Value
            strproduto1 = p_xmlEntrada.Elements("Dado").Elements("produto1").Value
            strproduto2 = p_xmlEntrada.Elements("Dado").Elements("produto2").Value
            strproduto3 = p_xmlEntrada.Elements("Dado").Elements("produto3").Value
            strproduto4 = p_xmlEntrada.Elements("Dado").Elements("produto4").Value
            strmaterial2 = p_xmlEntrada.Elements("Dado").Elements("material2").Value
            strmaterial3 = p_xmlEntrada.Elements("Dado").Elements("material3").Value
            strmaterial4 = p_xmlEntrada.Elements("Dado").Elements("material4").Value
            strmaterial5 = p_xmlEntrada.Elements("Dado").Elements("material5").Value
            strmaterial6 = p_xmlEntrada.Elements("Dado").Elements("material6").Value
            strdefeito1 = p_xmlEntrada.Elements("Dado").Elements("defeito1").Value
            strdefeito3 = p_xmlEntrada.Elements("Dado").Elements("defeito3").Value
            strdefeito4 = p_xmlEntrada.Elements("Dado").Elements("defeito4").Value
            strdefeito5 = p_xmlEntrada.Elements("Dado").Elements("defeito5").Value
            strdefeito6 = p_xmlEntrada.Elements("Dado").Elements("defeito6").Value
            ' defeito2 is read after defeito6 here and written in the same position by fnToXml.
            ' Because lookup is by name, moving it would change only the element order of the
            ' output, not any value.
            strdefeito2 = p_xmlEntrada.Elements("Dado").Elements("defeito2").Value
            ' Dates arrive as free text and are stored exactly as read, with no conversion or
            ' culture handling.
            strdataEntrega = p_xmlEntrada.Elements("Dado").Elements("dataEntrega").Value
            strprevisao = p_xmlEntrada.Elements("Dado").Elements("previsao").Value
            strclienteAss = p_xmlEntrada.Elements("Dado").Elements("clienteAss").Value
            strdataCompleta = p_xmlEntrada.Elements("Dado").Elements("dataCompleta").Value
            strnumeroOrdem = p_xmlEntrada.Elements("Dado").Elements("numeroOrdem").Value
            strCodVendedor = p_xmlEntrada.Elements("Dado").Elements("CodVendedor").Value
            strCodAtendente = p_xmlEntrada.Elements("Dado").Elements("CodAtendente").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document on each call. Later edits to the returned XDocument do not affect this
    ''' object, and later property changes do not affect documents already returned.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            ' The document starts with a single Dado root, and each field is appended as a child
            ' in the same order in which sbMontaPorXml reads them.
            Dim oxmlentrada = New XDocument(
                    New XElement("Dado", "")
                    )

            ' Elements("Dado").First is re-evaluated on each line and finds the root created
            ' above. A field holding Nothing becomes an empty element such as <cliente />. That
            ' element reads back through sbMontaPorXml as an empty string rather than Nothing.
            oxmlentrada.Elements("Dado").First.Add(New XElement("cliente", strcliente))

            oxmlentrada.Elements("Dado").First.Add(New XElement("endereco", strendereco))
            oxmlentrada.Elements("Dado").First.Add(New XElement("bairro", strbairro))
            oxmlentrada.Elements("Dado").First.Add(New XElement("cidade", strcidade))
            oxmlentrada.Elements("Dado").First.Add(New XElement("telefone", strtelefone))
            oxmlentrada.Elements("Dado").First.Add(New XElement("celular", strcelular))
            oxmlentrada.Elements("Dado").First.Add(New XElement("cnpjcpf", strcnpjcpf))
            oxmlentrada.Elements("Dado").First.Add(New XElement("usuario", strusuario))
            oxmlentrada.Elements("Dado").First.Add(New XElement("categoria", strcategoria))
            oxmlentrada.Elements("Dado").First.Add(New XElement("nserie", strnserie))
            oxmlentrada.Elements("Dado").First.Add(New XElement("produto1", strproduto1))
            oxmlentrada.Elements("Dado").First.Add(New XElement("produto2", strproduto2))
            oxmlentrada.Elements("Dado").First.Add(New XElement("produto3", strproduto3))
            oxmlentrada.Elements("Dado").First.Add(New XElement("produto4", strproduto4))
            oxmlentrada.Elements("Dado").First.Add(New XElement("material2", strmaterial2))
            oxmlentrada.Elements("Dado").First.Add(New XElement("material3", strmaterial3))
            oxmlentrada.Elements("Dado").First.Add(New XElement("material4", strmaterial4))
            oxmlentrada.Elements("Dado").First.Add(New XElement("material5", strmaterial5))
            oxmlentrada.Elements("Dado").First.Add(New XElement("material6", strmaterial6))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito1", strdefeito1))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito3", strdefeito3))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito4", strdefeito4))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito5", strdefeito5))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito6", strdefeito6))
            oxmlentrada.Elements("Dado").First.Add(New XElement("defeito2", strdefeito2))
            oxmlentrada.Elements("Dado").First.Add(New XElement("dataEntrega", strdataEntrega))
            oxmlentrada.Elements("Dado").First.Add(New XElement("previsao", strprevisao))
            oxmlentrada.Elements("Dado").First.Add(New XElement("clienteAss", strclienteAss))
            oxmlentrada.Elements("Dado").First.Add(New XElement("dataCompleta", strdataCompleta))
            oxmlentrada.Elements("Dado").First.Add(New XElement("numeroOrdem", strnumeroOrdem))
            oxmlentrada.Elements("Dado").First.Add(New XElement("CodVendedor", strCodVendedor))
            oxmlentrada.Elements("Dado").First.Add(New XElement("CodAtendente", strCodAtendente))
            Return oxmlentrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies by writing every field to XML with fnToXml and reading it back through the XDocument
    ''' constructor, so the copy and the original can be changed independently. As a side effect,
    ''' any field that was Nothing is an empty string in the copy. A field added to only one of
    ''' sbMontaPorXml and fnToXml is dropped by Clone without any error.
    ''' </summary>
    Public Function Clone() As basDadosOsentrada
        Try

            ' fnToXml is passed without parentheses, which VB allows for a parameterless call; its
            ' result goes straight into the XML constructor.
            Return New basDadosOsentrada(fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' All properties in this class are plain accessors with no validation, trimming or defaulting.
    ''' Assigning Nothing is allowed and is written by fnToXml as an empty element.
    ''' </summary>
    Public Property cliente() As String
        Get
            Return strcliente
        End Get
        Set(ByVal value As String)
            strcliente = value
        End Set
    End Property

    Public Property endereco() As String
        Get
            Return strendereco
        End Get
        Set(ByVal value As String)
            strendereco = value
        End Set
    End Property

    Public Property bairro() As String
        Get
            Return strbairro
        End Get
        Set(ByVal value As String)
            strbairro = value
        End Set
    End Property

    Public Property cidade() As String
        Get
            Return strcidade
        End Get
        Set(ByVal value As String)
            strcidade = value
        End Set
    End Property

    Public Property telefone() As String
        Get
            Return strtelefone
        End Get
        Set(ByVal value As String)
            strtelefone = value
        End Set
    End Property

    Public Property celular() As String
        Get
            Return strcelular
        End Get
        Set(ByVal value As String)
            strcelular = value
        End Set
    End Property

    Public Property cnpjcpf() As String
        Get
            Return strcnpjcpf
        End Get
        Set(ByVal value As String)
            strcnpjcpf = value
        End Set
    End Property

    Public Property usuario() As String
        Get
            Return strusuario
        End Get
        Set(ByVal value As String)
            strusuario = value
        End Set
    End Property

    Public Property categoria() As String
        Get
            Return strcategoria
        End Get
        Set(ByVal value As String)
            strcategoria = value
        End Set
    End Property

    Public Property nserie() As String
        Get
            Return strnserie
        End Get
        Set(ByVal value As String)
            strnserie = value
        End Set
    End Property

    Public Property produto1() As String
        Get
            Return strproduto1
        End Get
        Set(ByVal value As String)
            strproduto1 = value
        End Set
    End Property

    Public Property produto2() As String
        Get
            Return strproduto2
        End Get
        Set(ByVal value As String)
            strproduto2 = value
        End Set
    End Property

    Public Property produto3() As String
        Get
            Return strproduto3
        End Get
        Set(ByVal value As String)
            strproduto3 = value
        End Set
    End Property

    Public Property produto4() As String
        Get
            Return strproduto4
        End Get
        Set(ByVal value As String)
            strproduto4 = value
        End Set
    End Property

    Public Property material2() As String
        Get
            Return strmaterial2
        End Get
        Set(ByVal value As String)
            strmaterial2 = value
        End Set
    End Property

    Public Property material3() As String
        Get
            Return strmaterial3
        End Get
        Set(ByVal value As String)
            strmaterial3 = value
        End Set
    End Property

    Public Property material4() As String
        Get
            Return strmaterial4
        End Get
        Set(ByVal value As String)
            strmaterial4 = value
        End Set
    End Property

    Public Property material5() As String
        Get
            Return strmaterial5
        End Get
        Set(ByVal value As String)
            strmaterial5 = value
        End Set
    End Property

    Public Property material6() As String
        Get
            Return strmaterial6
        End Get
        Set(ByVal value As String)
            strmaterial6 = value
        End Set
    End Property

    Public Property defeito1() As String
        Get
            Return strdefeito1
        End Get
        Set(ByVal value As String)
            strdefeito1 = value
        End Set
    End Property

    Public Property defeito3() As String
        Get
            Return strdefeito3
        End Get
        Set(ByVal value As String)
            strdefeito3 = value
        End Set
    End Property

    Public Property defeito4() As String
        Get
            Return strdefeito4
        End Get
        Set(ByVal value As String)
            strdefeito4 = value
        End Set
    End Property

    Public Property defeito5() As String
        Get
            Return strdefeito5
        End Get
        Set(ByVal value As String)
            strdefeito5 = value
        End Set
    End Property

    Public Property defeito6() As String
        Get
            Return strdefeito6
        End Get
        Set(ByVal value As String)
            strdefeito6 = value
        End Set
    End Property

    Public Property defeito2() As String
        Get
            Return strdefeito2
        End Get
        Set(ByVal value As String)
            strdefeito2 = value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a string; no date parsing or formatting happens on get, on set, or when
    ''' serialized.
    ''' </summary>
    Public Property dataEntrega() As String
        Get
            Return strdataEntrega
        End Get
        Set(ByVal value As String)
            strdataEntrega = value
        End Set
    End Property

    Public Property previsao() As String
        Get
            Return strprevisao
        End Get
        Set(ByVal value As String)
            strprevisao = value
        End Set
    End Property

    Public Property clienteAss() As String
        Get
            Return strclienteAss
        End Get
        Set(ByVal value As String)
            strclienteAss = value
        End Set
    End Property

    Public Property dataCompleta() As String
        Get
            Return strdataCompleta
        End Get
        Set(ByVal value As String)
            strdataCompleta = value
        End Set
    End Property

    ''' <summary>
    ''' The order number is text as well, so leading zeros or non-digit characters pass through the
    ''' XML round trip unchanged.
    ''' </summary>
    Public Property numeroOrdem() As String
        Get
            Return strnumeroOrdem
        End Get
        Set(ByVal value As String)
            strnumeroOrdem = value
        End Set
    End Property

    Public Property CodVendedor() As String
        Get
            Return strCodVendedor
        End Get
        Set(ByVal value As String)
            strCodVendedor = value
        End Set
    End Property
    ''' <summary>
    ''' This is the last field fnToXml writes. Like the others, it needs the same tag name in both
    ''' XML methods for Clone to carry its value over.
    ''' </summary>
    Public Property CodAtendente() As String
        Get
            Return strCodAtendente
        End Get
        Set(ByVal value As String)
            strCodAtendente = value
        End Set
    End Property
End Class
