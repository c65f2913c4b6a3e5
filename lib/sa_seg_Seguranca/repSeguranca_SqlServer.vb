''' <summary>
''' SQL Server repository of the users (TBSEG), user classes (TBCLS) and permissions (TBAPM).
''' </summary>
Friend Class repSeguranca_SqlServer

    ''' <summary>
    ''' Database access owned by this repository: every query below runs through it, and Dispose
    ''' closes it with sbFechaBanco.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' Text of the last command built; each method overwrites it before running, so it holds no
    ''' state between calls.
    ''' </summary>
    Private Comando As String

    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Any error from closing is swallowed, so a second call, as fnValidaLogin makes in its Finally
    ''' after an earlier Dispose, cannot raise from here.
    ''' </summary>
    Public Sub Dispose()
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The rows of a query; no row gives an empty table, any other database error is raised as
    ''' "code - message".
    ''' </summary>
    Private Function fnConsulta(p_strComando As String, p_dicParametros As Dictionary(Of String, Object)) As DataTable
        Try
            ' Only the first table of the result set is used; each query here selects from a
            ' single table.
            Return objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Not-found becomes an empty table, so callers test Rows.Count = 0 instead of
            ' catching; fnConsultaUsuario, for example, then returns Nothing.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return New DataTable
            End If
            ' Every other database error is rethrown as a plain Exception whose message is the
            ' numeric code, " - " and the database's message; the original exception is not kept.
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The user of the company, Nothing when there is none. The code is compared as the server
    ''' compares text.
    ''' </summary>
    Public Function fnConsultaUsuario(p_intEmpresa As Integer, p_strCodusr As String) As basUsuario
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            ' The code is trimmed here, so " ABC " and "ABC" find the same row; values go as
            ' parameters, never into the SQL text.
            dicParametros.Add("@CODUSR", p_strCodusr.Trim)
            Comando = "Select * From TBSEG Where EMPRESA = @EMPRESA And CODUSR = @CODUSR"

            Dim dtbRegistros As DataTable = fnConsulta(Comando, dicParametros)
            If dtbRegistros.Rows.Count = 0 Then Return Nothing
            ' Only the first matching row is read; any further rows for the same company and code
            ' are ignored.
            Return New basUsuario(dtbRegistros.Rows(0))
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The stored password of the user of the company, Nothing when there is no such user.
    ''' </summary>
    Public Function fnConsultaSenha(p_intEmpresa As Integer, p_strCodusr As String) As String
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@CODUSR", p_strCodusr.Trim)
            Comando = "Select PSWUSR From TBSEG Where EMPRESA = @EMPRESA And CODUSR = @CODUSR"

            Dim dtbRegistros As DataTable = fnConsulta(Comando, dicParametros)
            If dtbRegistros.Rows.Count = 0 Then Return Nothing
            ' A null PSWUSR gives "" through ToString, not Nothing, so fnValidaLogin treats it as
            ' an empty password rather than a missing user.
            Return dtbRegistros.Rows(0).Item("PSWUSR").ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every user row of the company in CODUSR order, read through fnConsulta, so a company with no
    ''' users gives an empty list rather than Nothing.
    ''' </summary>
    Public Function fnConsultaUsuarios(p_intEmpresa As Integer) As List(Of basUsuario)
        Try
            Dim objRetorno As New List(Of basUsuario)
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select * From TBSEG Where EMPRESA = @EMPRESA Order By CODUSR"

            For Each drwRegistro As DataRow In fnConsulta(Comando, dicParametros).Rows
                objRetorno.Add(New basUsuario(drwRegistro))
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The companies where the user has a row, in code order; with p_blnSomenteCadastradas only
    ''' those registered in TBPAR.
    ''' </summary>
    Public Function fnConsultaEmpresasUsuario(p_strCodusr As String, p_blnSomenteCadastradas As Boolean) As List(Of Integer)
        Try
            Dim objRetorno As New List(Of Integer)
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@CODUSR", p_strCodusr.Trim)
            ' No EMPRESA filter: the user's rows in every company are read, one company code per
            ' row.
            Comando = "Select S.EMPRESA From TBSEG S Where S.CODUSR = @CODUSR"
            If p_blnSomenteCadastradas Then
                ' Keeps only companies that also have a TBPAR row. Example: rows in companies 1, 3
                ' and 7 with TBPAR holding 1 and 7 give [1, 7], which negUsuario joins as "1,7".
                Comando &= " And Exists (Select P.EMPRESA From TBPAR P Where P.EMPRESA = S.EMPRESA)"
            End If
            Comando &= " Order By S.EMPRESA"

            For Each drwRegistro As DataRow In fnConsulta(Comando, dicParametros).Rows
                objRetorno.Add(CInt(drwRegistro.Item("EMPRESA")))
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Every class of the company in CODCLS order; an empty list when the company has none.
    ''' </summary>
    Public Function fnConsultaClasses(p_intEmpresa As Integer) As List(Of basClasseUsuario)
        Try
            Dim objRetorno As New List(Of basClasseUsuario)
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            Comando = "Select CODCLS, DESCLS From TBCLS Where EMPRESA = @EMPRESA Order By CODCLS"

            For Each drwRegistro As DataRow In fnConsulta(Comando, dicParametros).Rows
                objRetorno.Add(New basClasseUsuario(drwRegistro))
            Next
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The permission row of a project's task (MODULO, BLOQUEIO, CLASSE), Nothing when the task
    ''' isn't registered.
    ''' </summary>
    Public Function fnConsultaPermissao(p_intEmpresa As Integer, p_strProjeto As String, p_strCodigo As String) As DataRow
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@PROJETO", p_strProjeto.Trim)
            dicParametros.Add("@CODAPM", p_strCodigo.Trim)
            Comando = "Select MODULO, BLOQUEIO, CLASSE From TBAPM Where EMPRESA = @EMPRESA And PROJETO = @PROJETO And CODAPM = @CODAPM"

            Dim dtbRegistros As DataTable = fnConsulta(Comando, dicParametros)
            If dtbRegistros.Rows.Count = 0 Then Return Nothing
            ' First matching row only; fnRecusa reads MODULO, BLOQUEIO and CLASSE from it.
            Return dtbRegistros.Rows(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The tasks registered for a project (all of them when p_strCodigo is ""), Nothing when there
    ''' is none.
    ''' </summary>
    Public Function fnConsultaTarefas(p_intEmpresa As Integer, p_strProjeto As String, p_strCodigo As String) As DataSet
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@PROJETO", p_strProjeto.Trim)
            Comando = "Select EMPRESA, PROJETO, CODAPM, MODULO, BLOQUEIO, CLASSE From TBAPM Where EMPRESA = @EMPRESA And PROJETO = @PROJETO"
            ' A blank code lists every task of the project; the @CODAPM parameter is added only
            ' when its filter is.
            If p_strCodigo.Trim <> "" Then
                dicParametros.Add("@CODAPM", p_strCodigo.Trim)
                Comando &= " And CODAPM = @CODAPM"
            End If
            ' Runs the command directly instead of through fnConsulta, so the whole DataSet is
            ' returned and not-found gives Nothing, which negTarefa turns into an empty list.
            Return objDados.fnExecutaComando(Comando, dicParametros)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Return Nothing
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Writes the menus XML into the user's TBSEG row of the company and commits at once.
    ''' </summary>
    Public Sub sbAlteraMenusMaisUtilizados(p_intEmpresa As Integer, p_strCodusr As String, p_strMenusXml As String)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@CODUSR", p_strCodusr.Trim)
            dicParametros.Add("@MENUS", p_strMenusXml)
            Comando = "Update TBSEG Set MENUSMAISUTILIZADOS = @MENUS Where EMPRESA = @EMPRESA And CODUSR = @CODUSR"

            objDados.sbExecutaComando(Comando, dicParametros)
            ' No other method of this repository commits; this is its only write.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are rethrown as "code - message" as in fnConsulta, with no not-found
            ' case.
            Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
