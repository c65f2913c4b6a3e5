''' <summary>
''' Auxiliary records are keyed by company, type and code. Unlike the other contracts here, this one
''' declares no Dispose.
''' </summary>
Friend Interface ICAD
    ''' <summary>
    ''' Realiza uma consulta no cadastro auxiliar
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_intTipo">Tipo de cadastro</param>
    ''' <param name="p_intCodigo">Codigo de cadastro</param>
    Function fnConsulta01(p_intEmpresa As Integer,
                          p_intTipo As Integer,
                          p_intCodigo As Integer) As List(Of basCAD)

    ''' <summary>
    ''' Altera os dados do cadastro auxiliar
    ''' </summary>
    ''' <param name="p_CAD">Objeto que será alterado</param>
    Sub sbAlterar(p_CAD As basCAD)


    ''' <summary>
    ''' Cria um cadastro auxiliar
    ''' </summary>
    ''' <param name="p_CAD">Objeto criado</param>
    Sub sbInserir(p_CAD As basCAD)
End Interface
