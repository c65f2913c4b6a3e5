''' <summary>
''' Stands in for an Oracle remittance reader by refusing construction with a "not implemented"
''' error.
''' </summary>
Friend Class repRemessa_Oracle

#Region "Construtor"

    Protected Sub New()
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuario As String, ByVal p_strSenha As String,
                   ByVal p_intIdConexao As Integer)
        ' Both public constructors throw, so no instance can be created through them.
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String,
                   ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
    End Sub

#End Region

End Class
