' Reads document rows from TBDOC for one company and returns them as a List(Of basDocumento),
' through four query methods that differ in their WHERE conditions: a note-number range, a date
' range, a sequence plus a note-number range, and a sequence plus a date range. Each method writes
' its SQL into Comando, runs it with objDados.fnExecutaComando, passes the result to
' fnMontaRetorno and keeps the list in Retorno before returning it. All four join TBPNF and
' TBDOCNE and apply the same status and type filters, so a row must pass those to appear in any
' result. When the data layer reports a record as not found, the caller gets an empty list, and
' other data errors are rethrown as plain exceptions. fnNumeroNF turns the text bounds of a number
' range into bare numeric literals.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

Partial Class repDocumento_SqlServer
    Implements IDocumento

#Region " Consulta - sa_Gen_Documento.sqc_Consulta_Documento_11 "

    ''' <summary>
    ''' Returns the documents of one company whose NUMNF lies between the two bounds, ordered by
    ''' SEQ. The bounds arrive as text and go through fnNumeroNF while the command is being built. A
    ''' bound that is not an integer therefore fails before the Try, and the parsing exception
    ''' reaches the caller directly rather than through the error handling below.
    ''' </summary>
    Public Function fnConsulta11(ByVal p_intEmpresa As Integer, ByVal p_strNumnfInicial As String, ByVal p_strNumnfFinal As String) As List(Of basDocumento) Implements IDocumento.fnConsulta11

        ' Comando is not declared in this method, so this plain assignment discards any text an
        ' earlier query left in it, and every later line appends with +=.
        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"

        ' The inner join on TBPNF matches each document's TPMOV to a TBPNF code of the same
        ' company, and the inner join on TBDOCNE matches company and SEQ; a document without a row
        ' in either table drops out of the result.
        Comando += " From"
        Comando += " TBDOC T1"
        Comando += " inner join TBPNF t2"
        Comando += " on T1.empresa = t2.empresa"
        Comando += " And T1.tpmov = t2.codigo"
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"

        Comando += " Where"
        ' The integer company code is appended as plain numeric text, so it needs no quotes.
        Comando += " T1.EMPRESA = " & p_intEmpresa
        ' BETWEEN includes both ends, so bounds "10" and "12" match 10, 11 and 12; if the initial
        ' bound is greater than the final one, no row matches.
        Comando += " And T1.NUMNF BETWEEN " & fnNumeroNF(p_strNumnfInicial)
        Comando += " And " & fnNumeroNF(p_strNumnfFinal)
        ' Keeps only documents whose STATUS is outside the listed codes; a NULL STATUS also fails
        ' NOT IN and is left out.
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        ' ISNULL maps a missing flag to '0', which is not in the excluded list, so documents whose
        ' movement type has no flag set are kept.
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        ' Both conditions compare text codes: a row survives only if its TBPNF TipoDoc is '1' and
        ' its TBDOCNE SttrNFE is '12'.
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"
        ' Results come back in ascending SEQ order.
        Comando += " Order by T1.SEQ"


        ' Catches exceptions raised both while the query runs and while fnMontaRetorno builds the
        ' list.
        Try
            ' fnExecutaComando runs the finished text, and fnMontaRetorno converts what it returns
            ' into basDocumento items.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecao As BancoDados.ExcecaoBancoDados
            ' RegistroNaoEncontrado counts as an ordinary outcome: the caller receives an empty
            ' list instead of an error, so callers check Count instead of catching.
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                ' Any other data-layer failure becomes a plain Exception whose message is the code
                ' and message joined by " - ", so callers cannot catch it as ExcecaoBancoDados.
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch erro As System.Exception
            ' Exceptions of any other type go back to the caller with their type unchanged.
            Throw erro
        End Try

        ' Retorno holds either the list from fnMontaRetorno or the empty list set in the handler.
        Return Retorno

    End Function

#End Region

#Region " Consulta - sa_Gen_Documento.sqc_Consulta_Documento_12 "

    ''' <summary>
    ''' Returns one company's documents whose chosen date column lies in the given range, using the
    ''' same joins and filters as fnConsulta11. p_enmTipoData picks the column. The dates are placed
    ''' inside SQL string literals, so they must be text the database can compare against that
    ''' column.
    ''' </summary>
    Public Function fnConsulta12(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento) Implements IDocumento.fnConsulta12

        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"

        Comando += " From"
        Comando += " TBDOC T1"
        Comando += " inner join TBPNF t2"
        Comando += " on T1.empresa = t2.empresa"
        Comando += " And T1.tpmov = t2.codigo"
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"

        Comando += " Where"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"

        ' There is no Case Else, so a p_enmTipoData value other than the three listed adds no date
        ' condition. The query then returns every document that passes the other filters.
        Select Case p_enmTipoData

            Case enmTipoDataDocumento.EntradaSaida
                ' Each bound is trimmed and every single quote in it is doubled, so a quote inside
                ' a bound stays part of the literal instead of closing it; a bound of "a'b"
                ' becomes 'a''b'. Nothing here checks that the text is a valid date; that is left
                ' to the database. A bound of Nothing throws at Trim, and only in the branch that
                ' is chosen.
                Comando += " AND T1.DTESDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"
            Case enmTipoDataDocumento.Atualizacao
                Comando += " AND T1.DTATDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"
            Case enmTipoDataDocumento.Emissao
                Comando += " AND T1.DTEMDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"

        End Select

        ' ORDER BY has to follow every WHERE condition, so it is appended only after the Select
        ' Case has added its date condition.
        Comando += " Order by T1.SEQ"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecao As BancoDados.ExcecaoBancoDados
            ' Same outcome as in fnConsulta11: no matching rows gives an empty list.
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch erro As System.Exception
            Throw erro
        End Try

        Return Retorno

    End Function

