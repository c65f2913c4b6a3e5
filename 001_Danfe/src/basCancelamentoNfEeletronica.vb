''' <summary>
''' Holds a cancellation document as one header plus a list of data items and converts it to and
''' from XML rooted at CancelamentoNfEeletronica. Each part is parsed and serialized by its own
''' class. Clone serializes with fnToXml and parses the result back, so the copy gets new header,
''' list and item objects.
''' </summary>
Public Class basCancelamentoNfEeletronica

    Private objCabecalho As basCabecalhoCancelamentoNfEeletronica
    Private objDados As List(Of basDadosCancelamentoNfEeletronica)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoCancelamentoNfEeletronica
            objDados = New List(Of basDadosCancelamentoNfEeletronica)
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
            ' An absent root or Cabecalho gives an empty sequence and an empty XDocument rather
            ' than an error; two Cabecalho elements would throw, since an XDocument allows only
            ' one root.
            objCabecalho = New basCabecalhoCancelamentoNfEeletronica(New XDocument(p_xmlEntrada.Elements("CancelamentoNfEeletronica").Elements("Cabecalho")))
            objDados = New List(Of basDadosCancelamentoNfEeletronica)
            objCabecalho = New basCabecalhoCancelamentoNfEeletronica(New XDocument(p_xmlEntrada.Elements("CancelamentoNfEeletronica").Elements("Cabecalho")))

            ' Each Dado is wrapped in its own XDocument so the item class parses it as a
            ' standalone document; with no Dado elements the count is 0 and the list stays empty.
            For i = 0 To p_xmlEntrada.Elements("CancelamentoNfEeletronica").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosCancelamentoNfEeletronica(New XDocument(p_xmlEntrada.Elements("CancelamentoNfEeletronica").Elements("Dados").Elements("Dado")(i))))
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Function fnToXml() As XDocument

        Try
            Dim _xmlSaida As New XDocument(<CancelamentoNfEeletronica></CancelamentoNfEeletronica>)

            _xmlSaida.Elements("CancelamentoNfEeletronica").First.Add(objCabecalho.fnToXml.Elements)
            ' The Dados container is written even when the list is empty, and always after the
            ' header, so the output order is Cabecalho then Dados.
            _xmlSaida.Elements("CancelamentoNfEeletronica").First.Add(<Dados></Dados>)

            For i = 0 To Me.objDados.Count - 1
                _xmlSaida.Elements("CancelamentoNfEeletronica").Elements("Dados").First.Add(objDados.Item(i).fnToXml.Elements)
            Next

            Return _xmlSaida

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Function Clone() As basCancelamentoNfEeletronica

        Try
            Return New basCancelamentoNfEeletronica(fnToXml)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Property Cabecalho() As basCabecalhoCancelamentoNfEeletronica
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoCancelamentoNfEeletronica)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the internal list itself, so callers that add or remove items change this
    ''' object directly.
    ''' </summary>
    Public Property Dados() As List(Of basDadosCancelamentoNfEeletronica)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosCancelamentoNfEeletronica))
            objDados = value
        End Set
    End Property


End Class
