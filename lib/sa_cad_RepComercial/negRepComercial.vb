Imports Configuracao

''' <summary>
''' Reads the commercial representatives (table TBREP).
''' </summary>
Public Class negRepComercial

    Private objDados As BancoDados.Dados
    Private strLockConfig As String

    ''' <summary>
    ''' As in every business class: when no lock is active, the session's configuration is set to this company and
    ''' user and locked.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The representatives of the company with the code (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intCodrepcom As Integer) As List(Of basRepComercial)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        dicParametros.Add("@CODREPCOM", p_intCodrepcom)
        Return fnConsulta("Select EMPRESA, CODREPCOM, RAZSOCIAL From TBREP Where EMPRESA = @EMPRESA And CODREPCOM = @CODREPCOM", dicParametros)
    End Function

    ''' <summary>
    ''' Every representative of every company, in company and code order.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basRepComercial)
        Return fnConsulta("Select EMPRESA, CODREPCOM, RAZSOCIAL From TBREP Order By EMPRESA, CODREPCOM", New Dictionary(Of String, Object))
    End Function

    Private Function fnConsulta(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basRepComercial)
        Dim objRetorno As New List(Of basRepComercial)
        Try
            For Each drwRegistro As DataRow In objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0).Rows
                objRetorno.Add(New basRepComercial(drwRegistro))
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return objRetorno
    End Function

End Class
