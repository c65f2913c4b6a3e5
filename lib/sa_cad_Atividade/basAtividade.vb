''' <summary>
''' A line of business (table TBATV), offered in the registers' activity lists.
''' </summary>
Public Class basAtividade

    Public Property Codigo As String
    Public Property Descricao As String

    Friend Sub New(ByVal p_drwRegistro As DataRow)
        Codigo = p_drwRegistro("CODIGO").ToString.Trim
        Descricao = p_drwRegistro("DESCRICAO").ToString
    End Sub

End Class
