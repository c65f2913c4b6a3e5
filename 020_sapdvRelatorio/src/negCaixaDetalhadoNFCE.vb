' Wraps a repository of detailed NFC-E cash records in a business-layer class that also manages a
' shared configuration lock. Every constructor records a connection id, takes the lock through
' sbLock and then gets the repository from the factory overload that matches its arguments, so the
' object is ready for queries once construction returns. Query methods forward to the repository,
' and the Resumo variants also turn each returned record into a summary object. Dispose releases
' the repository and any lock this instance acquired. A shared helper opens the report form
' modally.
Imports sa_pdv_Recebimento
Imports Configuracao
Public Class negCaixaDetalhadoNFCE
    ''' <summary>
    ''' Repository built by the factory in every constructor and used by every query. Dispose
    ''' releases it and sets it to Nothing, so a second Dispose call does not dispose it again.
    ''' </summary>
    Private objRepositorio As ICaixaDetalhadoNFCE

    ''' <summary>
    ''' Holds the value returned by Config.fnAtivarLock when this instance activated the lock. It
    ''' stays unset when the lock was already active, so Dispose deactivates only a lock that this
    ''' instance took.
    ''' </summary>
    Private strLockConfig As String

    ''' <summary>
    ''' Connection id given to the constructor, or 0 in the overloads that take none.
    ''' </summary>
    Private intIdConexao As Int32

