''' <summary>
''' Chooses the IFichaFinanceira repository by the database type. What the caller leaves out (server,
''' database, user, password, type) comes from the configured connection.
''' </summary>
Friend Class facFichaFinanceira

    ''' <summary>
    ''' The private constructor leaves the shared fnConstruir overloads as the only way to use this
    ''' class.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As IFichaFinanceira
        ' Each overload that leaves out connection values builds a Dados just to read them, so its
        ' result follows whatever connection Dados reports.
        Dim objDados As New BancoDados.Dados
        ' With no connection id given, 0 is passed. For example, fnConstruir() becomes
        ' fnConstruir(Servidor, Banco, Usuario, Senha, 0, TipoBanco).
        Return fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, 0, objDados.TipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_intIdConexao As Integer) As IFichaFinanceira
        Dim objDados As New BancoDados.Dados
        Return fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
    End Function

    ''' <summary>
    ''' The caller fixes only the database type. Server, database and credentials still come from
    ''' the configured Dados.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IFichaFinanceira
        Dim objDados As New BancoDados.Dados
        Return fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, 0, p_enmTipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String) As IFichaFinanceira
        Dim objDados As New BancoDados.Dados
        ' Only the credentials and type are read from Dados. The given server and database replace
        ' the configured ones.
        Return fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, 0, objDados.TipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As IFichaFinanceira
        Dim objDados As New BancoDados.Dados
        Return fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String) As IFichaFinanceira
        ' Here Dados is built only for its TipoBanco, because the caller supplied all four
        ' connection strings.
        Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, 0, New BancoDados.Dados().TipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IFichaFinanceira
        Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, New BancoDados.Dados().TipoBanco)
    End Function

    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IFichaFinanceira
        ' The type is explicit and the connection id defaults to 0.
        Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, 0, p_enmTipoBanco)
    End Function

    ''' <summary>
    ''' Every other overload ends here, so the choice of repository by type is made in this one
    ''' place.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IFichaFinanceira
        Try
            ' Only MySql and Oracle are tested. Any other value, including SqlServer, reaches the
            ' SQL Server repository below.
            If p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                Return New repFichaFinanceira_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                Return New repFichaFinanceira_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
            End If
            ' All three repositories take the same five arguments in the same order, so adding a
            ' type means adding one branch above this line.
            Return New repFichaFinanceira_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
