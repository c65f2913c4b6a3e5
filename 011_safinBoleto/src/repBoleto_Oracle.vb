''' <summary>
''' Marks Oracle as an unsupported database. Both public constructors throw NotImplementedException
''' naming Oracle, and the protected parameterless constructor builds no connection.
''' </summary>
Friend Class repBoleto_Oracle

    Protected Sub New()
    End Sub

    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
