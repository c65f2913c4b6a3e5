''' <summary>
''' Billing settings per customer, with no delete and no Dispose declared. fnConsulta01 returns a
''' list even for a single customer code.
''' </summary>
Friend Interface IClienteCB
    '''<summary>
    ''' Consulta todos os ClientesCB de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os ClientesCB</param>
    '''<param name="p_intCodcliente">Código do ClienteCB a ser consultado</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer) As List(Of basClienteCB)

    '''<summary>
    ''' Altera os dados do cliente
    '''</summary>
    '''<param name="p_ClienteCB">Objeto final que será alterado</param>
    Sub sbAlterar(ByVal p_ClienteCB As basClienteCB)

    '''<summary>
    ''' Insere um ClienteCB
    '''</summary>
    '''<param name="p_ClienteCB">Objeto final que será criado</param>
    Sub sbInserir(ByVal p_ClienteCB As basClienteCB)

    ''' <summary>
    ''' Returns the company's payment plans as plain strings, not tied to any customer.
    ''' </summary>
    Function fnConsultaPlanosPgto(ByVal p_intEmpresa As Integer) As List(Of String)
End Interface
