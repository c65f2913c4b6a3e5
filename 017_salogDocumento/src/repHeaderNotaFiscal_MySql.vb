' Both constructors, the parameterless one and the one taking connection details, throw
' NotImplementedException, so creating this MySql header repository always fails.
Imports BancoDados
Friend Class repHeaderNotaFiscal_MySql
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
    Sub New(ByVal p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
End Class
