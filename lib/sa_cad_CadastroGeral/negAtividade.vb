Imports Configuracao

''' <summary>
''' Reads the lines of business (table TBATV) offered in the registers' activity lists.
''' </summary>
Public Class negAtividade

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
    ''' The activities of the company, in code order (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basAtividade)
        Dim objRetorno As New List(Of basAtividade)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", p_intEmpresa)
            For Each drwRegistro As DataRow In objDados.fnExecutaComando("Select EMPRESA, CODIGO, DESCRICAO From TBATV Where EMPRESA = @EMPRESA Order By CODIGO", dicParametros).Tables(0).Rows
                objRetorno.Add(New basAtividade With {.Empresa = CInt(drwRegistro("EMPRESA")), .Codigo = CInt(Val(drwRegistro("CODIGO").ToString)), .Descricao = drwRegistro("DESCRICAO").ToString})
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
