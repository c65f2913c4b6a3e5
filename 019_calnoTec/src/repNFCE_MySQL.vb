''' <summary>
''' Both constructors throw NotImplementedException with the same message, so every attempt to
''' create this class fails at once; the parameterised overload never uses its arguments.
''' </summary>
Class repNFCE_MySql


    Public Sub New()
        Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, _
                               ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New System.NotImplementedException("Tipo de banco não implementado: MySql")


    End Sub

#Region "Métodos Privados"


#End Region

#Region "Métodos Públicos/Compartilhados"

#End Region


End Class
