''' <summary>
''' The lines of business of a company (table TBATV), as the supplier register lists them; the register of
''' sa_cad_CadastroGeral reads them.
''' </summary>
Public Class negAtividade

    Private objAtividade As sa_cad_CadastroGeral.negAtividade

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            objAtividade = New sa_cad_CadastroGeral.negAtividade(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The activities of the company, in code order (an empty list when there is none).
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As List(Of basAtividade)
        Try
            Return objAtividade.fnConsulta01(p_intEmpresa).Select(Function(Atividade) New basAtividade With {.Codigo = Atividade.Codigo, .Descricao = Atividade.Descricao}).ToList
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
