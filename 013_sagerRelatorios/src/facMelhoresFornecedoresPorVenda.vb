' Builds objects that implement IMelhoresFornecedoresPorVenda, each one a new
' repMelhoresFornecedoresPorVenda_SqlServer that receives exactly the arguments the chosen
' overload accepts. Overloads taking a Dados.enmTipoBanco test it first and return Nothing for
' anything but SqlServer, while the rest construct the SqlServer class unconditionally. The module
' stores nothing, so every call yields a fresh instance and calls need no particular order. A
' constructor failure leaves through the Catch as an exception, whereas an unsupported database
' type comes back as a Nothing result, so callers must handle both outcomes.
Imports BancoDados
''' <summary>
''' Factory for the best-suppliers-by-sale repository. The overloads differ only in which connection
''' details they pass on.
''' </summary>
Module facMelhoresFornecedoresPorVenda

#Region "Construir"
    ''' <summary>
    ''' Only SqlServer builds a repository. Any other type returns Nothing rather than throwing, so
    ''' the caller receives a null repository.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuarioBanco As String, _
                                ByVal p_strSenhaBanco As String, _
                                ByVal p_intIdConexao As Int32, _
                                ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IMelhoresFornecedoresPorVenda

        Try
            ' Declared without a value; both branches of the Select below assign it, so what is
            ' returned is always either a new repository or Nothing.
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            ' To support another database type, add a Case here and in every overload that takes a
            ' database type.
            Select Case p_enmTipoBanco

                Case Dados.enmTipoBanco.SqlServer

                    ' For example, SqlServer with connection id 7 passes server, database, user,
                    ' password and 7 to the five-argument constructor, in that order.
                    objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, _
                                                                                                        p_strBanco, _
                                                                                                        p_strUsuarioBanco, _
                                                                                                        p_strSenhaBanco, _
                                                                                                        p_intIdConexao)
                Case Else
                    ' Set explicitly so the result is defined for every other enum value; no error
                    ' is raised, so testing the result is the caller's only sign that the type was
                    ' unsupported.
                    objMelhoresFornecedoresPorVenda = Nothing
            End Select

            ' Assigning to the function name sets the return value; nothing else runs before the
            ' Try ends.
            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            ' The caught exception is thrown again, so a constructor failure reaches the caller
            ' instead of becoming a Nothing return.
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Same choice as above, without a connection id; the repository receives none.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuarioBanco As String, _
                                ByVal p_strSenhaBanco As String, _
                                ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            ' Only the enum value decides the branch; the connection strings are not looked at
            ' before construction.
            Select Case p_enmTipoBanco

                Case Dados.enmTipoBanco.SqlServer

                    ' The strings go through as received, so an empty or Nothing value is not
                    ' stopped here and its effect depends on the constructor.
                    objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, _
                                                                                                        p_strBanco, _
                                                                                                        p_strUsuarioBanco, _
                                                                                                        p_strSenhaBanco)
                Case Else
                    objMelhoresFornecedoresPorVenda = Nothing
            End Select

            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try


    End Function

    ''' <summary>
    ''' Overloads without a database type always build the repository class that SqlServer selects.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuarioBanco As String, _
                                ByVal p_strSenhaBanco As String) As IMelhoresFornecedoresPorVenda

        Try
            ' Returns the new instance straight through the function name without a local
            ' variable, with the same effect as the longer overloads.
            fnConstruir = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Its first four parameters match the typed overload above, so the fifth argument's type picks
    ''' the overload: an Int32 such as 2 binds here and is taken as the connection id without any
    ''' database-type check, while Dados.enmTipoBanco.SqlServer binds to the typed overload.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_strUsuarioBanco As String, _
                                ByVal p_strSenhaBanco As String, _
                                ByVal p_intIdConexao As Int32) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            ' No database-type check is made, so the SqlServer class is built whatever the
            ' connection details refer to.
            objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, _
                                                                                                        p_strBanco, _
                                                                                                        p_strUsuarioBanco, _
                                                                                                        p_strSenhaBanco, _
                                                                                                        p_intIdConexao)
            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Takes no user name or password; only server, database and connection id reach the
    ''' three-argument constructor.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String, _
                                ByVal p_intIdConexao As Int32) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, _
                                                                                                        p_strBanco, _
                                                                                                        p_intIdConexao)
            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Forwards server and database alone to the two-argument constructor.
    ''' </summary>
    Public Function fnConstruir(ByVal p_strServidor As String, _
                                ByVal p_strBanco As String) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_strServidor, _
                                                                                                        p_strBanco)

            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try


    End Function

    ''' <summary>
    ''' An Int32 argument binds to this overload and an enmTipoBanco argument to the next one, so a
    ''' numeric literal such as 3 is used as a connection id and never goes through the SqlServer
    ''' check.
    ''' </summary>
    Public Function fnConstruir(ByVal p_intIdConexao As Int32) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer(p_intIdConexao)

            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Same choice as above, but the SqlServer repository is built with no connection details at
    ''' all.
    ''' </summary>
    Public Function fnConstruir(ByVal p_enmTipoBanco As Dados.enmTipoBanco) As IMelhoresFornecedoresPorVenda

        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda

            Select Case p_enmTipoBanco

                Case Dados.enmTipoBanco.SqlServer

                    objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer()

                Case Else
                    ' As in the other typed overloads, an unsupported type makes this call return
                    ' normally with Nothing.
                    objMelhoresFornecedoresPorVenda = Nothing
            End Select

            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function

    ''' <summary>
    ''' Builds the repository with no arguments and no database-type check.
    ''' </summary>
    Public Function fnConstruir() As IMelhoresFornecedoresPorVenda
        ' The two other modules here declare fnConstruir with the same parameter lists, differing
        ' only in return type, so an unqualified call would be ambiguous and callers write
        ' facMelhoresFornecedoresPorVenda.fnConstruir().
        Try
            Dim objMelhoresFornecedoresPorVenda As IMelhoresFornecedoresPorVenda


            ' Produces the same object as fnConstruir(Dados.enmTipoBanco.SqlServer), but without
            ' the check; both end in the parameterless constructor.
            objMelhoresFornecedoresPorVenda = New repMelhoresFornecedoresPorVenda_SqlServer()

            fnConstruir = objMelhoresFornecedoresPorVenda

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function
#End Region

End Module
