' Declares the data-access contracts for documents and the records around them: headers,
' fiscal-note data, items, lots, duplicates, sell-out rows and CRE entries. Each contract answers
' company-scoped queries with lists of bas records, takes whole records for insert and update, and
' offers Dispose; several also expose the BancoDados Dados object they work on through Conexao.
' Dates are passed as strings rather than Date values, so callers must supply the text form each
' implementation expects.
Imports BancoDados

''' <summary>
''' Declared without an access modifier, so like the other interfaces here it is Friend and visible
''' only inside this assembly; it does not inherit IDisposable, so its Dispose must be called
''' explicitly and cannot be driven by a Using block.
''' </summary>
Interface IDocumento
    Function fnConsulta08(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basDocumento)
    ''' <summary>
    ''' Overloads of fnConsulta01 differ only in parameter count and types, so changing an
    ''' argument's type or dropping one silently routes the call to a different query.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento, p_strStatus As List(Of String)) As List(Of basDocumento)
    ''' <summary>
    ''' p_blnNotIn defaults to False, so a call with only the first three arguments gets False; how
    ''' the flag treats p_strStatus is left to the implementation.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strStatusVertis As String, p_strStatus As List(Of String), Optional p_blnNotIn As Boolean = False) As List(Of basDocumento)
    ''' <summary>
    ''' Differs from the three-Integer overload further down only by count, so an extra Integer
    ''' turns this sequence lookup into the p_intTpmov and p_intNumped query.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basDocumento)
    Function fnConsultaSeqrelacionado(p_intEmpresa As Integer, p_intSeqrelacionado As Integer) As List(Of basDocumento)
    Function fnConsulta11(p_intEmpresa As Integer, p_strNumnfInicial As String, p_strNumnfFinal As String) As List(Of basDocumento)
    Function fnConsulta12(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
    Function fnConsulta12(p_intEmpresa As Integer, p_intSeq As Integer, p_strNumnfInicial As String, p_strNumnfFinal As String) As List(Of basDocumento)
    Function fnConsulta13(p_intEmpresa As Integer, p_intSeq As Integer, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
    ''' <summary>
    ''' The fnConsulta11 overloads nest the same filters: a note-number range alone, then with a
    ''' date range, then also with a sequence; the date overloads take the date kind from
    ''' enmTipoDataDocumento.
    ''' </summary>
    Function fnConsulta11(p_intEmpresa As Integer, p_strNumnfInicial As String, p_strNumnfFinal As String, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
    Function fnConsulta11(p_intEmpresa As Integer, p_intSeq As Integer, p_strNumnfInicial As String, p_strNumnfFinal As String, p_strDataInicial As String, p_strDataFinal As String, p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_strTipofc As String, p_intCodfc As Integer, p_intNumped As Integer, p_strStatus As String) As List(Of basDocumento)
    ''' <summary>
    ''' Takes p_intTipoFC as an Integer while the fnConsulta01 overload above takes p_strTipofc as a
    ''' String, so a value from one needs converting before it fits the other.
    ''' </summary>
    Function fnConsultaNotaFiscal(p_intEmpresa As Integer, p_intTipoFC As Integer, p_intCodfc As Integer, p_strNumNf As String, p_strSerieNf As String) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_strNumnf As String, p_intNumped As Integer) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_strDtemdoc As String, p_strStatus As String) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNatoper As Integer, p_strDtatdoc As String, p_strStatus As String) As List(Of basDocumento)
    Function fnConsulta02(p_intEmpresa As Integer, p_intTpmov As Integer, p_intCodfc As Integer, p_strDtesdoc As String, p_strStatus As String) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNumped As Integer) As List(Of basDocumento)
    Function fnConsulta03(p_intEmpresa As Integer, p_intTpmov As Integer, p_intNatoper As Integer, p_strDtemdoc As String, p_strStatus As String) As List(Of basDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer, p_intVendedor As Integer, p_intNatoper As Integer, p_strDtcanc As String) As List(Of basDocumento)
    Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltrosNota As basFiltrosNota) As List(Of basDocumento)
    Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltrosNota As basFiltrosNota, p_blnEntrada As Boolean) As List(Of basDocumento)
    Function fnConsultaPedidoNFCE(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basDocumento)
    ''' <summary>
    ''' Takes the company as a String and returns basSELLOUT_R rows, with the same parameter list as
    ''' ISELLOUT.fnConsultaSELLOUT_R.
    ''' </summary>
    Function fnConsultaELTARIO(p_strEmpresa As String, p_strGrupo As String, p_strDataInicial As String, p_strDataFinal As String) As List(Of basSELLOUT_R)
    Function fnConsultaPedido(p_intEmpresa As Integer, p_strDataInicial As String, p_strDataFinal As String) As List(Of basDocumento)
    Sub sbAlterar(p_Documento As basDocumento)
    Sub sbInserir(p_Documento As basDocumento)
    ''' <summary>
    ''' sbAlterar, sbInserir and sbExcluir take the whole record, so its own key fields pick the
    ''' row; there is no combined insert-or-update member here.
    ''' </summary>
    Sub sbExcluir(p_Documento As basDocumento)
    ''' <summary>
    ''' Returns a Long, wider than the Integer p_intSeq the lookups take, so a value above
    ''' Integer.MaxValue overflows if converted to feed those queries.
    ''' </summary>
    Function fnConsultaSEQ(p_intEmpresa As Integer) As Long
    Sub sbAlterarSEQ(p_intEmpresa As Integer, p_lngSEQ As Long, p_lngNovoSEQ As Long)
    Function fnConsultaTipoMov(p_intEmpresa As Integer, ByVal intTipoNota As Integer) As List(Of Integer)
    ''' <summary>
    ''' fnConsulta14 and fnConsulta15 take a whole document as the key and return a single
    ''' basDocumento, while fnConsulta16 returns a list for the same kind of key; callers of the
    ''' single forms must handle whatever comes back when nothing matches.
    ''' </summary>
    Function fnConsulta14(p_Documento As basDocumento, p_intTipoCom As Integer) As basDocumento
    Function fnConsulta15(p_Documento As basDocumento) As basDocumento
    Function fnConsulta16(p_Documento As basDocumento) As List(Of basDocumento)
    Function fnConsultaSttrNFE(p_basDoc As basDocumento) As Integer
    Function fnConsultaChaveNFE(p_basDoc As basDocumento) As String
    Sub Dispose()
    Sub sbLimparSubConexoes(p_strIdConexao As String, p_blnAutoFechar As Boolean)
    ''' <summary>
    ''' IDocumento, INotaFiscalDocumento, IItemDocumento and ICRE expose this property;
    ''' IHeaderNotaFiscal, IDocumentoLotes and IDuplicata do not, though IDuplicata shares
    ''' sbLimparSubConexoes with IDocumento.
    ''' </summary>
    ReadOnly Property Conexao() As Dados
    Sub sbAtualizarStatus(p_intEmpresa As Integer, p_intSeqDoc As Integer, p_strStatus As String)
    ''' <summary>
    ''' Unlike sbAtualizarStatus, which takes one String status, this takes an Integer for TBDOCNF
    ''' and a String for TBSNF, so each value must be passed in its own type.
    ''' </summary>
    Sub sbAtualizarStatusAcesorios(p_intEmpresa As Integer, p_intSeqDoc As Integer, p_intStatusTBDOCNF As Integer, p_strStatusTBSNF As String)
    Function fnConsulta04(p_intEmpresa As Integer, p_intTipoFC As Integer, p_intCodFC As Integer, p_strNumNF As String, p_intSeq As Integer, p_intNumPed As Integer, p_strDataIni As String, p_strDataFim As String) As List(Of basDocumento)
    Function fnConsultaComprovanteDeMercadoria(p_intEmpresa As Integer, p_Seq As Integer) As List(Of basComprovanteMercadoriaItens)
    Function fnConsultaMDFE(objFiltro As basFiltrosNota, top As Integer, Empresa As Integer) As List(Of basDocumento)
End Interface

Interface IHeaderNotaFiscal
    Function fnConsultaTodos() As List(Of basHeaderNotaFiscal)
    Function fnConsultaTodos(p_intLimite As Integer) As List(Of basHeaderNotaFiscal)
    Function fnConsultaEmpresa(p_intEmpresa As Integer) As List(Of basHeaderNotaFiscal)
    Function fnConsultaEmpresa(p_intEmpresa As Integer, p_intLimite As Integer) As List(Of basHeaderNotaFiscal)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpmov As Integer) As List(Of basHeaderNotaFiscal)
    Sub sbAlterar(p_HeaderNotaFiscal As basHeaderNotaFiscal)
    Sub sbInserir(p_HeaderNotaFiscal As basHeaderNotaFiscal)
    Sub Dispose()
End Interface

Interface INotaFiscalDocumento
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basNotaFiscalDocumento)
    ''' <summary>
    ''' Narrows the (company, sequence) key with operation type, series and number; series precedes
    ''' number here, while the IDuplicata overload takes number before series.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_intTpmov As Integer, p_strSerienf As String, p_strNumnf As String) As List(Of basNotaFiscalDocumento)
    Sub sbAlterar(p_NotaFiscalDocumento As basNotaFiscalDocumento)
    Sub sbInserir(p_NotaFiscalDocumento As basNotaFiscalDocumento)
    Sub Dispose()
    ReadOnly Property Conexao() As Dados
End Interface

Interface IItemDocumento
    Function fnConsulta01(p_intEmpresa As Integer) As List(Of basItemDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basItemDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer, p_intItem As Integer) As List(Of basItemDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat As String, p_strDtemdoc As String) As List(Of basItemDocumento)
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat As String, p_intSeqmat As Integer) As List(Of basItemDocumento)
    ''' <summary>
    ''' Has the same parameter types as the fnConsulta01 overload above and differs in name and in
    ''' taking p_strCodmat2 instead of p_strCodmat, so the method name, not the arguments, selects
    ''' which query runs.
    ''' </summary>
    Function fnConsulta02(p_intEmpresa As Integer, p_strCodmat2 As String, p_intSeqmat As Integer) As List(Of basItemDocumento)
    ''' <summary>
    ''' Differs from the (company, code, date) overload only by its last String, so dropping
    ''' p_strDtatdoc silently calls that overload with p_strStatus taken as p_strDtemdoc.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_strCodmat2 As String, p_strStatus As String, p_strDtatdoc As String) As List(Of basItemDocumento)
    Sub sbAlterar(p_ItemDocumento As basItemDocumento)
    Sub sbInserir(p_ItemDocumento As basItemDocumento)
    Sub sbExcluir(p_ItemDocumento As basItemDocumento)
    Function fnConsultaTBMAT(p_intEmpresa As Integer, strCodItem As String) As List(Of String)
    Sub Dispose()
    ReadOnly Property Conexao() As Dados
    Function fnConsultaItensRelacionados(p_intEmpresa As Integer, p_intItemRelacionado As Integer) As List(Of basItemDocumento)
