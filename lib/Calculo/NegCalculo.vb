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
    ''' The taxes of a document (017's basDocumentoExtendido, taken late-bound since 017 builds on the parts that use
    ''' this library), each item by its product's taxation as Calculo.fnCalc_Tributacao finds it (the sale situation of
    ''' the product and the item's CFOP, else the default one): the item gets the situation and taxation ids, the ICMS
    ''' situation (the CSOSN for a company of the Simples Nacional, else the product's origin and the ICMS CST), the
    ''' IPI, PIS and COFINS CSTs and their rates; each tax's base is the item's total less its discount, its value the
    ''' base at the rate. The document gets the sums of the ICMS and IPI and the total of its products. Gives back the
    ''' same document.
    ''' </summary>
    Public Function fnCalculaImpostosDocumento(ByVal p_objDocumento As Object) As Object
        Dim intEmpresa As Integer = CInt(p_objDocumento.Empresa)
        Dim objNegocioSituacao As negSituacao = negSituacao.fnCriarInstancia(intEmpresa, Config.Usuario)
        Dim blnSimples As Boolean = New sa_cad_Empresa.negEmpresa(intEmpresa, Config.Usuario).fnConsulta(intEmpresa).Simples.Trim = "1"
        Dim dblBase As Double = 0
        Dim dblValor As Double = 0
        Dim dblBaseIpi As Double = 0
        Dim dblValorIpi As Double = 0
        Dim dblProdutos As Double = 0
        For Each objItem As Object In p_objDocumento.Itens
            Dim objSituacao As basSituacaoExtendido = objNegocioSituacao.fnConsultaSituacaoProduto(intEmpresa, "SAI", CStr(objItem.Codmat2), CStr(objItem.Natoper))
            Dim objTributacao As basTributacao = objNegocioSituacao.NegocioTributacao.fnConsultaUnico(intEmpresa, objSituacao.Id_tributacao)
            Dim dblBaseItem As Double = Math.Round(CDbl(objItem.Valtotal) - CDbl(objItem.Valdesc), 2)
            Dim fnBase = Function(p_decAliquota As Decimal) If(p_decAliquota > 0, dblBaseItem, 0)
            Dim fnImposto = Function(p_decAliquota As Decimal) Math.Round(dblBaseItem * p_decAliquota / 100, 2)
            objItem.Id_Situacao = objSituacao.Id_situacao
            objItem.Id_trib = objTributacao.Id_tributacao
            objItem.Codsittrib = If(blnSimples, objTributacao.Csosn, objSituacao.Origemproduto & objTributacao.Cst_icms)
            objItem.Cstipi = objTributacao.Cst_ipi
            objItem.Cstpis = objTributacao.Cst_pis
            objItem.Cstcofins = objTributacao.Cst_cofins
            objItem.Percicms = objTributacao.Aliquota_icms
            objItem.Baseicms = fnBase(objTributacao.Aliquota_icms)
            objItem.Valicms = fnImposto(objTributacao.Aliquota_icms)
            objItem.Percipi = objTributacao.Aliquota_ipi
            objItem.Baseipi = fnBase(objTributacao.Aliquota_ipi)
            objItem.Valipi = fnImposto(objTributacao.Aliquota_ipi)
            objItem.Aliquotapis = objTributacao.Aliquota_pis
            objItem.Basepis = fnBase(objTributacao.Aliquota_pis)
            objItem.Valpis = fnImposto(objTributacao.Aliquota_pis)
            objItem.Aliquotacofins = objTributacao.Aliquota_cofins
            objItem.Basecofins = fnBase(objTributacao.Aliquota_cofins)
            objItem.Valcofins = fnImposto(objTributacao.Aliquota_cofins)
            dblBase += CDbl(objItem.Baseicms)
            dblValor += CDbl(objItem.Valicms)
            dblBaseIpi += CDbl(objItem.Baseipi)
            dblValorIpi += CDbl(objItem.Valipi)
            dblProdutos += CDbl(objItem.Valtotal)
        Next
        p_objDocumento.Baseicms = Math.Round(dblBase, 2)
        p_objDocumento.Valicms = Math.Round(dblValor, 2)
        p_objDocumento.Baseipi = Math.Round(dblBaseIpi, 2)
        p_objDocumento.Valipi = Math.Round(dblValorIpi, 2)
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
