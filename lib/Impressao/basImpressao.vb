''' <summary>
''' Uma impressão: a configuração, a estrutura repetida em todas as páginas e os dados de cada página.
''' </summary>
<Serializable>
Public Class basImpressao

    Public Property Configuracao As New basConfiguracao
    Public Property Estrutura As New basEstrutura
    Public Property Dados As New List(Of basDadoPagina)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Refaz a impressão gravada por fnToXml.
    ''' </summary>
    Public Sub New(p_xmlImpressao As XDocument)
        Try
            Dim objImpressao As basImpressao = modSerializacao.fnDeXml(Of basImpressao)(p_xmlImpressao)
            Configuracao = objImpressao.Configuracao
            Estrutura = objImpressao.Estrutura
            Dados = objImpressao.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        Return modSerializacao.fnParaXml(Me)
    End Function

    Public Function Clone() As basImpressao
        Return modSerializacao.fnClona(Me)
    End Function

End Class
