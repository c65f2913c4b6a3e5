Option Strict On
Option Explicit On
Option Infer Off

Imports System

''' <summary>
''' Negocio de Material Lote
''' </summary>
Public Class negMaterialLote

    Private objRepositorio As IMaterialLote
    Private strLockConfig As String
    Private intIdConexao As Integer

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            ' Config is cleared and the lock taken only when no lock is active yet. Otherwise the
            ' existing Config is kept and strLockConfig stays "".
            If Not Configuracao.Config.LockAtivo Then
                Configuracao.Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Configuracao.Config.fnAtivarLock()
            End If
            objRepositorio = facMaterialLote.fnConstruir()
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
    ''' <param name="p_strSenha">Senha do banco de dados</param>
    ''' <param name="p_intIdConexao">Id da conexão</param>
    Public Sub New(ByVal p_strServidor As String, ByVal p_strBanco As String, ByVal p_strUsuarioBanco As String, ByVal p_strSenha As String, ByVal p_intIdConexao As Integer)
        Try
            ' This constructor does not touch Config or its lock, so strLockConfig stays Nothing.
            ' The repository is always built for SQL Server here.
            intIdConexao = p_intIdConexao
            objRepositorio = facMaterialLote.fnConstruir(p_strServidor, p_strBanco, p_strUsuarioBanco, p_strSenha, p_intIdConexao, BancoDados.Dados.enmTipoBanco.SqlServer)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Finalizador
    ''' </summary>
    Public Sub Dispose()
        Try
            ' Setting the field to Nothing makes a second Dispose a no-op. Any exception from the
            ' repository's Dispose is swallowed. Every other member uses objRepositorio, so none
            ' of them works after Dispose.
            If Not objRepositorio Is Nothing Then
                objRepositorio.Dispose()
                objRepositorio = Nothing
            End If
            If strLockConfig <> "" Then Configuracao.Config.fnDesativarLock(strLockConfig)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Consulta para uma empresa, Codido Lote, Código Item e Série
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, p_strCODITEM As String, ByVal p_strNUMLOTE As String, ByVal p_strSERIE As String) As List(Of basMaterialLote)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM, p_strNUMLOTE, p_strSERIE)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta para uma empresa, Código Item e Série
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, p_strCODITEM As String, ByVal p_strSERIE As String) As List(Of basMaterialLote)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM, p_strSERIE)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta para uma empresa e Código Item
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, p_strCODITEM As String) As List(Of basMaterialLote)
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_strCODITEM)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Consulta para uma empresa e id
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEMPRESA As Integer, p_intId As Integer) As List(Of basMaterialLote)
        ' This overload is picked over the item-code one by the Integer second argument. Under
        ' Option Strict On, a String code never binds here.
        Try
            Return objRepositorio.fnConsulta01(p_intEMPRESA, p_intId)
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Incluir e/ou altera Material Lote
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbPersistir(ByVal p_objEntrada As basMaterialLote)

        Try

            ' The update always runs first. An insert is attempted only when that update throws
            ' and its message passes the check below.
            objRepositorio.sbAlterar(p_objEntrada)

        Catch ex As Exception

            ' Only a message of at least three characters starting with "23" leads to the insert.
            ' For example, "23 abc" inserts, while "42 abc", "23" alone or an empty message is
            ' rethrown.
            If ex.Message.Length >= 3 Then
                If ex.Message.Substring(0, 2) = "23" Then
                    Try
                        ' If the insert also fails, its exception propagates and the update's
                        ' exception is discarded.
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
    ''' Persistencia do objeto de Material Lote
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbInserir(ByVal p_objEntrada As basMaterialLote)

        Try
            objRepositorio.sbInserir(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Persistencia do objeto de Material Lote
    ''' </summary>
    ''' <param name="p_objEntrada">Classe de entrada</param>
    Public Sub sbAlterar(ByVal p_objEntrada As basMaterialLote)

        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Delete no banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_strCoditem">Código do item</param>
    ''' <param name="p_strSerie">Serie</param>
    Public Sub sbDelete(ByVal p_intEmpresa As Integer, ByVal p_strCoditem As String, ByVal p_strSerie As String)
        Try
            objRepositorio.sbDelete(p_intEmpresa, p_strCoditem, p_strSerie)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Delete no banco de dados
    ''' </summary>
    ''' <param name="p_intEmpresa">Código da empresa</param>
    ''' <param name="p_intId">Id</param>
    Public Sub sbDelete(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer)
        Try
            objRepositorio.sbDelete(p_intEmpresa, p_intId)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
