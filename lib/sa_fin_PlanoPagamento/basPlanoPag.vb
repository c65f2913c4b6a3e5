''' <summary>
''' A payment plan (table TBPLA).
''' </summary>
Public Class basPlanoPag

    Public Property Empresa As Integer
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""

    Public Sub New()
    End Sub

    Friend Sub New(ByVal p_drwRegistro As DataRow)
        Empresa = CInt(p_drwRegistro("EMPRESA"))
        Codigo = p_drwRegistro("CODIGO").ToString.Trim
        Descricao = p_drwRegistro("DESCRICAO").ToString
    End Sub

End Class
