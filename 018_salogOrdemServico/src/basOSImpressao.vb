' Groups one Cabecalho header and a list of Dado rows into an XML document rooted at OSImpressao,
' plus a clsFiltros object kept only in memory. fnToXml asks the header and each row for its own
' document and places their roots under OSImpressao and a Dados container. sbMontaPorXml reverses
' this by copying those elements into new documents for the child constructors.
Imports System.Xml.Linq

Friend Class basOSImpressao

    Public Sub New()

        Try
            Me.objCabecalho = New basCabecalhoOSImpressao
            Me.objDados = New List(Of basDadosOSImpressao)
            ' Only this constructor creates Filtros. The XML constructor leaves it Nothing, so a
            ' Clone has no filters.
            Me.objFiltros = New clsFiltros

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
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            ' Wrapping the selected elements in a new XDocument copies them out of the source
            ' tree, so the header never shares nodes with the input.
            Me.objCabecalho = New basCabecalhoOSImpressao(New XDocument(p_xmlEntrada.Elements("OSImpressao").Elements("Cabecalho")))
            Me.objDados = New List(Of basDadosOSImpressao)

            Me.objCabecalho = New basCabecalhoOSImpressao(New XDocument(p_xmlEntrada.Elements("OSImpressao").Elements("Cabecalho")))
            ' Dado elements are gathered from every Dados child and taken by position, so rows
            ' keep document order. With no Dados element the count is 0 and the list stays empty.
            For i = 0 To p_xmlEntrada.Elements("OSImpressao").Elements("Dados").Elements("Dado").Count - 1
                Me.objDados.Add(New basDadosOSImpressao(New XDocument(p_xmlEntrada.Elements("OSImpressao").Elements("Dados").Elements("Dado")(i))))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlDoc As New XDocument(New XElement("OSImpressao", ""))
            ' Elements on the header's document yields its Cabecalho root, so the whole element
            ' becomes a child rather than just its contents.
            xmlDoc.Elements("OSImpressao").First.Add(objCabecalho.fnToXml().Elements)

            xmlDoc.Elements("OSImpressao").First.Add(New XElement("Dados", ""))
            For i As Integer = 0 To objDados.Count - 1
                xmlDoc.Elements("OSImpressao").Elements("Dados").First.Add(objDados(i).fnToXml.Elements)
            Next


            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Clone() As basOSImpressao
        Try
            Return New basOSImpressao(fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Propriedades"

    Private objCabecalho As basCabecalhoOSImpressao
    Public Property Cabecalho() As basCabecalhoOSImpressao
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoOSImpressao)
            objCabecalho = value
        End Set
    End Property

    Private objDados As List(Of basDadosOSImpressao)
    Public Property Dados() As List(Of basDadosOSImpressao)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosOSImpressao))
            objDados = value
        End Set
    End Property

    Private objFiltros As clsFiltros
    Public Property Filtros() As clsFiltros
        Get
            Return objFiltros
        End Get
        Set(ByVal value As clsFiltros)
            objFiltros = value
        End Set
    End Property
#End Region
End Class
