Imports sa_glo_Componentes.Componentes
Imports BancoDados.TController

''' <summary>
''' Customer data-access contract. Most lookups are scoped to one company. Dates and search values
''' are passed as strings, and their expected format is set by the implementation.
''' </summary>
Friend Interface ICliente

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strData">Data de criação da ficha</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaData(ByVal p_intEmpresa As Integer, _
                            ByVal p_strData As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<returns>Lista de registros</returns>
    Function fnConsulta(ByVal p_intEmpresa As Integer) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<returns>Lista de registros</returns>
    Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, _
                               ByVal p_objFiltros As basFiltrosCliente, _
                               Optional ByVal p_intLimitador As Integer = 0) As List(Of basCliente)


    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_intLimitador">Quantidade de registros limite</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaLimitador(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intLimitador As Integer) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strRazaoSocial">Razao Social final de pesquisa</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaRazaoSocial(ByVal p_intEmpresa As Integer, _
                                   ByVal p_strRazaoSocial As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strNomeFantasia">Nome Fantasia final de pesquisa</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaNomeFantasia(ByVal p_intEmpresa As Integer, _
                                    ByVal p_strNomeFantasia As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strCNPJ">CNPJ inicial de pesquisa</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaCNPJ(ByVal p_intEmpresa As Integer, _
                            ByVal p_strCNPJ As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de todas Empresas
    '''</summary>
    '''<param name="p_strCNPJ">CNPJ inicial de pesquisa</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaCNPJ(ByVal p_strCNPJ As String) As List(Of basCliente)

    ''' <summary>
    ''' Takes only the tax number, with no company argument, just like the single-argument
    ''' fnConsultaCNPJ.
    ''' </summary>
    Function fnConsultaCNPJCPFFornecedor(ByVal p_strCNPJ As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strCodigo">Código do cliente final</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaCodigo(ByVal p_intEmpresa As Integer, _
                              ByVal p_strCodigo As String) As List(Of basCliente)

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strUFs">UF a ser considerada</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaUF(ByVal p_intEmpresa As Integer, _
                         ByVal p_strUFs As List(Of String)) As List(Of basCliente)

    '''<summary>
    ''' Altera os dados do cliente
    '''</summary>
    '''<param name="p_Cliente">Objeto final que será alterado</param>
    Sub sbAlterar(ByVal p_Cliente As basCliente)

    '''<summary>
    ''' Insere um cliente
    '''</summary>
    '''<param name="p_Cliente">Objeto final que será criado</param>
    Sub sbInserir(ByVal p_Cliente As basCliente)

    ''' <summary>
    ''' Not inherited from IDisposable, so a Using block cannot take a variable typed ICliente.
    ''' Release it explicitly.
    ''' </summary>
    Sub Dispose()

    ''' <summary>
    ''' Read-only access to the underlying BancoDados.Dados object, so callers can use it but cannot
    ''' replace it.
    ''' </summary>
    ReadOnly Property Conexao() As BancoDados.Dados

    '''<summary>
    ''' Consulta todos os Clientes de uma Empresa atrelados a um vendedor
    '''</summary>
    '''<param name="p_intEmpresa">Empresa da qual serão buscados os Clientes</param>
    '''<param name="p_strCodVendedor">Cod Vendedor Final</param>
    '''<returns>Lista de registros</returns>
    Function fnConsultaClientesDeVendedor(ByVal p_intEmpresa As Integer, _
                                         ByVal p_strCodVendedor As String) As List(Of basCliente)

    '''<summary>
    ''' Retorna o Maior Código de Cliente do Banco de Dados
    '''</summary>
    Function fnMaxCodCli() As Integer

    ''' <summary>
    ''' Updating and inserting the e-mail are separate calls, so the caller must know whether the
    ''' record exists.
    ''' </summary>
    Sub sbAlterarEmail(ByVal p_intEmpresa As Integer, _
                       ByVal p_intCodigo As Integer, _
                       ByVal p_strEmail As String)

    ''' <summary>
    ''' Inserts the e-mail for one customer code within one company.
    ''' </summary>
    Sub sbInserirEmail(ByVal p_intEmpresa As Integer, _
                       ByVal p_intCodigo As Integer, _
                       ByVal p_strEmail As String)

    ''' <summary>
    ''' Returns a single name as text rather than a list.
    ''' </summary>
    Function fnConsultaNomeVendedor(ByVal p_intEmpresa As Integer, _
                                    ByVal p_intCodigo As Integer) As String
    ''' <summary>
    ''' Returns a single name as text, like fnConsultaNomeVendedor.
    ''' </summary>
    Function fnConsultaNomeRepresentante(ByVal p_intEmpresa As Integer, _
                                         ByVal p_intCodigo As Integer) As String

    ''' <summary>
    ''' The navigation methods return one record each, not a list.
    ''' </summary>
    Function fnConsultaPrimeiroRegistro(ByVal p_intEmpresa As Integer) As basCliente

    ''' <summary>
    ''' The next record is found relative to p_intCodCliente within the given company.
    ''' </summary>
    Function fnConsultaProximoRegistro(ByVal p_intEmpresa As Integer, _
                                       ByVal p_intCodCliente As Integer) As basCliente

    ''' <summary>
    ''' The previous record is found relative to p_intCodCliente within the given company.
    ''' </summary>
    Function fnConsultaRegistroAnterior(ByVal p_intEmpresa As Integer, _
                                       ByVal p_intCodCliente As Integer) As basCliente

    ''' <summary>
    ''' Counterpart of fnConsultaPrimeiroRegistro at the other end of the company's records.
    ''' </summary>
    Function fnConsultaUltimoRegistro(ByVal p_intEmpresa As Integer) As basCliente

    ''' <summary>
    ''' Filters the company's customers by route id.
    ''' </summary>
    Function fnconsultarota(ByVal p_intEmpresa As Integer, _
                            ByVal p_intIdRota As Integer) As List(Of basCliente)
    
    ''' <summary>
    ''' Same signature as fnConsultaData, with the date passed as a string.
    ''' </summary>
    Function fnConsultaDataAdaSell(ByVal p_intEmpresa As Integer, _
                                   ByVal p_strData As String) As List(Of basCliente)
End Interface