#Region "CONSTRUTOR"

    ''' <summary>
    ''' Full overload: the connection id and the database type both go to the factory along with the
    ''' server, database and credentials. The later overloads follow the same pattern with fewer
    ''' arguments, and those without an id store 0.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = p_intIdConexao
            ' The lock is taken before the repository is built, so sbLimparConfig has already run
            ' for this company and user by the time the factory is called.
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao, p_enmTipoBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_enmTipoBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuarioBanco As String, _
                   ByVal p_strSenhaBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strServidor As String, _
                   ByVal p_strBanco As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_strServidor, p_strBanco)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Overload in which the factory builds the repository from the connection id alone.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_intIdConexao As Int32)
        Try
            intIdConexao = p_intIdConexao
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Overload that passes only the database type to the factory.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_enmTipoBanco As BancoDados.Dados.enmTipoBanco)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir(p_enmTipoBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Minimal overload in which the factory's parameterless builder supplies the repository.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String)
        Try
            intIdConexao = 0
            sbLock(p_intEmpresa, p_strUsuario)

            objRepositorio = facCaixaDetalhadoNFCE.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Takes the configuration lock only when none is active. In that case Config is reset for the
    ''' given company and user, and the lock value returned is kept for Dispose. When the lock is
    ''' already active, nothing is reset and no value is kept, so this instance will not later
    ''' release a lock it did not take.
    ''' </summary>
    Public Sub sbLock(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""

            If Not Config.LockAtivo Then
                Call Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Releases the repository first and then the lock. Any exception is swallowed, so callers get
    ''' no signal that cleanup failed. Because objRepositorio is set to Nothing, a repeated call
    ''' skips the repository disposal.
    ''' </summary>
    Public Sub Dispose()
        Try
            If objRepositorio IsNot Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "CAIXA DETALHADO NFCE"

    ''' <summary>
    ''' Returns the repository's full list unchanged and rethrows any error to the caller.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Same as above with the limit passed through; how the limit caps the rows is up to the
    ''' repository.
    ''' </summary>
    Public Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Fetches the same records as fnConsultaTodos and maps each one, in order, to a
    ''' basCaixaDetalhadoNFCEResumo built from it. The result therefore has exactly as many items as
    ''' the repository returned, and an empty repository result gives an empty list.
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstPedidoResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstPedidos As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsultaTodos

            Return lstPedidos.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Limited form of the summary query. The repository applies the limit before the mapping, so
    ''' three records in give three summaries out.
    ''' </summary>
    Public Function fnConsultaResumoTodos(ByVal p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstCaixaDetalhadoNFCEResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsultaTodos(p_intLimite)

            Return lstCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Query filtered by company. The overloads below add a limit and an NFC-E status code, and all
    ''' arguments are forwarded unchanged.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer, ByVal p_intStatusNFCE As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite, p_intStatusNFCE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of fnConsultaEmpresa, with one summary per returned record.
    ''' </summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer) As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstCaixaDetalhadoNFCEResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa)

            Return lstCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstCaixaDetalhadoNFCEResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsultaEmpresa(p_intEmpresa, p_intLimite)

            Return lstCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Query by company and PDV number. The three-argument overload also passes an NFC-E number as
    ''' a string.
    ''' </summary>
    Public Function fnConsulta00(ByVal p_intEMPRESA As Integer, ByVal p_intNUMEROPDV As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsulta00(p_intEMPRESA, p_intNUMEROPDV)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Summary form of fnConsulta00, using the same one-to-one mapping as the other Resumo methods.
    ''' </summary>
    Public Function fnConsultaResumo00(ByVal p_intEMPRESA As Integer, ByVal p_intNUMEROPDV As Integer) As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstCaixaDetalhadoNFCEResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsulta00(p_intEMPRESA, p_intNUMEROPDV)

            Return lstCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta00(ByVal p_intEMPRESA As Integer, ByVal p_intNUMEROPDV As Integer, ByVal p_strNUMERONFCE As String) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsulta00(p_intEMPRESA, p_intNUMEROPDV, p_strNUMERONFCE)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaResumo00(ByVal p_intEMPRESA As Integer, ByVal p_intNUMEROPDV As Integer, ByVal p_strNUMERONFCE As String) As List(Of basCaixaDetalhadoNFCEResumo)
        Try
            Dim lstCaixaDetalhadoNFCEResumo As New List(Of basCaixaDetalhadoNFCEResumo)
            Dim lstCaixaDetalhadoNFCE As List(Of basCaixaDetalhadoNFCE) = objRepositorio.fnConsulta00(p_intEMPRESA, p_intNUMEROPDV, p_strNUMERONFCE)

            Return lstCaixaDetalhadoNFCE.Select(Function(CaixaDetalhadoNFCE) New basCaixaDetalhadoNFCEResumo(CaixaDetalhadoNFCE)).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Filtered report query. The PDV, shift, date and value ranges arrive as strings and reach the
    ''' repository unconverted, together with the list of transaction types, the status, the flag
    ''' for including returns and the seller code. Any parsing or checking of these bounds happens
    ''' in the repository.
    ''' </summary>
    Public Function fnConsultaCaixaDetalhadoNFCE(ByVal p_intEMPRESA As Integer, ByVal p_intPdvInicial As String, ByVal p_intPdvFinal As String, ByVal p_intTurnoInicial As String, ByVal p_intTurnoFinal As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_dblValorInicial As String, ByVal p_dblValorFinal As String, ByVal p_intTipoTransacao As List(Of Integer), ByVal p_intStatusNFCE As Integer, ByVal p_blnExibirDevolucoes As Boolean, ByVal p_intCodVendedor As Integer) As List(Of basCaixaDetalhadoNFCE)
        Try
            Return objRepositorio.fnConsultaCaixaDetalhadoNFCE(p_intEMPRESA, p_intPdvInicial, p_intPdvFinal, p_intTurnoInicial, p_intTurnoFinal, p_strDataInicial, p_strDataFinal, p_dblValorInicial, p_dblValorFinal, p_intTipoTransacao, p_intStatusNFCE, p_blnExibirDevolucoes, p_intCodVendedor)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Opens the report form as a modal dialog and disposes it once the user closes it. Any failure
    ''' is wrapped in a new exception whose InnerException keeps the original error.
    ''' </summary>
    Public Shared Sub sbAbreTelaCaixaDetalhadoNFCE(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            Dim frmRel As New frmCaixaDetalhadoNFCE(p_intEmpresa, p_strUsuario)
            frmRel.ShowDialog()
            frmRel.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao Abrir tela de relatorios", ex)
        End Try

    End Sub


#End Region

End Class
