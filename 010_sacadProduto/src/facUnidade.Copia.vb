''' <summary>
''' Returns a new repSAUnidade as an IUnidade. The overload, and so the repSAUnidade constructor, is
''' chosen by the connection details the caller passes.
''' </summary>
Friend Class facUnidade
    Public Shared Function fnConstruir() As IUnidade
        Return New repSAUnidade
    End Function

    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIDConexao As Integer) As IUnidade
        Return New repSAUnidade(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIDConexao)
    End Function
    ''' <summary>
    ''' Called by the negUnidade constructor that takes no database user or password.
    ''' </summary>
    Public Shared Function fnConstruir(p_strServidor As String, p_strBanco As String, p_intIDConexao As Integer) As IUnidade
        Return New repSAUnidade(p_strServidor, p_strBanco, p_intIDConexao)
    End Function

End Class
