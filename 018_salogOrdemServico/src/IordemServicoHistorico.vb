''' <summary>
''' Declares lookup by Integer id, plus insert and update, for basordemServicoHistorico records.
''' </summary>
Friend Interface IordemServicoHistorico

    Function fnConsultaHistorico(ByVal p_intIdordemservico As Integer) As List(Of basordemServicoHistorico)
    Sub sbAlterar(ByVal p_ordemServicoHistorico As basordemServicoHistorico)

    Sub sbInserir(ByVal p_ordemServicoHistorico As basordemServicoHistorico)

End Interface
