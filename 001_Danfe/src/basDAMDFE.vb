' Holds one document made of a header object and an ordered list of data entries, and converts it
' to and from an XML tree rooted at DAMDFE. Reading hands the header and each entry its own
' sub-document. Writing grafts each part's XML back under a fresh root. Clone chains the two, so
' it copies only the state the parts write out.
Imports System.Xml.Linq

Public Class basDAMDFE

    Private objCabecalho As basCabecalhoDAMDFE
    Private objDados As List(Of basDadosDAMDFE)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoDAMDFE
            objDados = New List(Of basDadosDAMDFE)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the whole object from the XML in a single pass.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' If the input has two Cabecalho elements, wrapping them in one XDocument fails, because a
    ''' document allows only one root. If it has none, the header gets an empty document. Dado
    ''' elements are collected from every Dados container and kept in document order.
    ''' </summary>
    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoDAMDFE(New XDocument(p_xmlEntrada.Elements("DAMDFE").Elements("Cabecalho")))

            objDados = New List(Of basDadosDAMDFE)

            objCabecalho = New basCabecalhoDAMDFE(New XDocument(p_xmlEntrada.Elements("DAMDFE").Elements("Cabecalho")))

            For int As Integer = 0 To p_xmlEntrada.Elements("DAMDFE").Elements("Dados").Elements("Dado").Count() - 1
                objDados.Add(New basDadosDAMDFE(New XDocument(p_xmlEntrada.Elements("DAMDFE").Elements("Dados").Elements("Dado")(int))))
            Next int
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Cabecalho must not be Nothing here. An empty list still writes an empty Dados element.
    ''' </summary>
    Public Function fnToXml() As XDocument
        Try
            Dim objXml As New XDocument(New XElement("DAMDFE", ""))

            objXml.Elements("DAMDFE").First.Add(objCabecalho.fnToXml().Elements())

            objXml.Elements("DAMDFE").First.Add(New XElement("Dados", ""))

            For int As Integer = 0 To objDados.Count - 1
                objXml.Elements("DAMDFE").Elements("Dados").First.Add(objDados(int).fnToXml().Elements())
            Next int

            Return objXml
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Produces a deep copy via fnToXml and the XML constructor.
    ''' </summary>
    Public Function Clone() As basDAMDFE
        Try
            Return New basDAMDFE(fnToXml())
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Property Cabecalho As basCabecalhoDAMDFE
        Get
            Return objCabecalho
        End Get
        Set(ByVal p_Valor As basCabecalhoDAMDFE)
            objCabecalho = p_Valor
        End Set
    End Property
    Public Property Dados As List(Of basDadosDAMDFE)
        Get
            Return objDados
        End Get
        Set(ByVal p_Valor As List(Of basDadosDAMDFE))
            objDados = p_Valor
        End Set
    End Property
End Class
