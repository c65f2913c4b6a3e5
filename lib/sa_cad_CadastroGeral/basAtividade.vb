''' <summary>
''' A line of business (table TBATV).
''' </summary>
Public Class basAtividade

    Public Property Empresa As Integer
    Public Property Codigo As Integer
    Public Property Descricao As String = ""

End Class
