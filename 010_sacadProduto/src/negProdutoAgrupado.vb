' Business layer over an IProdutoAgrupado repository. Each constructor stores a connection id,
' calls sbLock, then gets the repository from whichever facProdutoAgrupado.fnConstruir overload
' matches the connection details it received. Query methods pass straight through to the
' repository. The Resumo variants turn each returned basProdutoAgrupado into a
' basProdutoAgrupadoResumo. sbPersistir tries an update and falls back to an insert when the error
' message starts with "23". Dispose releases the repository and gives back the configuration lock
' only if this instance took it in sbLock.
Imports sa_cad_Produto.facProdutoAgrupado
Imports Configuracao

Public Class negProdutoAgrupado

    ''' <summary>
    ''' Set by every constructor and set to Nothing by Dispose, so any query or save called after
    ''' Dispose fails with a null reference that the method's Catch rethrows.
    ''' </summary>
    Private objRepositorio As IProdutoAgrupado
    ''' <summary>
    ''' Empty means this instance did not activate the configuration lock because it was already
    ''' active, and Dispose then leaves the lock alone. Otherwise it holds the value from
    ''' fnAtivarLock, which Dispose hands back to fnDesativarLock.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Receives the connection id from the overloads that take one and 0 from all the others.
    ''' </summary>
    Private intIdConexao As Integer

    'SQL
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same as the full overload but without a connection id, so intIdConexao stays 0.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = 0
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Server, database and credentials only; the database type is left to the fnConstruir overload
    ''' that takes no type.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Credentials plus connection id, with no database type.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'SQLCLIENT
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer)
        ' Server, database and connection id, with no credentials.
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Server and database only, with connection id 0.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_strServidor, p_strBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the repository from the connection id alone.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'GERIC
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        ' Only the database type is given; every other connection detail is left to fnConstruir.
        Try
            intIdConexao = 0
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless fnConstruir, so the repository is built entirely from the factory's own
    ''' defaults.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intIdConexao = 0
            sbLock(p_intEMPRESA, p_strUsuario)
            objRepositorio = facProdutoAgrupado.fnConstruir
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Takes the shared configuration lock only when it is not already active. It clears the
    ''' configuration for the company and user, then activates the lock and keeps the value that was
    ''' returned. Because it is public, a second call overwrites strLockConfig: if the lock is
    ''' active by then, the field becomes empty and Dispose will no longer release the earlier lock.
    ''' </summary>
    Public Sub sbLock(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' Reset first so an already-active lock is recorded as not owned by this instance.
            strLockConfig = ""
            If Configuracao.Config.LockAtivo = False Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository before the lock. The empty Catch swallows every error, so an
    ''' exception from the repository's Dispose ends the method before the lock step runs. A second
    ''' call skips the repository but calls fnDesativarLock again, because strLockConfig is not
    ''' cleared.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every stored grouping row, with no company filter and no limit.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basProdutoAgrupado)
        Try
            fnConsultaTodos = objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Grid rows for the given company, returned exactly as the repository builds them.
    ''' </summary>
    Public Function fnConsultaAgrupamentoGrid(p_intEmpresa As Integer) As List(Of basProdutoAgrupadoGrid)
        Try
            fnConsultaAgrupamentoGrid = objRepositorio.fnConsultaAgrupamentoGrid(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Item rows of the grid for one company and grouping code.
    ''' </summary>
    Public Function fnConsultaAgrupamentoGridItens(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basProdutoAgrupadoItensGrid)
        Try
            fnConsultaAgrupamentoGridItens = objRepositorio.fnConsultaAgrupamentoGridItens(p_intEmpresa, p_strCodigo)
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Same as the unlimited overload, with the limit passed unchanged to the repository.
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basProdutoAgrupado)
        Try
            fnConsultaTodos = objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Projects each row through the basProdutoAgrupadoResumo constructor, keeping order and count:
    ''' 3 rows give 3 summaries in the same order, and an empty result gives an empty list. ToList
    ''' runs inside the Try, so errors from the summary constructor are rethrown here too.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsultaTodos()
            fnConsultaResumoTodos = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same projection as the unlimited summary, applied to the limited result.
    ''' </summary>
    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsultaTodos(p_intLimite)
            fnConsultaResumoTodos = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Rows of a single company.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basProdutoAgrupado)
        Try
            fnConsultaEmpresa = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Rows of a single company, with the limit passed through to the repository.
    ''' </summary>
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basProdutoAgrupado)
        Try
            fnConsultaEmpresa = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summaries of one company's rows, one per row in repository order.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)
            fnConsultaResumoEmpresa = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summaries of one company's rows, limited by the repository before the projection.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
            fnConsultaResumoEmpresa = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lookup by company, code and item number.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCODIGO As String, p_intITEM As Integer) As List(Of basProdutoAgrupado)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO, p_intITEM)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of the company, code and item lookup.
    ''' </summary>
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCODIGO As String, p_intITEM As Integer) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO, p_intITEM)
            fnConsultaResumo01 = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lookup by company and code, with no item number.
    ''' </summary>
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCODIGO As String) As List(Of basProdutoAgrupado)
        Try
            fnConsulta01 = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of the company and code lookup.
    ''' </summary>
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCODIGO As String) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO)
            fnConsultaResumo01 = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Lookup by company and name.
    ''' </summary>
    Public Function fnConsulta02(p_intEMPRESA As Integer, p_strNOME As String) As List(Of basProdutoAgrupado)
        Try
            fnConsulta02 = objRepositorio.fnConsulta02(p_intEMPRESA, p_strNOME)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of the company and name lookup.
    ''' </summary>
    Public Function fnConsultaResumo02(p_intEMPRESA As Integer, p_strNOME As String) As List(Of basProdutoAgrupadoResumo)
        Dim objLista As New List(Of basProdutoAgrupadoResumo)
        Try
            Dim objResultado As List(Of basProdutoAgrupado) = objRepositorio.fnConsulta02(p_intEMPRESA, p_strNOME)
            fnConsultaResumo02 = objResultado.Select(
                Function(ProdutoAgrupado)
                    Return New basProdutoAgrupadoResumo(ProdutoAgrupado)
                End Function).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Upsert that tries the update first and inserts only when the update fails with a message
    ''' starting with "23". Any other failure from the update is rethrown unchanged. If the insert
    ''' also fails, its exception replaces the update's.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basProdutoAgrupado)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' Guards Substring against short messages. Because at least 3 characters are required,
            ' a message of exactly "23" is rethrown, while "23xyz" leads to an insert.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exx As Exception
                        Throw exx
                    End Try
                Else
                    Throw (ex)
                End If
            Else
                Throw (ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Plain insert with no update attempt, so duplicate handling is left to the repository.
    ''' </summary>
    Public Sub sbInserir(p_objEntrada As basProdutoAgrupado)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Plain update with no insert fallback, unlike sbPersistir.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basProdutoAgrupado)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
