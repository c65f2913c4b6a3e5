Imports Configuracao
Imports Mensagem

''' <summary>
''' Login and permission checks. Users (TBSEG) have a row in each company they may open, all of
''' them in company 1, where the program reads them; a user belongs to a class (one letter). The
''' permissions are the tasks of each project registered in TBAPM of company 1 (where the updates
''' register them): a task with BLOQUEIO "Não" is open to every user, one with BLOQUEIO "Sim"
''' only to the classes listed in CLASSE.
''' </summary>
Public Module negSeguranca

    Friend Const CONS_EMPRESAUSUARIOS As Integer = 1
    Private Const CONS_TITULO As String = "Segurança"

    ''' <summary>
    ''' Shows the login screen and returns the code of the user who logged in, "" when the user
    ''' gave up. With a project and a task, only a user allowed that task is accepted (someone
    ''' authorizing an action the session's user may not do).
    ''' </summary>
    Public Function fnLogin(p_strProjeto As String, p_strCodigo As String) As String
        Try
            Dim strRetorno As String = ""
            Dim frmTela As New frmLogin(p_strProjeto, p_strCodigo)

            If frmTela.ShowDialog() = DialogResult.OK Then
                strRetorno = frmTela.Usuario
            End If
            frmTela.Dispose()

            Return strRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The user who authorizes a task: the login screen, accepting only a user allowed that task.
    ''' "" when nobody was.
    ''' </summary>
    Public Function fnPermissaoUsuario(p_strProjeto As String, p_strCodigo As String) As String
        Return fnLogin(p_strProjeto, p_strCodigo)
    End Function

    ''' <summary>
    ''' True when the user may do the project's task in the company; otherwise it tells the user
    ''' why and returns False.
    ''' </summary>
    Public Function fnChecaSeguranca(p_intEmpresa As Integer, p_strUsuario As String, p_strProjeto As String, p_strCodigo As String) As Boolean
        Try
            Dim strRecusa As String = fnRecusa(p_intEmpresa, p_strUsuario, p_strProjeto, p_strCodigo)

            If strRecusa <> "" Then
                MostraMsg.sbMsgOk(strRecusa, CONS_TITULO, ImagemMsg.Alerta)
                Return False
            End If
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Why the user may not do the task in the company, "" when it may.
    ''' </summary>
    Friend Function fnRecusa(p_intEmpresa As Integer, p_strUsuario As String, p_strProjeto As String, p_strCodigo As String) As String
        Dim objRepositorio As New repSeguranca_SqlServer
        Try
            Dim objUsuario As basUsuario = objRepositorio.fnConsultaUsuario(p_intEmpresa, p_strUsuario)
            If objUsuario Is Nothing Then
                Return "Usuário " & p_strUsuario.Trim & " sem acesso à empresa " & p_intEmpresa & "."
            End If

            Dim drwPermissao As DataRow = objRepositorio.fnConsultaPermissao(CONS_EMPRESAUSUARIOS, p_strProjeto, p_strCodigo)
            If drwPermissao Is Nothing Then
                Return "Tarefa " & p_strProjeto.Trim & "/" & p_strCodigo.Trim & " não cadastrada."
            End If

            If drwPermissao.Item("BLOQUEIO").ToString.Trim.ToUpper.StartsWith("S") Then
                If objUsuario.Clasusr.Trim = "" OrElse Not drwPermissao.Item("CLASSE").ToString.ToUpper.Contains(objUsuario.Clasusr.Trim.ToUpper) Then
                    Return "Usuário " & objUsuario.Codusr.Trim & " sem permissão para: " & drwPermissao.Item("MODULO").ToString.Trim & "."
                End If
            End If

            Return ""
        Catch ex As Exception
            Throw ex
        Finally
            objRepositorio.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Checks a login: "" and the user's code in p_strCodusr when the password is right (and, with
    ''' a project and a task, the user is allowed it), otherwise why not.
    ''' </summary>
    Friend Function fnValidaLogin(p_strLogin As String, p_strSenha As String, p_strProjeto As String, p_strCodigo As String, ByRef p_strCodusr As String) As String
        Dim objRepositorio As New repSeguranca_SqlServer
        Try
            p_strCodusr = ""
            Dim objUsuario As basUsuario = objRepositorio.fnConsultaUsuario(CONS_EMPRESAUSUARIOS, p_strLogin)
            Dim strSenha As String = objRepositorio.fnConsultaSenha(CONS_EMPRESAUSUARIOS, p_strLogin)
            objRepositorio.Dispose()

            If objUsuario Is Nothing OrElse strSenha Is Nothing OrElse strSenha.Trim <> p_strSenha.Trim Then
                Return "Usuário ou senha inválidos."
            End If

            If p_strProjeto.Trim <> "" Then
                Dim strRecusa As String = fnRecusa(Config.Empresa, objUsuario.Codusr, p_strProjeto, p_strCodigo)
                If strRecusa <> "" Then Return strRecusa
            End If

            p_strCodusr = objUsuario.Codusr.Trim
            Return ""
        Catch ex As Exception
            Throw ex
        Finally
            objRepositorio.Dispose()
        End Try
    End Function

End Module
