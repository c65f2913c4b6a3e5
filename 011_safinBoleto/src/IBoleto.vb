''' <summary>
''' Declares the data access contract for basBoleto records. Every query returns a List(Of
''' basBoleto), either for all records or one company, with overloads that add p_intLimite. The
''' numbered queries take the company plus one more criterion: p_intTpcodigo or p_strCodbco,
''' p_strNumdup, p_strDtemiss, p_strDtvenc or p_strSitboleto, with dates passed as strings.
''' sbInserir and sbAlterar write one record, and Dispose is declared here as a plain member.
''' </summary>
Friend Interface IBoleto

#Region "Métodos de Consulta"
    Function fnConsultaTodos() As List(Of basBoleto)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basBoleto)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basBoleto)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basBoleto)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpcodigo As Integer) As List(Of basBoleto)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodbco As String) As List(Of basBoleto)
    Function fnConsulta02(p_intEmpresa As Integer, p_strNumdup As String) As List(Of basBoleto)
    Function fnConsulta03(p_intEmpresa As Integer, p_strDtemiss As String) As List(Of basBoleto)
    Function fnConsulta04(p_intEmpresa As Integer, p_strDtvenc As String) As List(Of basBoleto)
    Function fnConsulta05(p_intEmpresa As Integer, p_strSitboleto As String) As List(Of basBoleto)
#End Region


#Region "Métodos de Alteração/Inserção/Exclusão"
    Sub sbAlterar(p_Boleto As basBoleto)
    Sub sbInserir(p_Boleto As basBoleto)
    Sub Dispose()
#End Region

End Interface
