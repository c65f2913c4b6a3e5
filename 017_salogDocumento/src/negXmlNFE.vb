''' <summary>
''' Business-layer wrapper over the IXmlNFE repository that also holds the configuration lock for
''' the life of the instance. Each constructor takes the lock through Configuracao.Config when none
''' is active, keeps the returned token, then builds the repository through facXmlNFE, releasing any
''' lock it took if either step throws. Queries forward to the repository, the Resumo variants map
''' each record to basXmlNFEResumo, fnConsultaUnico keeps only records with status 0, and
''' sbPersistir tries an update before falling back to insert. Dispose releases the repository and
''' then the lock, after which every other member would fail on the cleared repository.
''' </summary>
Public Class negXmlNFE
    Private objRepositorio As sa_log_Documento.IXmlNFE

    ''' <summary>
    ''' Holds the token from fnAtivarLock only when this instance activated the lock; it stays empty
    ''' when a lock was already active, so this instance never releases a lock it did not take.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Recorded from the constructor argument, 0 for the default-connection constructor; the
    ''' factory receives the same id directly.
    ''' </summary>
    Private intIdConexao As Integer
    ''' <summary>
    ''' The token is cleared only when fnDesativarLock returns True, so a failed release keeps it
    ''' and a later call can try again.
    ''' </summary>
    Private Sub sbFechaConexao()
        If Not strLockConfig.Equals("") Then 'caso seja uma conexão com lock ativo
            If Not Configuracao.Config.LockAtivo Then 'se o lock para de funcionar antes da conexão ser fechada
                strLockConfig = "" 'não vai tentar desativar um lock que já foi desativado ou que não pertence mais a esta instância
            Else
                If Configuracao.Config.fnDesativarLock(strLockConfig) Then strLockConfig = ""
            End If
        End If
    End Sub
    ''' <summary>
    ''' The lock is taken only when Config.LockAtivo is False, and sbLimparConfig runs for this
    ''' company and user before fnAtivarLock, so the configuration is reset before the new lock is
    ''' held.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            intIdConexao = 0
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then 'se o lock estiver desativado, tenta ativar.
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            ' The repository is built after the lock step. If building fails, any lock already
            ' taken by this instance is released before the exception propagates.
            objRepositorio = facXmlNFE.fnConstruir()
        Catch ex As Exception
            sbFechaConexao()
            Throw ex

        End Try
    End Sub


    ''' <summary>
    ''' Same lock sequence and failure cleanup as the default constructor; the repository is built
    ''' with explicit server, database, database user and password, plus the given connection id.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_strUsuarioBanco As String, p_strSenhaBanco As String, p_intIdConexao As Integer)
        Try
            Me.intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then 'se o lock estiver desativado, tenta ativar.
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            objRepositorio = facXmlNFE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            sbFechaConexao()
            Throw ex

        End Try
    End Sub


    ''' <summary>
    ''' Same again, but only server, database and connection id reach the factory.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_strServidor As String, p_strBanco As String, p_intIdConexao As Integer)
        Try
            Me.intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Configuracao.Config.LockAtivo Then 'se o lock estiver desativado, tenta ativar.
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            objRepositorio = facXmlNFE.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            sbFechaConexao()
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository before the lock and swallows any exception, so Dispose never throws;
    ''' after a successful call objRepositorio is Nothing, so a repeat call skips the repository and
    ''' only retries a lock release that did not succeed.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            sbFechaConexao()
        Catch ex As Exception
            'nao faz nada
        End Try
    End Sub

    ''' <summary>
    ''' Plain queries return the repository's list unchanged; the Catch only rethrows.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoTodos() As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            ' Projects each full record into a basXmlNFEResumo through its constructor, keeping
            ' repository order; an empty repository result gives an empty list. The other Resumo
            ' methods apply the same projection to their own query.
            lstResumo = (From XmlNFE In objRepositorio.fnConsultaTodos()
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            lstResumo = (From XmlNFE In objRepositorio.fnConsultaTodos(p_intLimite)
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer) As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            lstResumo = (From XmlNFE In objRepositorio.fnConsultaEmpresa(p_intEmpresa)
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            lstResumo = (From XmlNFE In objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(p_intEMPRESA As Integer, p_strCHVNFE As String, p_intNUMPED As Integer) As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCHVNFE, p_intNUMPED)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_strCHVNFE As String, p_intNUMPED As Integer) As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            lstResumo = (From XmlNFE In objRepositorio.fnConsulta01(p_intEMPRESA, p_strCHVNFE, p_intNUMPED)
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the first record whose Status equals 0 in repository order, or Nothing if none does;
    ''' with statuses 2, 0, 0 the second record comes back. RemoveAll filters the list the
    ''' repository returned in place.
    ''' </summary>
    Public Function fnConsultaUnico(p_intEMPRESA As Integer, p_intSEQ As Integer, p_strNUMNF As String) As basXmlNFE
        Try
            Dim objRetorno As basXmlNFE = Nothing
            Dim lst As List(Of basXmlNFE)
            lst = objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ, p_strNUMNF)
            If lst.Count > 0 Then
                lst.RemoveAll(Function(item) item.Status <> 0)
                If lst.Count > 0 Then objRetorno = lst.First
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same selection for the (company, sequence) lookup, except Status is compared with the string
    ''' "0"; with statuses "1", "0" the second record is returned.
    ''' </summary>
    Public Function fnConsultaUnico(p_intEMPRESA As Integer, p_intSEQ As Integer) As basXmlNFE
        Try
            Dim objRetorno As basXmlNFE = Nothing
            Dim lst As List(Of basXmlNFE)
            lst = objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ)
            If lst.Count > 0 Then
                lst.RemoveAll(Function(item) item.Status <> "0")
                If lst.Count > 0 Then objRetorno = lst.First
            End If
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsulta01(p_intEMPRESA As Integer, p_intSEQ As Integer, p_strNUMNF As String) As List(Of basXmlNFE)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ, p_strNUMNF)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function fnConsultaResumo01(p_intEMPRESA As Integer, p_intSEQ As Integer, p_strNUMNF As String) As List(Of basXmlNFEResumo)
        Try
            Dim lstResumo As New List(Of basXmlNFEResumo)
            lstResumo = (From XmlNFE In objRepositorio.fnConsulta01(p_intEMPRESA, p_intSEQ, p_strNUMNF)
                         Select New basXmlNFEResumo(XmlNFE)).ToList
            Return lstResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Insert-or-update: sbAlterar runs first, and sbInserir runs only when that update fails with
    ''' a message at least three characters long whose first two characters are "23"; every other
    ''' update failure is rethrown unchanged, and if the insert fails its exception replaces the
    ''' update's.
    ''' </summary>
    Public Sub sbPersistir(p_objEntrada As basXmlNFE)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            ' A message shorter than three characters, even exactly "23", skips the insert and is
            ' rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    'entrada nao existe, inserir
                    Try
                        objRepositorio.sbInserir(p_objEntrada)
                    Catch ex_in As Exception
                        Throw ex_in
                    End Try
                Else
                    'erro na rotina de atualizar, nao tenta inserir
                    Throw ex
                End If
            Else
                'erro na rotina de atualizar, nao tenta inserir
                Throw ex
            End If
        End Try
    End Sub


    Public Sub sbInserir(p_objEntrada As basXmlNFE)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Like sbInserir above, a single repository call whose errors are rethrown, with no fallback
    ''' between update and insert as in sbPersistir.
    ''' </summary>
    Public Sub sbAlterar(p_objEntrada As basXmlNFE)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
