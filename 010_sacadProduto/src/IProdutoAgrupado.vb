''' <summary>
''' Declares queries and writes for basProdutoAgrupado records for use inside the assembly. It
''' offers unfiltered and per-p_intEmpresa lists, each with an optional limit, lookups by
''' p_strCodigo with or without p_intItem, and two reads returning basProdutoAgrupadoGrid and
''' basProdutoAgrupadoItensGrid. Callers must call Dispose explicitly.
''' </summary>
Friend Interface IProdutoAgrupado
    Function fnConsultaTodos() As List(Of basProdutoAgrupado)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basProdutoAgrupado)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basProdutoAgrupado)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basProdutoAgrupado)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodigo As String, p_intItem As Integer) As List(Of basProdutoAgrupado)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basProdutoAgrupado)
    Function fnConsulta02(p_intEmpresa As Integer, p_strNome As String) As List(Of basProdutoAgrupado)

    Sub sbAlterar(p_ProdutoAgrupado As basProdutoAgrupado)
    Sub sbInserir(p_ProdutoAgrupado As basProdutoAgrupado)
    Sub Dispose()

    Function fnConsultaAgrupamentoGrid(p_intEmpresa As Integer) As List(Of basProdutoAgrupadoGrid)
    Function fnConsultaAgrupamentoGridItens(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basProdutoAgrupadoItensGrid)
End Interface
