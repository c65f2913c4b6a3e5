' Holds twenty string settings for a menu, named for fonts, widths, colours and images, and
' converts them between three forms. The XML form is a root Parametros element with one child per
' setting, named p plus the property name. fnToXml writes that form, and the XDocument constructor
' reads it back through sbMontaPorXml. The JSON form uses the upper-case keys from the
' JsonProperty attributes and is written and parsed by Newtonsoft.Json. Clone chains the two XML
' paths, so a copy goes through trimming and a lookup by name.
Imports Newtonsoft.Json

Public Class basAtributosMenuCorporate

    ''' <summary>
    ''' Starts every setting as an empty string rather than Nothing, which lets fnToXml call Trim on
    ''' each field of a new object. Newtonsoft.Json also uses this parameterless constructor when
    ''' deserializing, so JSON keys that are absent leave their setting empty.
    ''' </summary>
    Public Sub New()
        Try
            strIndentarMenu = ""
            strFontTD = ""
            strWidthTD = ""
            strBgColorTDBarraCheio = ""
            strFontColorTDBarraCheio = ""
            strColorTDBarraComFoco = ""
            strBorderColorTDBarraComFoco = ""
            strFontColorTDBarraComFoco = ""
            strBgColorTDCheio = ""
            strBorderColorTDCheio = ""
            strFontColorTDCheio = ""
            strBgColorTDComFoco = ""
            strBorderColorTDComFoco = ""
            strFontColorTDComFoco = ""
            strFontColorALink = ""
            strFontColorAHover = ""
            strImgRaizAberta = ""
            strImgRaizFechada = ""
            strImgAlerta = ""
            strBgColorMenu = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the object from an XML document shaped like the one fnToXml produces. A setting whose
    ''' element is absent is left as Nothing, not as an empty string, because the XML Value property
    ''' gives Nothing for an empty element list.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the settings as a new XDocument with one child element under Parametros per setting,
    ''' in the order the fields are declared, each value trimmed of surrounding whitespace. Every
    ''' field must be non-Nothing here, because Trim is called on it directly. An empty setting
    ''' produces an empty element such as pFontTD with no text, which reads back as an empty string,
    ''' not Nothing.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim XmlDoc As XDocument
            Dim XmlParameters As XElement
            Dim XmlElement As XElement

            ' Only the root element is created here. XmlParameters is looked up from it again
            ' before each Add, and each lookup returns this same root.
            XmlDoc = New XDocument(New XElement("Parametros", ""))

            XmlParameters = XmlDoc.Elements("Parametros").First

            ' Element names must match the names sbMontaPorXml reads; otherwise that setting comes
            ' back as Nothing after a round trip.
            XmlElement = New XElement("pIndentarMenu", strIndentarMenu.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontTD", strFontTD.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pWidthTD", strWidthTD.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBgColorTDBarraCheio", strBgColorTDBarraCheio.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorTDBarraCheio", strFontColorTDBarraCheio.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pColorTDBarraComFoco", strColorTDBarraComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBorderColorTDBarraComFoco", strBorderColorTDBarraComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorTDBarraComFoco", strFontColorTDBarraComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBgColorTDCheio", strBgColorTDCheio.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBorderColorTDCheio", strBorderColorTDCheio.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorTDCheio", strFontColorTDCheio.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBgColorTDComFoco", strBgColorTDComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pBorderColorTDComFoco", strBorderColorTDComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorTDComFoco", strFontColorTDComFoco.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorALink", strFontColorALink.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pFontColorAHover", strFontColorAHover.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pImgRaizAberta", strImgRaizAberta.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pImgRaizFechada", strImgRaizFechada.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            XmlElement = New XElement("pImgAlerta", strImgAlerta.Trim)
            XmlParameters.Add(XmlElement)

            XmlParameters = XmlDoc.Elements("Parametros").First

            ' This is the last element written. A new setting needs an element here, a read in
            ' sbMontaPorXml, an empty start in the parameterless constructor, and a property with
            ' its JsonProperty key.
            XmlElement = New XElement("pBgColorMenu", strBgColorMenu.Trim)
            XmlParameters.Add(XmlElement)

            Return XmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reads each setting from the child of that name under the root Parametros element. Lookups
    ''' are by name, so element order in the input does not matter. If a name appears more than
    ''' once, the first occurrence is used. A missing element, or a missing Parametros root, gives
    ''' Nothing for that setting rather than an error. Values are taken as they are, without the
    ''' trimming fnToXml applies.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            strIndentarMenu = p_xmlEntrada.<Parametros>.<pIndentarMenu>.Value
            strFontTD = p_xmlEntrada.<Parametros>.<pFontTD>.Value
            strWidthTD = p_xmlEntrada.<Parametros>.<pWidthTD>.Value
            strBgColorTDBarraCheio = p_xmlEntrada.<Parametros>.<pBgColorTDBarraCheio>.Value
            strFontColorTDBarraCheio = p_xmlEntrada.<Parametros>.<pFontColorTDBarraCheio>.Value
            strColorTDBarraComFoco = p_xmlEntrada.<Parametros>.<pColorTDBarraComFoco>.Value
            strBorderColorTDBarraComFoco = p_xmlEntrada.<Parametros>.<pBorderColorTDBarraComFoco>.Value
            strFontColorTDBarraComFoco = p_xmlEntrada.<Parametros>.<pFontColorTDBarraComFoco>.Value
            strBgColorTDCheio = p_xmlEntrada.<Parametros>.<pBgColorTDCheio>.Value
            strBorderColorTDCheio = p_xmlEntrada.<Parametros>.<pBorderColorTDCheio>.Value
            strFontColorTDCheio = p_xmlEntrada.<Parametros>.<pFontColorTDCheio>.Value
            strBgColorTDComFoco = p_xmlEntrada.<Parametros>.<pBgColorTDComFoco>.Value
            strBorderColorTDComFoco = p_xmlEntrada.<Parametros>.<pBorderColorTDComFoco>.Value
            strFontColorTDComFoco = p_xmlEntrada.<Parametros>.<pFontColorTDComFoco>.Value
            strFontColorALink = p_xmlEntrada.<Parametros>.<pFontColorALink>.Value
            strFontColorAHover = p_xmlEntrada.<Parametros>.<pFontColorAHover>.Value
            strImgRaizAberta = p_xmlEntrada.<Parametros>.<pImgRaizAberta>.Value
            strImgRaizFechada = p_xmlEntrada.<Parametros>.<pImgRaizFechada>.Value
            strImgAlerta = p_xmlEntrada.<Parametros>.<pImgAlerta>.Value
            strBgColorMenu = p_xmlEntrada.<Parametros>.<pBgColorMenu>.Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies through XML: fnToXml, then the XML constructor. Because fnToXml trims, a copy can
    ''' differ from its source; ImgAlerta set to "  alerta.png  " comes back as "alerta.png". If any
    ''' setting of the source is Nothing, the Trim call throws, and so does Clone.
    ''' </summary>
    Public Function Clone() As basAtributosMenuCorporate
        Try

            Return New basAtributosMenuCorporate(Me.fnToXml)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Serializes the public properties to a JSON object keyed by the JsonProperty names; for
    ''' example, IndentarMenu is written under INDENTARMENU. Unlike fnToXml, this does not trim
    ''' values, and settings that are Nothing are written as JSON null.
    ''' </summary>
    Public Function fnSerializar() As String
        Try

            Return JsonConvert.SerializeObject(Me)

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Gives the same output as the instance fnSerializar but needs no instance. When passed
    ''' Nothing, Newtonsoft.Json writes the text null.
    ''' </summary>
    Public Shared Function fnSerializar(ByVal p_objbasAtributosMenuCorporate As basAtributosMenuCorporate) As String
        Try

            Return JsonConvert.SerializeObject(p_objbasAtributosMenuCorporate)

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Builds an object from JSON that uses the upper-case keys below. Newtonsoft.Json first runs
    ''' the parameterless constructor, so keys missing from the text stay empty, while an explicit
    ''' null sets that setting to Nothing. Malformed JSON makes JsonConvert throw, and that
    ''' exception is passed on to the caller.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basAtributosMenuCorporate
        Try

            Return JsonConvert.DeserializeObject(Of basAtributosMenuCorporate)(p_strJson)

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Every setting follows the same pattern: a private backing field, a property that reads and
    ''' writes it with no trimming or validation, and a JsonProperty key that is the property name
    ''' in upper case. The XML name is the property name with a p prefix, so IndentarMenu maps to
    ''' pIndentarMenu in XML and to INDENTARMENU in JSON.
    ''' </summary>
    Private strIndentarMenu As String
    <JsonProperty("INDENTARMENU")>
    Public Property IndentarMenu() As String
        Get
            Return strIndentarMenu
        End Get
        Set(ByVal Value As String)
            strIndentarMenu = Value
        End Set
    End Property

    Private strFontTD As String
    <JsonProperty("FONTTD")>
    Public Property FontTD() As String
        Get
            Return strFontTD
        End Get
        Set(ByVal Value As String)
            strFontTD = Value
        End Set
    End Property

    Private strWidthTD As String
    <JsonProperty("WIDTHTD")>
    Public Property WidthTD() As String
        Get
            Return strWidthTD
        End Get
        Set(ByVal Value As String)
            strWidthTD = Value
        End Set
    End Property

    Private strBgColorTDBarraCheio As String
    <JsonProperty("BGCOLORTDBARRACHEIO")>
    Public Property BgColorTDBarraCheio() As String
        Get
            Return strBgColorTDBarraCheio
        End Get
        Set(ByVal Value As String)
            strBgColorTDBarraCheio = Value
        End Set
    End Property

    Private strFontColorTDBarraCheio As String
    <JsonProperty("FONTCOLORTDBARRACHEIO")>
    Public Property FontColorTDBarraCheio() As String
        Get
            Return strFontColorTDBarraCheio
        End Get
        Set(ByVal Value As String)
            strFontColorTDBarraCheio = Value
        End Set
    End Property

    ''' <summary>
    ''' Unlike its neighbours, this name has no Bg, Font or Border part. The XML element
    ''' pColorTDBarraComFoco and the JSON key COLORTDBARRACOMFOCO follow it exactly, so all three
    ''' must change together if it is renamed.
    ''' </summary>
    Private strColorTDBarraComFoco As String
    <JsonProperty("COLORTDBARRACOMFOCO")>
    Public Property ColorTDBarraComFoco() As String
        Get
            Return strColorTDBarraComFoco
        End Get
        Set(ByVal Value As String)
            strColorTDBarraComFoco = Value
        End Set
    End Property

    Private strBorderColorTDBarraComFoco As String
    <JsonProperty("BORDERCOLORTDBARRACOMFOCO")>
    Public Property BorderColorTDBarraComFoco() As String
        Get
            Return strBorderColorTDBarraComFoco
        End Get
        Set(ByVal Value As String)
            strBorderColorTDBarraComFoco = Value
        End Set
    End Property

    Private strFontColorTDBarraComFoco As String
    <JsonProperty("FONTCOLORTDBARRACOMFOCO")>
    Public Property FontColorTDBarraComFoco() As String
        Get
            Return strFontColorTDBarraComFoco
        End Get
        Set(ByVal Value As String)
            strFontColorTDBarraComFoco = Value
        End Set
    End Property

    Private strBgColorTDCheio As String
    <JsonProperty("BGCOLORTDCHEIO")>
    Public Property BgColorTDCheio() As String
        Get
            Return strBgColorTDCheio
        End Get
        Set(ByVal Value As String)
            strBgColorTDCheio = Value
        End Set
    End Property

    Private strBorderColorTDCheio As String
    <JsonProperty("BORDERCOLORTDCHEIO")>
    Public Property BorderColorTDCheio() As String
        Get
            Return strBorderColorTDCheio
        End Get
        Set(ByVal Value As String)
            strBorderColorTDCheio = Value
        End Set
    End Property

    Private strFontColorTDCheio As String
    <JsonProperty("FONTCOLORTDCHEIO")>
    Public Property FontColorTDCheio() As String
        Get
            Return strFontColorTDCheio
        End Get
        Set(ByVal Value As String)
            strFontColorTDCheio = Value
        End Set
    End Property

    Private strBgColorTDComFoco As String
    <JsonProperty("BGCOLORTDCOMFOCO")>
    Public Property BgColorTDComFoco() As String
        Get
            Return strBgColorTDComFoco
        End Get
        Set(ByVal Value As String)
            strBgColorTDComFoco = Value
        End Set
    End Property

    Private strBorderColorTDComFoco As String
    <JsonProperty("BORDERCOLORTDCOMFOCO")>
    Public Property BorderColorTDComFoco() As String
        Get
            Return strBorderColorTDComFoco
        End Get
        Set(ByVal Value As String)
            strBorderColorTDComFoco = Value
        End Set
    End Property

    Private strFontColorTDComFoco As String
    <JsonProperty("FONTCOLORTDCOMFOCO")>
    Public Property FontColorTDComFoco() As String
        Get
            Return strFontColorTDComFoco
        End Get
        Set(ByVal Value As String)
            strFontColorTDComFoco = Value
        End Set
    End Property

    Private strFontColorALink As String
    <JsonProperty("FONTCOLORALINK")>
    Public Property FontColorALink() As String
        Get
            Return strFontColorALink
        End Get
        Set(ByVal Value As String)
            strFontColorALink = Value
        End Set
    End Property

    Private strFontColorAHover As String
    <JsonProperty("FONTCOLORAHOVER")>
    Public Property FontColorAHover() As String
        Get
            Return strFontColorAHover
        End Get
        Set(ByVal Value As String)
            strFontColorAHover = Value
        End Set
    End Property

    ''' <summary>
    ''' The Img settings are held as plain strings, the same as the colour settings; nothing in this
    ''' class checks what they refer to.
    ''' </summary>
    Private strImgRaizAberta As String
    <JsonProperty("IMGRAIZABERTA")>
    Public Property ImgRaizAberta() As String
        Get
            Return strImgRaizAberta
        End Get
        Set(ByVal Value As String)
            strImgRaizAberta = Value
        End Set
    End Property

    Private strImgRaizFechada As String
    <JsonProperty("IMGRAIZFECHADA")>
    Public Property ImgRaizFechada() As String
        Get
            Return strImgRaizFechada
        End Get
        Set(ByVal Value As String)
            strImgRaizFechada = Value
        End Set
    End Property

    Private strImgAlerta As String
    <JsonProperty("IMGALERTA")>
    Public Property ImgAlerta() As String
        Get
            Return strImgAlerta
        End Get
        Set(ByVal Value As String)
            strImgAlerta = Value
        End Set
    End Property

    ''' <summary>
    ''' This setting is written last by fnToXml. Because reading is by name, its position affects
    ''' only the order of elements in the XML output.
    ''' </summary>
    Private strBgColorMenu As String
    <JsonProperty("BGCOLORMENU")>
    Public Property BgColorMenu() As String
        Get
            Return strBgColorMenu
        End Get
        Set(ByVal Value As String)
            strBgColorMenu = Value
        End Set
    End Property

End Class
