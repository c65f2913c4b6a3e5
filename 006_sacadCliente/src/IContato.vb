''' <summary>
''' Contacts are keyed by company, type, code and sequence number. The contract declares no delete
''' operation.
''' </summary>
Friend Interface IContato
    '''<summary>
    ''' Consulta todos os Contatos
    '''</summary>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos() As List(Of basContato)

    '''<summary>
    ''' Consulta todos os Contatos
    '''</summary>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basContato)

    '''<summary>
    ''' Consulta todos os Contatos de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Contatos</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basContato)


    '''<summary>
    ''' Consulta todos os Contatos de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Contatos</param>
    '''<param name="p_intLimite">Limita numero de registros</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                               ByVal p_intLimite As Integer) As List(Of basContato)

    '''<summary>
    ''' Consulta todos os Contatos de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Contatos</param>
    '''<param name="p_strTipo">Tipo do contato</param>
    '''<param name="p_intCodigo">Código do cliente</param>
    '''<param name="p_intSeq">Sequencial</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_strTipo As String, _
                          ByVal p_intCodigo As Integer, _
                          ByVal p_intSeq As Integer) As List(Of basContato)

    '''<summary>
    ''' Altera um Contato
    '''</summary>
    '''<param name="p_Contato">Contato a ser alterado</param>
    Sub sbAlterar(ByVal p_Contato As basContato)

    '''<summary>
    ''' Insere um Contato
    '''</summary>
    '''<param name="p_Contato">Contato a ser criado</param>
    Sub sbInserir(ByVal p_Contato As basContato)

    ''' <summary>
    ''' Declared directly instead of through IDisposable, so Using cannot take a variable of this
    ''' type. Call Dispose explicitly, for example in a Finally block.
    ''' </summary>
    Sub Dispose()
End Interface
