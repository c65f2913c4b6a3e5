''' <summary>
''' Contract for the production lot store, with the connection settings exposed as read-only
''' properties beside the queries and writes. The fnConsulta01 overloads differ by their later
''' parameters: lot id, status, customer code with status, or material code with status.
''' fnConsulta02 filters by lot id or material code, and fnConsultaParametrizada combines a search
''' type and text, a list of statuses and a date range given as strings. The remaining members
''' return single integers or a list of serials for a company, locality and product, and alter or
''' insert a lot.
''' </summary>
Friend Interface IProducaoLote
    ReadOnly Property Servidor() As String
    ReadOnly Property Banco() As String
    ReadOnly Property Usuario() As String
    ReadOnly Property Senha() As String

    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoLote)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strStatus As String) As List(Of basProducaoLote)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intCodcliente As Integer, ByVal p_strStatus As String) As List(Of basProducaoLote)
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_strCodmat As String, ByVal p_strStatus As String) As List(Of basProducaoLote)

    Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoLote)
    Function fnConsulta02(ByVal p_intEmpresa As Integer, ByVal p_strCodmat As String) As List(Of basProducaoLote)
    Function fnConsultaParametrizada(ByVal p_intEmpresa As Integer, ByVal p_strTipo As String, ByVal p_strConsulta As String, ByVal p_strStatus As List(Of String), ByVal p_strDataInicial As String, ByVal p_strDataFinal As String) As List(Of basProducaoLote)

    Function fnConsultarMaxEtiqueta() As Integer
    Function fnConsultaEstoqueProducao(ByVal p_codigo As String) As Integer
    Function fnConsultarIdLote() As Integer
    Function fnConsultarSeries(ByVal p_intEmpresa As Integer, ByVal p_intIdLocalidade As Integer, ByVal p_strCodProduto As String) As List(Of String)

    Sub sbAlterar(ByVal p_ProducaoLote As basProducaoLote)
    Sub sbInserir(ByVal p_ProducaoLote As basProducaoLote)

End Interface
