''' <summary>
''' Gives two repository classes for MySQL. Neither constructor of repGrupo_MySql can succeed, so
''' that class can never be built. repNivel_MySql reuses the whole SQL Server repository for tbgrpes
''' and changes only two things: its connection is opened with the MySQL database type, and the two
''' row-limited queries use LIMIT instead of Top. Every other query, the update, the insert, the
''' delete and the mapping of rows to basNivel come from the base class, which sends its SQL text to
''' MySQL as it is. All of these share the inherited fields objDados, Comando and Retorno.
''' </summary>
Friend Class repGrupo_MySql

#Region "Construtores"

    ''' <summary>
    ''' Both constructors throw NotImplementedException, so creating this class always fails at the
    ''' New call.
    ''' </summary>
    Public Sub New()
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Throw New NotImplementedException("Tipo de banco não implementado: MySql")
    End Sub

#End Region

End Class

''' <summary>
''' Inherits every overridable method of repNivel_SqlServer. Only the overloads that would send
''' "Select Top n" are replaced, because MySQL does not accept Top.
''' </summary>
Friend Class repNivel_MySql
    Inherits repNivel_SqlServer

#Region "Construtores"

    ''' <summary>
    ''' Leaves the inherited objDados as Nothing, so a derived class that uses this constructor must
    ''' set objDados before any query or write.
    ''' </summary>
    Protected Sub New()

    End Sub
    ''' <summary>
    ''' Same as the base constructor but opens Dados with the MySQL database type. The connection id
    ''' is passed straight through.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL, p_intIdConexao)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuario As String, ByVal p_strSenha As String)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, BancoDados.Dados.enmTipoBanco.MySQL)
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' LIMIT 0, n means skip no rows and return at most n. For example, p_intLimite = 50 appends "
    ''' LIMIT 0, 50". With no Order By, the server decides which 50 rows come back.
    ''' </summary>
    Public Overrides Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basNivel)
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " LIMIT 0, " & p_intLimite

            ' Uses the base class row mapping, so the column names in the Select must match those
            ' that fnMontaRetorno reads.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A RegistroNaoEncontrado code means no rows matched. It becomes an empty list, not an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' LIMIT must come after the Where clause. For example, (3, 10) ends the text with " Where
    ''' Empresa = 3" and then " LIMIT 0, 10".
    ''' </summary>
    Public Overrides Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basNivel)
        Try
            Comando = "Select" & vbNewLine
            Comando &= " Empresa," & vbNewLine
            Comando &= " Tipo," & vbNewLine
            Comando &= " Codigo," & vbNewLine
            Comando &= " DscGrp," & vbNewLine
            Comando &= " TamGrp," & vbNewLine
            Comando &= " DtInc," & vbNewLine
            Comando &= " HrInc," & vbNewLine
            Comando &= " DtAtu," & vbNewLine
            Comando &= " HrAtu," & vbNewLine
            Comando &= " StatusCalces," & vbNewLine
            Comando &= " StatusVertis" & vbNewLine
            Comando &= " From" & vbNewLine
            Comando &= " tbgrpes" & vbNewLine
            Comando &= " Where Empresa = " & p_intEmpresa & vbNewLine
            Comando &= " LIMIT 0, " & p_intLimite

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A database error with any code other than RegistroNaoEncontrado reaches the caller
            ' as a plain Exception with the text "code - message".
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNivel)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw (ex)
        End Try

        Return Retorno
    End Function

#End Region

End Class
