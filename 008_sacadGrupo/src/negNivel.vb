Imports sa_glo_Componentes
Imports Configuracao

''' <summary>
''' Business layer for the group levels (table TBGRPES): sends queries and updates to the INivel
''' repository and opens the level structure screen.
''' </summary>
Public Class negNivel

#Region " Declaração de Variáveis "
    Private objRepositorio As INivel
    Private strLockConfig As String
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Connects with the configured server, database and credentials. The config is reset and
    ''' locked only if no lock is active yet, as in NegGrupo.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""

            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If

            objRepositorio = New repNivel_SqlServer(Config.IN_Servidor, Config.IN_Banco, Config.IN_UsuarioBanco, Config.IN_SenhaBanco)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Destrutores"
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
#End Region

#Region "Funções de Consulta"
    Public Function fnConsultaTodos() As List(Of basNivel)
        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As List(Of basNivel)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intTipo, p_intCodigo)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Funções de Atualização"
    ''' <summary>
    ''' Tries an update first and inserts only when the update reports code 23 (no row), as
    ''' NegGrupo.sbPersistir does.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basNivel)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            If ex.Message.Length >= 3 AndAlso ex.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw ex
            End If
        End Try
    End Sub

    Public Sub sbInserir(ByVal p_objEntrada As basNivel)
        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub sbExcluir(ByVal p_objEntrada As basNivel)
        Try
            objRepositorio.sbExcluir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Telas"
    ''' <summary>
    ''' Errors are shown to the user and not rethrown, like NegGrupo's screen openers.
    ''' </summary>
    Public Sub sbAbreTelaEstruturaDeNiveis(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            Dim objForm As frmEstruturaDosNiveis
            objForm = New frmEstruturaDosNiveis(p_intEmpresa, p_strUsuario)
            objForm.ShowDialog()
            objForm.Dispose()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

End Class
