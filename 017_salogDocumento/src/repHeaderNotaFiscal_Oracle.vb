' Both constructors, the parameterless one and the one taking connection details, throw
' NotImplementedException, so creating this Oracle header repository always fails at once.
Imports BancoDados
Friend Class repHeaderNotaFiscal_Oracle
    Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Sub New(ByVal p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
End Class
