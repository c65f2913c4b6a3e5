''' <summary>
''' Builds the IRemessa repository for a database type, choosing among the SqlServer, MySql and
''' Oracle classes and including the connection id only when it is non-zero. It uses the same
''' overload chain as the IBoleto factory, where each shorter overload fills its missing values from
''' a BancoDados.Dados instance and calls down to the six-argument version. Here that instance is a
''' local variable, so each call gets its own and no state is shared between calls.
''' </summary>
Friend Class facRemessa
    ''' <summary>
    ''' No instances are made; the class is used only through its Shared fnConstruir overloads.
    ''' </summary>
    Private Sub New()
    End Sub
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IRemessa
        Try
            Dim objRet As IRemessa = Nothing
            ' A non-zero id selects the repository constructors that take it, and 0 selects those
            ' that do not.
            If p_intIdConexao <> 0 Then
                If p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                    objRet = New repRemessa_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                    objRet = New repRemessa_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                    objRet = New repRemessa_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                End If
            Else
                ' A type other than the three checked leaves objRet as Nothing, which is returned
                ' without an error.
                If p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                    objRet = New repRemessa_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                    objRet = New repRemessa_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                    objRet = New repRemessa_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                End If
            End If
            Return objRet
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            ' Both handlers rethrow the caught object, so the exception type reaches the caller
            ' unchanged.
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Delegates with id 0, so the repositories are built without an id.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IRemessa
        Try
            Return fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, 0, p_enmTipoBanco)
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' The type is read from a local Dados, and the id becomes 0 through the five-argument
    ''' overload.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String) As IRemessa
        Try
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' The given connection values and id are kept; only the type comes from Dados.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As IRemessa
        Try
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' User, password and type come from Dados, while server, database and id come from the caller.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As IRemessa
        Try
            fnConstruir = Nothing
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Server and database come from the caller; user, password and type come from Dados, with id
    ''' 0.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String) As IRemessa
        Try
            fnConstruir = Nothing
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Everything except the id is read from Dados.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_intIdConexao As Integer) As IRemessa
        Try
            fnConstruir = Nothing
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, p_intIdConexao, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' The passed type overrides Dados.TipoBanco: passing MySql yields repRemessa_MySql with the
    ''' Dados connection values and no id.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco) As IRemessa
        Try
            fnConstruir = Nothing
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, 0, p_enmTipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
    ''' <summary>
    ''' Every value is read from Dados, and the id is 0 through the five-argument overload.
    ''' </summary>
    Public Shared Function fnConstruir() As IRemessa
        Try
            fnConstruir = Nothing
            Dim objDados As New BancoDados.Dados
            fnConstruir = fnConstruir(objDados.Servidor, objDados.Banco, objDados.Usuario, objDados.Senha, objDados.TipoBanco)
            objDados = Nothing
        Catch ExpObject As BancoDados.ExcecaoBancoDados
            Throw ExpObject
        Catch exp As Exception
            Throw exp
        End Try
    End Function
End Class
