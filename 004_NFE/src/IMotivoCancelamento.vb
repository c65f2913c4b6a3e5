''' <summary>
''' Repository of the cancellation reasons (TBMOT), chosen by facMotivoCancelamento for the database type.
''' </summary>
Friend Interface IMotivoCancelamento

    Function fnConsulta01(p_intEmpresa As Integer) As List(Of basMotivoCancelamento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intCodigo As Integer) As List(Of basMotivoCancelamento)
    Function fnConsulta01(p_intEmpresa As Integer, p_strDescricao As String) As List(Of basMotivoCancelamento)
    Sub sbAlterar(p_MotivoCancelamento As basMotivoCancelamento)
    Sub sbInserir(p_MotivoCancelamento As basMotivoCancelamento)

End Interface
