''' <summary>
''' Repository contract used by negRelatorioMelhoresPorCompra: a full or limited listing, a query by
''' code and supplier, update or insert of one basRelatorioMelhoresPorVenda, and Dispose.
''' </summary>
Interface IRelatorioMelhoresPorVenda

    Sub Dispose()

    Function fnConsultaTodos() As List(Of basRelatorioMelhoresPorVenda)

    Function fnConsultaTodos(ByVal p_intLimite As Int32) As List(Of basRelatorioMelhoresPorVenda)

    Function fnConsulta01(ByVal p_intCodigo As Int32, ByVal p_strFornecedor As String) As List(Of basRelatorioMelhoresPorVenda)

    Sub sbAlterar(ByVal p_RelatorioMelhoresPorVenda As basRelatorioMelhoresPorVenda)

    Sub sbInserir(ByVal p_RelatorioMelhoresPorVenda As basRelatorioMelhoresPorVenda)

End Interface