#End Region

#Region " Consulta - sa_Gen_Documento.sqc_Consulta_Documento_13 "

    ''' <summary>
    ''' This overload of fnConsulta12 takes a SEQ and a note-number range instead of dates; its
    ''' parameter list alone tells it apart from the date version. A document is returned only when
    ''' its SEQ matches and its NUMNF also lies within the bounds. With bounds "5" and "9", a
    ''' document with that SEQ and NUMNF 7 is returned, while one with NUMNF 12 gives an empty list.
    ''' </summary>
    Public Function fnConsulta12(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer, ByVal p_strNumnfInicial As String, ByVal p_strNumnfFinal As String) As List(Of basDocumento) Implements IDocumento.fnConsulta12

        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"

        Comando += " From"
        Comando += " TBDOC T1"
        Comando += " inner join TBPNF t2"
        Comando += " on T1.empresa = t2.empresa"
        Comando += " And T1.tpmov = t2.codigo"
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"

        Comando += " Where"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        ' p_intSeq is appended as numeric text, like the company code.
        Comando += " And T1.SEQ = " & p_intSeq
        ' fnNumeroNF runs here as well, so a bound it cannot parse throws before the Try below.
        Comando += " And T1.NUMNF BETWEEN " & fnNumeroNF(p_strNumnfInicial)
        Comando += " And " & fnNumeroNF(p_strNumnfFinal)
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"
        Comando += " Order by T1.SEQ"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch erro As System.Exception
            Throw erro
        End Try

        Return Retorno

    End Function

#End Region

#Region " Consulta - sa_Gen_Documento.sqc_Consulta_Documento_12 "

    ''' <summary>
    ''' Works like the date query in fnConsulta12, but is also pinned to one SEQ: that document is
    ''' returned only when its selected date column lies within the range. If p_enmTipoData is not
    ''' one of the listed values, only the company, SEQ, status and type filters remain.
    ''' </summary>
    Public Function fnConsulta13(ByVal p_intEmpresa As Integer, ByVal p_intSeq As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento) Implements IDocumento.fnConsulta13

        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"

        Comando += " From"
        Comando += " TBDOC T1"
        Comando += " inner join TBPNF t2"
        Comando += " on T1.empresa = t2.empresa"
        Comando += " And T1.tpmov = t2.codigo"
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"

        Comando += " Where"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        Comando += " And T1.SEQ = " & p_intSeq
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"

        Select Case p_enmTipoData

            Case enmTipoDataDocumento.EntradaSaida
                ' Trimming and quote doubling happen inside each branch, so only the branch that
                ' is chosen touches the bounds.
                Comando += " AND T1.DTESDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"
            Case enmTipoDataDocumento.Atualizacao
                Comando += " AND T1.DTATDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"
            Case enmTipoDataDocumento.Emissao
                Comando += " AND T1.DTEMDOC Between '" + p_strDataInicial.Trim.Replace("'", "''") + "' and '" + p_strDataFinal.Trim.Replace("'", "''") + "'"

        End Select

        Comando += " Order by T1.SEQ"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch excecao As BancoDados.ExcecaoBancoDados
            If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
        Catch erro As System.Exception
            Throw erro
        End Try

        Return Retorno

    End Function

#End Region

    ''' <summary>
    ''' Turns a note-number bound into plain digits for the SQL. The text is trimmed, parsed with
    ''' NumberStyles.Integer and the invariant culture, and written back out with the invariant
    ''' culture. " 000123 " becomes "123", and "-4" stays "-4". "12.5", "1,000", an empty string and
    ''' any value beyond Decimal's range throw, and Nothing throws at Trim.
    ''' </summary>
    Private Function fnNumeroNF(ByVal p_strNumero As String) As String
        ' Parsing to Decimal accepts integers well beyond the Int32 and Int64 ranges. The output
        ' has no group separators or quotes, so it can follow BETWEEN directly.
        Return Decimal.Parse(p_strNumero.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
