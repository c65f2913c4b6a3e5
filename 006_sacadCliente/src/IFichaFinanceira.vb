''' <summary>
''' Query-only contract for financial records, with no insert, update or delete. fnConsultaData
''' takes its date as a string. The three-argument fnConsulta00 also filters by the largest-purchase
''' value, passed as Double.
''' </summary>
Friend Interface IFichaFinanceira
    '''<summary>
    ''' Consulta todos os FichaFinanceira
    '''</summary>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos() As List(Of basFichaFinanceira)

    '''<summary>
    ''' Consulta todos os FichaFinanceira
    '''</summary>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basFichaFinanceira)

    '''<summary>
    ''' Consulta todos os FichaFinanceira de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os FichaFinanceira</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basFichaFinanceira)

    '''<summary>
    ''' Consulta todos os FichaFinanceira de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os FichaFinanceira</param>
    '''<param name="p_strData">Data da ficha</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaData(ByVal p_intEmpresa As Integer, _
                            ByVal p_strData As String) As List(Of basFichaFinanceira)
    
    '''<summary>
    ''' Consulta todos os FichaFinanceira de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os FichaFinanceira</param>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basFichaFinanceira)

    '''<summary>
    ''' Consulta todos os FichaFinanceira de uma Empresa
    '''</summary>
    '''<param name="P_intEmpresa">Empresa da qual serão buscados os FichaFinanceira</param>
    '''<param name="p_intCodcliente">Código do FichaFinanceira a ser consultado</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta00(ByVal P_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer) As List(Of basFichaFinanceira)

    '''<summary>
    ''' Consulta todos os FichaFinanceira de uma Empresa
    '''</summary>
    '''<param name="P_intEmpresa">Empresa da qual serão buscados os FichaFinanceira</param>
    '''<param name="p_intCodcliente">Código do FichaFinanceira a ser consultado</param>
    '''<param name="p_dblMaiorcompra">Valor da maior compra a ser buscada</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta00(ByVal P_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer, _
                          ByVal p_dblMaiorcompra As Double) As List(Of basFichaFinanceira)

    ''' <summary>
    ''' Not inherited from IDisposable, so release instances with an explicit Dispose call rather
    ''' than a Using block.
    ''' </summary>
    Sub Dispose()
End Interface
