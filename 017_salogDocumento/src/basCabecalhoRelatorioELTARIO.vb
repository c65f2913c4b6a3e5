' Holds the header of the ELTARIO report as plain text fields and moves it to and from a Cabecalho
' XML element. A header starts empty from the default constructor, is filled from XML through
' sbMontaPorXml, or is set field by field through the properties. fnToXml writes the same seven
' children back, so Clone can build an independent copy by passing that output to the XML
' constructor.
Imports System.Xml.Linq
Friend Class basCabecalhoRelatorioELTARIO

#Region "Atributos"
    Private strtxtEmpresa As String
    Private strtxtGrupos As String
    Private strtxtPeriodo As String
    Private strtxtLoja As String
    Private strtxtDataEmissao As String
    Private strtxtHora As String
    ''' <summary>
    ''' Kept as text although it carries a flag. The Formatacao property converts in both
    ''' directions, and the XML routines copy the text unchanged.
    ''' </summary>
    Private blnFormatacao As String
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Leaves blnFormatacao as Nothing, which Formatacao reads as False and fnToXml writes as an
    ''' empty element.
    ''' </summary>
    Public Sub New()
        Try
            strtxtEmpresa = ""
            strtxtGrupos = ""
            strtxtPeriodo = ""
            strtxtLoja = ""
            strtxtDataEmissao = ""
            strtxtHora = ""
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

#End Region

#Region "Métodos Privados"

    ''' <summary>
    ''' Expects the document root to be Cabecalho. Each read takes the value of the first matching
    ''' child, so a missing child leaves its field as Nothing instead of raising an error. Extra
    ''' children are ignored.
    ''' </summary>
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            strtxtEmpresa = p_xmlEntrada.Elements("Cabecalho").Elements("txtEmpresa").Value
            strtxtGrupos = p_xmlEntrada.Elements("Cabecalho").Elements("txtGrupos").Value
            strtxtPeriodo = p_xmlEntrada.Elements("Cabecalho").Elements("txtPeriodo").Value
            strtxtLoja = p_xmlEntrada.Elements("Cabecalho").Elements("txtLoja").Value
            strtxtDataEmissao = p_xmlEntrada.Elements("Cabecalho").Elements("txtDataEmissao").Value
            strtxtHora = p_xmlEntrada.Elements("Cabecalho").Elements("txtHora").Value
            blnFormatacao = p_xmlEntrada.Elements("Cabecalho").Elements("blnFormatacao").Value

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Child names must match those read in sbMontaPorXml, because Clone and basRelatorioELTARIO
    ''' rebuild headers from this output.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try

            fnToXml = New XDocument(New XElement("Cabecalho", ""))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtEmpresa", strtxtEmpresa))

            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtGrupos", strtxtGrupos))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtPeriodo", strtxtPeriodo))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtLoja", strtxtLoja))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtDataEmissao", strtxtDataEmissao))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("txtHora", strtxtHora))
            fnToXml.Elements("Cabecalho").First.Add(New XElement("blnFormatacao", blnFormatacao))

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The copy shares nothing with this object, since every field passes through XML text.
    ''' </summary>
    Public Shadows Function Clone() As basCabecalhoRelatorioELTARIO
        Try
            Return New basCabecalhoRelatorioELTARIO(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Propriedades da classe"

    Property txtEmpresa() As String
        Get
            Return strtxtEmpresa
        End Get

        Set(ByVal oValue As String)
            strtxtEmpresa = oValue
        End Set
    End Property

    Property txtGrupos() As String
        Get
            Return strtxtGrupos
        End Get

        Set(ByVal oValue As String)
            strtxtGrupos = oValue
        End Set
    End Property

    Property txtPeriodo() As String
        Get
            Return strtxtPeriodo
        End Get

        Set(ByVal oValue As String)
            strtxtPeriodo = oValue
        End Set
    End Property

    Property txtLoja() As String
        Get
            Return strtxtLoja
        End Get

        Set(ByVal oValue As String)
            strtxtLoja = oValue
        End Set
    End Property

    Property txtDataEmissao() As String
        Get
            Return strtxtDataEmissao
        End Get

        Set(ByVal oValue As String)
            strtxtDataEmissao = oValue
        End Set
    End Property

    Property txtHora() As String
        Get
            Return strtxtHora
        End Get

        Set(ByVal oValue As String)
            strtxtHora = oValue
        End Set
    End Property

    Property Formatacao() As Boolean
        Get
            ' Null or empty text gives False without calling CBool. Otherwise the text must
            ' convert, so "True" gives True, while text such as "abc" makes CBool throw.
            Return Not String.IsNullOrEmpty(blnFormatacao) AndAlso CBool(blnFormatacao)
        End Get

        Set(ByVal oValue As Boolean)
            ' The Boolean is stored as its text form, so True becomes "True", which the getter
            ' converts back.
            blnFormatacao = oValue
        End Set
    End Property

#End Region

End Class
