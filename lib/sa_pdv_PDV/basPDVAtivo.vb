''' <summary>
''' A terminal as the view SAVWPDV_PDVS_ATIVOS shows it: in use (ATIVO) or free (INATIVO), and who used it last.
''' </summary>
Public Class basPDVAtivo

    Public Property Empresa As Integer
    Public Property Numeropdv As Integer
    Public Property Status As String = ""
    Public Property Maquina As String = ""
    Public Property Usuario As String = ""
    Public Property Turno As Integer

End Class
