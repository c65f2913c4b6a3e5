''' <summary>
''' Builds the IBoleto repository that matches a database type, picking the SqlServer, MySql or
''' Oracle class and passing the connection id only when it is non-zero. Every overload passes its
''' arguments down to the six-argument version. Any server, database, user, password or type that is
''' not supplied is read from a new BancoDados.Dados instance. That instance is kept in the shared
''' objDados field during the call and set back to Nothing afterwards.
''' </summary>
Friend Class facBoleto
    ''' <summary>
    ''' The constructor is private and all members are Shared, so the class is used only through
    ''' fnConstruir.
    ''' </summary>
    Private Sub New()
    End Sub
    ''' <summary>
    ''' Set to a new Dados before default values are read and cleared after the delegated call; if
    ''' that call throws, the clearing line is skipped and the field keeps the instance.
    ''' </summary>
    Private Shared objDados As BancoDados.Dados
    ''' <summary>
    ''' A connection id of 0 selects the repository constructors without an id. A type other than
    ''' SqlServer, MySql or Oracle returns Nothing rather than throwing.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IBoleto
        Try
            Dim objRet As IBoleto = Nothing
            ' The id is forwarded only when non-zero, so each database type has two constructor
            ' forms.
            If p_intIdConexao <> 0 Then
                If p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                    objRet = New repBoleto_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                    objRet = New repBoleto_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                    objRet = New repBoleto_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                End If
            Else
                If p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                    objRet = New repBoleto_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                    objRet = New repBoleto_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                    objRet = New repBoleto_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                End If
            End If
            Return objRet
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Passes id 0 to the main overload, which therefore uses the repository constructors that take
    ''' no id.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IBoleto
        Try
            Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, 0, p_enmTipoBanco)
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Only the database type comes from Dados; it goes through the five-argument overload, so the
    ''' id ends up 0.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String) As IBoleto
        Try
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' The caller supplies the full connection and id; only the database type is read from Dados.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IBoleto
        Try
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' User, password and type come from Dados, while the given server, database and id are kept.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As IBoleto
        Try
            ' The result starts as Nothing, and that value stays in place if Dados construction
            ' throws before the assignment.
            fnConstruir = Nothing
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Server and database come from the caller and the rest from Dados, with id 0 through the
    ''' five-argument overload.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String) As IBoleto
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Everything but the id comes from Dados; id 0 here gives the same result as the parameterless
    ''' overload.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_intIdConexao As Integer) As IBoleto
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' The given type replaces Dados.TipoBanco: for example, passing Oracle returns
    ''' repBoleto_Oracle built with the Dados connection values, whatever type Dados holds.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IBoleto
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, 0, p_enmTipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Every value comes from Dados, and the id is 0 through the five-argument overload.
    ''' </summary>
    Public Shared Function fnConstruir() As IBoleto
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
End Class
