''' <summary>
''' One stock locality (table SATBEST_LOCALIDADE; its stock, SATBEST_ESTOQUE, belongs to a company).
''' </summary>
Public Class basLocalidade
    Public Property Id As Integer
    Public Property Idestoque As Integer
    Public Property Codigo As String = ""
    Public Property Descricao As String = ""

    Public Sub New()
    End Sub

    Friend Sub New(p_drwRegistro As DataRow)
        Try
            Id = CInt(p_drwRegistro("ID"))
            Idestoque = CInt(p_drwRegistro("IDESTOQUE"))
            Codigo = CStr(p_drwRegistro("CODIGO"))
            Descricao = CStr(p_drwRegistro("DESCRICAO"))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
