''' <summary>
''' Defines the data-access contract for peripheral records of a production lot, keyed by company,
''' lot and item. The queries return lists of basProducaoPeriferico, and the writes take either a
''' whole record or the same key values, with overloads that add a peripheral identifier.
''' </summary>
Interface IProducaoPeriferico

    ''' <summary>
    ''' Three-key query; the overload below adds a peripheral identifier, so a caller needing one
    ''' peripheral passes all four keys.
    ''' </summary>
    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, p_intIditem As Integer) As List(Of basProducaoPeriferico)

    Function fnConsulta01(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, p_intIditem As Integer, ByVal p_intIdperiferico As Integer) As List(Of basProducaoPeriferico)
    ''' <summary>
    ''' Keyed by company and lot only, with no item, so it is not limited to a single item.
    ''' </summary>
    Function fnConsultaSeriesPendentes(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer) As List(Of basProducaoPeriferico)

    '-----------------------------------------------------------------------
    'Metodo que altera na tabela producao_periferico
    '-----------------------------------------------------------------------
    Sub sbAlterar(ByVal p_ProducaoPeriferico As basProducaoPeriferico)

    '-----------------------------------------------------------------------
    'Metodo que insere na tabela producao_periferico
    '-----------------------------------------------------------------------
    Sub sbInserir(ByVal p_ProducaoPeriferico As basProducaoPeriferico)


    '-----------------------------------------------------------------------
    'Metodo que deletar o serial do periferico passando o codigo da emrpesa e lote
    '-----------------------------------------------------------------------
    Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, p_intIditem As Integer)
    ''' <summary>
    ''' Same key parts as the overload above plus a peripheral identifier, matching the two forms of
    ''' fnConsulta01.
    ''' </summary>
    Sub sbDeletar(ByVal p_intEmpresa As Integer, ByVal p_intIdlote As Integer, p_intIditem As Integer, ByVal p_intIdperiferico As Integer)

End Interface
