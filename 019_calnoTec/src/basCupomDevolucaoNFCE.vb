''' <summary>
''' Represents a return receipt as one header plus a list of data entries, and converts both ways
''' with XML. The XML has a CupomDevolucaoNFCE root holding a Cabecalho part and a Dados element of
''' Dado entries. Reading and writing mirror each other, so Clone copies by writing to XML and
''' parsing it back, which yields new header and entry objects rather than shared ones.
''' </summary>
Friend Class basCupomDevolucaoNFCE
    Sub New()
        Try
            objCabecalho = New basCabecalhoCupomDevolucaoNFCE()
            objDados = New List(Of basDadosCupomDevolucaoNFCE)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            sbMontaPorXml(p_xmlEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(ByVal p_xmlEntrada As XDocument)
        Try
            objCabecalho = New basCabecalhoCupomDevolucaoNFCE(New XDocument(p_xmlEntrada.Elements("CupomDevolucaoNFCE").Elements("Cabecalho")))
            objDados = New List(Of basDadosCupomDevolucaoNFCE)
            objCabecalho = New basCabecalhoCupomDevolucaoNFCE(New XDocument(p_xmlEntrada.Elements("CupomDevolucaoNFCE").Elements("Cabecalho")))
            ' Entries are read by index, so the Dado query runs again on each pass; when Dados or
            ' its Dado elements are absent the count is 0 and the list stays empty.
            For intI As Integer = 0 To p_xmlEntrada.Elements("CupomDevolucaoNFCE").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosCupomDevolucaoNFCE(New XDocument(p_xmlEntrada.Elements("CupomDevolucaoNFCE").Elements("Dados").Elements("Dado")(intI))))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Public Function fnToXml() As XDocument
        Try
            Dim p_xmlSaida As XDocument = New XDocument(New XElement("CupomDevolucaoNFCE", ""))
            ' The header's own XML is nested directly under the root, and reading it back relies
            ' on that part appearing as a Cabecalho element.
            p_xmlSaida.Elements("CupomDevolucaoNFCE").First.Add(objCabecalho.fnToXml.Elements)
            With p_xmlSaida.Elements("CupomDevolucaoNFCE").First
                .Add(New XElement("Dados", ""))
                For intI As Integer = 0 To objDados.Count - 1
                    ' Each entry's XML is appended under Dados in list order, so entry positions
                    ' survive a round trip through Clone.
                    p_xmlSaida.Elements("CupomDevolucaoNFCE").Elements("Dados").First.Add(objDados(intI).fnToXml.Elements)
                Next
            End With
            Return p_xmlSaida
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Clone() As basCupomDevolucaoNFCE
        Try
            Return New basCupomDevolucaoNFCE(Me.fnToXml)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Definição das Entidades que compões o documento.
    Private objCabecalho As basCabecalhoCupomDevolucaoNFCE
    Private objDados As List(Of basDadosCupomDevolucaoNFCE)

    Public Property Cabecalho() As basCabecalhoCupomDevolucaoNFCE
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoCupomDevolucaoNFCE)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the list reference itself, and a Nothing list makes fnToXml throw when it
    ''' reads Count.
    ''' </summary>
    Public Property Dados() As List(Of basDadosCupomDevolucaoNFCE)
        Get
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosCupomDevolucaoNFCE))
            objDados = value
        End Set
    End Property

End Class
