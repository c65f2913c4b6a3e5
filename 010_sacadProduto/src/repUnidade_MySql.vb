''' <summary>
''' Both constructors, the empty one and the one taking server, database, user, password and
''' connection id, throw NotImplementedException naming MySql, so no instance is ever created.
''' </summary>
Friend Class repUnidade_MySql

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

End Class
