''' <summary>
''' The IBGE code of a city of the IBGE table TBIBGE, which the NF-e asks for (cMun).
''' </summary>
Public Class negCEP

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
    End Sub

    ''' <summary>The IBGE code of the city p_intCodCidade; "" when the city is not in TBIBGE.</summary>
    Public Function fnBuscaCodIBGE(ByVal p_intCodCidade As Integer) As String
        Dim objDados As New BancoDados.Dados
        Try
            Dim dicParametros As New Dictionary(Of String, Object)
            dicParametros.Add("@CODCIDADE", p_intCodCidade)
            Return objDados.fnExecutaComando("Select CODIBGE From TBIBGE Where CODCIDADE = @CODCIDADE", dicParametros).Tables(0).Rows(0)("CODIBGE").ToString.Trim
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            Return ""
        Finally
            objDados.sbFechaBanco()
        End Try
    End Function

End Class
