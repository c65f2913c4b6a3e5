''' <summary>
''' Holds two Oracle placeholders. Both public constructors of each class throw
''' NotImplementedException with an Oracle message. repNivel_Oracle neither implements INivel nor
''' inherits the SQL Server repository, so it has no query or write methods.
''' </summary>
Friend Class repGrupo_Oracle

#Region "Construtores"

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

#End Region

End Class

Friend Class repNivel_Oracle

#Region "Construtores"

    ''' <summary>
    ''' The only constructor here that does not throw; it is protected, so only a derived class can
    ''' call it.
    ''' </summary>
    Protected Sub New()

    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

#End Region

End Class
