''' <summary>
''' Repository of the main window's business layer: whether the configured database answers, and the
''' database version kept in TBADA, row SISTEMA = 'BANCO_C' (where the updater, 015, reads it).
''' </summary>
Friend Class repElroroGold

    ''' <summary>
    ''' True when a connection to the configured database opens and answers a query.
    ''' </summary>
    Public Shared Function fnVerificaBancoDeDados() As Boolean
        Dim objDados As BancoDados.Dados = Nothing
        Try
            objDados = New BancoDados.Dados
            objDados.fnExecutaComando("Select 1 As CONEXAO", False)
            Return True
        Catch ex As Exception
            Return False
        Finally
            If objDados IsNot Nothing Then objDados.sbFechaBanco()
        End Try
    End Function

    ''' <summary>
    ''' Stores the database version (eight digits, "06044001"), so that the updater starts from it.
    ''' </summary>
    Public Shared Function fnAlteraVersao(p_strVersao As String) As Boolean
        Dim objDados As New BancoDados.Dados
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@VERSAO", p_strVersao.Trim)
            objDados.sbExecutaComando("Update TBADA Set VERSAO = @VERSAO Where SISTEMA = 'BANCO_C'", dicParametros)
            objDados.sbFazCommit()
            Return True
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        Finally
            objDados.sbFechaBanco()
        End Try
    End Function

End Class
