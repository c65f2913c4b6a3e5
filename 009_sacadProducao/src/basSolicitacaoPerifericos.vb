''' <summary>
''' Groups one header object with a list of data rows for a peripheral request, and moves them to
''' and from XML under a SolicitacaoPerifericos root. fnToXml places the header's root element, and
''' then each row's root element inside a Dados element. sbMontaPorXml reads them back by the names
''' Cabecalho and Dado, so a Clone round trip keeps them only if those classes' roots use those
''' names.
''' </summary>
Friend Class basSolicitacaoPerifericos
    Private objCabecalho As basCabecalhoSolicitacaoPerifericos
    Private objDados As List(Of basDadosSolicitacaoPerifericos)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoSolicitacaoPerifericos
            objDados = New List(Of basDadosSolicitacaoPerifericos)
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

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoSolicitacaoPerifericos(New XDocument(p_xmlEntrada.Elements("SolicitacaoPerifericos").Elements("Cabecalho")))

            objDados = New List(Of basDadosSolicitacaoPerifericos)
            objCabecalho = New basCabecalhoSolicitacaoPerifericos(New XDocument(p_xmlEntrada.Elements("SolicitacaoPerifericos").Elements("Cabecalho")))

            ' Each Dado element is wrapped in a new XDocument so the row class can parse it as its
            ' own document. With no Dado elements, the list stays empty.
            For i As Integer = 0 To p_xmlEntrada.Elements("SolicitacaoPerifericos").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosSolicitacaoPerifericos(New XDocument(p_xmlEntrada.Elements("SolicitacaoPerifericos").Elements("Dados").Elements("Dado")(i))))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim xmlSaida As New XDocument(<SolicitacaoPerifericos></SolicitacaoPerifericos>)

            ' Elements() yields the header document's root element, which is nested here as a
            ' child.
            xmlSaida.Elements("SolicitacaoPerifericos").First.Add(objCabecalho.fnToXml.Elements())
            xmlSaida.Elements("SolicitacaoPerifericos").First.Add(<Dados></Dados>)

            For i As Integer = 0 To objDados.Count - 1
                xmlSaida.Elements("SolicitacaoPerifericos").Elements("Dados").First.Add(objDados.Item(i).fnToXml.Elements())
            Next

            fnToXml = xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basSolicitacaoPerifericos
        Try
            Clone = New basSolicitacaoPerifericos(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Property Cabecalho As basCabecalhoSolicitacaoPerifericos
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoSolicitacaoPerifericos)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the live list, so callers can add rows to it directly. The setter
    ''' replaces the list without copying it.
    ''' </summary>
    Public Property Dados As List(Of basDadosSolicitacaoPerifericos)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosSolicitacaoPerifericos))
            objDados = value
        End Set
    End Property
End Class
