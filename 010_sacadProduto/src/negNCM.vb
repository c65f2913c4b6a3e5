Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports Configuracao
Imports BancoDados.Dados


''' <summary>
''' Negocio de NCM
''' </summary>
Public Class negNCM

    Private objRepositorio As INCM
    Private strLockConfig As String
    Private intIdConexao As Integer

    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' No connection settings reach the factory in this constructor, so the id stays 0.
            intIdConexao = 0
            strLockConfig = ""
            ' All three constructors apply the same rule before building the repository. Config is
            ' cleared and locked only if no lock is active; otherwise strLockConfig stays "".
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objRepositorio = facNCM.fnConstruir()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor padrão para outros bancos de dados
    ''' </summary>
    ''' <param name="p_strServidor">Servidor do banco de dados</param>
    ''' <param name="p_strBanco">Catalogo do banco de dados</param>
    ''' <param name="p_strUsuarioBanco">Usuário do banco de dados</param>
    ''' <param name="p_strSenhaBanco">Senha do banco de dados</param>
    ''' <param name="p_intIdConexao">Id da conexão</param>
    Public Sub New(ByVal p_intEmpresa As Integer,
                    ByVal p_strUsuario As String,
                    ByVal p_strServidor As String,
                    ByVal p_strBanco As String,
                    ByVal p_strUsuarioBanco As String,
                    ByVal p_strSenhaBanco As String,
                    ByVal p_intIdConexao As Integer
                    )

        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' Unlike negMaterialLote, no database type is passed to the factory here.
            objRepositorio = facNCM.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenhaBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Construtor padrão para SQL Server com implementação de NOLOCK
    ''' </summary>
    ''' <param name="p_strServidor">Servidor do banco de dados</param>
    ''' <param name="p_strBanco">Catalogo do banco de dados</param> 
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String,
                   ByVal p_strServidor As String,
                   ByVal p_strBanco As String,
                   ByVal p_intIdConexao As Integer
                   )
        Try
            intIdConexao = p_intIdConexao
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            ' Only server, catalog and connection id reach the factory. The company and user go to
            ' Config only.
            objRepositorio = facNCM.fnConstruir(p_strServidor, p_strBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Finalizador
    ''' </summary>
    Public Sub Dispose()
        Try
            ' A second call does nothing, and exceptions from the repository's Dispose are
            ' swallowed. No query or save works after this.
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Consulta Todo NCM
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basNCM)

        Try
            Return objRepositorio.fnConsultaTodos
        Catch ex As Exception
            Throw ex
        End Try


    End Function

    ''' <summary>
    ''' Consulta Todo NCM
    ''' </summary>
    Public Function fnConsultaResumoTodos() As List(Of basNCMResumo)

        Try

            Dim objRetorno As New List(Of basNCMResumo)
            Dim objTemp As List(Of basNCM) = objRepositorio.fnConsultaTodos()

            ' Each basNCM becomes exactly one basNCMResumo, in the same order. An empty result
            ' gives an empty list. If the repository returns Nothing, Select throws
            ' ArgumentNullException, which is rethrown.
            Return objTemp.Select(Function(NCM) New basNCMResumo(NCM)).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta Todo NCM
    ''' </summary>
    Public Function fnConsultaTodos(p_intLimite As Integer) As List(Of basNCM)

        Try
            ' The limit is passed to the repository unchanged. Zero or negative values are not
            ' checked here.
            Return objRepositorio.fnConsultaTodos(p_intLimite)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta Todo NCM
    ''' </summary>
    Public Function fnConsultaResumoTodos(p_intLimite As Integer) As List(Of basNCMResumo)

        Try

            Dim objRetorno As New List(Of basNCMResumo)
            Dim objTemp As List(Of basNCM) = objRepositorio.fnConsultaTodos(p_intLimite)

            ' Same mapping as fnConsultaResumoTodos(), applied to the limited query.
            Return objTemp.Select(Function(NCM) New basNCMResumo(NCM)).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério NCM parcial
    ''' </summary>
    ''' <param name="p_strNCM">NCM</param>
    Public Function fnConsultaParcial(p_strNCM As String) As List(Of basNCM)
        Try
            Return objRepositorio.fnConsultaParcial(p_strNCM)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério NCM parcial
    ''' </summary>
    ''' <param name="p_strNCM">NCM</param>
    Public Function fnConsultaResumoParcial(p_strNCM As String) As List(Of basNCMResumo)
        Try

            Dim objRetorno As New List(Of basNCMResumo)
            Dim objTemp As List(Of basNCM) = objRepositorio.fnConsultaParcial(p_strNCM)

            ' Same one-to-one mapping, applied to the partial NCM search.
            Return objTemp.Select(Function(NCM) New basNCMResumo(NCM)).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério NCM Inteiro
    ''' </summary>
    ''' <param name="p_strNCM">NCM</param>
    Public Function fnConsulta01(p_strNCM As String) As List(Of basNCM)
        Try
            Return objRepositorio.fnConsulta01(p_strNCM)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério NCM Inteiro
    ''' </summary>
    ''' <param name="p_strNCM">NCM</param>
    Public Function fnConsultaResumo01(p_strNCM As String) As List(Of basNCMResumo)
        Try

            Dim objRetorno As New List(Of basNCMResumo)
            Dim objTemp As List(Of basNCM) = objRepositorio.fnConsulta01(p_strNCM)

            ' Same one-to-one mapping, applied to the whole-NCM search.
            Return objTemp.Select(Function(NCM) New basNCMResumo(NCM)).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério descrição
    ''' </summary>
    ''' <param name="p_strDESCRICAO">Descrição</param>
    Public Function fnConsulta03(p_strDESCRICAO As String) As List(Of basNCM)
        Try
            Return objRepositorio.fnConsulta03(p_strDESCRICAO)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta NCM com critério descrição
    ''' </summary>
    ''' <param name="p_strDESCRICAO">Descrição</param>
    Public Function fnConsultaResumo03(p_strDESCRICAO As String) As List(Of basNCMResumo)
        Try

            Dim objRetorno As New List(Of basNCMResumo)
            Dim objTemp As List(Of basNCM) = objRepositorio.fnConsulta03(p_strDESCRICAO)

            ' Same one-to-one mapping, applied to the description search.
            Return objTemp.Select(Function(NCM) New basNCMResumo(NCM)).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Incluir e/ou altera base NCM
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbPersistir(ByVal p_objEntrada As basNCM)

        Try

            ' The update is tried before any insert, so an existing record is changed rather than
            ' duplicated by this method.
            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception

            If ex.Message.Length >= 3 Then
                ' Same rule as in negMaterialLote. A message of at least three characters starting
                ' with "23" makes the failed update fall back to an insert. Any other failure, or
                ' a failing insert, propagates.
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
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
    ''' Persistencia do objeto de NCM
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbInserir(ByVal p_objEntrada As basNCM)

        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Persistencia do objeto de NCM
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbAlterar(ByVal p_objEntrada As basNCM)

        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#Region "Pesquisas e Captura de NCM"

    ''' <summary>
    ''' Tela Específica para pesquisar NCM
    ''' </summary>
    Public Sub sbChamaTelaNCMPesquisa()
        Try

            ' Company and user come from the shared Config, not from arguments given to this
            ' object. The third argument is False here and True in the capture screen.
            Dim objFrom As New frmConsultaNCM(Config.Empresa, Config.Usuario, False)
            ' ShowDialog blocks until the form closes, and its result is ignored.
            objFrom.ShowDialog()
            objFrom.Dispose()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Tela Específica para captura de NCM
    ''' </summary>
    Public Function fnChamaTelaNCMCaptura() As basNCM
        Try

            Dim objFrom As frmConsultaNCM
            Dim objNCM As basNCM = Nothing

            objFrom = New frmConsultaNCM(Config.Empresa, Config.Usuario, True)

            ' objNCM stays Nothing unless the dialog returns OK. Cancelling or closing therefore
            ' returns Nothing.
            If objFrom.ShowDialog() = Windows.Forms.DialogResult.OK Then
                objNCM = objFrom.NCMSelecionado
            End If
            objFrom.Dispose()

            objFrom = Nothing
            Return objNCM

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Tela Específica para cadastrar NCM
    ''' </summary>
    Public Sub sbChamaTelaNCMCadastro()
        Try

            Dim objFrom As New frmCadastroNCM(Config.Empresa, Config.Usuario)
            objFrom.ShowDialog()
            objFrom.Dispose()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Tela Específica para cadastrar e/ou alterar NCM
    ''' </summary>
    Public Sub sbChamaTelaNCMCadastro(p_objNCM As basNCM)
        Try

            ' The basNCM is handed to the form as given; this overload does no null check.
            Dim objFrom As New frmCadastroNCM(Config.Empresa, Config.Usuario, p_objNCM)
            objFrom.ShowDialog()
            objFrom.Dispose()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Tela Específica para cadastrar NCM
    ''' </summary>
    Public Sub sbChamaTelaNCMCadastro(p_objNCM As basNCMResumo)
        Try

            ' This overload accepts a summary instead of a full basNCM and passes it to the form
            ' unchanged.
            Dim objFrom As New frmCadastroNCM(Config.Empresa, Config.Usuario, p_objNCM)
            objFrom.ShowDialog()
            objFrom.Dispose()

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

#End Region

End Class
