''' <summary>
''' Both classes refuse to be built: each constructor, with or without the server, database, user,
''' password and connection id arguments, throws NotImplementedException naming MySql or Oracle, so
''' no instance of either class can exist.
''' </summary>
Friend Class repAgenda_MySql
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class


Friend Class repAgenda_Oracle
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
