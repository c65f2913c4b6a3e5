Imports Configuracao

''' <summary>
''' Entry of the tax calculation library: the menu (014) and the product taxation screen (010) open the
''' situation and taxation lookups through it.
''' </summary>
Public Class NegCalculo

    ''' <summary>
    ''' Lookup of the company's tax situations, by score.
    ''' </summary>
    Public Shared Sub sbTelaConsultaSituacao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Dim objSituacoes = negSituacao.fnCriarInstancia(p_intEmpresa, p_strUsuario).Situacoes
        Using objTela As New frmConsultaCalculo("Situações", (From Situacao In objSituacoes Order By Situacao.Pontuacao Descending, Situacao.Id_situacao
                                                              Select New basSituacaoResumoDetalhado(Situacao)).ToList)
            objTela.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Lookup of the company's taxations, by id.
    ''' </summary>
    Public Shared Sub sbTelaConsultaTributacao(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        If Not Config.LockAtivo Then Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
        Using objTela As New frmConsultaCalculo("Tributações", New negTributacao().fnConsultaEmpresa(p_intEmpresa))
            objTela.ShowDialog()
        End Using
    End Sub

End Class
