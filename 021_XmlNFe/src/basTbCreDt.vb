' Holds one installment detail keyed by company, order and installment number, with type and
' days-count text, and converts it to and from an XML document rooted at ClsTbCreDt and JSON, and
' can copy itself. fnToXml writes the five fields as child elements, and sbMontaPorXml, called by
' the XDocument constructor, reads the same names back. Clone chains these two steps, so the
' element names used by the writer and the reader must stay matched. JSON goes through
' Newtonsoft.Json using the uppercase names set on the properties with JsonProperty.
Imports System.Xml.Linq
Imports Newtonsoft.Json
Imports sa_glo_FuncoesGlobais

<Serializable()> Public Class basTbCreDt
    Private intEmpresa As Integer
    Private intNumped As Integer
    Private intNumparc As Integer
    Private strTipo As String
    Private strQtddias As String

    ''' <summary>
    ''' Strings start empty rather than Nothing because fnToXml calls Trim on them.
    ''' </summary>
    Public Sub New()
        Try
            intEmpresa = 0
            intNumped = 0
            intNumparc = 0
            strTipo = ""
            strQtddias = ""

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Children are added in the order Empresa, Numped, Numparc, Tipo, Qtddias, and the two strings
    ''' are trimmed. If Tipo or Qtddias has been set to Nothing through its property, the Trim calls
    ''' here throw.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            ' Linha: - Cria o XMLDocument
            Dim xmldocument As New XDocument(New XElement("ClsTbCreDt",
                                                          ""))


            ' Linha: - Cria os nós da parcela
            Dim empresa As XElement
            Dim numped As XElement
            Dim numparc As XElement
            Dim tipo As XElement
            Dim qtddias As XElement


            empresa = New XElement("Empresa", intEmpresa)
            numped = New XElement("Numped", intNumped)
            numparc = New XElement("Numparc", intNumparc)
            tipo = New XElement("Tipo", strTipo.Trim())
            qtddias = New XElement("Qtddias", strQtddias.Trim())

            xmldocument.Elements("ClsTbCreDt").First.Add(empresa)
            xmldocument.Elements("ClsTbCreDt").First.Add(numped)
            xmldocument.Elements("ClsTbCreDt").First.Add(numparc)
            xmldocument.Elements("ClsTbCreDt").First.Add(tipo)
            xmldocument.Elements("ClsTbCreDt").First.Add(qtddias)

            Return xmldocument
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try

            ' Each Value is taken from the first matching element and is Nothing when that element
            ' is absent, so a missing Tipo or Qtddias leaves Nothing in the field. The numeric
            ' fields receive whatever Globais.fnToDbl returns for the element text, stored as
            ' Integer.
            intEmpresa = Globais.fnToDbl(p_xmlEntrada.Elements("ClsTbCreDt").Elements("Empresa").Value)
            intNumped = Globais.fnToDbl(p_xmlEntrada.Elements("ClsTbCreDt").Elements("Numped").Value)
            intNumparc = Globais.fnToDbl(p_xmlEntrada.Elements("ClsTbCreDt").Elements("Numparc").Value)
            strTipo = p_xmlEntrada.Elements("ClsTbCreDt").Elements("Tipo").Value
            strQtddias = p_xmlEntrada.Elements("ClsTbCreDt").Elements("Qtddias").Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' The copy passes through XML, so strings come back trimmed: a Tipo of " A " in the original
    ''' is "A" in the clone. A Nothing string makes the clone fail inside fnToXml.
    ''' </summary>
    Public Function Clone() As basTbCreDt
        Try
            Return New basTbCreDt(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The JSON keys are EMPRESA, NUMPED, NUMPARC, TIPO and QTDDIAS, taken from the JsonProperty
    ''' attributes, so renaming a property leaves the JSON unchanged.
    ''' </summary>
    Public Function fnSerializar() As String
        Try
            Return JsonConvert.SerializeObject(Me)
        Catch ex As Exception
            Throw
        End Try
    End Function

    Public Shared Function fnSerializar(ByVal p_objbasClsTbCreDt As basTbCreDt) As String
        Try
            Return JsonConvert.SerializeObject(p_objbasClsTbCreDt)
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Newtonsoft builds the object with the parameterless constructor and then sets the properties
    ''' present in the JSON, so absent keys keep 0 or the empty string.
    ''' </summary>
    Public Shared Function fnDeserializar(ByVal p_strJson As String) As basTbCreDt
        Try
            Return JsonConvert.DeserializeObject(Of basTbCreDt)(p_strJson)
        Catch ex As Exception
            Throw
        End Try
    End Function
    <JsonProperty("EMPRESA")> Public Property Empresa() As Integer
        Get
            Return intEmpresa
        End Get
        Set(ByVal value As Integer)
            intEmpresa = value
        End Set
    End Property
    <JsonProperty("NUMPED")> Public Property Numped() As Integer
        Get
            Return intNumped
        End Get
        Set(ByVal value As Integer)
            intNumped = value
        End Set
    End Property
    <JsonProperty("NUMPARC")> Public Property Numparc() As Integer
        Get
            Return intNumparc
        End Get
        Set(ByVal value As Integer)
            intNumparc = value
        End Set
    End Property
    <JsonProperty("TIPO")> Public Property Tipo() As String
        Get
            Return strTipo
        End Get
        Set(ByVal value As String)
            strTipo = value
        End Set
    End Property
    <JsonProperty("QTDDIAS")> Public Property Qtddias() As String
        Get
            Return strQtddias
        End Get
        Set(ByVal value As String)
            strQtddias = value
        End Set
    End Property
End Class
