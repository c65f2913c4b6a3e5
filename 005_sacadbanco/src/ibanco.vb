''' <summary>
''' Defines the contract that every bank-account repository meets, which negbanco calls through
''' objRepositorio. Queries return lists of basbanco. They filter by company, by bank, branch or
''' account code, by the three codes together, or by a single key, and some overloads add a row
''' limit. Writes cover insert, update, lot update and delete. The contract also has a duplicate
''' check, a fiscal configuration lookup returning strings, and Dispose to release the repository.
''' </summary>
Friend Interface Ibanco

    Function fnConsultaTodos() As List(Of basbanco)

    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basbanco)

    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basbanco)

    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basbanco)

    Function fnConsulta01(p_intEmpresa As Integer, p_strCodbco As String, p_strCodage As String, p_strCodcta As String) As List(Of basbanco)

    Function fnConsulta01(p_intEmpresa As Integer, p_strCodchave As String) As List(Of basbanco)

    Function fnConsultaCodigo(p_intEmpresa As Integer, p_strCodbco As String) As List(Of basbanco)

    Function fnConsultaAgencia(p_intEmpresa As Integer, p_strCodage As String) As List(Of basbanco)

    Function fnConsultaContaCorrente(p_intEmpresa As Integer, p_strCodcta As String) As List(Of basbanco)

    Function fnVerificarDuplicata(p_CODBCO As String, p_CODAGE As String, p_intEmpresa As Integer) As List(Of String)

    Sub sbExcluir(p_CODBCO As Integer, p_CODAGE As Integer, p_EMPRESA As Integer, p_CODCTA As String)

    Sub sbAlterar(p_banco As basbanco)

    Sub sbAlterarLote(p_intEmpresa As Integer, p_strCodbco As String, p_strCodage As String, p_strCodcta As String, p_intLote As Integer)

    Sub sbInserir(p_banco As basbanco)

    Sub Dispose()

    Function fnConsultarConfiguracaoFiscal(p_intEmpresa As Integer) As List(Of String)
End Interface
