''' <summary>
''' Both constructors throw NotImplementedException naming MySql, so any attempt to create this menu
''' repository for a MySql database fails at once.
''' </summary>
Class repMenusNFCE_MySql

#Region "Construtores"

    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

#End Region

End Class
