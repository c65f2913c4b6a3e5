''' <summary>
''' Storage and query contract for basNFCE records; a single record is addressed by empresa, id and
''' PDV number together.
''' </summary>
Interface INFCE


    'VIEW
    'BUSCAR TODAS
    Function fnConsultaTodos() As List(Of basNFCE)
    ''' <summary>
    ''' Same query with the row count capped by p_intLimite.
    ''' </summary>
    Function fnConsultaTodos(ByVal p_intLimite As Integer) As List(Of basNFCE)

    'BUSCAR POR EMPRESA
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer) As List(Of basNFCE)
    ''' <summary>
    ''' Company filter with the row count capped.
    ''' </summary>
    Function fnConsultaEmpresa(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basNFCE)

    'BUSCAR ITEM A ITEM
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumeropdv As Integer) As List(Of basNFCE)

    'BUSCAR CUPONS ABERTOS
    Function fnBuscaAbertos(ByVal p_intEmpresa As Integer, ByVal p_intNumeropdv As Integer) As List(Of basNFCE)

    'Buscar Plano de vencimentos do parcelamento
    Function fnBuscaVencimentoPlano(ByVal p_intEmpresa As Integer, ByVal p_intCodigo As Integer) As List(Of basPlanoVencimento)

    'CANCELAR NFCE
    Function fnCancelarNFCE(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumPDV As Integer) As Boolean

    'CALCULO DE IMPOSTOS
    Function fnConsultaValorImpostos(ByVal p_strNCM As String, ByVal p_dlbValorTotal As Double) As Double

    'BUSCAR POR FILTROS
    Function fnBuscaPorFiltros(ByVal p_objFiltros As clsFiltrosNFCE) As List(Of basNFCE)

    'RELATORIO DE CAIXA
    Function fnRelatorioMovimentacao(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String,
                                     ByVal p_strDataFinal As String, ByVal p_intNumPDV As Integer, ByVal p_intTurnoInicial As Integer,
                                     ByVal p_intTurnoFinal As Integer) As List(Of basDadosNFCERelatorio)

    'RELATORIO DE FECHAMENTO DE CAIXA
    Function fnRelatorioFechamentoCaixa(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String,
                                     ByVal p_strDataFinal As String, ByVal p_intNumPDV As Integer, ByVal p_intTurnoInicial As Integer,
                                     ByVal p_intTurnoFinal As Integer) As List(Of basDadosNFCERelatorio)


    'MANUTENCAO DE STATUS NFCE
    Sub sbAlteraStatusNFCE(ByVal p_intEmpresa As Integer, ByVal p_intId As Integer, ByVal p_intNumPDV As Integer, ByVal p_strStatus As String)

    'CONTROLE DE DESCONTOS

    'VERIFICAR DESCONTOS DO VENDEDOR
    Function fnVerificaDescontos(ByVal p_intEmpresa As Integer, ByVal p_intcodVendedor As Integer, ByVal p_strCodProduto As String) As clsDescontosNFCE


    'BUSCAR DESCONTOS DO GERENTE
    Function fnBuscaDescontoGerente(ByVal p_intEmpresa As Integer, ByVal p_strCodUsuario As String) As Double

    'BUSCA DADOS DO CARTAO
    Function fnBuscaDadosCartao(ByVal p_intEmpresa As Integer, ByVal p_strRedeCartao As String) As clsAdministradoraCartao

    'BUSCAR EM CONTINGENCIA
    Function fnConsultaContingencia(ByVal p_intEmpresa As Integer, ByVal p_numPdv As Integer) As List(Of basNFCE)

    'BUSCAR PENDENCIAS
    Function fnConsultaPendencias(ByVal p_intEmpresa As Integer, ByVal p_numPdv As Integer) As List(Of basNFCE)

    'VERIFICA SE EXISTE ALGUMA NOTA PENDENTE
    Function fnVerificaExisteNotasContingencia(ByVal p_intEmpresa As Integer, ByVal p_numPdv As Integer) As Boolean

    Sub sbAlterar(ByVal p_NFCE As basNFCE)
    ''' <summary>
    ''' The previous PDV number travels apart from the record, whose own PDV field may already hold
    ''' the new one.
    ''' </summary>
    Sub sbAlterarPdv(ByVal p_NFCE As basNFCE, ByVal p_intPdvAnterior As Integer)
    ''' <summary>
    ''' Returns Int64 while the id parameters here are Integer; an id above 2,147,483,647 cannot be
    ''' passed back.
    ''' </summary>
    Function fnInserir(ByVal p_NFCE As basNFCE) As Int64

    ''' <summary>
    ''' Dispose is a plain member, not IDisposable, so a Using block will not accept this interface
    ''' type.
    ''' </summary>
    Sub Dispose()

    ''' <summary>
    ''' Connection settings are read-only here; nothing in this contract changes them.
    ''' </summary>
    ReadOnly Property Servidor() As String
    ReadOnly Property Banco() As String
    ReadOnly Property Usuario() As String
    ReadOnly Property Senha() As String

    'Consulta NFCEItem vinculados ao pedido
    Function fnConsultaNFCEPedido(ByVal p_intEmpresa As Integer, ByVal p_objFiltrosPedido As clsFiltrosPedido) As List(Of basNFCEPedido)

    'Consultar documento baseado no seq
    Function fnConsultaPorDocumento(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer) As List(Of basNFCE)

    'BUSCA CPF DO PEDIDO UTILIZADO NO CONTINGENCIA
    Function fnBuscaCPFPedido(ByVal p_intNumped As Integer) As String

End Interface
