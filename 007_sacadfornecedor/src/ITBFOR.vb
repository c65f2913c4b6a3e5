' Declares the data-access contract for TBFOR records. An implementation exposes its Dados
' connection, finds records as basTBFOR arrays or lists, inserts and updates records, and steps
' through them first, next, previous and last. Most members take p_intEmpresa as their first
' argument, but the two CNPJ/CPF lookups do not.
Imports BancoDados

''' -----------------------------------------------------------------------------
''' <summary>
''' Camada de Persistência de Dados do TBFOR
''' </summary>
''' -----------------------------------------------------------------------------
Interface ITBFOR

#Region "Propriedades"
    ''' <summary>
    ''' Read-only, so callers can use the implementation's connection but cannot swap it through
    ''' this contract.
    ''' </summary>
    ReadOnly Property Conexao() As Dados
#End Region

#Region "Métodos"

    Function fnMaxCodFor() As Integer

    ''' <summary>
    ''' These overloads share a name and differ only in parameter count and types. Adding an
    ''' overload with the same parameter types as an existing one will not compile.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer) As basTBFOR()
    Function fnConsulta01(p_intEmpresa As Integer, p_intCodforn As Integer) As basTBFOR()
    Function fnConsulta01(p_intEmpresa As Integer, p_intCodforn1 As Integer, p_intCodforn2 As Integer) As basTBFOR()
    ''' <summary>
    ''' p_intLimite is Optional and is 0 when omitted. Callers that skip it fall back to that
    ''' default.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intCodforn1 As Integer, p_intCodforn2 As Integer,
                          p_strRazsocial As String, p_strNomefant As String, p_strCgccpf As String,
                          p_strInscEstad As String, p_strFisJurid As String, Optional p_intLimite As Integer = 0) As basTBFOR()
    Function fnConsulta01(p_intEmpresa As Integer, p_strRazsocial As String) As basTBFOR()
    Function fnConsulta02(p_intEmpresa As Integer, p_strNomefant As String) As basTBFOR()
    Function fnConsulta03(p_intEmpresa As Integer, p_strCgccpf As String) As basTBFOR()
    Function fnConsulta04(p_intEmpresa As Integer, p_strInscEstad As String) As basTBFOR()
    Function fnConsultaCNPJCPF(p_strCgccpf As String) As basTBFOR()
    Function fnConsultaCNPJCPFCliente(p_strCgccpf As String) As basTBFOR()
    Function fnConsultaUltimoCodigo(p_intEmpresa As Integer) As Integer
    ''' <summary>
    ''' Unlike the other lookups, this one returns a List(Of basTBFOR) instead of an array.
    ''' </summary>
    Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltrosFornecedor, Optional p_intLimitador As Integer = 0) As List(Of basTBFOR)

    Sub sbAlterar(p_TBFOR As basTBFOR)
    Sub sbInserir(p_TBFOR As basTBFOR)
    Sub Dispose()

    ''' <summary>
    ''' These four navigation members return a single basTBFOR, where the lookups above return
    ''' collections.
    ''' </summary>
    Function fnConsultaPrimeiroRegistro(p_intEmpresa As Integer) As basTBFOR
    Function fnConsultaProximoRegistro(p_intEmpresa As Integer, p_intCodCliente As Integer) As basTBFOR
    Function fnConsultaRegistroAnterior(p_intEmpresa As Integer, p_intCodCliente As Integer) As basTBFOR
    Function fnConsultaUltimoRegistro(p_intEmpresa As Integer) As basTBFOR

#End Region

End Interface
