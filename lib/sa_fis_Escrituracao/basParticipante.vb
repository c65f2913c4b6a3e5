''' <summary>
''' The company, the person responsible for the bookkeeping or the other party of a note (client, supplier
''' or carrier). CNPJ holds digits only.
''' </summary>
Public Class basParticipante
    Public Property CNPJ As String = ""
    Public Property InscEstadual As String = ""
    Public Property RazaoSocial As String = ""
    Public Property Telefone As String = ""
    Public Property Fax As String = ""
    Public Property Endereco As New basEndereco
End Class
