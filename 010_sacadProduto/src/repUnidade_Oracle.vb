''' <summary>
''' Both constructors, the empty one and the one taking server, database, user, password and
''' connection id, throw NotImplementedException naming Oracle, so construction never succeeds.
''' </summary>
Friend Class repUnidade_Oracle

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

End Class
