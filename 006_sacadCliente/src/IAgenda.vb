''' <summary>
''' Data-access contract for agenda records. Single records are located by company, customer code,
''' date and time, and the date and time travel as strings.
''' </summary>
Friend Interface IAgenda
    '''<summary>
    ''' Consulta todos os Agendas
    '''</summary>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos() As List(Of basAgenda)
    
    '''<summary>
    ''' Consulta todos os Agendas
    '''</summary>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basAgenda)

    '''<summary>
    ''' Consulta todos os Agendas de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Agendas</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basAgenda)
    
    '''<summary>
    ''' Consulta todos os Agendas de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Agendas</param>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basAgenda)

    '''<summary>
    ''' Consulta todos os Agendas de uma Empresa
    '''</summary>
    '''<param name="P_intEmpresa">Empresa da qual serão buscados os Agendas</param>
    '''<param name="p_intCodcliente">Código do Agenda a ser consultado</param>
    '''<param name="p_strDtage">Data Agenda</param>
    '''<param name="p_strHrage">Hora Agenda</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta01(ByVal P_intEmpresa As Integer, _
                          ByVal p_intCodcliente As Integer, _
                          ByVal p_strDtage As String, _
                          ByVal p_strHrage As String) As List(Of basAgenda)

    '''<summary>
    ''' Altera um Agenda
    '''</summary>
    '''<param name="p_Agenda">Dados do Agenda a ser alterado</param>
    Sub sbAlterar(ByVal p_Agenda As basAgenda)

    '''<summary>
    ''' Insere um Agenda
    '''</summary>
    '''<param name="p_Agenda">Dados do Agenda a ser criado</param>
    Sub sbInserir(ByVal p_Agenda As basAgenda)

    '''<summary>
    ''' Exclui um Agenda
    '''</summary>
    '''<param name="p_Agenda">Dados do Agenda a ser excluído</param>
    Sub sbExcluir(ByVal p_Agenda As basAgenda)

    ''' <summary>
    ''' Dispose is declared here directly instead of through IDisposable. A Using block therefore
    ''' cannot take a variable of this type, so call Dispose explicitly, for example in a Finally
    ''' block.
    ''' </summary>
    Sub Dispose()
End Interface
