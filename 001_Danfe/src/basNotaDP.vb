''' <summary>
''' Represents a note made of one header and an ordered list of detail rows, stored as a NotaDP
''' document with a Cabecalho section and a Dados container. Each section is handed to its own class
''' as a separate document and nested back by fnToXml. Clone chains the two steps.
''' </summary>
Public Class basNotaDP

    Private objCabecalho As basCabecalhoNotaDP
    Private objDados As List(Of basDadosNotaDP)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoNotaDP
            objDados = New List(Of basDadosNotaDP)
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

            ' Wrapping the selected element in a new XDocument gives the header class a document
            ' whose root is Cabecalho. LINQ to XML copies an element that already has a parent, so
            ' the input stays intact.
            objCabecalho = New basCabecalhoNotaDP(New XDocument(p_xmlEntrada.<NotaDP>.<Cabecalho>))
            objDados = New List(Of basDadosNotaDP)

            objCabecalho = New basCabecalhoNotaDP(New XDocument(p_xmlEntrada.<NotaDP>.<Cabecalho>))

            ' Rows are read in document order, so a list index matches the Dado position. With no
            ' Dado elements, the list stays empty.
            For i = 0 To p_xmlEntrada.<NotaDP>.<Dados>.<Dado>.Count - 1
                objDados.Add(New basDadosNotaDP(New XDocument(p_xmlEntrada.<NotaDP>.<Dados>.<Dado>(i))))
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim p_xml As XDocument

            p_xml = New XDocument(<NotaDP><%= "" %></NotaDP>)

            p_xml.<NotaDP>.First.Add(objCabecalho.fnToXml.Elements)

            ' Dados is written even for an empty list, so reading the output back gives zero rows
            ' rather than failing.
            p_xml.<NotaDP>.First.Add(<Dados><%= "" %></Dados>)

            For i = 0 To objDados.Count - 1
                p_xml.<NotaDP>.<Dados>.First.Add(objDados.Item(i).fnToXml.Elements)
            Next

            Return p_xml
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basNotaDP
        Try
            Return New basNotaDP(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Funções Internas"

#End Region

#Region "Propriedades"

    Public Property Cabecalho() As basCabecalhoNotaDP
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoNotaDP)
            objCabecalho = value
        End Set
    End Property

    Public Property Dados() As List(Of basDadosNotaDP)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosNotaDP))
            objDados = value
        End Set
    End Property

#End Region

End Class
