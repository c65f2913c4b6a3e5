''' <summary>
''' Reads the lines of business of the company (table TBATV).
''' </summary>
Public Class negAtividade

    Private intEmpresa As Integer
    Private objDados As BancoDados.Dados

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            intEmpresa = p_intEmpresa
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The company's activities of the body (TBATV.ORGAO; a row written before that column came
    ''' in counts as 1, its default), in code order; an empty list when none.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intOrgao As Integer) As List(Of basAtividade)
        Dim objRetorno As New List(Of basAtividade)
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@EMPRESA", intEmpresa)
            dicParametros.Add("@ORGAO", p_intOrgao.ToString)
            For Each drwRegistro As DataRow In objDados.fnExecutaComando("Select CODIGO, DESCRICAO From TBATV Where EMPRESA = @EMPRESA And ISNULL(ORGAO, '1') = @ORGAO Order By CODIGO", dicParametros).Tables(0).Rows
                objRetorno.Add(New basAtividade(drwRegistro))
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