End Interface

Interface IDocumentoLotes
    Function fnConsulta01(p_intEmpresa As Integer, p_intTipoped As Integer, p_intNumped As Integer, p_intItem As Integer, p_strLote As String,
                          p_strSerie As String, p_intIdlocalidade As Integer) As List(Of basDocumentoLotes)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTipoped As Integer, p_intNumped As Integer, p_intItem As Integer) As List(Of basDocumentoLotes)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTipoped As Integer, p_intNumped As Integer) As List(Of basDocumentoLotes)
    Sub sbAlterar(p_DocumentoLotes As basDocumentoLotes)
    Sub sbInserir(p_DocumentoLotes As basDocumentoLotes)
    Sub Dispose()
End Interface

Interface IDuplicata
    Function fnConsulta01(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpdup As Integer, p_intTpcodigo As Integer, p_strNumdup As String, p_strDtemiss As String) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_intCodigo As Integer, p_strNumdup As String) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpdup As Integer, p_intTpcodigo As Integer,
                          p_intCodigo As Integer, p_strDtvencto As String, p_dblValdup As Double, p_strSitdup As String) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpdup As Integer, p_intTpcodigo As Integer, p_intCodigo As Integer,
                          p_strNumdup As String, p_strDtemiss As String) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpdup As Integer, p_intTpcodigo As Integer, p_intCodigo As Integer,
                          p_strDtemiss As String, p_strDtvencto As String, p_strDtpgto As String, p_strSitdup As String, p_strDtcomp As String) As List(Of basDuplicata)
    ''' <summary>
    ''' Among the overloads that start with company, p_intTpdup and p_intTpcodigo, this one is
    ''' chosen by a fourth Integer with nothing after it, so an Integer meant as p_intCodigo lands
    ''' in p_intAccdoc.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intTpdup As Integer, p_intTpcodigo As Integer, p_intAccdoc As Integer) As List(Of basDuplicata)
    Function fnConsulta01(p_intEmpresa As Integer, p_strNumnf As String, p_strSerienf As String) As List(Of basDuplicata)
    Sub sbAlterar(p_Duplicata As basDuplicata)
    Sub sbInserir(p_Duplicata As basDuplicata)
    Sub Dispose()
    Sub sbLimparSubConexoes(p_strIdConexao As String, p_blnAutoFechar As Boolean)
End Interface

Interface ISELLOUT
    Function fnConsultaSELLOUT_R(p_strEmpresa As String, p_strGrupo As String, p_strDataInicial As String, p_strDataFinal As String) As List(Of basSELLOUT_R)
End Interface

Interface ICRE
    Function fnConsulta01(p_intEmpresa As Integer, p_intNumped As Integer) As List(Of basCRE)
    Function fnConsultaSeq(p_intEmpresa As Integer, p_intSeq As Integer) As List(Of basCRE)
    ''' <summary>
    ''' Adds p_intNumparc and p_strTipoped to the (company, p_intNumped) key; p_strTipoped is a
    ''' String here while IDocumentoLotes takes p_intTipoped as an Integer.
    ''' </summary>
    Function fnConsulta01(p_intEmpresa As Integer, p_intNumped As Integer, p_intNumparc As Integer, p_strTipoped As String) As List(Of basCRE)
    Sub sbAlterar(p_CRE As basCRE)
    Sub sbInserir(p_CRE As basCRE)
    Sub Dispose()
    ReadOnly Property Conexao() As BancoDados.Dados
End Interface
