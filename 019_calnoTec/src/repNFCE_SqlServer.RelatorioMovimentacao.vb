' Builds a cash-movement report as a flat list of label and value rows, one SQL aggregate at a
' time. fnRelatorioMovimentacao writes each query into the shared Comando member, runs it through
' objDados.fnExecutaComando and maps the first table's DESCRICAO and VALOR columns into
' basDadosNFCERelatorio rows, so the list order is simply the order of the calls. In most
' sections, cash rows in SATBPDV_CAIXA are tied to documents in SATBPDV_NFCE by company, terminal,
' shift and ID_CAIXA, and TBPNF's nfemiss separates NFC-e ('65') from NF-e ('55'). A query that
' finds nothing is skipped by its own RegistroNaoEncontrado handler. Any other database code ends
' the report and reaches the caller as a plain Exception.
Partial Friend Class repNFCE_SqlServer
    Implements INFCE

#Region "Métodos Públicos"
    ''' <summary>
    ''' Builds the movement report for one company and terminal over a date range and an optional
    ''' shift range. Sections are appended in a fixed order: NFC-e, NF-e, the combined totals,
    ''' returns, cash supply and withdrawals. Each section's position in the list depends only on
    ''' the order of these steps.
    ''' </summary>
    Public Function fnRelatorioMovimentacao(ByVal p_intEmpresa As Integer, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String, ByVal p_intNumPDV As Integer, ByVal p_intTurnoInicial As Integer, ByVal p_intTurnoFinal As Integer) As List(Of basDadosNFCERelatorio) Implements INFCE.fnRelatorioMovimentacao
        ' Declared before the Try so that the outer handler can replace it and the final Return
        ' can read it. Every path that reaches the Return has assigned it, either below or in the
        ' outer handler, so the method never returns Nothing.
        Dim lstRelatorio As List(Of basDadosNFCERelatorio)
        ' The outer Try receives every database code that an inner handler rethrows. It also
        ' receives exceptions of other types, such as a failed DataRow column lookup. The handlers
        ' at the end decide what the caller sees.
        Try
            ' Each ' becomes '' so that a quote inside a date string stays within the SQL literal
            ' it is placed in below. The date text is passed to the server as written, so its
            ' format must be one the server parses.
            p_strDataInicial = Replace(p_strDataInicial, "'", "''")
            ' Both dates are escaped once, before any query is built, because every query below
            ' inserts the same two strings. Moving these lines after a query would leave that
            ' query with the raw text.
            p_strDataFinal = Replace(p_strDataFinal, "'", "''")

            'dados 

            'MontarComando tipo NFC-E
            'Aqui começa a parte de financeiro
            lstRelatorio = New List(Of basDadosNFCERelatorio)
            ' One DataSet variable serves every query. Each call replaces it, and when a call
            ' throws, the mapping after it is skipped, so rows from a previous query are never
            ' appended twice.
            Dim DadosSet As DataSet

            ' Header rows carry an empty Valor, so a consumer can tell labels from amounts.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "NFC-e", .Valor = ""})
            ' The NFC-e label and this separator are added before any query runs, so they appear
            ' even when every NFC-e query finds nothing.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            ' NFC-e payment breakdown: debit cash rows summed per description and transaction
            ' type. The join keeps only cash rows whose document matches, and a cash row is added
            ' once for each document row that matches it.
            Comando = " Select " & vbNewLine
            Comando &= " 	C.DESCRICAO, " & vbNewLine
            ' With GROUP BY, a group exists only when rows match, so an empty match gives no row
            ' rather than a 0 row. isnull changes the result only for a group whose VALORTRANSACAO
            ' values are all NULL.
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
            ' This is an inner join, so cash rows with no matching document drop out of every
            ' section that uses it. Such rows can appear only in Suprimento and Sangria, which
            ' read SATBPDV_CAIXA alone.
            Comando &= " 	inner join SATBPDV_NFCE N on" & vbNewLine
            Comando &= " 		N.EMPRESA = C.EMPRESA " & vbNewLine
            Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
            Comando &= " 		and N.TURNO = C.TURNO " & vbNewLine
            ' ID_CAIXA ties each document to its cash row. The company, terminal and shift must
            ' also match for the row to count.
            Comando &= " 		And N.ID_CAIXA = C.ID " & vbNewLine

            'ID_CAIXA

            Comando &= " inner join TBPNF P on" & vbNewLine
            ' TBPNF supplies nfemiss, which puts a document in this section ('65') or in the NF-e
            ' section ('55'). The inner join drops cash rows whose document's TIPOMOVIMENTO has no
            ' TBPNF row for the same company.
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where " & vbNewLine
            ' The Integer is joined with &, which writes its decimal digits, so numeric parameters
            ' need no quoting. Every query starts its WHERE clause with the company.
            Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
            ' This fragment ends without a line break; the next fragment's leading space keeps the
            ' closing quote of the final date apart from And. BETWEEN includes both end dates.
            Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
            ' The terminal is always filtered, so 0 matches only terminal 0 and never means every
            ' terminal.
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine
            ' Only debit rows ('D') enter the payment-type sums. Grouping by description and type,
            ' ordered by type, lists payment types in type order. A description used under two
            ' types gives two rows.
            Comando &= " 	and C.OPERACAO = 'D'" & vbNewLine
            ' Status 3 and 6 are the documents that every sale sum counts. In this method, status
            ' 4 is summed only under Cancelamentos and status 9 only in the returns lines, so a
            ' document moves between sections when its status changes.
            Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '65'" & vbNewLine

            ' Shift rule used by every query: a nonzero final shift gives an inclusive BETWEEN
            ' from the initial shift. Otherwise a nonzero initial shift must match exactly, and
            ' both zero means no shift filter at all. BETWEEN returns no rows when the initial
            ' shift is greater than the final one.
            If p_intTurnoFinal <> 0 Then
                ' Worked cases: initial 2 and final 4 add TURNO between 2 and 4; initial 2 and
                ' final 0 add TURNO = 2; initial 0 and final 3 add between 0 and 3. The fragment
                ' has no line break, and the next one starts with a space.
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    ' Reached only when the final shift is 0, so a single shift is requested by
                    ' passing it as the initial shift.
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            ' TIPOTRANSACAO is grouped although it is not selected. That is what lets ORDER BY
            ' sort by it, because a column used for ordering in a grouped query must appear in
            ' GROUP BY.
            Comando &= " group by " & vbNewLine
            Comando &= " 	C.DESCRICAO" & vbNewLine
            Comando &= "   ,C.TIPOTRANSACAO " & vbNewLine
            Comando &= "ORDER BY" & vbNewLine
            Comando &= " 	C.TIPOTRANSACAO, C.DESCRICAO " & vbNewLine

            Try
                ' Only Tables(0) is read, and columns are looked up by name. Reordering the SELECT
                ' list does no harm, but renaming DESCRICAO or Valor breaks the mapping.
                DadosSet = objDados.fnExecutaComando(Comando)
                ' The SQL alias is 'Valor'. The lookup by "VALOR" still finds it because DataRow
                ' column names are matched without regard to case. Valor is stored as the column
                ' value's ToString text, so numbers follow the current culture's format.
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                ' RegistroNaoEncontrado means this query found nothing. It is swallowed so the section
                ' is simply absent and the report goes on; any other code is rethrown.
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try
            'FIM TOTAL DINHEIRO

            'Aqui gera o troco
            Comando = " Select " & vbNewLine
            ' The label is a literal, so rows from different descriptions cannot be told apart by
            ' their TipoValor text.
            Comando &= " 	'Troco' as DESCRICAO, " & vbNewLine
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            ' Change rows go through the same document and TBPNF joins as the payment query, so
            ' only change tied to NFC-e documents of status 3 or 6 is listed.
            Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
            Comando &= " 	inner join SATBPDV_NFCE N on" & vbNewLine
            Comando &= " 		N.EMPRESA = C.EMPRESA " & vbNewLine
            Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
            Comando &= " 		and N.TURNO = C.TURNO " & vbNewLine
            Comando &= " 		And N.ID_CAIXA = C.ID " & vbNewLine

            'ID_CAIXA

            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where " & vbNewLine
            Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
            ' All type '3' rows count here, whatever their OPERACAO. Grouping by description gives
            ' one 'Troco' row per distinct description under that type.
            Comando &= " 	and C.TipoTransacao = '3'" & vbNewLine
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine

            ' The shift fragment must stay after the last WHERE condition and before group by,
            ' because it begins with and.
            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal

            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            ' Grouping by description alone is enough here, because the WHERE clause fixes
            ' TipoTransacao to '3'.
            Comando &= " group by " & vbNewLine
            Comando &= " 	C.DESCRICAO" & vbNewLine

            Try
                ' Results use the same name-based mapping, so the literal alias DESCRICAO in the
                ' SELECT is what fills TipoValor.
                DadosSet = objDados.fnExecutaComando(Comando)

                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try
            'FIM DO TROCO


            Comando = " Select  " & vbNewLine
            ' Total Liquido em Dinheiro is the sum of type '5' rows minus the change (type '3').
            ' Example: 150.00 received, minus 20.00 change, gives 130.00. The subquery declares
            ' its own alias C, so its filters apply to its own rows and are not correlated with
            ' the outer row. Its isnull turns "no change rows" into 0.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) - isnull((Select  " & vbNewLine
            ' The subquery sums change rows under the same company, date, status, nfemiss,
            ' terminal and shift filters as the outer query, so both sides of the subtraction
            ' cover the same documents.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
            Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine


            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where" & vbNewLine
            Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
            ' Unlike the payment query, these fragments end with line breaks, so their spacing
            ' does not depend on the next fragment.
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            Comando &= " and C.TipoTransacao = '3'" & vbNewLine
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine
            ' Filtering N.NUMEROPDV is equivalent to filtering C.NUMEROPDV, because the join
            ' already requires the two to be equal.
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine & vbNewLine

            ' The shift filter is written twice in this command, once inside the subquery and once
            ' in the outer WHERE clause, so both sums cover the same shifts.
            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                End If
            End If

            ' The subquery groups by TipoTransacao, which its WHERE clause fixes to '3', so it
            ' returns at most one row. A scalar subquery that returned more rows would make the
            ' server raise an error.
            Comando &= " group by" & vbNewLine
            ' The outer query keeps only type '5' rows and groups by that type, so it returns at
            ' most one row. With no type '5' row it returns none, even when change exists.
            Comando &= " C.TipoTransacao ), 0) As 'Valor','Total Liquido em Dinheiro' as DESCRICAO" & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
            Comando &= "        N.EMPRESA = C.EMPRESA" & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine

            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where" & vbNewLine
            ' No line break follows the company number; the next fragment's leading space
            ' separates it from and.
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            ' Only type '5' rows make up the amount that the change is subtracted from.
            Comando &= " and C.TipoTransacao = '5'" & vbNewLine
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                End If
            End If

            Comando &= " group by" & vbNewLine
            Comando &= " C.TipoTransacao" & vbNewLine

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                ' The separator is added only after the command returns without exception, so it
                ' always sits right above the net cash row.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            ' Card rows are debits of type 8. Grouping by that single type gives at most one row.
            Comando = " Select 'Total Cartoes' as DESCRICAO ,  isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'   " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on     N.EMPRESA = C.EMPRESA      " & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO" & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID    " & vbNewLine

            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where" & vbNewLine
            Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " and C.DATA " & " between'" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'" & vbNewLine
            Comando &= " And C.NUMEROPDV = " & p_intNumPDV & vbNewLine & vbNewLine
            Comando &= " and C.OPERACAO = 'D'    " & vbNewLine
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine
            Comando &= " AND C.TIPOTRANSACAO = 8" & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                End If
            End If

            ' Grouping by TIPOTRANSACAO, fixed to 8 above, means that when no card rows match
            ' there is no row at all, so the Total Cartoes line is absent rather than 0.
            Comando &= " group by" & vbNewLine
            Comando &= " C.TIPOTRANSACAO" & vbNewLine

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try


            ' Total is every debit row of NFC-e documents minus their change. Example: debits
            ' 500.00 minus change 20.00 gives 480.00.
            Comando = "Select  " & vbNewLine
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0)- isnull((Select  " & vbNewLine
            ' The subquery is the NFC-e change total under the same filters, reduced to one row by
            ' grouping on the fixed TipoTransacao.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
            Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine
            ' In an inner join, a condition in ON filters the same as one in WHERE. The terminal
            ' filter may therefore sit here or below without changing the result.
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where" & vbNewLine
            Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            ' Only change rows ('3') feed the subtraction. The outer query below takes every debit
            ' row, whatever its type.
            Comando &= " and C.TipoTransacao = '3'" & vbNewLine
            Comando &= " and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            ' These fragments carry no line break. Each one starts with a space, and that alone
            ' keeps the SQL keywords and identifiers apart, so keep the leading spaces when
            ' editing.
            Comando &= " group by"
            ' This fragment closes the subquery, wraps it in isnull and labels the row Total. The
            ' difference and the label are the two columns the mapping reads.
            Comando &= " C.TipoTransacao ), 0) As 'Valor','Total' as DESCRICAO"
            Comando &= " from"
            Comando &= " SATBPDV_CAIXA C"
            Comando &= " inner join SATBPDV_NFCE N on "
            Comando &= " N.EMPRESA = C.EMPRESA"
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
            Comando &= " and N.TURNO = C.TURNO  "

            Comando &= " And N.ID_CAIXA = C.ID  "

            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            ' The outer WHERE clause has no TipoTransacao filter, so every debit row of a matching
            ' NFC-e document adds to Total, including the type 5 and type 8 rows already shown
            ' above.
            Comando &= " where"
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)  and p.nfemiss = '65'" & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            ' OPERACAO and NFEMISS are both fixed by the WHERE clause, so this grouping yields at
            ' most one row.
            Comando &= " group by"
            Comando &= " C.OPERACAO"
            Comando &= "   ,P.NFEMISS " & vbNewLine

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try


            ' The heading marks values kept apart from the totals above. The cancellations and
            ' discounts after it are not part of Total.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            ' Added unconditionally after the NFC-e totals, so this heading appears even when no
            ' NFC-e query returned rows.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "Valores Nao Totalizados", .Valor = ""})

            ' Cancellations are summed from the documents alone, with no cash-row join, so each
            ' document counts once. Without GROUP BY, the aggregate returns exactly one row, 0
            ' when nothing matches. WITH(NOLOCK) reads without shared locks, so rows from
            ' uncommitted writes can be included.
            Comando = " Select " & vbNewLine
            Comando &= " 	'Cancelamentos' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(N.VALORTOTAL), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbNewLine
            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where " & vbNewLine
            ' Documents are filtered on N.empresa because this query has no cash table.
            Comando &= " 	N.empresa = " & p_intEmpresa & vbNewLine
            ' Documents are filtered by DATAINICIO, while the cash queries use C.DATA. A document
            ' whose cash rows carry another date can therefore appear in one kind of sum and not
            ' the other.
            Comando &= " 	and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            ' Status 4 only; these documents take no part in the sale sums above, which use status
            ' 3 and 6.
            Comando &= " 	and N.STATUS = 4 and p.nfemiss = '65'" & vbNewLine
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            ' With no cash table, the shift rule is applied to N.TURNO; the rule itself is the
            ' same as for the cash queries.
            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            ' The discount is taken from the document, not from its cash rows. A document paid in
            ' several parts is still counted once.
            Comando = " Select " & vbNewLine
            ' Discounts cover status 3 and 6, the same documents as the sale sums, but are read
            ' from VALORDESCONTO on the document and not from cash rows.
            Comando &= " 	'Descontos' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(N.VALORDESCONTO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbNewLine
            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

            Comando &= " where " & vbNewLine
            ' The extra space before the company number has no effect on the SQL.
            Comando &= " 	N.empresa = " & " " & p_intEmpresa & vbNewLine
            Comando &= " 	and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbNewLine
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try


            'AQUI FAZ O MOVIMENTO P/ NFE

            'dados 

            'MontarComando tipo NFE
            'Aqui começa a parte de financeiro

            Try
                ' NF-e probe: its result is never read. Only whether the call returns decides if
                ' the NF-e heading and sections below are added. It has no terminal or shift
                ' filter, so an NF-e from any terminal or shift in the date range is enough.
                ' Having no GROUP BY, the aggregate still yields one row when nothing matches.
                Comando = " Select " & vbNewLine
                Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
                Comando &= " from " & vbNewLine
                Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
                Comando &= " 	inner join SATBPDV_NFCE N on" & vbNewLine
                Comando &= " 		N.EMPRESA = C.EMPRESA " & vbNewLine
                Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
                Comando &= " 		and N.TURNO = C.TURNO " & vbNewLine
                Comando &= " 		And N.ID_CAIXA = C.ID " & vbNewLine

                'ID_CAIXA

                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine
                Comando &= " where " & vbNewLine
                Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
                ' nfemiss '55' selects NF-e documents, where every NFC-e query above uses '65'.
                Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '55'" & vbNewLine

                ' Any exception from this command jumps straight to the NF-e catch below, so no
                ' NF-e header or section is added.
                DadosSet = objDados.fnExecutaComando(Comando)

                ' The NF-e heading is added only after the first NF-e command returns. It is a
                ' separator, a blank row, the label and another separator.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                ' The blank row has an empty TipoValor as well as an empty Valor, giving a spacer
                ' line between the two document kinds.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "", .Valor = ""})
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "NF-e", .Valor = ""})
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

                ' This mirrors the NFC-e payment query with nfemiss '55'. Keep the two blocks in
                ' step when changing either one.
                Comando = " Select " & vbNewLine
                Comando &= " 	C.DESCRICAO, " & vbNewLine
                Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
                Comando &= " from " & vbNewLine
                Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
                Comando &= " 	inner join SATBPDV_NFCE N on" & vbNewLine
                Comando &= " 		N.EMPRESA = C.EMPRESA " & vbNewLine
                Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
                Comando &= " 		and N.TURNO = C.TURNO " & vbNewLine
                Comando &= " 		And N.ID_CAIXA = C.ID " & vbNewLine

                'ID_CAIXA
                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

                Comando &= " where " & vbNewLine
                Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
                Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine
                ' Debit rows only, as in the NFC-e breakdown. The terminal and shift filters
                ' return here after being absent from the probe.
                Comando &= " 	and C.OPERACAO = 'D'" & vbNewLine
                Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '55'" & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial
                    End If
                End If

                Comando &= " group by " & vbNewLine
                Comando &= " 	C.DESCRICAO" & vbNewLine
                Comando &= "   ,C.TIPOTRANSACAO " & vbNewLine
                Comando &= "ORDER BY" & vbNewLine
                Comando &= " 	C.TIPOTRANSACAO, C.DESCRICAO " & vbNewLine

                Try
                    ' This handler sits inside the NF-e Try. RegistroNaoEncontrado here skips only
                    ' this section, while other codes pass through the NF-e handler to the outer
                    ' one.
                    DadosSet = objDados.fnExecutaComando(Comando)
                    lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                           Select New basDadosNFCERelatorio With {
                                       .TipoValor = Registro("DESCRICAO").ToString,
                                       .Valor = Registro("VALOR").ToString}).ToList())
                Catch exError As BancoDados.ExcecaoBancoDados
                    If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        'gera a exceção novamente
                        Throw exError
                    End If
                End Try
                'FIM TOTAL DINHEIRO

                'Aqui gera o troco
                Comando = " Select " & vbNewLine
                ' NF-e change rows are labelled Troco like the NFC-e ones. Only their position
                ' under the NF-e heading tells them apart.
                Comando &= " 	'Troco' as DESCRICAO, " & vbNewLine
                Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
                Comando &= " from " & vbNewLine
                Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
                Comando &= " 	inner join SATBPDV_NFCE N on" & vbNewLine
                Comando &= " 		N.EMPRESA = C.EMPRESA " & vbNewLine
                Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
                Comando &= " 		and N.TURNO = C.TURNO " & vbNewLine
                Comando &= " 		And N.ID_CAIXA = C.ID " & vbNewLine

                'ID_CAIXA
                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

                Comando &= " where " & vbNewLine
                Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
                Comando &= " 	and C.TipoTransacao = '3'" & vbNewLine
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine
                Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial
                    End If
                End If

                Comando &= " group by " & vbNewLine
                Comando &= " 	C.DESCRICAO" & vbNewLine

                Try
                    DadosSet = objDados.fnExecutaComando(Comando)

                    lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                           Select New basDadosNFCERelatorio With {
                                       .TipoValor = Registro("DESCRICAO").ToString,
                                       .Valor = Registro("VALOR").ToString}).ToList())
                Catch exError As BancoDados.ExcecaoBancoDados
                    If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        'gera a exceção novamente
                        Throw exError
                    End If
                End Try


                Comando = " Select  " & vbNewLine
                ' NF-e net cash repeats the NFC-e calculation with nfemiss '55': type '5' rows
                ' minus type '3' change. It returns no row when there is no type '5' row.
                Comando &= " isnull(Sum(C.VALORTRANSACAO), 0)- isnull((Select  " & vbNewLine
                Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
                Comando &= " from" & vbNewLine
                Comando &= " SATBPDV_CAIXA C" & vbNewLine
                Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
                Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
                Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

                Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine

                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine
                Comando &= " where" & vbNewLine
                Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
                Comando &= " and C.TipoTransacao = '3'" & vbNewLine
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                    End If
                End If

                Comando &= " group by" & vbNewLine
                Comando &= " C.TipoTransacao ), 0) As 'Valor','Total Liquido em Dinheiro' as DESCRICAO" & vbNewLine
                Comando &= " from" & vbNewLine
                Comando &= " SATBPDV_CAIXA C" & vbNewLine
                Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
                Comando &= "        N.EMPRESA = C.EMPRESA" & vbNewLine
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
                Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

                Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine

                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

                Comando &= " where" & vbNewLine
                Comando &= " C.empresa = " & p_intEmpresa
                Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
                Comando &= " and C.TipoTransacao = '5'" & vbNewLine
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                    End If
                End If

                Comando &= " group by" & vbNewLine
                Comando &= " C.TipoTransacao" & vbNewLine

                Try
                    DadosSet = objDados.fnExecutaComando(Comando)
                    ' The separator is added only after the command returns, so it sits directly
                    ' above the NF-e net cash line.
                    lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                    lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                           Select New basDadosNFCERelatorio With {
                                       .TipoValor = Registro("DESCRICAO").ToString,
                                       .Valor = Registro("VALOR").ToString}).ToList())
                Catch exError As BancoDados.ExcecaoBancoDados
                    If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        'gera a exceção novamente
                        Throw exError
                    End If
                End Try

                ' NF-e card total: debit rows of type 8 under NF-e documents. As in the NFC-e
                ' query, no card rows means no line.
                Comando = " Select 'Total Cartoes' as DESCRICAO ,  isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'   " & vbNewLine
                Comando &= " from" & vbNewLine
                Comando &= " SATBPDV_CAIXA C" & vbNewLine
                Comando &= " inner join SATBPDV_NFCE N on     N.EMPRESA = C.EMPRESA      " & vbNewLine
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV " & vbNewLine
                Comando &= " and N.TURNO = C.TURNO" & vbNewLine

                Comando &= " And N.ID_CAIXA = C.ID    " & vbNewLine


                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

                Comando &= " where" & vbNewLine
                Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " and C.DATA " & " between'" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'" & vbNewLine
                Comando &= " And C.NUMEROPDV = " & p_intNumPDV & vbNewLine & vbNewLine

                Comando &= " and C.OPERACAO = 'D'    " & vbNewLine
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine
                Comando &= " AND C.TIPOTRANSACAO = 8" & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbNewLine
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial & vbNewLine
                    End If
                End If

                Comando &= " group by" & vbNewLine
                Comando &= " C.TIPOTRANSACAO" & vbNewLine

                Try
                    DadosSet = objDados.fnExecutaComando(Comando)
                    lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                           Select New basDadosNFCERelatorio With {
                                       .TipoValor = Registro("DESCRICAO").ToString,
                                       .Valor = Registro("VALOR").ToString}).ToList())
                Catch exError As BancoDados.ExcecaoBancoDados
                    If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        'gera a exceção novamente
                        Throw exError
                    End If
                End Try

                ' The NF-e block adds a separator between the card line and Total, which the NFC-e
                ' block does not. Layout changes must treat the two blocks separately.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

                ' NF-e Total: every debit row of NF-e documents minus their change, built the same
                ' way as the NFC-e Total. Example: debits 210.00 minus change 10.00 gives 200.00.
                Comando = "Select  " & vbNewLine
                Comando &= " isnull(Sum(C.VALORTRANSACAO), 0)- isnull((Select  " & vbNewLine
                Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
                Comando &= " from" & vbNewLine
                Comando &= " SATBPDV_CAIXA C" & vbNewLine
                Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
                Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
                Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

                Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine

                Comando &= " where" & vbNewLine
                Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
                Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
                Comando &= " and C.TipoTransacao = '3'" & vbNewLine
                Comando &= " and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial
                    End If
                End If

                Comando &= " group by"
                Comando &= " C.TipoTransacao ), 0) As 'Valor','Total' as DESCRICAO"
                Comando &= " from"
                Comando &= " SATBPDV_CAIXA C"
                Comando &= " inner join SATBPDV_NFCE N on "
                Comando &= " N.EMPRESA = C.EMPRESA"
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
                Comando &= " and N.TURNO = C.TURNO  "

                Comando &= " And N.ID_CAIXA = C.ID  "

                Comando &= " inner join TBPNF P on" & vbNewLine
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine


                Comando &= " where"
                Comando &= " C.empresa = " & p_intEmpresa
                Comando &= " and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
                Comando &= " and C.OPERACAO = 'D' "
                Comando &= " and N.STATUS in (3, 6)  and p.nfemiss = '55'" & vbNewLine
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                Else
                    If p_intTurnoInicial <> 0 Then
                        Comando &= " and C.TURNO = " & p_intTurnoInicial
                    End If
                End If

                ' OPERACAO is fixed by the WHERE clause, so this gives at most one row, as in the
                ' NFC-e Total.
                Comando &= " group by"
                Comando &= " C.OPERACAO"

                Try
                    DadosSet = objDados.fnExecutaComando(Comando)
                    lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                           Select New basDadosNFCERelatorio With {
                                       .TipoValor = Registro("DESCRICAO").ToString,
                                       .Valor = Registro("VALOR").ToString}).ToList())
                Catch exError As BancoDados.ExcecaoBancoDados
                    If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        'gera a exceção novamente
                        Throw exError
                    End If
                End Try

                ' This closing separator is inside the NF-e Try. It appears only when the probe
                ' returned and every NF-e section either ran or was skipped as empty.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            Catch exError As BancoDados.ExcecaoBancoDados
                ' Only the first NF-e command has no handler of its own. When it raises
                ' RegistroNaoEncontrado, the NF-e headers and every NF-e section are skipped, and the
                ' report continues with the cancellations below. Other codes, including those
                ' rethrown by the inner handlers, are rethrown again from here.
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try


            ' This heading sits outside the NF-e Try. It and the two NF-e sums after it are
            ' written even when the NF-e block above was skipped.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "Valores Nao Totalizados", .Valor = ""})
            ' This cancellation sum differs from the NFC-e one only in nfemiss '55'. It too reads
            ' documents alone, filtered by DATAINICIO.
            Comando = " Select " & vbNewLine
            Comando &= " 	'Cancelamentos' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(N.VALORTOTAL), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbNewLine
            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando &= " where " & vbNewLine
            Comando &= " 	N.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " 	and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and N.STATUS = 4 and p.nfemiss = '55'" & vbNewLine
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            ' NF-e discounts come from VALORDESCONTO of status 3 and 6 NF-e documents, one value
            ' per document.
            Comando = " Select " & vbNewLine
            Comando &= " 	'Descontos' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(N.VALORDESCONTO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbNewLine
            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando &= " where " & vbNewLine
            Comando &= " 	N.empresa =  " & p_intEmpresa & vbNewLine
            Comando &= " 	and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbNewLine
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try


            ' This separator opens the combined section: Total Geral, the returns, Total Liquido,
            ' then cash supply and withdrawals.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            ' Total Geral is every debit row minus all change, with no TBPNF join and no nfemiss
            ' filter. It therefore covers both document kinds together. Example: NFC-e debits 500
            ' with change 20, plus NF-e debits 210 with change 10, gives 680, which is 480 + 200.
            ' A document whose movement type has no TBPNF row is counted here but in neither
            ' per-kind Total.
            Comando = "Select  " & vbNewLine
            ' The change subquery of Total Geral has no TBPNF join and no nfemiss filter, so it
            ' subtracts change of both document kinds.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0)- isnull((Select  " & vbNewLine
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
            Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            Comando &= " where" & vbNewLine
            Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            Comando &= " and C.TipoTransacao = '3'" & vbNewLine
            ' Status 3 and 6 with no nfemiss condition: every such document joined to its cash
            ' rows counts, whatever its movement type.
            Comando &= " and N.STATUS in (3, 6)" & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            Comando &= " group by"
            ' The subquery closes here and the row is labelled Total Geral.
            Comando &= " C.TipoTransacao ), 0) As 'Valor','Total Geral' as DESCRICAO"
            Comando &= " from"
            Comando &= " SATBPDV_CAIXA C"
            Comando &= " inner join SATBPDV_NFCE N on "
            Comando &= " N.EMPRESA = C.EMPRESA"
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
            Comando &= " and N.TURNO = C.TURNO  "

            Comando &= " And N.ID_CAIXA = C.ID  "

            Comando &= " where"
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
            ' All debit rows count, so Total Geral takes the payment types of both document kinds
            ' together.
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)" & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            Comando &= " group by"
            ' Grouping by the fixed OPERACAO gives one row when a debit matches and no row
            ' otherwise, so Total Geral is absent, not 0, when the range has no debits.
            Comando &= " C.OPERACAO"

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try
            ' Added whether or not Total Geral produced a row, so this separator follows the one
            ' above directly when it did not.
            lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            ' Status 9 documents are summed once each. The nfemiss value is not filtered, so both
            ' kinds count, but the inner join drops documents without a TBPNF row.
            Comando = " Select " & vbNewLine
            Comando &= " 	'Total Devolucoes' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(N.VALORTOTAL), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbNewLine
            Comando &= " inner join TBPNF P on" & vbNewLine
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbNewLine
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbNewLine
            Comando &= " where " & vbNewLine
            Comando &= " 	N.empresa =  " & p_intEmpresa & vbNewLine
            Comando &= " 	and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            ' IN with a single value is the same as STATUS = 9, the form used in the Total Liquido
            ' subquery.
            Comando &= " 	and N.STATUS in (9) " & vbNewLine
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbNewLine


            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            'IMPLEMENTO DE LIQUIDO TOTAL

            Comando = "Select  " & vbNewLine
            ' Total Liquido is Total Geral minus the status-9 sum. Example: 680 minus 50 gives
            ' 630. Each subquery is wrapped in isnull, so an empty change or return set subtracts
            ' 0 instead of turning the whole value NULL.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) - isnull((Select  " & vbNewLine
            ' Same change subquery as in Total Geral: both document kinds, with the same terminal,
            ' shift and date filters.
            Comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor' " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_CAIXA C" & vbNewLine
            Comando &= " inner join SATBPDV_NFCE N on " & vbNewLine
            Comando &= " N.EMPRESA = C.EMPRESA" & vbNewLine
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbNewLine
            Comando &= " and N.TURNO = C.TURNO  " & vbNewLine

            Comando &= " And N.ID_CAIXA = C.ID  " & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            Comando &= " where" & vbNewLine
            Comando &= " C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            Comando &= " and C.TipoTransacao = '3'" & vbNewLine
            Comando &= " and N.STATUS in (3, 6)" & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            Comando &= " group by"
            ' The change subquery closes without an alias. The expression goes on with a second
            ' subtraction before the value is named.
            Comando &= " C.TipoTransacao ), 0)"
            '- isnull(Valor Devolvido, 0)

            Comando &= " - isnull((Select  " & vbNewLine
            ' Returns subquery: VALORTOTAL of status-9 documents, read from SATBPDV_NFCE alone
            ' with no TBPNF join. Total Devolucoes above joins TBPNF, so a status-9 document
            ' without a TBPNF row is subtracted here but is not listed in that line. Having no
            ' GROUP BY, this subquery always yields a single value.
            Comando &= " isnull(Sum(N.VALORTOTAL), 0) As 'Valor' " & vbNewLine
            Comando &= " from" & vbNewLine
            Comando &= " SATBPDV_NFCE N  " & vbNewLine
            Comando &= " where" & vbNewLine
            Comando &= " N.empresa = " & p_intEmpresa & vbNewLine
            ' Returns are filtered by DATAINICIO and N.TURNO, while the outer sums use C.DATA and
            ' C.TURNO. This is the same split as in the cancellation and discount lines.
            Comando &= " and N.DATAINICIO " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbNewLine
            Comando &= " and N.STATUS = 9" & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal

            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and N.TURNO = " & p_intTurnoInicial
                End If
            End If
            ' The unqualified numeropdv resolves to N, the only table in this subquery. Its place
            ' after the shift filter does not matter, because every condition is joined by AND.
            Comando &= " and numeropdv =  " & p_intNumPDV


            ' The returns subquery closes here. Together with the isnull before it, this makes
            ' Total Liquido equal the debit sum when there is neither change nor returns.
            Comando &= "  ), 0) As 'Valor'"

            ' The label comes after the value, as in the other totals; the mapping reads columns
            ' by name, so the order has no effect.
            Comando &= " ,'Total Liquido' as DESCRICAO"
            Comando &= " from"
            Comando &= " SATBPDV_CAIXA C"
            Comando &= " inner join SATBPDV_NFCE N on "
            Comando &= " N.EMPRESA = C.EMPRESA"
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
            Comando &= " and N.TURNO = C.TURNO  "

            Comando &= " And N.ID_CAIXA = C.ID  "

            Comando &= " where"
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA " & " between '" & p_strDataInicial & "'" & "and '" & p_strDataFinal & "'"
            ' The outer part matches Total Geral exactly. Whenever one of the two lines appears
            ' the other does too, and they differ by exactly the returns sum.
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)" & vbNewLine
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbNewLine

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            Comando &= " group by"
            Comando &= " C.OPERACAO"
            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                ' The separator is added only after the command returns, so it sits directly above
                ' Total Liquido.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            'Suprimento
            Comando = " Select " & vbNewLine
            ' Cash supply: debit rows with CODIGOTRANSACAO 800, read from SATBPDV_CAIXA alone.
            ' With no document join, these rows count even when no document points at them.
            Comando &= " 	'Suprimento' As 'DESCRICAO', " & vbNewLine
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_CAIXA C WITH(NOLOCK)" & vbNewLine
            Comando &= " where " & vbNewLine
            Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and C.OPERACAO = 'D'" & vbNewLine
            Comando &= " 	and C.CODIGOTRANSACAO = 800" & vbNewLine
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine
            ' The shift rule is applied to C.TURNO, the cash row's own shift, because this query
            ' has no document table.
            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                ' With no GROUP BY, the aggregate yields one row, so the separator and a
                ' Suprimento line, showing 0 when nothing matches, are added whenever the call
                ' returns.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

            ' Withdrawals: credit rows ('C') summed per description, again from SATBPDV_CAIXA
            ' alone with no document join.
            Comando = " Select " & vbNewLine
            Comando &= " 	C.DESCRICAO, " & vbNewLine
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbNewLine
            Comando &= " from " & vbNewLine
            Comando &= " 	SATBPDV_CAIXA C" & vbNewLine
            Comando &= " where " & vbNewLine
            Comando &= " 	C.empresa = " & p_intEmpresa & vbNewLine
            Comando &= " 	and C.DATA " & " between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            ' Credit rows appear nowhere else in the report. Every other cash sum uses debit rows,
            ' or change rows of type '3' whatever their operation.
            Comando &= " 	and C.OPERACAO = 'C'" & vbNewLine
            ' Every credit row with CODIGOTRANSACAO of 900 or above counts. Grouping by
            ' description gives one withdrawal row per description.
            Comando &= " 	and C.CODIGOTRANSACAO >= 900" & vbNewLine
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbNewLine
            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO " & " between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            Else
                If p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
            End If
            Comando &= " group by " & vbNewLine
            ' No line break after the last fragment; nothing follows it in the command.
            Comando &= " 	C.DESCRICAO"

            Try
                DadosSet = objDados.fnExecutaComando(Comando)
                ' The separator and the Sangria heading are added only after the command returns,
                ' so they sit directly above the withdrawal rows.
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                lstRelatorio.Add(New basDadosNFCERelatorio With {.TipoValor = "Sangria", .Valor = ""})

                lstRelatorio.AddRange((From Registro As DataRow In DadosSet.Tables(0).Rows
                                       Select New basDadosNFCERelatorio With {
                                   .TipoValor = Registro("DESCRICAO").ToString,
                                   .Valor = Registro("VALOR").ToString}).ToList())
            Catch exError As BancoDados.ExcecaoBancoDados
                If exError.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    'gera a exceção novamente
                    Throw exError
                End If
            End Try

        Catch exError As BancoDados.ExcecaoBancoDados
            If exError.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Replacing the list here discards every row already appended, so the caller
                ' receives an empty report.
                lstRelatorio = New List(Of basDadosNFCERelatorio)
            Else
                ' Every other database code is rethrown as a plain Exception whose message is the
                ' numeric code, " - " and the database message. Callers therefore cannot catch it
                ' by the ExcecaoBancoDados type or read its Codigo property.
                Throw New Exception(CInt(exError.Codigo) & " - " & exError.Mensagem)
            End If
        Catch ex As Exception
            ' The plain Exception thrown in the branch above does not arrive here, because an
            ' exception raised inside one Catch is not caught by a sibling Catch of the same Try.
            ' Throw ex restarts the stack trace at this line.
            Throw ex
        End Try

        ' The list holds the rows collected up to the end, in the order they were appended.
        Return lstRelatorio

    End Function
#End Region

End Class
