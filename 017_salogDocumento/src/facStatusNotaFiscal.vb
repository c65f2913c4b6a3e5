''' <summary>
''' Picks the IStatusNotaFiscal repository: the SQL Server one (the only one there is).
''' </summary>
Friend Class facStatusNotaFiscal

    Private Sub New()
    End Sub

    ''' <summary>The repository on the configured connection.</summary>
    Public Shared Function fnConstruir() As IStatusNotaFiscal
        Return New repStatusNotaFiscal_SqlServer()
    End Function

    ''' <summary>The repository on the given server and database.</summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String,
                                       ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IStatusNotaFiscal
        Return New repStatusNotaFiscal_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
    End Function

End Class
