''' <summary>
''' Classe do relatorio
''' </summary>
Friend Class basRelatorioCaixaDetalhadoNFCE

    ''' <summary>
    ''' Cabecalho do relatorio
    ''' </summary>
    Dim objCabecalho As basCabecalhoRelatorioCaixaDetalhadoNFCE

    ''' <summary>
    ''' Dados do relatorio
    ''' </summary>
    Dim objDados As List(Of basDadosRelatorioCaixaDetalhadoNFCE)

    ''' <summary>
    ''' Construtor do objeto Relatorio
    ''' </summary>
    Public Sub New()

        ' Starts with a fresh header and an empty list, so items can be added to Dados at once.
        Try
            '
            objCabecalho = New basCabecalhoRelatorioCaixaDetalhadoNFCE
            objDados = New List(Of basDadosRelatorioCaixaDetalhadoNFCE)
            '
        Catch ex As Exception
            Throw ex
        End Try
        '
    End Sub
    '
    Public Sub New(p_xmlentrada As XDocument)

        Try
            '
            sbMontaPorXml(p_xmlentrada)
            '
        Catch ex As Exception
            Throw ex
        End Try
        '
    End Sub
    '
    Private Sub sbMontaPorXml(p_xmlEntrada As XDocument)
        ' Reads the layout fnToXml writes. The Cabecalho element under the root becomes the
        ' header, and each Dado under Dados becomes one item, in document order. For Clone to
        ' round-trip, the header's and the items' own fnToXml must use Cabecalho and Dado as their
        ' root names.
        Try

            '
            objCabecalho = New basCabecalhoRelatorioCaixaDetalhadoNFCE(New XDocument(
                p_xmlEntrada.Elements("RelatorioCaixaDetalhadoNFCE").Elements("Cabecalho")))
            '
            objDados = New List(Of basDadosRelatorioCaixaDetalhadoNFCE)
            '
            objCabecalho = New basCabecalhoRelatorioCaixaDetalhadoNFCE(New XDocument(
                p_xmlEntrada.Elements("RelatorioCaixaDetalhadoNFCE").Elements("Cabecalho")))
            '
            '
            For g = 0 To p_xmlEntrada.Elements("RelatorioCaixaDetalhadoNFCE").Elements("Dados").Elements("Dado").Count - 1
                objDados.Add(New basDadosRelatorioCaixaDetalhadoNFCE(New XDocument(
                    p_xmlEntrada.Elements("RelatorioCaixaDetalhadoNFCE").Elements("Dados").Elements("Dado")(g))))
            Next
            '
        Catch ex As Exception
            Throw ex

        End Try
    End Sub
    '
    Public Function fnToXml() As XDocument

        Try
            '
            Dim xmlRetorno = New XDocument(
                 New XElement("RelatorioCaixaDetalhadoNFCE", ""))
            '
            xmlRetorno.Elements("RelatorioCaixaDetalhadoNFCE").First.Add(
                objCabecalho.fnToXml.Elements
            )
            '
            xmlRetorno.Elements("RelatorioCaixaDetalhadoNFCE").First.Add(
                New XElement("Dados", "")
            )
            '
            For g = 0 To objDados.Count - 1
                xmlRetorno.Elements("RelatorioCaixaDetalhadoNFCE").Elements("Dados").First.Add(
                    objDados(g).fnToXml.Elements
                )
            Next
            '
            Return xmlRetorno
            '
        Catch ex As Exception
            Throw ex
            '
        End Try
    End Function
    '
    Public Function Clone() As basRelatorioCaixaDetalhadoNFCE
        Try
            '
            Return New basRelatorioCaixaDetalhadoNFCE(fnToXml)
            '
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Cabecalho do relatorio
    ''' </summary>
    Public Property Cabecalho As basCabecalhoRelatorioCaixaDetalhadoNFCE
        Get
            Return objCabecalho
        End Get
        Set(ByVal value As basCabecalhoRelatorioCaixaDetalhadoNFCE)
            objCabecalho = value
        End Set
    End Property

    ''' <summary>
    ''' Dados do relatorio
    ''' </summary>
    Public Property Dados As List(Of basDadosRelatorioCaixaDetalhadoNFCE)
        Get
            ' Returns the live list, so callers that add or remove items change this report
            ' directly.
            Return objDados
        End Get
        Set(ByVal value As List(Of basDadosRelatorioCaixaDetalhadoNFCE))
            objDados = value
        End Set
    End Property

End Class
