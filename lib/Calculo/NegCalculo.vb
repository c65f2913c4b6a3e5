Imports Configuracao

''' <summary>
''' Entry of the tax calculation library: the menu (014) and the product taxation screen (010) open the
''' situation and taxation lookups through it.
''' </summary>
Public Class NegCalculo

    Public Sub New()
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        If Not Config.LockAtivo Then Config.sbLimparConfig(p_intEmpresa, p_strUsuario)
    End Sub

    ''' <summary>
    ''' The ICMS of a document (017's basDocumentoExtendido, taken late-bound since 017 builds on the parts that use
    ''' this library): each item's base is its total less its discount, its value the base at the item's rate (Percicms);
    ''' the document gets their sums and the total of its products. Gives back the same document.
    ''' </summary>
    Public Function fnCalculaImpostosDocumento(ByVal p_objDocumento As Object) As Object
        Dim dblBase As Double = 0
        Dim dblValor As Double = 0
        Dim dblProdutos As Double = 0
        For Each objItem As Object In p_objDocumento.Itens
            If CDbl(objItem.Percicms) > 0 Then
                objItem.Baseicms = Math.Round(CDbl(objItem.Valtotal) - CDbl(objItem.Valdesc), 2)
                objItem.Valicms = Math.Round(CDbl(objItem.Baseicms) * CDbl(objItem.Percicms) / 100, 2)
            Else
                objItem.Baseicms = 0
                objItem.Valicms = 0
            End If
            dblBase += CDbl(objItem.Baseicms)
            dblValor += CDbl(objItem.Valicms)
            dblProdutos += CDbl(objItem.Valtotal)
        Next
        p_objDocumento.Baseicms = Math.Round(dblBase, 2)
        p_objDocumento.Valicms = Math.Round(dblValor, 2)
        p_objDocumento.Valtotprod = Math.Round(dblProdutos, 2)
        Return p_objDocumento
    End Function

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
