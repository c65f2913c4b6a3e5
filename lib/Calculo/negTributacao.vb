''' <summary>
''' Reads the taxations (table SATBFIS_TRIBUTACAO).
''' </summary>
Public Class negTributacao

    ''' <summary>
    ''' One data object per instance, shared by both queries.
    ''' </summary>
    Private objDados As BancoDados.Dados

    Public Sub New()
        objDados = New BancoDados.Dados
    End Sub

    ''' <summary>
    ''' The taxation of the company with the id; an id that isn't there gives an empty taxation.
    ''' </summary>
    Public Function fnConsultaUnico(ByVal p_intEmpresa As Integer, ByVal p_intIdTributacao As Integer) As basTributacao
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        dicParametros.Add("@ID", p_intIdTributacao)
        Try
            ' When the data layer reports RegistroNaoEncontrado, the catch below returns an empty
            ' taxation. Otherwise the first taxation built by fnMontaRetorno is returned.
            Return fnMontaRetorno(objDados.fnExecutaComando("Select * From SATBFIS_TRIBUTACAO WITH(NOLOCK) Where EMPRESA = @EMPRESA And ID_TRIBUTACAO = @ID", dicParametros)).First
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            ' An empty taxation has Id_tributacao 0, blank texts, zero rates and no calculations.
            Return New basTributacao
        End Try
    End Function

    ''' <summary>
    ''' Every taxation of the company, by id.
    ''' </summary>
    Public Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basTributacao)
        Dim dicParametros As New Dictionary(Of String, Object)
        dicParametros.Add("@EMPRESA", p_intEmpresa)
        Try
            ' Rows come back ordered by ID_TRIBUTACAO, and fnMontaRetorno keeps that order.
            Return fnMontaRetorno(objDados.fnExecutaComando("Select * From SATBFIS_TRIBUTACAO WITH(NOLOCK) Where EMPRESA = @EMPRESA Order By ID_TRIBUTACAO", dicParametros))
        Catch ex As BancoDados.ExcecaoBancoDados When ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado
            ' A company with no taxation gets an empty list instead of an exception.
            Return New List(Of basTributacao)
        End Try
    End Function

    Private Function fnMontaRetorno(ByVal p_dtsDados As DataSet) As List(Of basTributacao)
        Dim objRetorno As New List(Of basTributacao)
        ' Only the first table of the DataSet is read, and each row becomes one basTributacao in
        ' row order.
        For Each objLinha As DataRow In p_dtsDados.Tables(0).Rows
            ' CInt converts the two keys directly, so a null EMPRESA or ID_TRIBUTACAO throws.
            ' Decimal columns pass through fnDecimal. Text columns pass through ToString.Trim,
            ' which turns a null into an empty string.
            Dim objTributacao As New basTributacao With {
                .Empresa = CInt(objLinha("EMPRESA")),
                .Id_tributacao = CInt(objLinha("ID_TRIBUTACAO")),
                .Descricao = objLinha("DESCRICAO").ToString.Trim,
                .Tipo = objLinha("TIPO").ToString.Trim,
                .Cst_icms = objLinha("CST_ICMS").ToString.Trim,
                .Csosn = objLinha("CSOSN").ToString.Trim,
                .Aliquota_icms = fnDecimal(objLinha("ALIQUOTA_ICMS")),
                .Aliquota_icmss = fnDecimal(objLinha("ALIQUOTA_ICMSS")),
                .Mva_icmss = fnDecimal(objLinha("MVA_ICMSS")),
                .Reducaobase_icms = fnDecimal(objLinha("REDUCAOBASE_ICMS")),
                .Reducaoaliquota_icms = fnDecimal(objLinha("REDUCAOALIQUOTA_ICMS")),
                .Aliquota_icmsfrete = fnDecimal(objLinha("ALIQUOTA_ICMSFRETE")),
                .Frete_para_base_icms = objLinha("FRETE_PARA_BASE_ICMS").ToString.Trim,
                .Incentivo_icms = fnDecimal(objLinha("INCENTIVO_ICMS")),
                .Cst_iss = objLinha("CST_ISS").ToString.Trim,
                .Aliquota_iss = fnDecimal(objLinha("ALIQUOTA_ISS")),
                .Cst_ipi = objLinha("CST_IPI").ToString.Trim,
                .Enquadramento_ipi = objLinha("ENQUADRAMENTO_IPI").ToString.Trim,
                .Aliquota_ipi = fnDecimal(objLinha("ALIQUOTA_IPI")),
                .IPI_para_base_icms = objLinha("IPI_PARA_BASE_ICMS").ToString.Trim,
                .Aliquota_importacao = fnDecimal(objLinha("ALIQUOTA_IMPORTACAO")),
                .Cst_pis = objLinha("CST_PIS").ToString.Trim,
                .Aliquota_pis = fnDecimal(objLinha("ALIQUOTA_PIS")),
                .Aliquota_pis_sub = fnDecimal(objLinha("ALIQUOTA_PIS_SUB")),
                .Cst_cofins = objLinha("CST_COFINS").ToString.Trim,
                .Aliquota_cofins = fnDecimal(objLinha("ALIQUOTA_COFINS")),
                .Aliquota_cofins_sub = fnDecimal(objLinha("ALIQUOTA_COFINS_SUB")),
                .Utilizacalculo = objLinha("UTILIZACALCULO").ToString.Trim}
            ' CALCULO: one element per custom calculation, with Descricao and Expressao as attributes or children.
            If objLinha("CALCULO").ToString.Trim <> "" Then
                ' DescendantsAndSelf visits the root and every nested element, so a single
                ' calculation element or a wrapper holding several both work. For example,
                ' <Calculos><Calculo Descricao="A" Expressao="x*2"/></Calculos> visits Calculos,
                ' which is skipped for having no Expressao, then Calculo, which adds one
                ' calculation. XML that does not parse throws here uncaught.
                For Each objCalculo As XElement In XElement.Parse(objLinha("CALCULO").ToString).DescendantsAndSelf
                    ' The attribute wins over a child element. CStr on a missing XAttribute or
                    ' XElement gives Nothing, so If falls through to the child.
                    Dim strDescricao As String = If(CStr(objCalculo.Attribute("Descricao")), CStr(objCalculo.Element("Descricao")))
                    Dim strExpressao As String = If(CStr(objCalculo.Attribute("Expressao")), CStr(objCalculo.Element("Expressao")))
                    ' An element without Expressao adds nothing, which also skips child elements
                    ' named Descricao or Expressao. A missing Descricao becomes an empty string.
                    If strExpressao IsNot Nothing Then objTributacao.Calculos.Add(New clsCalculoTrib With {.Descricao = If(strDescricao, ""), .Expressao = strExpressao})
                Next
            End If
            objRetorno.Add(objTributacao)
        Next
        Return objRetorno
    End Function

    ''' <summary>
    ''' Shared and Friend, so negSituacao reads its numeric columns the same way.
    ''' </summary>
    Friend Shared Function fnDecimal(ByVal p_objValor As Object) As Decimal
        ' DBNull and blank values give 0 instead of an exception.
        If IsDBNull(p_objValor) OrElse p_objValor.ToString.Trim = "" Then Return 0
        ' The invariant culture makes text such as "12.5" read as 12.5 whatever the machine's
        ' culture. Text that is not a number throws.
        Return Convert.ToDecimal(p_objValor, Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
