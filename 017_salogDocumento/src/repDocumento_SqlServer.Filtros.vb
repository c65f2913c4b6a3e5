' Queries the document table TBDOC on SQL Server by company plus optional filters, and builds a
' sell-out report by joining documents with their items, products, suppliers, clients, sellers and
' company parameters. Each query method reassigns the shared Comando text from scratch, adds one
' condition per filled filter, hands the text to objDados.fnExecutaComando and maps the returned
' DataSet into result objects, through fnMontaRetorno for documents and fnMontaRetornoELTARIO for
' the report. String filter values reach the SQL only through fnValorNumerico, fnListaNumerica or
' fnListaTexto, or with their single quotes doubled. All four query methods turn a
' RegistroNaoEncontrado database error into an empty list and rewrap any other database error as a
' plain Exception carrying its code and message.
Imports BancoDados
Imports sa_cad_Cliente
Imports sa_cad_Empresa
Imports sa_cad_fornecedor
Imports sa_cad_Grupo
Imports sa_cad_Produto
Imports sa_cad_Vendedor
Imports calnoTec
Imports sa_pdv_Recebimento
Imports sa_glo_FuncoesGlobais

Partial Friend Class repDocumento_SqlServer
    Implements IDocumento

    'PROPRIEDADES DECLARADAS
    '-----------------------

    Private Function fnMontaRetornoComprovanteMercadoria(p_dtsEntrada As DataSet) As List(Of basComprovanteMercadoriaItens)
        ' Maps every row of the first table to one item. A column that is empty, or DBNull (whose
        ' ToString is empty), falls back to 0 for EMPRESA, SEQ and valdup and to an empty string
        ' for the rest. Registro.Item is called in each condition, so a missing column raises
        ' ArgumentException, which is rethrown.
        Try
            Return (From Registro As DataRow In p_dtsEntrada.Tables(0).Rows
                    Select New basComprovanteMercadoriaItens With {
                        .Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                        .Seq = IIf(Registro.Item("SEQ").ToString <> "", Registro.Item("SEQ").ToString, 0),
                        .Dtemiss = IIf(Registro.Item("dtemiss").ToString <> "", Registro.Item("dtemiss").ToString, ""),
                        .Dtvencto = IIf(Registro.Item("DTVENCTO").ToString <> "", Registro.Item("DTVENCTO").ToString, ""),
                        .Nombco = IIf(Registro.Item("nombco").ToString <> "", Registro.Item("nombco").ToString, ""),
                        .Nossonum = IIf(Registro.Item("nossonum").ToString <> "", Registro.Item("nossonum").ToString, ""),
                        .Numdup = IIf(Registro.Item("numdup").ToString <> "", Registro.Item("numdup").ToString, ""),
                        .Numnf = IIf(Registro.Item("numnf").ToString <> "", Registro.Item("numnf").ToString, ""),
                        .Valdup = IIf(Registro.Item("valdup").ToString <> "", Registro.Item("valdup").ToString, 0)
                        }).ToList()
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns a filter value into a canonical integer literal for concatenation into SQL.
    ''' Surrounding blanks are stripped first, then single quotes, and the rest must parse as a Long
    ''' under invariant culture before the parsed number is written back out. For example, " '0042'
    ''' " becomes "42". Inputs such as "12a", an empty string or a value beyond the Long range throw
    ''' ArgumentException, so no query is sent.
    ''' </summary>
    Private Function fnValorNumerico(ByVal p_strValor As String) As String
        Dim lngValor As Long
        If Not Long.TryParse(p_strValor.Trim.Trim("'"c), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, lngValor) Then
            Throw New ArgumentException("Valor numérico inválido: " & p_strValor)
        End If
        Return lngValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Validates a comma-separated list item by item, so "1, 02,3" becomes "1,2,3" for an IN
    ''' clause. An empty item, as in "1,,3", or an empty input fails in fnValorNumerico and throws.
    ''' </summary>
    Private Function fnListaNumerica(ByVal p_strValores As String) As String
        Return String.Join(",", p_strValores.Split(","c).Select(Function(strValor) fnValorNumerico(strValor)))
    End Function

    ''' <summary>
    ''' Quotes each comma-separated item as a SQL string literal. Blanks and outer quotes are
    ''' stripped and inner quotes are doubled, so "2, 'A'B'" yields "'2','A''B'". An empty item
    ''' becomes '' rather than failing.
    ''' </summary>
    Private Function fnListaTexto(ByVal p_strValores As String) As String
        Return String.Join(",", p_strValores.Split(","c).Select(Function(strValor) "'" & strValor.Trim.Trim("'"c).Replace("'", "''") & "'"))
    End Function

    ''' <summary>
    ''' Delegates to the shared BancoDados.Dados cleanup for the given connection id, but only when
    ''' this repository holds a data object. Any exception raised during cleanup is caught and
    ''' discarded, so the call does not fail.
    ''' </summary>
    Public Sub sbLimparSubConexoes(ByVal p_strIdConexao As String, ByVal p_blnAutoFechar As Boolean) Implements IDocumento.sbLimparSubConexoes
        Try
            If Not objDados Is Nothing Then
                BancoDados.Dados.sbLimpaSubConexoes(p_strIdConexao, p_blnAutoFechar)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Lists documents of one company with their TBDOC columns, narrowed by whichever filters are
    ''' filled. SEQ, Nota and Cliente count as unset when they are empty or "0". VB string
    ''' comparison treats Nothing like an empty string, so unset properties are skipped here rather
    ''' than raising an error.
    ''' </summary>
    Public Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltrosNota As basFiltrosNota) As List(Of basDocumento) Implements IDocumento.fnConsultaFiltros
        Comando = "Select"
        Comando &= " T1.EMPRESA,"
        Comando &= " T1.SEQ,"
        Comando &= " T1.TPMOV,"
        Comando &= " T1.SEQMOV,"
        Comando &= " T1.NUMNF,"
        Comando &= " T1.SERIENF,"
        Comando &= " T1.TIPOFC,"
        Comando &= " T1.CODFC,"
        Comando &= " T1.NUMPED,"
        Comando &= " T1.ENDERECO,"
        Comando &= " T1.BAIRRO,"
        Comando &= " T1.CIDADE,"
        Comando &= " T1.UF,"
        Comando &= " T1.PAIS,"
        Comando &= " T1.CEP,"
        Comando &= " T1.CXAPOSTAL,"
        Comando &= " T1.CODTRANSP,"
        Comando &= " T1.DEPTO,"
        Comando &= " T1.VENDEDOR,"
        Comando &= " T1.NATOPER,"
        Comando &= " T1.RESFRETE,"
        Comando &= " T1.VALFRETE,"
        Comando &= " T1.VALSEGURO,"
        Comando &= " T1.VALACRES,"
        Comando &= " T1.VALDESC,"
        Comando &= " T1.IR,"
        Comando &= " T1.BASEICMS,"
        Comando &= " T1.VALICMS,"
        Comando &= " T1.BASEICMSSUB,"
        Comando &= " T1.VALICMSSUB,"
        Comando &= " T1.VALIPI,"
        Comando &= " T1.VALTOTPROD,"
        Comando &= " T1.VALTOTNOTA,"
        Comando &= " T1.TOTITENS,"
        Comando &= " T1.TOTDUP,"
        Comando &= " T1.DTATDOC,"
        Comando &= " T1.HRATDOC,"
        Comando &= " T1.DTEMDOC,"
        Comando &= " T1.DTESDOC,"
        Comando &= " T1.STATUS,"
        Comando &= " T1.NOMEFC,"
        Comando &= " T1.NUMPEDFC,"
        Comando &= " T1.OBS,"
        Comando &= " T1.LOCALICMS,"
        Comando &= " T1.CODREP,"
        Comando &= " T1.VALISS,"
        Comando &= " T1.CODTIPODUP,"
        Comando &= " T1.STATUSIMP,"
        Comando &= " T1.NOMENOP,"
        Comando &= " T1.LANATU,"
        Comando &= " T1.TIPOCRE,"
        Comando &= " T1.DTCANC,"
        Comando &= " T1.CODBCO,"
        Comando &= " T1.CODAGE,"
        Comando &= " T1.CODCTA,"
        Comando &= " T1.STATU,"
        Comando &= " T1.STIMP,"
        Comando &= " T1.STFORMIMP,"
        Comando &= " T1.STTR,"
        Comando &= " T1.AUTORIZALD,"
        Comando &= " T1.MOTCANCELA,"
        Comando &= " T1.GERACOMISS,"
        Comando &= " T1.NUMEMPENHO,"
        Comando &= " T1.VALDESPACESS,"
        Comando &= " T1.IMPIMPOSTO,"
        Comando &= " T1.IMPPIS,"
        Comando &= " T1.IMPCOFINS,"
        Comando &= " T1.BASEIPI,"
        Comando &= " T1.VALDESCZONA,"
        Comando &= " T1.VALSUBSIDIO,"
        Comando &= " T1.TIPOCONV,"
        Comando &= " T1.VALDESCCONV,"
        Comando &= " T1.TIPOSERVICO,"
        Comando &= " T1.SEQCONV,"
        Comando &= " T1.CODCIDADE,"
        Comando &= " T1.SIMPLES,"
        Comando &= " T1.SEQRELACIONADO,"
        Comando &= " T1.SEQNFEREFERENCIADA,"
        Comando &= " T1.NUMPDV,"
        Comando &= " T1.NUMCUPOM,"
        Comando &= " T1.STATUSVERTIS,"
        Comando &= " T1.STATUSCALCES,"
        Comando &= " T1.MENSAGEMVERTIS,"
        Comando &= " T1.CODIGOVERTIS,"
        Comando &= " T1.VALORICMSTOTAL"
        Comando &= " From"
        Comando &= " TBDOC T1"
        Comando &= " Where"
        ' The company is the only mandatory condition, and each optional filter below appends an
        ' And clause to it.
        Comando &= " T1.EMPRESA = " & p_intEmpresa
        If p_objFiltrosNota.SEQ <> "" AndAlso p_objFiltrosNota.SEQ <> "0" Then
            Comando &= " And T1.SEQ = " & fnValorNumerico(p_objFiltrosNota.SEQ)
        End If
        If p_objFiltrosNota.Nota <> "" AndAlso p_objFiltrosNota.Nota <> "0" Then
            ' The note number is compared as text, trimmed and with its quotes doubled. The
            ' trailing line break only adds whitespace to the SQL.
            Comando &= " And T1.NUMNF = '" & p_objFiltrosNota.Nota.Trim.Replace("'", "''") & "'" & vbCrLf
        End If
        ' CODFC is compared unquoted, so the value goes through fnValorNumerico, which lets only
        ' integers through; for example, "015" gives CODFC = 15.
        If Trim(p_objFiltrosNota.Cliente) <> "" AndAlso Trim(p_objFiltrosNota.Cliente) <> "0" Then
            Comando &= " And T1.CODFC = " & fnValorNumerico(p_objFiltrosNota.Cliente)
        End If
        If p_objFiltrosNota.NomeCliente <> "" Then
            Comando &= " And T1.NOMEFC = '" & p_objFiltrosNota.NomeCliente.Replace("'", "''") & "'"
        End If
        ' Both bounds are inclusive, and if only one of them is filled the range is ignored
        ' entirely. DataEmissao below is ANDed with this range when both are given.
        If p_objFiltrosNota.DataInicial <> "" AndAlso p_objFiltrosNota.DataFinal <> "" Then
            Comando &= " And T1.DTEMDOC >= '" & p_objFiltrosNota.DataInicial.Replace("'", "''") & "' And T1.DTEMDOC <= '" & p_objFiltrosNota.DataFinal.Replace("'", "''") & "'"
        End If
        If p_objFiltrosNota.DataEmissao <> "" Then
            Comando &= " And T1.DTEMDOC = '" & p_objFiltrosNota.DataEmissao.Replace("'", "''") & "'"
        End If
        ' Only a single status value is matched here, whereas the overload with the entry flag
        ' accepts a list of statuses.
        If p_objFiltrosNota.Status <> "" Then
            Comando &= " And T1.STATUS = '" & p_objFiltrosNota.Status.Replace("'", "''") & "'"
        End If

        Try
            ' Comando is built before this Try, so an ArgumentException from fnValorNumerico
            ' reaches the caller unwrapped.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty result arrives as RegistroNaoEncontrado and becomes an empty list, so callers
            ' never receive Nothing for no matches.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)

            Else
                ' Other database errors lose their type: the caller receives a plain Exception
                ' whose message is the code and the text joined by " - ".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Lists documents joined with their movement type in TBPNF, keeping types with FlgES 1 when
    ''' p_blnEntrada is True and types with FlgES 2 otherwise. Every filter property is trimmed
    ''' before it is tested, so each must be non-Nothing or .Trim throws NullReferenceException.
    ''' Rows come from SELECT *, so they carry TBPNF columns, and with a product filter TBDOCIT
    ''' columns as well, alongside those of TBDOC.
    ''' </summary>
    Function fnConsultaFiltros(ByVal p_intEmpresa As Integer, ByVal p_objFiltrosNota As basFiltrosNota, ByVal p_blnEntrada As Boolean) As List(Of basDocumento) Implements IDocumento.fnConsultaFiltros

        Comando = " SELECT * FROM TBDOC T1 INNER JOIN TBPNF T2 on"
        Comando &= " T1.Empresa = T2.Empresa AND "
        Comando &= " T1.TPMOV = T2.Codigo"
        ' TBDOCIT is joined under the same condition that later adds the T3.CODMAT filter. A T3
        ' reference without this join would make the SQL invalid.
        If p_objFiltrosNota.Produto.Trim <> "" Then
            Comando &= " INNER JOIN TBDOCIT T3 on T3.Empresa = T1.Empresa AND T1.SEQ = T3.SEQ"
        End If


        Comando &= " WHERE "
        Comando &= " T1.Empresa = " & p_intEmpresa
        If p_blnEntrada = True Then
            Comando &= " And T2.FlgES = " & 1
        Else
            Comando &= " And T2.FlgES = " & 2
        End If
        If p_objFiltrosNota.SEQ.Trim <> "" AndAlso p_objFiltrosNota.SEQ.Trim <> "0" Then
            Comando &= " And T1.SEQ = " & fnValorNumerico(p_objFiltrosNota.SEQ.Trim)
        End If
        If p_objFiltrosNota.Nota.Trim <> "" AndAlso p_objFiltrosNota.Nota.Trim <> "0" Then
            Comando &= " And T1.NUMNF = '" & p_objFiltrosNota.Nota.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltrosNota.Cliente.Trim <> "" AndAlso p_objFiltrosNota.Cliente.Trim <> "0" Then
            Comando &= " And T1.CODFC = " & fnValorNumerico(p_objFiltrosNota.Cliente.Trim)
        End If
        If p_objFiltrosNota.NomeCliente.Trim <> "" Then
            Comando &= " And T1.NOMEFC = '" & p_objFiltrosNota.NomeCliente.Trim.Replace("'", "''") & "'"
        End If
        ' BETWEEN includes both bounds, giving the same range as the >= and <= pair in the other
        ' overload.
        If p_objFiltrosNota.DataInicial.Trim <> "" AndAlso p_objFiltrosNota.DataFinal.Trim <> "" Then
            Comando &= " And T1.DTEMDOC between '" & p_objFiltrosNota.DataInicial.Trim.Replace("'", "''") & "' And '" & p_objFiltrosNota.DataFinal.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltrosNota.DataEmissao.Trim <> "" Then
            Comando &= " And T1.DTEMDOC = '" & p_objFiltrosNota.DataEmissao.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltrosNota.Status.Trim <> "" Then
            ' Status accepts a comma list, so "2,4" becomes STATUS in('2','4').
            Comando &= " And T1.STATUS in(" & fnListaTexto(p_objFiltrosNota.Status.Trim) & ")"
        End If
        If p_objFiltrosNota.Produto.Trim <> "" Then
            Comando &= " And T3.CODMAT = '" & p_objFiltrosNota.Produto.Trim.Replace("'", "''") & "'"
        End If
        ' TelaNfce narrows the result to movement types whose TipoDoc is 5.
        If p_objFiltrosNota.TelaNfce = True Then
            Comando &= " And T2.TipoDoc = 5"
        End If

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno

    End Function

    ''' <summary>
    ''' Builds the sell-out report rows, one for each distinct combination of the grouped columns,
    ''' with quantity and net value summed over the matching item lines. Only documents with a
    ''' non-empty NUMNF, a status outside the excluded set and a dtesdoc inside the inclusive range
    ''' are read. Every join is an inner join, so an item is dropped unless its product, that
    ''' product's last supplier, the client, the seller, the company parameters and the movement
    ''' type are all found.
    ''' </summary>
    Function fnConsultaELTARIO(ByVal p_strEmpresa As String, ByVal p_strGrupo As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String) As List(Of basSELLOUT_R) Implements IDocumento.fnConsultaELTARIO
        Comando = " Select "
        Comando &= " t7.CGC, "
        Comando &= " t4.CGCCPF, "
        Comando &= " t2.CODMAT, "
        ' Each item's QTDUND * QTDMAT is cast to decimal(18,3) before summing, and the text form
        ' then loses its decimal point, leaving three implied decimals. For example, a total of
        ' 12.5 prints as 12.500 and is returned as 12500.
        Comando &= " replace(convert(varchar, sum(convert(decimal(18,3),t2.QTDUND * t2.QTDMAT))) , '.', '') as 'Quantidade',"
        ' The net value gets the same treatment with two decimals, so 1234.5 becomes 1234.50 and
        ' then 123450.
        Comando &= " replace(convert(varchar, sum(convert(decimal(18,2),t2.Valtotal))),'.','') as 'ValLiquidoTotal',"
        Comando &= " t1.NumNf,"
        Comando &= " t1.DtEsDoc,"
        ' The transaction type is chosen in order: status '2' gives 'C', otherwise a TBPNF
        ' Devolucao of 'SIM' gives 'DV', otherwise NatOper 5910 or 6910 gives 'B', and anything
        ' else gives 'V'. A return document with status '2' is therefore reported as 'C'.
        Comando &= " Case t1.status"
        Comando &= " 	when '2' then 'C'"
        Comando &= " 	else "
        Comando &= "       Case t8.Devolucao"
        Comando &= " 		    when 'SIM' then 'DV'"
        Comando &= " 			else"
        Comando &= "               Case t2.NatOper"
        Comando &= "                   when '5910' then 'B'"
        Comando &= "                   when '6910' then 'B'"
        Comando &= "                   else 'V'"
        Comando &= "               End"
        Comando &= "       End"
        Comando &= " end as 'TipoTransacao',"
        ' Only FISJURID 'J' maps to '2'; any other value, including NULL, maps to '1'.
        Comando &= " Case t5.FISJURID"
        Comando &= " 	when 'J' then '2'"
        Comando &= " 	else '1'"
        Comando &= " end as 'TipoPessoa',"
        Comando &= " t5.CGCCPF as 'CGCCPF_CLI',"
        Comando &= " t5.RazSocial,"
        Comando &= " replace(t5.CEP,'-','') as 'CEP',"
        ' The seller is reported as its code and name joined by a hyphen, so code 12 gives "12-"
        ' followed by the name.
        Comando &= " (convert(varchar, t6.CodVend) + '-' + t6.Nome) as 'NomeVendedor'"
        Comando &= " from"
        Comando &= " TBDOC t1 inner join TBDOCIT t2 on t1.empresa = t2.EMPRESA and t1.SEQ = t2.SEQ"
        Comando &= " inner join TBMAT t3 on t1.EMPRESA = t3.Empresa and t2.CODMAT2 = t3.coditem"
        ' The supplier is reached through the product's UltCForn, and its CGCCPF becomes the
        ' report's manufacturer code.
        Comando &= " inner join TBFOR t4 on t1.EMPRESA = t4.Empresa and t3.UltCForn = t4.CodForn"
        Comando &= " inner join TBCLI t5 on t1.empresa = t5.empresa and t1.CODFC = t5.CODCLIENTE"
        Comando &= " inner join TBVEN t6 on t1.empresa = t6.empresa and t1.VENDEDOR = t6.CodVend"
        ' TBPAR is joined on company alone and supplies the store CGC.
        Comando &= " inner join TBPAR t7 on t1.EMPRESA = t7.Empresa"
        Comando &= " inner join TBPNF t8 on t1.EMPRESA = t8.Empresa and t1.TPMOV = t8.Codigo"
        ' Companies arrive as a comma list validated by fnListaNumerica, so "1, 3" gives in (1,3).
        ' A non-numeric entry throws ArgumentException before any query runs, because this code
        ' sits outside the Try.
        Comando &= " where t1.empresa in (" & fnListaNumerica(p_strEmpresa) & ")"
        Comando &= " and t1.dtesdoc between '" & p_strDataInicial.Replace("'", "''") & "' and '" & p_strDataFinal.Replace("'", "''") & "'"
        ' Status '2' is not in this excluded list, so those documents pass and are tagged 'C'
        ' above.
        Comando &= " and t1.status not in('0','1','3','6','7','9') "
        Comando &= " and t1.NUMNF <> '' "
        ' Groups are split on commas without trimming, so "A,B" gives in ('A','B'), but "A, B"
        ' looks for ' B' with its leading blank.
        If p_strGrupo <> "" Then
            Comando &= " and t3.GrpItem in ('" & p_strGrupo.Replace("'", "''").Replace(",", "','") & "')"

        End If
        ' Group 02001 is dropped even when it appears in p_strGrupo, because this condition is
        ' ANDed after the list.
        Comando &= " and t3.GrpItem <> '02001'"
        ' A document qualifies through either of two branches. The first is a TBPNF type with
        ' FlgES '2', RecEmiss other than '1' and TipoDoc 1, 2 or 5, on a document whose TIPOFC is
        ' '1'. The second is a type with Devolucao 'SIM' and FlgES '1', on a document whose TIPOFC
        ' is not '1'.
        Comando &= " and ((t8.FlgES = '2' and t8.RecEmiss <> '1' and t8.TipoDoc in ('1','2','5') and t1.tipoFC = '1') "
        Comando &= " or (t8.Devolucao = 'SIM' and t8.FlgES = '1' and t1.TIPOFC <> '1'))"
        ' Grouping by t1.EMPRESA and t1.SEQ keeps documents apart even when two share a NumNf.
        ' Because t2.NatOper is grouped too, one product carrying two operation natures in a
        ' single document yields two rows.
        Comando &= " group by t7.CGC,  t4.CGCCPF,  t2.CODMAT,t1.NumNf, t1.DtEsDoc, "
        Comando &= " t1.status, t8.Devolucao, t2.NatOper, t5.FISJURID, t5.CGCCPF, t5.RazSocial,"
        Comando &= " t5.CEP, t6.CodVend, t6.Nome, t1.EMPRESA, t1.SEQ"
        ' Rows come out in document order, and fnMontaRetornoELTARIO keeps that order.
        Comando &= " Order by t1.EMPRESA, t1.SEQ"

        Try
            Return fnMontaRetornoELTARIO(objDados.fnExecutaComando(Comando))


        Catch ex As BancoDados.ExcecaoBancoDados
            ' A query with no matching rows arrives as RegistroNaoEncontrado and is returned as an
            ' empty report list.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return New List(Of basSELLOUT_R)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Copies each row of the first table, by index, into a new report item, trimming the text of
    ''' every column. Zero rows give an empty list, and a missing column raises ArgumentException,
    ''' which is rethrown.
    ''' </summary>
    Private Function fnMontaRetornoELTARIO(p_Entrada As DataSet) As List(Of basSELLOUT_R)
        Try
            Dim dtsRetorno = New List(Of basSELLOUT_R)
            For intContador = 0 To p_Entrada.Tables(0).Rows.Count - 1
                dtsRetorno.Add(New basSELLOUT_R)
                dtsRetorno(intContador).CodigoLoja = p_Entrada.Tables(0).Rows(intContador)("CGC").ToString.Trim
                dtsRetorno(intContador).CodigoFabricante = p_Entrada.Tables(0).Rows(intContador)("CGCCPF").ToString.Trim
                dtsRetorno(intContador).NumCodBarra = p_Entrada.Tables(0).Rows(intContador)("CODMAT").ToString.Trim
                dtsRetorno(intContador).Quantidade = p_Entrada.Tables(0).Rows(intContador)("Quantidade").ToString.Trim
                dtsRetorno(intContador).ValLiqTotal = p_Entrada.Tables(0).Rows(intContador)("ValLiquidoTotal").ToString.Trim
                dtsRetorno(intContador).IdTransacao = p_Entrada.Tables(0).Rows(intContador)("NumNf").ToString.Trim
                dtsRetorno(intContador).DataTransacao = p_Entrada.Tables(0).Rows(intContador)("DtEsDoc").ToString.Trim
                dtsRetorno(intContador).TipoTransacao = p_Entrada.Tables(0).Rows(intContador)("TipoTransacao").ToString.Trim
                dtsRetorno(intContador).TipoCliente = p_Entrada.Tables(0).Rows(intContador)("TipoPessoa").ToString.Trim
                ' An empty client CGCCPF, including a NULL whose text is empty, is replaced by the
                ' fixed identifier in the code, so this field is never blank.
                dtsRetorno(intContador).IdentificadorCliente = IIf(p_Entrada.Tables(0).Rows(intContador)("CGCCPF_CLI").ToString.Trim = "", "00000000000001", p_Entrada.Tables(0).Rows(intContador)("CGCCPF_CLI").ToString.Trim)
                dtsRetorno(intContador).DescCliente = p_Entrada.Tables(0).Rows(intContador)("RazSocial").ToString.Trim
                dtsRetorno(intContador).CEPCliente = p_Entrada.Tables(0).Rows(intContador)("CEP").ToString.Trim
                dtsRetorno(intContador).NomeVendedor = p_Entrada.Tables(0).Rows(intContador)("NomeVendedor").ToString.Trim
            Next
            Return dtsRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns every TBDOC row of the company whose DTEMDOC falls in the inclusive range, with no
    ''' status or movement-type filter, using the same column list as the first fnConsultaFiltros.
    ''' Here the query is built inside the Try, and the vbCrLf after each part only adds whitespace
    ''' to the SQL text.
    ''' </summary>
    Public Function fnConsultaPedido(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String) As List(Of basDocumento) Implements IDocumento.fnConsultaPedido
        Try
            Comando = "Select" & vbCrLf
            Comando &= " T1.EMPRESA," & vbCrLf
            Comando &= " T1.SEQ," & vbCrLf
            Comando &= " T1.TPMOV," & vbCrLf
            Comando &= " T1.SEQMOV," & vbCrLf
            Comando &= " T1.NUMNF," & vbCrLf
            Comando &= " T1.SERIENF," & vbCrLf
            Comando &= " T1.TIPOFC," & vbCrLf
            Comando &= " T1.CODFC," & vbCrLf
            Comando &= " T1.NUMPED," & vbCrLf
            Comando &= " T1.ENDERECO," & vbCrLf
            Comando &= " T1.BAIRRO," & vbCrLf
            Comando &= " T1.CIDADE," & vbCrLf
            Comando &= " T1.UF," & vbCrLf
            Comando &= " T1.PAIS," & vbCrLf
            Comando &= " T1.CEP," & vbCrLf
            Comando &= " T1.CXAPOSTAL," & vbCrLf
            Comando &= " T1.CODTRANSP," & vbCrLf
            Comando &= " T1.DEPTO," & vbCrLf
            Comando &= " T1.VENDEDOR," & vbCrLf
            Comando &= " T1.NATOPER," & vbCrLf
            Comando &= " T1.RESFRETE," & vbCrLf
            Comando &= " T1.VALFRETE," & vbCrLf
            Comando &= " T1.VALSEGURO," & vbCrLf
            Comando &= " T1.VALACRES," & vbCrLf
            Comando &= " T1.VALDESC," & vbCrLf
            Comando &= " T1.IR," & vbCrLf
            Comando &= " T1.BASEICMS," & vbCrLf
            Comando &= " T1.VALICMS," & vbCrLf
            Comando &= " T1.BASEICMSSUB," & vbCrLf
            Comando &= " T1.VALICMSSUB," & vbCrLf
            Comando &= " T1.VALIPI," & vbCrLf
            Comando &= " T1.VALTOTPROD," & vbCrLf
            Comando &= " T1.VALTOTNOTA," & vbCrLf
            Comando &= " T1.TOTITENS," & vbCrLf
            Comando &= " T1.TOTDUP," & vbCrLf
            Comando &= " T1.DTATDOC," & vbCrLf
            Comando &= " T1.HRATDOC," & vbCrLf
            Comando &= " T1.DTEMDOC," & vbCrLf
            Comando &= " T1.DTESDOC," & vbCrLf
            Comando &= " T1.STATUS," & vbCrLf
            Comando &= " T1.NOMEFC," & vbCrLf
            Comando &= " T1.NUMPEDFC," & vbCrLf
            Comando &= " T1.OBS," & vbCrLf
            Comando &= " T1.LOCALICMS," & vbCrLf
            Comando &= " T1.CODREP," & vbCrLf
            Comando &= " T1.VALISS," & vbCrLf
            Comando &= " T1.CODTIPODUP," & vbCrLf
            Comando &= " T1.STATUSIMP," & vbCrLf
            Comando &= " T1.NOMENOP," & vbCrLf
            Comando &= " T1.LANATU," & vbCrLf
            Comando &= " T1.TIPOCRE," & vbCrLf
            Comando &= " T1.DTCANC," & vbCrLf
            Comando &= " T1.CODBCO," & vbCrLf
            Comando &= " T1.CODAGE," & vbCrLf
            Comando &= " T1.CODCTA," & vbCrLf
            Comando &= " T1.STATU," & vbCrLf
            Comando &= " T1.STIMP," & vbCrLf
            Comando &= " T1.STFORMIMP," & vbCrLf
            Comando &= " T1.STTR," & vbCrLf
            Comando &= " T1.AUTORIZALD," & vbCrLf
            Comando &= " T1.MOTCANCELA," & vbCrLf
            Comando &= " T1.GERACOMISS," & vbCrLf
            Comando &= " T1.NUMEMPENHO," & vbCrLf
            Comando &= " T1.VALDESPACESS," & vbCrLf
            Comando &= " T1.IMPIMPOSTO," & vbCrLf
            Comando &= " T1.IMPPIS," & vbCrLf
            Comando &= " T1.IMPCOFINS," & vbCrLf
            Comando &= " T1.BASEIPI," & vbCrLf
            Comando &= " T1.VALDESCZONA," & vbCrLf
            Comando &= " T1.VALSUBSIDIO," & vbCrLf
            Comando &= " T1.TIPOCONV," & vbCrLf
            Comando &= " T1.VALDESCCONV," & vbCrLf
            Comando &= " T1.TIPOSERVICO," & vbCrLf
            Comando &= " T1.SEQCONV," & vbCrLf
            Comando &= " T1.CODCIDADE," & vbCrLf
            Comando &= " T1.SIMPLES," & vbCrLf
            Comando &= " T1.SEQRELACIONADO," & vbCrLf
            Comando &= " T1.SEQNFEREFERENCIADA," & vbCrLf
            Comando &= " T1.NUMPDV," & vbCrLf
            Comando &= " T1.NUMCUPOM," & vbCrLf
            Comando &= " T1.STATUSVERTIS," & vbCrLf
            Comando &= " T1.STATUSCALCES," & vbCrLf
            Comando &= " T1.MENSAGEMVERTIS," & vbCrLf
            Comando &= " T1.CODIGOVERTIS," & vbCrLf
            Comando &= " T1.VALORICMSTOTAL" & vbCrLf
            Comando &= " From" & vbCrLf
            Comando &= " TBDOC T1" & vbCrLf
            Comando &= " Where" & vbCrLf
            Comando &= " T1.EMPRESA = " & p_intEmpresa & vbCrLf

            Comando &= " And T1.DTEMDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' And '" & p_strDataFinal.Replace("'", "''") & "'" & vbCrLf
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))


        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)

            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

End Class
