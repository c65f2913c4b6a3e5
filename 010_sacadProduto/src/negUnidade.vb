' Wraps an IUnidade built by facUnidade and adds a few rules over plain pass-through calls. Each
' constructor clears Config for p_intEmpresa and p_strUsuario and takes its lock when no lock is
' active, then builds the repository. Dispose releases both, so every instance must be disposed
' once the caller is done. The Resumo methods project repository rows into basUnidadeResumo,
' sbPersistir falls back from update to insert, and fnExcluir deletes only after
' fnVerificaMovimentacao returns False.
Imports sa_glo_FuncoesGlobais
Imports sa_glo_Componentes
Imports Configuracao


''' <summary>
''' No member checks whether Dispose has already run, so a call after Dispose meets a Nothing
''' objRepositorio and throws NullReferenceException.
''' </summary>
Public Class negUnidade

#Region "Atributos"

    ''' <summary>
    ''' Set by a constructor and released by Dispose. Every query and write delegates to it.
    ''' </summary>
    Private objRepositorio As IUnidade
    ''' <summary>
    ''' Holds the token from Config.fnAtivarLock. It stays empty when a lock was already active, so
    ''' Dispose only releases a lock this instance took.
    ''' </summary>
    Private strLockConfig As String
    Private intIdConexao As Integer 'Trazer o id de uma conexão aberta lá da negPlugService ou de uma outra Service que tenha uma conexão

#End Region

#Region "Métodos"


    '***************************************
    '* Sempre que possível, não usar este construtor, preferir o que o levará a reciclar a conexao com o banco de dados
    '***************************************
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        ' The lock is taken before the repository is built, so the Catch can release it if
        ' fnConstruir throws. When Config.LockAtivo is already True, Config.sbLimparConfig is
        ' skipped as well and the active configuration is left as it is.
        Try
            intIdConexao = 0
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            ' No server, database or connection id reaches the factory here.
            objRepositorio = facUnidade.fnConstruir()

        Catch ex As Exception
            ' Releases only a lock taken above, then rethrows the original exception.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
            Throw ex
        End Try
    End Sub

    '***************************************
    '* Sempre que possível, não usar este construtor, preferir o que o levará a reciclar a conexao com o banco de dados
    '***************************************
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String,
                   p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            ' Server, database, credentials and connection id are passed to facUnidade as
            ' received.
            objRepositorio = facUnidade.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)

        Catch ex As Exception
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
            Throw ex
        End Try
    End Sub

    '***************************************
    '* Este é o construtor a ser utilizado, pois ele permite trafegar o id da conexao com o banco de dados
    '***************************************
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            ' Uses the factory overload without database user and password, passing only server,
            ' database and connection id.
            objRepositorio = facUnidade.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)

        Catch ex As Exception
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Disposes the repository first, then the lock, inside one Try whose Catch swallows
    ''' everything, so an exception from objRepositorio.Dispose also skips the lock release. A
    ''' second call skips the repository but passes the same token to Config.fnDesativarLock again,
    ''' because strLockConfig is not cleared.
    ''' </summary>
    Public Sub Dispose()
        Try
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each call goes to the repository again, and any exception reaches the caller.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Projects each basUnidade through the basUnidadeResumo constructor, keeping order and count:
    ''' three rows give three summaries, and none gives an empty list. A Nothing result from the
    ''' repository would make Select throw ArgumentNullException, which is rethrown.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsultaTodos()

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The same projection over the list limited by p_intLimite, which is passed to the repository
    ''' unchecked.
    ''' </summary>
    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsultaTodos(p_intLimite)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Per-p_intEmpresa variant of the same one-to-one projection.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsultaEmpresa(p_intEmpresa)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCODIGO As String) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Projects the result of fnConsulta01. The other numbered Resumo methods mirror fnConsulta02
    ''' to fnConsulta04 the same way.
    ''' </summary>
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCODIGO As String) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODIGO)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta02(p_intEMPRESA As Integer, p_strDSCUND As String) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsulta02(p_intEMPRESA, p_strDSCUND)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo02(p_intEMPRESA As Integer, p_strDSCUND As String) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsulta02(p_intEMPRESA, p_strDSCUND)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta03(p_intEMPRESA As Integer, p_strSTATUSCALCES As String) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsulta03(p_intEMPRESA, p_strSTATUSCALCES)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo03(p_intEMPRESA As Integer, p_strSTATUSCALCES As String) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsulta03(p_intEMPRESA, p_strSTATUSCALCES)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta04(p_intEMPRESA As Integer, p_strSTATUSVERTIS As String) As List(Of basUnidade)
        Try
            Return objRepositorio.fnConsulta04(p_intEMPRESA, p_strSTATUSVERTIS)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo04(p_intEMPRESA As Integer, p_strSTATUSVERTIS As String) As List(Of basUnidadeResumo)
        Try
            Dim objListaRetorno = New List(Of basUnidadeResumo)
            Dim objListaDados = objRepositorio.fnConsulta04(p_intEMPRESA, p_strSTATUSVERTIS)

            Return objListaDados.Select(Function(Unidade) New basUnidadeResumo(Unidade)).ToList()

        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' sbAlterar always runs first, and sbInserir gets the same object only after a matching update
    ''' failure. If the insert then fails too, its exception reaches the caller and the update
    ''' exception is lost.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basUnidade)

        Try
            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception
            ' The length test needs three characters although only two are compared. A message
            ' "23x" leads to an insert, while a message that is exactly "23", or "2", or "24x", is
            ' rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch exc As Exception
                        Throw exc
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
    ''' Plain insert with no update attempt first.
    ''' </summary>
    Public Sub sbInserir(p_objEntrada As basUnidade)

        Try
            objRepositorio.sbInserir(p_objEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Plain update. A failure is rethrown rather than turned into an insert.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basUnidade)

        Try
            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Errors from either repository call propagate, so a False result only means
    ''' fnVerificaMovimentacao returned True and nothing was deleted, never a failed delete.
    ''' </summary>
    Public Function fnExcluir(p_intEmpresa As Integer, p_strCodigo As String) As Boolean
        Dim blnRetorno As Boolean

        Try
            blnRetorno = False

            If Not objRepositorio.fnVerificaMovimentacao(p_intEmpresa, p_strCodigo) Then
                objRepositorio.sbExcluir(p_intEmpresa, p_strCodigo)
                blnRetorno = True
            End If

            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function



#End Region

End Class
