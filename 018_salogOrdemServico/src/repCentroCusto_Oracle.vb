' Declares the Oracle variant of the cost-centre repository. Both public constructors raise
' NotImplementedException, so asking for an Oracle repository fails when it is created, not later
' when a query runs.
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Friend Class repCentroCusto_Oracle
#Region " --- Propriedades --- "

#End Region

#Region " --- Construtores --- "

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
