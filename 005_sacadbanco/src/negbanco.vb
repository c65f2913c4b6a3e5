' Gives forms and other callers a business layer over a bank-account repository that facbanco
' builds. Each constructor first takes the shared configuration lock when none is active, clearing
' the configuration for the given company and user. It then builds the repository, either with
' default settings or with an explicit server, database and optional login. Queries pass straight
' through to the repository, or are projected into basbancoResumo summaries. Dispose must be
' called when done: it releases the repository and, only if this instance took the lock, the lock
' as well.
Imports System.Windows.Forms
Imports System.Windows.Forms.Form
Imports sa_glo_componentes

Public Class negbanco
    ''' <summary>
    ''' Every constructor sets this field and Dispose clears it, so any query or write made after
    ''' Dispose fails on Nothing.
    ''' </summary>
    Private objRepositorio As Ibanco
    ''' <summary>
    ''' Token returned by fnAtivarLock. It stays empty when the lock was already active, which tells
    ''' Dispose not to release it.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Connection id handed to the repository factory; the parameterless-connection constructor
    ''' uses 0.
    ''' </summary>
    Private intIdConexao As Integer

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""
            ' Only a business object that finds the lock inactive clears and locks the
            ' configuration. One created while the lock is held leaves both alone and keeps an
            ' empty token.
            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            ' Repository on the default connection; the factory picks the concrete type.
            objRepositorio = facbanco.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same lock steps as the first constructor, but the repository connects to the given server
    ''' and database with the given login and connection id.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            objRepositorio = facbanco.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Variant with server, database and connection id but no login; these three values go to the
    ''' factory.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            objRepositorio = facbanco.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository before the lock and sets the field to Nothing, so a second call
    ''' skips that step. Any exception in either step is caught here and not raised to the caller.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                Call objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            ' An empty token means another holder had the lock when this instance was built, so
            ' the lock is left active.
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch ex2 As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Has no Try block, so repository errors reach the caller directly.
    ''' </summary>
    Public Function fnConsultarConfiguracaoFiscal(p_intEmpresa As Integer) As List(Of String)
        Return Me.objRepositorio.fnConsultarConfiguracaoFiscal(p_intEmpresa)
    End Function

    Function fnConsultaTodos() As List(Of basbanco)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The limit goes to the repository unchanged; that implementation decides how it caps the
    ''' rows.
    ''' </summary>
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basbanco)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds one summary per full record through the basbancoResumo constructor, keeping the
    ''' repository's order. An empty result gives an empty list.
    ''' </summary>
    Function fnConsultaResumoTodos() As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaTodos()
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaTodos(p_intLimite)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basbanco)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basbanco)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Company-filtered counterpart of fnConsultaResumoTodos, built with the same projection.
    ''' </summary>
    Function fnConsultaResumoEmpresa(p_intEmpresa As Integer) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaResumoEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Looks up by separate bank, branch and account codes; the two-argument overload searches by
    ''' one key instead.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCODBCO As String, p_strCODAGE As String, p_strCODCTA As String) As List(Of basbanco)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODBCO, p_strCODAGE, p_strCODCTA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCODBCO As String, p_strCODAGE As String, p_strCODCTA As String) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODBCO, p_strCODAGE, p_strCODCTA)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCODCHAVE As String) As List(Of basbanco)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODCHAVE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns summaries, although the repository method of the same name returns full records.
    ''' </summary>
    Function fnConsultaContaCorrente(p_intEMPRESA As Integer, p_strCodcta As String) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaContaCorrente(p_intEMPRESA, p_strCodcta)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Also returns summaries; fnConsultaCodigoCompleto gives the full records for the same lookup.
    ''' </summary>
    Function fnConsultaCodigo(p_intEMPRESA As Integer, p_strCodBco As String) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaCodigo(p_intEMPRESA, p_strCodBco)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Full-record form of fnConsultaCodigo, for callers that need every field of basbanco.
    ''' </summary>
    Function fnConsultaCodigoCompleto(p_intEMPRESA As Integer, p_strCodBco As String) As List(Of basbanco)
        Try

            Return objRepositorio.fnConsultaCodigo(p_intEMPRESA, p_strCodBco)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCODCHAVE As String) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODCHAVE)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Function fnConsultaAgencia(p_intEMPRESA As Integer, p_strCodage As String) As List(Of basbancoResumo)
        Try
            Dim objListaResumo As New List(Of basbancoResumo)
            Dim objListaCompleta = objRepositorio.fnConsultaAgencia(p_intEMPRESA, p_strCodage)
            Return objListaCompleta.Select(Function(banco) New basbancoResumo(banco)).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Saves by trying an update first and turning to an insert only when that update fails in a
    ''' specific way.
    ''' </summary>
    Sub sbPersistir(p_objEntrada As basbanco)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' The insert is tried only when the message has at least three characters and starts
            ' with 23. For example, a message of 23 followed by text is inserted, while a bare 23
            ' or a message starting 42 is rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' If the insert also fails, its exception propagates in place of the
                        ' update error.
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch ex2 As Exception
                        Throw ex2
                    End Try

                Else
                    Throw ex
                End If

            Else
                Throw ex
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Inserts directly, with no prior update attempt, unlike sbPersistir.
    ''' </summary>
    Sub sbInserir(p_objEntrada As basbanco)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Passes the bank code, branch code and company to the repository check and returns its string
    ''' list as IList.
    ''' </summary>
    Function fnVerificarDuplicata(p_intCODBCO As String, p_intCODAGE As String, p_intEmpresa As Integer) As IList(Of String)
        Try
            Return objRepositorio.fnVerificarDuplicata(p_intCODBCO, p_intCODAGE, p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Deletes by bank, branch and company as integers, while the queries take these codes as
    ''' strings, and by the account.
    ''' </summary>
    Sub sbExcluir(p_CODBCO As Integer, p_CODAGE As Integer, p_EMPRESA As Integer, p_CODCTA As String)
        Try
            objRepositorio.sbExcluir(p_CODBCO, p_CODAGE, p_EMPRESA, p_CODCTA)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Update only; sbPersistir adds the insert fallback.
    ''' </summary>
    Sub sbAlterar(p_objEntrada As basbanco)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the company, the bank, branch and account codes and the lot number unchanged to the
    ''' repository's sbAlterarLote.
    ''' </summary>
    Sub sbAlterarLote(p_intEmpresa As Integer, p_strCodbco As String, p_strCodage As String, p_strCodcta As String, p_intLote As Integer)
        Try
            objRepositorio.sbAlterarLote(p_intEmpresa, p_strCodbco, p_strCodage, p_strCodcta, p_intLote)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Shared, so no instance or lock is needed here. The form is shown modally and disposed once
    ''' it closes.
    ''' </summary>
    Public Shared Sub sbAbrirTelaAtualizacao(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frm As frmAtualizacao = New frmAtualizacao(p_intEmpresa, p_strUsuario)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Opens the same update form with an existing record passed in.
    ''' </summary>
    Public Shared Sub sbAbrirTelaAtualizacao(p_intEmpresa As Integer, p_strUsuario As String, p_objBanco As basbanco)
        Try
            Dim frm As frmAtualizacao = New frmAtualizacao(p_intEmpresa, p_strUsuario, p_objBanco)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Query-form counterpart; frmConsulta receives only the company and the user.
    ''' </summary>
    Public Shared Sub sbAbriTelaConsulta(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frm As frmConsulta = New frmConsulta(p_intEmpresa, p_strUsuario)
            frm.ShowDialog()
            frm.Dispose()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
