''' <summary>
''' Declares queries and writes for basNCM records. No member here takes a p_intEmpresa argument.
''' </summary>
Friend Interface INCM
    Function fnConsultaTodos() As List(Of basNCM)
    Function fnConsultaTodos(intLimite As Integer) As List(Of basNCM)

    Function fnConsultaParcial(p_strNcm As String) As List(Of basNCM)

    Function fnConsulta01(p_strNcm As String) As List(Of basNCM)
    Function fnConsulta03(p_strDescricao As String) As List(Of basNCM)

    Sub sbAlterar(p_NCM As basNCM)
    Sub sbInserir(p_NCM As basNCM)
    Sub Dispose()

End Interface
