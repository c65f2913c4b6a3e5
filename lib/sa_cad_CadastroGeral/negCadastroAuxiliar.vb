Imports Configuracao

''' <summary>
''' Reads the complementary register of the register entries (table TBCAD: e-mails and URL; TIPO 1 for a client).
''' </summary>
Public Class negCadastroAuxiliar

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
    ''' The entries of the company, type and code (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intTipo As Integer, ByVal p_intCodigo As Integer) As List(Of basCadastroAuxiliar)
        Dim objRetorno As New List(Of basCadastroAuxiliar)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            dicParametros.Add("@TIPO", p_intTipo)
            dicParametros.Add("@CODIGO", p_intCodigo.ToString)
            For Each drwRegistro As DataRow In objDados.fnExecutaComando("Select EMAIL1, EMAIL2, EMAIL3, URL From TBCAD Where EMPRESA = @EMPRESA And TIPO = @TIPO And CODIGO = @CODIGO", dicParametros).Tables(0).Rows
                objRetorno.Add(New basCadastroAuxiliar With {.Email1 = drwRegistro("EMAIL1").ToString, .Email2 = drwRegistro("EMAIL2").ToString,
                                                             .Email3 = drwRegistro("EMAIL3").ToString, .Url = drwRegistro("URL").ToString})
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
