''' <summary>
''' A line of business (table TBATV), offered in the supplier register's activity list.
''' </summary>
Public Class basAtividade

    Public Property Codigo As Integer
    Public Property Descricao As String

End Class
