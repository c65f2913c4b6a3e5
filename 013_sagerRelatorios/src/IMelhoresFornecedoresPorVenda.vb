''' <summary>
''' Contract for the repository behind negMelhoresFornecedoresPorVenda: a full or limited listing, a
''' query filtered by number of suppliers, movement types, a date range and seller and
''' representative code ranges, single-record update and insert, and Dispose.
''' </summary>
Interface IMelhoresFornecedoresPorVenda

    Sub Dispose()

    Function fnConsultaTodos() As List(Of basMelhoresFornecedoresPorVenda)

    Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basMelhoresFornecedoresPorVenda)

    Function fnConsulta01(ByVal p_NumeroDeFornecedores As Integer, ByVal p_strTiposDeMovimento As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strCodVendedorInicio As String, ByVal p_strCodVendedorFim As String, ByVal p_strCodRepresentanteInicio As String, ByVal p_strCodRepresentanteFim As String) As List(Of basMelhoresFornecedoresPorVenda)

    Sub sbAlterar(ByVal p_MelhoresFornecedoresPorVenda As basMelhoresFornecedoresPorVenda)

    Sub sbInserir(ByVal p_MelhoresFornecedoresPorVenda As basMelhoresFornecedoresPorVenda)

End Interface
