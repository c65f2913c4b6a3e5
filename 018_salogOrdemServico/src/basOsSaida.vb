' Groups a basCabecalhoOsSaida header and a list of basDadosOsSaida rows into an XML document
' rooted at OsSaida, with Cabecalho and Dados children. fnToXml and sbMontaPorXml use the same
' element names, and Clone depends on that because it rebuilds the object from its own XML.
Imports System.Xml.Linq

Friend Class basOsSaida

    Public Sub New()

        Try
            Me.objCabecalho = New basCabecalhoOsSaida
            Me.objDados = New List(Of basDadosOsSaida)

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
            ' The input root must be OsSaida. If Cabecalho is absent, the header receives an empty
            ' document and its fields end up Nothing.
            Me.objCabecalho = New basCabecalhoOsSaida(New XDocument(p_xmlEntrada.Elements("OsSaida").Elements("Cabecalho")))
            Me.objDados = New List(Of basDadosOsSaida)

            Me.objCabecalho = New basCabecalhoOsSaida(New XDocument(p_xmlEntrada.Elements("OsSaida").Elements("Cabecalho")))
            ' Each Dado is copied into its own document in document order, and basDadosOsSaida
            ' reads it from there.
            For i = 0 To p_xmlEntrada.Elements("OsSaida").Elements("Dados").Elements("Dado").Count - 1
                Me.objDados.Add(New basDadosOsSaida(New XDocument(p_xmlEntrada.Elements("OsSaida").Elements("Dados").Elements("Dado")(i))))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlDoc As New XDocument(New XElement("OsSaida", ""))
            xmlDoc.Elements("OsSaida").First.Add(objCabecalho.fnToXml().Elements)

            xmlDoc.Elements("OsSaida").First.Add(New XElement("Dados", ""))
            For i As Integer = 0 To objDados.Count - 1
                ' Each row's document root is appended inside the single Dados element, so list
                ' order becomes element order.
                xmlDoc.Elements("OsSaida").Elements("Dados").First.Add(objDados(i).fnToXml.Elements)
            Next


            Return xmlDoc

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Clone() As basOsSaida
        Try
            ' The copy is built through XML, so header fields that were Nothing come back as empty
            ' strings.
            Return New basOsSaida(fnToXml())

        Catch ex As Exception
            Throw ex
        End Try
    End Function
#Region "Propriedades"

    Private objCabecalho As basCabecalhoOsSaida
    Public Property Cabecalho() As basCabecalhoOsSaida
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoOsSaida)
            objCabecalho = value
        End Set
    End Property

    Private objDados As List(Of basDadosOsSaida)
    Public Property Dados() As List(Of basDadosOsSaida)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosOsSaida))
            objDados = value
        End Set
    End Property

#End Region
End Class
