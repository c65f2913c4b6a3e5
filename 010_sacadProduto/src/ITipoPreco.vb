''' <summary>
''' Declares queries and writes for basTipoPreco records. Dispose must be called explicitly.
''' </summary>
Friend Interface ITipoPreco
    Function fnConsultaTodos() As List(Of basTipoPreco)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basTipoPreco)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basTipoPreco)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basTipoPreco)

    ''' <summary>
    ''' The parameter order here is p_intTipo then p_intEmpresa, the reverse of the other members.
    ''' Since both are Integers, swapped arguments still compile.
    ''' </summary>
    Function fnConsulta01(p_intTipo As Integer, p_intEmpresa As Integer) As List(Of basTipoPreco)
    Function fnConsulta01(p_intEmpresa As Integer, p_strStatuscalces As String) As List(Of basTipoPreco)
    Function fnConsulta02(p_intEmpresa As Integer, p_strStatusvertis As String) As List(Of basTipoPreco)

    Sub sbAlterar(p_TipoPreco As basTipoPreco)
    Sub sbInserir(p_TipoPreco As basTipoPreco)
    Sub Dispose()

End Interface
