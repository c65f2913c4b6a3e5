''' <summary>
''' Repository contract used by negRelatorioPorCompra: a full or limited listing, a query by
''' supplier numbers, company, date range and movement types, update or insert of one record, and
''' Dispose.
''' </summary>
Interface IRelatorioPorCompra

    Sub Dispose()

    Function fnConsultaTodos() As List(Of basRelatorioPorCompra)

    Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basRelatorioPorCompra)

    Function fnConsulta01(ByVal p_strNumeroFornecedores As String, ByVal p_intEmpresa As Int32, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_strTiposDeMovimentos As String) As List(Of basRelatorioPorCompra)

    Sub sbAlterar(ByVal p_basRelatorioPorCompra As basRelatorioPorCompra)

    Sub sbInserir(ByVal p_basRelatorioPorCompra As basRelatorioPorCompra)

End Interface
