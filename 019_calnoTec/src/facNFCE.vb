''' <summary>
''' Picks and builds the NFC-e header repository that matches the database engine reported by a new
''' BancoDados.Dados instance. Each fnConstruir overload reads TipoBanco, creates the SQL Server,
''' MySQL or Oracle repository, and returns it through the INFCE interface. Callers never see which
''' engine is in use. The overloads differ only in where the connection details come from: the
''' repository's own defaults, all details from the caller, or server and database from the caller
''' with user and password from the Dados instance. If TipoBanco matches none of the three engines,
''' the result stays Nothing, so callers must check for it.
''' </summary>
Friend Class facNFCE
    ''' <summary>
    ''' Shared holder for the Dados instance that is only read while a fnConstruir call runs. Each
    ''' overload sets it at the start and resets it to Nothing after choosing.
    ''' </summary>
    Private Shared objDados As BancoDados.Dados

    ''' <summary>
    ''' Private, so the class works only through its shared factory methods and cannot be
    ''' instantiated.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Uses the repositories' parameterless constructors, so they decide for themselves how to
    ''' connect.
    ''' </summary>
    Public Shared Function fnConstruir() As INFCE
        Try
            ' Starts as Nothing, so an engine type outside the three branches below returns
            ' Nothing instead of raising an error.
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            ' Exactly one branch can match, because TipoBanco is compared against distinct enum
            ' members.
            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                fnConstruir = New repNFCE_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCE_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCE_Oracle

            End If

            ' Clears the shared field once the repository exists. The returned object does not
            ' depend on it.
            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Both handlers rethrow the caught exception, so a database error and any other
            ' failure reach the caller with their original types.
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Passes all five connection values to the chosen repository. Only TipoBanco comes from Dados,
    ''' to pick the engine.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As INFCE
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                fnConstruir = New repNFCE_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCE_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCE_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Mixed overload: server, database and connection id come from the caller, while user and
    ''' password come from the same Dados instance that decides the engine.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As INFCE
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                ' objDados must still be set here. Usuario and Senha are read before the field is
                ' reset below.
                fnConstruir = New repNFCE_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCE_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCE_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class

''' <summary>
''' Same selection logic as facNFCE, but it builds the NFC-e item repositories and returns them as
''' INFCEITEM. It also returns Nothing when no engine matches.
''' </summary>
Friend Class facNFCEITEM
    Private Shared objDados As BancoDados.Dados

    Private Sub New()
    End Sub

    Public Shared Function fnConstruir() As INFCEITEM
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                fnConstruir = New repNFCEITEM_SqlServer

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCEITEM_MySql

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCEITEM_Oracle

            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Caller supplies every connection value. Dados is consulted only for the engine type.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer) As INFCEITEM
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                fnConstruir = New repNFCEITEM_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCEITEM_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCEITEM_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)

            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Credentials come from Dados, while server, database and connection id come from the caller,
    ''' as in facNFCE.
    ''' </summary>
    Public Shared Function fnConstruir(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer) As INFCEITEM
        Try
            fnConstruir = Nothing
            objDados = New BancoDados.Dados

            If objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.SqlServer Then
                fnConstruir = New repNFCEITEM_SqlServer(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.MySql Then
                fnConstruir = New repNFCEITEM_MySql(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            ElseIf objDados.TipoBanco = BancoDados.Dados.enmTipoBanco.Oracle Then
                fnConstruir = New repNFCEITEM_Oracle(p_strServidor, p_strBanco, objDados.Usuario, objDados.Senha, p_intIdConexao)

            End If

            objDados = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw ex

        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
