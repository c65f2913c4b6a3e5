''' <summary>
''' Occupies the Oracle slot among the repository's database variants but yields no usable instance.
''' Both public constructors throw NotImplementedException, and the protected one does nothing and
''' inherits no query code.
''' </summary>
Friend Class repProdutoAgrupado_Oracle
    Protected Sub New()

    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String,
                   p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   p_strBanco As String,
                   p_strUsuario As String,
                   p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")

    End Sub

End Class
