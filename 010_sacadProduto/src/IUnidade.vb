''' <summary>
''' Declares queries, writes and a delete for basUnidade records. negUnidade is the caller shown,
''' and it wraps each member.
''' </summary>
Friend Interface IUnidade
    Function fnConsultaTodos() As List(Of basUnidade)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basUnidade)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basUnidade)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basUnidade)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basUnidade)
    Function fnConsulta02(p_intEmpresa As Integer, p_strDscund As String) As List(Of basUnidade)
    Function fnConsulta03(p_intEmpresa As Integer, p_strStatuscalces As String) As List(Of basUnidade)
    Function fnConsulta04(p_intEmpresa As Integer, p_strStatusvertis As String) As List(Of basUnidade)


    ''' <summary>
    ''' negUnidade.fnExcluir calls this before sbExcluir and deletes only when it returns False.
    ''' </summary>
    Function fnVerificaMovimentacao(p_intEmpresa As Integer, p_strCodigo As String) As Boolean
    Sub sbExcluir(p_intEmpresa As Integer, p_strCodigo As String)
    Sub sbAlterar(p_Unidade As basUnidade)
    Sub sbInserir(p_Unidade As basUnidade)
    Sub Dispose()

End Interface
