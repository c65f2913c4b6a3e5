''' <summary>
''' Factory with a private constructor that returns an IAdministradoraCartao by building a
''' repAdministradoraCartao, converting the company code with CInt, which throws on non-numeric text
''' and is rethrown.
''' </summary>
Friend Class facAdministradoraCartao

#Region " Construtores "

    Private Sub New()

    End Sub

#End Region

#Region " Métodos Estáticos "

    Public Shared Function fnConstruir(ByVal p_empresa As String, p_Usuario As String) As IAdministradoraCartao
        Try
            fnConstruir = Nothing
            fnConstruir = New repAdministradoraCartao(CInt(p_empresa), p_Usuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
