Imports Configuracao

''' <summary>
''' Business class of the client's billing data (TBCLICB) and of the payment plans offered to it.
''' The constructor takes the configuration lock as negCliente does.
''' </summary>
Public Class negClienteCB
    Private objRepositorio As IClienteCB
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Config.LockAtivo = False Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            Select Case New BancoDados.Dados().TipoBanco
                Case BancoDados.Dados.enmTipoBanco.MySql
                    objRepositorio = New repClienteCB_MySql()
                Case BancoDados.Dados.enmTipoBanco.Oracle
                    objRepositorio = New repClienteCB_Oracle()
                Case Else
                    objRepositorio = New repClienteCB_SqlServer()
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intCodcliente As Integer) As List(Of basClienteCB)
        Try
            Return objRepositorio.fnConsulta01(p_intEmpresa, p_intCodcliente)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function fnConsultaPlanosPgto(ByVal p_intEmpresa As Integer) As List(Of String)
        Try
            Return objRepositorio.fnConsultaPlanosPgto(p_intEmpresa)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Updates the record; when no row has its key (code 23) it is inserted.
    ''' </summary>
    Public Sub sbPersistir(ByVal p_objEntrada As basClienteCB)
        Try
            objRepositorio.sbAlterar(p_objEntrada)
        Catch err As Exception
            If err.Message.Length >= 3 AndAlso err.Message.Substring(0, 2) = "23" Then
                objRepositorio.sbInserir(p_objEntrada)
            Else
                Throw err
            End If
        End Try
    End Sub

End Class
