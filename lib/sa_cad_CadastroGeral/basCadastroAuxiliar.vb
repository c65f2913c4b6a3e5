''' <summary>
''' The e-mails and URL of a register entry (table TBCAD).
''' </summary>
Public Class basCadastroAuxiliar

    Public Property Email1 As String = ""
    Public Property Email2 As String = ""
    Public Property Email3 As String = ""
    Public Property Url As String = ""

End Class
