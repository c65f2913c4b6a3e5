''' <summary>
''' Both constructors, with or without server, database, user, password and connection id, throw
''' NotImplementedException, so constructing this class always fails with a message naming Oracle.
''' </summary>
Friend Class repNFCEITEM_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub


    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
