' Builds the cost-centre repository for SQL Server, MySQL or Oracle. Every overload ends in the
' six-argument fnConstruir, which picks the concrete class from the database type and passes the
' connection id to its constructor only when that id is not zero. Shorter overloads fill the
' missing server, database, user, password or database type from a fresh Dados object held in the
' thread-static objDados. Every overload except the two explicit-type ones clears that field once
' the repository exists. When the type matches none of the three, Nothing is returned.
Imports BancoDados

Friend Class facCentroCusto
    ''' <summary>
    ''' ThreadStatic gives each thread its own objDados, so builds running on different threads do
    ''' not overwrite each other's settings between assignment and reset.
    ''' </summary>
    <System.ThreadStatic()> Private Shared objDados As Dados
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Central builder that all the other overloads reach, directly or through the five-argument
    ''' overload.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuario As String, _
                                ByVal p_strSenha As String, _
                                ByVal p_intIdConexao As Integer, _
                                ByVal p_enmTipoBanco As Dados.enmTipoBanco) As ICentroCusto

        Try

            Dim repCentroCusto As ICentroCusto = Nothing

            ' An id of 0 selects the constructors without a connection id; for example id 7 with
            ' MySql yields repCentroCusto_MySql built with 7, while id 0 with MySql uses its
            ' four-argument constructor.
            If p_intIdConexao <> 0 Then
                If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
                    repCentroCusto = New repCentroCusto_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
                    repCentroCusto = New repCentroCusto_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
                    repCentroCusto = New repCentroCusto_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intIdConexao)
                End If
            Else
                If p_enmTipoBanco = Dados.enmTipoBanco.SqlServer Then
                    repCentroCusto = New repCentroCusto_SqlServer(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = Dados.enmTipoBanco.MySql Then
                    repCentroCusto = New repCentroCusto_MySql(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                ElseIf p_enmTipoBanco = Dados.enmTipoBanco.Oracle Then
                    repCentroCusto = New repCentroCusto_Oracle(p_strServidor, p_strBanco, p_strUsuario, p_strSenha)
                End If
            End If

            ' Stays Nothing when the database type is none of SqlServer, MySql or Oracle, and
            ' callers receive that value.
            Return repCentroCusto

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Explicit credentials and type but no connection id: forwards with id 0, so no Dados object
    ''' is created on this path.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuario As String, _
                                ByVal p_strSenha As String, _
                                ByVal p_enmTipoBanco As Dados.enmTipoBanco) As ICentroCusto

        Try
            'chama a outra função passando o ID da conexão com 0 (pois no módulo)
            'de defeitos não precisamos enviar uma ID de Conexão e criar uma

            Return facCentroCusto.fnConstruir(p_strServidor, _
                                                 p_strBanco, _
                                                 p_strUsuario, _
                                                 p_strSenha, _
                                                 0, _
                                                  p_enmTipoBanco)


        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Caller gives server, database and credentials; only the database type is read from Dados,
    ''' and the id-less path is taken.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuario As String, _
                                ByVal p_strSenha As String) As ICentroCusto
        Try
            ' objDados is kept per thread for the calls of this class and is set back to Nothing once the
            ' repository is built.
            objDados = New Dados

            'chama a outra função passando o ID da conexão com 0 (pois no módulo)
            'de defeitos não precisamos enviar uma ID de Conexão e criar uma

            Dim result As ICentroCusto = facCentroCusto.fnConstruir(p_strServidor, _
                                                 p_strBanco, _
                                                 p_strUsuario, _
                                                 p_strSenha, _
                                                 objDados.TipoBanco)

            objDados = Nothing

            Return result

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Like the four-argument overload, but forwards the caller's connection id, so a nonzero id
    ''' reaches the id-taking repository constructors.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuario As String, _
                                ByVal p_strSenha As String, _
                                ByVal p_intIdConexao As Integer) As ICentroCusto
        Try
            objDados = New Dados

            Dim result As ICentroCusto = facCentroCusto.fnConstruir(p_strServidor, _
                                                 p_strBanco, _
                                                 p_strUsuario, _
                                                 p_strSenha, _
                                                 p_intIdConexao, _
                                                 objDados.TipoBanco)

            objDados = Nothing

            Return result
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Caller supplies server, database and connection id; user, password and database type come
    ''' from Dados.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                            ByVal p_strBanco As String, _
                            ByVal p_intIdConexao As Integer) As ICentroCusto
        Try

            Dim result As ICentroCusto = Nothing

            objDados = New Dados

            result = facCentroCusto.fnConstruir(p_strServidor, _
                                             p_strBanco, _
                                             objDados.Usuario, _
                                             objDados.Senha, _
                                             p_intIdConexao, _
                                             objDados.TipoBanco)

            objDados = Nothing

            Return result
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Caller supplies only server and database; credentials and type come from Dados, and the
    ''' id-less path is taken through the five-argument overload.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_strServidor As String, _
                               ByVal p_strBanco As String) As ICentroCusto
        Try
            Dim result As ICentroCusto = Nothing

            objDados = New Dados

            'chama a outra função passando o ID da conexão com 0 (pois no módulo)
            'de defeitos não precisamos enviar uma ID de Conexão e criar uma

            result = facCentroCusto.fnConstruir(p_strServidor, _
                                            p_strBanco, _
                                            objDados.Usuario, _
                                            objDados.Senha, _
                                            objDados.TipoBanco)

            objDados = Nothing

            Return result
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Only the connection id is supplied; server, database, credentials and type all come from
    ''' Dados, so for example fnConstruir(3) on an Oracle setup yields repCentroCusto_Oracle with id
    ''' 3.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_intIdConexao As Integer) As ICentroCusto
        Try
            Dim result As ICentroCusto = Nothing

            objDados = New Dados

            result = facCentroCusto.fnConstruir(objDados.Servidor, _
                                           objDados.Banco, _
                                           objDados.Usuario, _
                                           objDados.Senha, _
                                           p_intIdConexao, _
                                           objDados.TipoBanco)

            objDados = Nothing

            Return result
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' The caller's database type overrides the one in Dados, while server, database and
    ''' credentials still come from Dados and the id is fixed at 0.
    ''' </summary>
    Shared Function fnConstruir(ByVal p_enmTipoBanco As Dados.enmTipoBanco) As ICentroCusto
        Try
            Dim result As ICentroCusto = Nothing

            objDados = New Dados

            'chama a outra função passando o ID da conexão com 0 (pois no módulo)
            'de defeitos não precisamos enviar uma ID de Conexão e criar uma

            result = facCentroCusto.fnConstruir(objDados.Servidor, _
                                                 objDados.Banco, _
                                                 objDados.Usuario, _
                                                 objDados.Senha, _
                                                 0, _
                                                 p_enmTipoBanco)

            objDados = Nothing

            Return result

        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Everything comes from Dados and no connection id is used, so the result is the id-less
    ''' repository for the configured type.
    ''' </summary>
    Shared Function fnConstruir() As ICentroCusto
        Try
            Dim result As ICentroCusto = Nothing

            objDados = New Dados

            'chama a outra função passando o ID da conexão com 0 (pois no módulo)
            'de defeitos não precisamos enviar uma ID de Conexão e criar uma

            result = facCentroCusto.fnConstruir(objDados.Servidor, _
                                                 objDados.Banco, _
                                                 objDados.Usuario, _
                                                 objDados.Senha, _
                                                  objDados.TipoBanco)

            objDados = Nothing

            Return result
        Catch ex As ExcecaoBancoDados
            Throw ex
        Catch ex As Exception
            Throw ex
        End Try

    End Function


End Class
