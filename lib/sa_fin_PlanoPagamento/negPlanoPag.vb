Imports Configuracao

''' <summary>
''' Reads the payment plans (table TBPLA).
''' </summary>
Public Class negPlanoPag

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
    ''' Every payment plan of every company, in company and code order.
    ''' </summary>
    Public Function fnConsultaTodos() As List(Of basPlanoPag)
        Return fnConsulta("Select EMPRESA, CODIGO, DESCRICAO From TBPLA Order By EMPRESA, CODIGO", New Dictionary(Of String, Object))
    End Function

    ''' <summary>
    ''' The payment plans of the company, in code order.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basPlanoPag)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        Return fnConsulta("Select EMPRESA, CODIGO, DESCRICAO, TAXAJUROS, DESCONTO From TBPLA Where EMPRESA = @EMPRESA Order By CODIGO", dicParametros)
    End Function

    Private Function fnConsulta(ByVal p_strComando As String, ByVal p_dicParametros As Dictionary(Of String, Object)) As List(Of basPlanoPag)
        Dim objRetorno As New List(Of basPlanoPag)
        Try
            For Each drwRegistro As DataRow In objDados.fnExecutaComando(p_strComando, p_dicParametros).Tables(0).Rows
                objRetorno.Add(New basPlanoPag(drwRegistro))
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
