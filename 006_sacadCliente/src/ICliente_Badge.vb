''' <summary>
''' Query-only contract for customer badges, with no insert, update or delete. The two fnConsulta00
''' overloads differ only by the optional salesperson code.
''' </summary>
Friend Interface ICliente_Badge
    '''<summary>
    ''' Consulta todos os clientes
    '''</summary>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos() As List(Of basCliente_Badge)
    
    '''<summary>
    ''' Consulta todos os clientes
    '''</summary>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basCliente_Badge)

    '''<summary>
    ''' Consulta todos os Clientes_Badge de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes_Badge</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basCliente_Badge)
    
    '''<summary>
    ''' Consulta todos os Clientes_Badge de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes_Badge</param>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basCliente_Badge)

    '''<summary>
    ''' Consulta todos os Clientes_Badge de uma Empresa
    '''</summary>
    '''<param name="P_intEmpresa">Empresa da qual serão buscados os Clientes_Badge</param>
    '''<param name="p_intCodcliente">Código do Clientes_Badge a ser consultado</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta00(ByVal P_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer) As List(Of basCliente_Badge)

    '''<summary>
    ''' Consulta todos os Clientes_Badge de uma Empresa
    '''</summary>
    '''<param name="P_intEmpresa">Empresa da qual serão buscados os Clientes_Badge</param>
    '''<param name="p_intCodcliente">Código do Clientes_Badge a ser consultado</param>
    '''<param name="p_intCodvend">Código do vendedor</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta00(ByVal P_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer, _
                          ByVal p_intCodvend As Integer) As List(Of basCliente_Badge)

    ''' <summary>
    ''' Declared directly rather than inherited from IDisposable, so Using does not apply to this
    ''' type. Call Dispose explicitly when finished.
    ''' </summary>
    Sub Dispose()
End Interface
