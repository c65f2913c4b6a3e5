Imports BancoDados
Imports Configuracao

''' <summary>
''' The company's departments. The register holds no table of its own for them: a department is a DEPTO its sellers
''' (TBVEN) are in, named by its code.
''' </summary>
Public Class negDepartamento

    Private objDados As Dados
    Private strLockConfig As String

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            strLockConfig = ""
            If Not Config.LockAtivo Then
                Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
                strLockConfig = Config.fnAtivarLock()
            End If
            objDados = New Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>The departments of the company, in code order (an empty list when there is none).</summary>
    Public Function fnConsultaResumoEmpresa(ByVal p_intEmpresa As Integer) As List(Of basDepartamentoResumo)
        Dim lstRetorno As New List(Of basDepartamentoResumo)
        Try
            For Each Registro As DataRow In objDados.fnExecutaComando("Select Distinct DEPTO From TBVEN Where EMPRESA = @EMPRESA And IsNull(DEPTO, '') <> '' Order By DEPTO",
                                                                       New Dictionary(Of String, Object) From {{"@EMPRESA", p_intEmpresa}}).Tables(0).Rows
                lstRetorno.Add(New basDepartamentoResumo With {.Codigo = Registro("DEPTO").ToString.Trim, .Descricao = Registro("DEPTO").ToString.Trim})
            Next
        Catch exBanco As ExcecaoBancoDados
            If exBanco.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw exBanco
        End Try
        Return lstRetorno
    End Function

End Class
