''' <summary>
''' A row of the suppliers-by-activity report, read from and written to a Dado element.
''' </summary>
Friend Class basDadosRelatorioFornecedorPorAtividade

    Public Property Codigo As String
    Public Property RazaoSocial As String
    Public Property Endereco As String
    Public Property Cidade As String
    Public Property UF As String
    Public Property Telefone As String
    Public Property Atividade As String

    ''' <summary>
    ''' Leaves every property Nothing until it is set.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Each field comes from the element of that name under the root, which must be Dado; a missing
    ''' element gives Nothing through Value rather than an exception.
    ''' </summary>
    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Codigo = p_xmlEntrada.<Dado>.<Codigo>.Value
            RazaoSocial = p_xmlEntrada.<Dado>.<RazaoSocial>.Value
            Endereco = p_xmlEntrada.<Dado>.<Endereco>.Value
            Cidade = p_xmlEntrada.<Dado>.<Cidade>.Value
            UF = p_xmlEntrada.<Dado>.<UF>.Value
            Telefone = p_xmlEntrada.<Dado>.<Telefone>.Value
            Atividade = p_xmlEntrada.<Dado>.<Atividade>.Value
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnToXml() As XDocument
        ' Uses the same element names as the reader, so a round trip through New(XDocument)
        ' rebuilds the row, except that a Nothing property is written as an empty element and read
        ' back as an empty string.
        Return New XDocument(<Dado>
                                 <Codigo><%= Codigo %></Codigo>
                                 <RazaoSocial><%= RazaoSocial %></RazaoSocial>
                                 <Endereco><%= Endereco %></Endereco>
                                 <Cidade><%= Cidade %></Cidade>
                                 <UF><%= UF %></UF>
                                 <Telefone><%= Telefone %></Telefone>
                                 <Atividade><%= Atividade %></Atividade>
                             </Dado>)
    End Function

End Class
