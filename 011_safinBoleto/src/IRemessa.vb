''' <summary>
''' Declares the data access contract for basRemessa records, shaped like the boleto one. Queries
''' return a List(Of basRemessa) for all records or one company, with overloads that add
''' p_intLimite. The numbered ones take the company plus p_intTpcodigo or p_strNumdup,
''' p_strDtgeracao (a string) or p_strNossonum. sbInserir, sbAlterar and Dispose complete it.
''' </summary>
Friend Interface IRemessa

#Region "Métodos de Consulta"
    Function fnConsultaTodos() As List(Of basRemessa)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basRemessa)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basRemessa)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basRemessa)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpcodigo As Integer) As List(Of basRemessa)
    Function fnConsulta01(p_intEmpresa As Integer, p_strNumdup As String) As List(Of basRemessa)
    Function fnConsulta02(p_intEmpresa As Integer, p_strDtgeracao As String) As List(Of basRemessa)
    Function fnConsulta03(p_intEmpresa As Integer, p_strNossonum As String) As List(Of basRemessa)
#End Region

#Region "Métodos de Alteração/Exclusão"
    Sub sbAlterar(p_Remessa As basRemessa)
    Sub sbInserir(p_Remessa As basRemessa)
    Sub Dispose()
#End Region

End Interface
