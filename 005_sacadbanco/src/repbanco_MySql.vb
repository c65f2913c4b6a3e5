''' <summary>
''' Both constructors throw NotImplementedException, the default one and the one taking server,
''' database, login and connection id, so no instance can be built.
''' </summary>
Friend Class repbanco_MySql
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

    Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
