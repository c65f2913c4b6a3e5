Option Strict On
Option Explicit On

''' <summary>
''' Contract for levels. The queries return List(Of basNivel), and the documented result for no
''' rows is Nothing, so a caller must test for Nothing before reading Count. A limit of -1 means
''' all rows. Unlike IGrupo and ITbGrp, fnConsulta01 here takes the code as an Integer. The
''' numbering of the status searches differs from IGrupo: here fnConsulta01(Integer, String)
''' searches statuscalces and fnConsulta02 searches statusvertis, while IGrupo uses fnConsulta02
''' and fnConsulta03 for those. A method with the same name can therefore do a different search
''' in the other interface. Dispose is a plain member, not IDisposable.Dispose, so a variable
''' typed as INivel cannot go in a Using block. Dispose must be called explicitly.
''' </summary>
Friend Interface INivel

#Region "Métodos de consulta"

    ''' <summary>
    ''' Consulta de todos os níveis e grupos cadastrados. Se não houver, retorna nulo
    ''' </summary>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Ordenado por empresa</remarks>
    Function fnConsultaTodos() As List(Of basNivel)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos cadastrados. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intLimite">Quantidade de registros que devem ser retornados. Se -1, todos</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Ordenado por empresa</remarks>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basNivel)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos da empresa. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Ordenado por empresa</remarks>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basNivel)

    ''' <summary>
    ''' Consulta de todos os níveis e grupos da empresa. Se não houver, retorna nulo
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_intLimite">Quantidade de registros que devem ser retornados. Se -1, todos</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    ''' <remarks>Ordenado por empresa</remarks>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, _
                               ByVal p_intLimite As Integer) As List(Of basNivel)

    ''' <summary>
    ''' Consulta pela chave de um objeto. Como a consulta é pela chave primária, ela retorna apenas um objeto
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_intTipo">Tipo</param>
    ''' <param name="p_intCodigo">Código</param>
    ''' <returns>Lista com um objeto para cadastro encontrado, ou nulo</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_intTipo As Integer, _
                          ByVal p_intCodigo As Integer) As List(Of basNivel)

    ''' <summary>
    ''' Consulta pelo StatusCalces
    ''' </summary>
    ''' <param name="p_intEmpresa">Empresa</param>
    ''' <param name="p_strStatuscalces">StatusCalces a ser pesquisado</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                          ByVal p_strStatuscalces As String) As List(Of basNivel)

    ''' <summary>
    ''' Consulta que retorna os dados de acordo com um filtro parcial
    ''' </summary>
    ''' <param name="p_intEmpresa">ID da empresa</param>
    ''' <param name="p_strStatusvertis">Statusvertis</param>
    ''' <returns>Lista de objetos com o resultado da pesquisa</returns>
    Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                          ByVal p_strStatusvertis As String) As List(Of basNivel)
#End Region

#Region "Métodos de persistência"

    ''' <summary>
    ''' Altera um objeto existente
    ''' </summary>
    ''' <param name="p_Nivel">Objeto com o registro a ser alterado</param>
    ''' <remarks>Altera por chave primária</remarks>
    Sub sbAlterar(ByVal p_Nivel As basNivel)


    ''' <summary>
    ''' Grava um novo objeto na tabela
    ''' </summary>
    ''' <param name="p_Nivel">Objeto a ser inserido na tabela</param>
    Sub sbInserir(ByVal p_Nivel As basNivel)


    ''' <summary>
    ''' Exclui um objeto existente
    ''' </summary>
    ''' <param name="p_objNivel">Objeto com o registro a ser excluído</param>
    ''' <remarks>Exclui por chave primária</remarks>
    Sub sbExcluir(ByVal p_objNivel As basNivel)

#End Region

#Region "IDisposable"

    ''' <summary>
    ''' Dispose dos objetos
    ''' </summary>
    Sub Dispose()

#End Region

End Interface
