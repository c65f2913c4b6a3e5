' Declares the assembly-internal contract for basordemServicoItm records: three lookups by Integer
' id, insert, update and delete by record, and a quantity update keyed by id and p_strCodEquiv
' instead of by a whole record.
Imports sa_log_sa_log_OrdemServicoItm

Friend Interface IordemServicoItm

    Function fnConsultaItemOs(ByVal p_intIdordemservico As Integer) As List(Of basordemServicoItm)
    Function fnConsultaProdServOs(ByVal p_intIdordemservico As Integer) As List(Of basordemServicoItm)

    Sub sbAlterar(ByVal p_ordemServicoItm As basordemServicoItm)

    Sub sbInserir(ByVal p_ordemServicoItm As basordemServicoItm)
    Function fnConsultaItem(ByVal p_intIdordemservico As Integer) As List(Of basordemServicoItm)

    Sub sbExcluir(ByVal p_ordemServicoItm As basordemServicoItm)

    Sub sbAtualizarQuantidade(p_intIDOrdemServico As Integer,
                              p_strCodEquiv As String,
                              p_intQuantidade As Integer)

End Interface
