''' <summary>
''' Placeholder for an Oracle best-sellers-by-sale repository. Both public constructors throw
''' NotImplementedException, so only the protected parameterless one can create an instance, and the
''' class inherits and implements nothing.
''' </summary>
Friend Class repRelatorioMelhoresPorVenda_Oracle

#Region "Construtores"

    Protected Sub New()

    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    Public Sub New(ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_strUsuario As String,
                   ByVal p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

#End Region

End Class
