''' <summary>
''' Both constructors throw NotImplementedException, the default one and the one with connection
''' settings, so this class cannot be instantiated.
''' </summary>
Friend Class repbanco_Oracle
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
