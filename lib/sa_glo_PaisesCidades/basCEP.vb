''' <summary>
''' The address of a postal code, read from the DADOS document that CEP.fnConsultaCEP returns.
''' </summary>
Public Class basCEP

    Public Property Cep As String
    Public Property Logradouro As String
    Public Property Bairro As String
    Public Property Cidade As String
    Public Property Uf As String
    Public Property CodCidade As Integer

    Public Sub New(ByVal p_xmlEntrada As XDocument)
        Try
            Cep = p_xmlEntrada.<DADOS>.<Cep>.Value
            Logradouro = p_xmlEntrada.<DADOS>.<Logradouro>.Value
            Bairro = p_xmlEntrada.<DADOS>.<Bairro>.Value
            Cidade = p_xmlEntrada.<DADOS>.<Cidade>.Value
            Uf = p_xmlEntrada.<DADOS>.<Uf>.Value
            CodCidade = CInt(p_xmlEntrada.<DADOS>.<CodCidade>.Value)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
