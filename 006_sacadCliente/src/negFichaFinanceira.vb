' Wraps a financial-record repository that a factory builds and adds summary projections on top of
' its queries. Every constructor records a connection id, takes the shared configuration lock
' through sbLock, and only then asks facFichaFinanceira.fnConstruir for an IFichaFinanceira
' matching the connection details given. Query methods pass their arguments straight to that
' repository. The Resumo variants map each returned basFichaFinanceira into a
' basFichaFinanceiraResumo. Dispose must be called to release the repository and, only if this
' instance took it, the configuration lock.
Imports BancoDados.Dados
Imports Configuracao
Imports sa_cad_transportadora.facTransportadora
Imports sa_cad_Cliente.facFichaFinanceira

Public Class negFichaFinanceira
    ''' <summary>
    ''' Repository created by the factory in whichever constructor ran; every query goes through it,
    ''' and Dispose sets it to Nothing.
    ''' </summary>
    Private objRepositorio As IFichaFinanceira
    ''' <summary>
    ''' Token returned by Config.fnAtivarLock when this instance took the lock; it stays empty when
    ''' the lock was already active, which tells Dispose there is nothing to release.
    ''' </summary>
    Private strLockConfig As String
    ''' <summary>
    ''' Connection id given to the constructor, or 0 for the overloads that receive none.
    ''' </summary>
    Private intIdConexao As Integer

#Region "Construtor"

    ''' <summary>
    ''' All nine constructors follow the same order: store the connection id, call sbLock, then
    ''' build the repository with the factory overload whose parameters match. sbLock runs before
    ''' fnConstruir, so configuration has already been cleared for this company and user when the
    ''' factory runs.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_intIdConexao As Integer, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            ' Zero is the value used whenever a constructor receives no connection id.
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenhaBanco As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_strServidor As String, ByVal p_strBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_strServidor, p_strBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only a connection id reaches the factory here; server, database and credentials are left to
    ''' the fnConstruir overload.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intIdConexao As Integer)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir(p_enmTipoBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The parameterless factory overload is used, so every connection detail comes from the
    ''' factory itself.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facFichaFinanceira.fnConstruir()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Takes the configuration lock only when none is active. In that case it clears the
    ''' configuration for the given company and user and keeps the returned token. If a lock is
    ''' already active, the token stays empty, so this instance never releases a lock it did not
    ''' take.
    ''' </summary>
    Public Sub sbLock(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' Reset first so that a second call, which finds the lock already active, leaves no
            ' token from an earlier call.
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository and then the lock. This is an ordinary method, so callers must
    ''' invoke it explicitly. Setting the repository to Nothing makes a second call skip the
    ''' repository part.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            ' The lock is released only by the instance that holds a non-empty token from sbLock.
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
            'O codigo passa direto
        End Try
    End Sub
#End Region

    'Metodos para manipulação da informações
    Public Function fnConsultaTodos() As List(Of basFichaFinanceira)
        ' Returns every record, exactly as the repository returns it.
        Try
            Return objRepositorio.fnConsultaTodos()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The limit is passed unchanged to the repository, which decides how it caps the result.
    ''' </summary>
    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoTodos() As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsultaTodos()

            ' Each full record is passed to the basFichaFinanceiraResumo constructor in the order
            ' the repository returned it. An empty source gives an empty list.
            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same projection as the unlimited version, applied to the limited query.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Integer) As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsultaTodos(p_intLimite)

            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Overridable, so a subclass can replace the date query. The date travels as a string whose
    ''' format the repository interprets.
    ''' </summary>
    Public Overridable Function fnConsultaData(ByVal p_intEmpresa As Integer, ByVal p_strData As String) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsultaData(p_intEmpresa, p_strData)
        Catch ex As Exception
            ' Plain Throw rethrows the caught exception and keeps its original stack trace.
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the records of one company.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary of one company's records; for example, three records returned for company 1 give
    ''' three summary items in the same order.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer) As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)

            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)

            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Looks up records by company and client code.
    ''' </summary>
    Public Function fnConsulta00(ByVal p_intEMPRESA As Integer, ByVal p_intCODCLIENTE As Integer) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsulta00(p_intEMPRESA, p_intCODCLIENTE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo00(ByVal p_intEMPRESA As Integer, ByVal p_intCODCLIENTE As Integer) As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsulta00(p_intEMPRESA, p_intCODCLIENTE)

            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Adds the largest-purchase value as a third criterion, passed to the repository unchanged.
    ''' </summary>
    Public Function fnConsulta00(ByVal p_intEMPRESA As Integer, ByVal p_intCODCLIENTE As Integer, ByVal p_dblMAIORCOMPRA As Double) As List(Of basFichaFinanceira)
        Try
            Return objRepositorio.fnConsulta00(p_intEMPRESA, p_intCODCLIENTE, p_dblMAIORCOMPRA)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of the three-criterion lookup, projected the same way as the other Resumo
    ''' methods.
    ''' </summary>
    Public Function fnConsultaResumo00(ByVal p_intEMPRESA As Integer, ByVal p_intCODCLIENTE As Integer, ByVal p_dblMAIORCOMPRA As Double) As List(Of basFichaFinanceiraResumo)
        Try
            Dim objResumo As New List(Of basFichaFinanceiraResumo)
            Dim objFichaFinanceira As List(Of basFichaFinanceira) = objRepositorio.fnConsulta00(p_intEMPRESA, p_intCODCLIENTE, p_dblMAIORCOMPRA)

            objResumo = (From FichaFinanceira As basFichaFinanceira In objFichaFinanceira
                         Select New basFichaFinanceiraResumo(FichaFinanceira)).ToList

            Return objResumo
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Fim dos metodos personalizados
End Class
