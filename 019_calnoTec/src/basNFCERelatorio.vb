''' <summary>
''' Combines one header and an ordered list of data lines into an NFCE report, and converts the
''' whole to and from an NFCERelatorio XML document. That document holds a Cabecalho element and a
''' Dados element with one Dado per line. Reading wraps the Cabecalho element and each Dado element
''' in a document of its own and hands them to the header and data constructors, keeping Dado order;
''' a missing Cabecalho yields a header whose fields are all Nothing. Writing appends the root
''' element of each part's fnToXml output, and Clone goes through this XML, so the header's Data
''' value is not carried into the copy.
''' </summary>
Friend Class basNFCERelatorio

    Private objCabecalho As basCabecalhoNFCERelatorio
    Private objDados As List(Of basDadosNFCERelatorio)

    Public Sub New()
        Try
            objCabecalho = New basCabecalhoNFCERelatorio
            objDados = New List(Of basDadosNFCERelatorio)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(p_xmlEntrada As XDocument)
        Try
            Call sbMontaPorXml(p_xmlEntrada)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        Try
            '/NFCERelatorio/Cabecalho
            objCabecalho = New basCabecalhoNFCERelatorio(New XDocument(p_xmlEntrada.<NFCERelatorio>.<Cabecalho>))
            objDados = New List(Of basDadosNFCERelatorio)
            objCabecalho = New basCabecalhoNFCERelatorio(New XDocument(p_xmlEntrada.<NFCERelatorio>.<Cabecalho>))

            For lngCont As Integer = 0 To p_xmlEntrada.<NFCERelatorio>.<Dados>.<Dado>.Count - 1
                objDados.Add(New basDadosNFCERelatorio(New XDocument(p_xmlEntrada.<NFCERelatorio>.<Dados>.<Dado>(lngCont))))
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Try
            Dim p_xmlSaida As XDocument = _
                <?xml version='1.0' encoding='utf-8'?>
                <NFCERelatorio>
                </NFCERelatorio>

            p_xmlSaida.<NFCERelatorio>.First.Add(objCabecalho.fnToXml.Elements)

            p_xmlSaida.<NFCERelatorio>.First.Add(<Dados></Dados>)

            For lngCont = 0 To objDados.Count - 1
                p_xmlSaida.<NFCERelatorio>.<Dados>.First.Add(objDados(lngCont).fnToXml.Elements)
            Next

            fnToXml = p_xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Função que faz uma cópia deste objeto
    ''' </summary>
    ''' <returns>Cópia deste objeto</returns>
    Public Function Clone() As basNFCERelatorio
        Try
            Clone = New basNFCERelatorio(fnToXml)
        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Cabecalho da nota fiscal de Consumidor eletronica
    ''' </summary>
    Public Property Cabecalho As basCabecalhoNFCERelatorio
        Get
            Return objCabecalho
        End Get
        Set(value As basCabecalhoNFCERelatorio)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' Dados do Relatorio NFCE
    ''' </summary>
    Public Property Dados As List(Of basDadosNFCERelatorio)
        Get
            Return objDados
        End Get
        Set(value As List(Of basDadosNFCERelatorio))
            objDados = value
        End Set
    End Property

End Class
