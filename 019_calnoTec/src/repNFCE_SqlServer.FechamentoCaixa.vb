' Builds a cash-closing report for one company, terminal, date range and optional shift range as a
' flat list of label and value rows. It runs a fixed series of SQL queries against the cash
' records (SATBPDV_CAIXA), the issued documents (SATBPDV_NFCE) and the document types (TBPNF), and
' appends each result in order. Model '65' rows come first under an NFC-e heading, then a matching
' NF-e block when model '55' documents exist, then grand totals, returns, supply and withdrawal
' lines. Most queries return the fixed text '__________' as their value, so those rows are labels
' with a blank to fill in. Every query reuses the shared Comando string and objDados, and a query
' that finds nothing leaves its rows out because the not-found database exception is swallowed
' locally.
Partial Friend Class repNFCE_SqlServer
    Implements INFCE

    ''' <summary>
    ''' Returns the report rows in print order, with TipoValor as the label and Valor as the value
    ''' text, and with separator and heading rows mixed in. Both dates are placed inside SQL quotes
    ''' and compared with BETWEEN, so both ends are inclusive and the text must be a format the
    ''' database converts to C.DATA's type. The shift pair works as a switch: a non-zero final shift
    ''' gives a range, a zero final with a non-zero initial gives one shift, and two zeros give no
    ''' shift filter.
    ''' </summary>
    Public Function fnRelatorioFechamentoCaixa(p_intEmpresa As Integer,
                  p_strDataInicial As String,
                  p_strDataFinal As String,
                  p_intNumPDV As Integer,
                  p_intTurnoInicial As Integer,
                  p_intTurnoFinal As Integer) As List(Of basDadosNFCERelatorio) Implements INFCE.fnRelatorioFechamentoCaixa
        ' Every query appends to the end of this list, so the order of the blocks below is the
        ' order of the printed report.
        Dim objRetorno As List(Of basDadosNFCERelatorio)
        Try

            ' Doubling apostrophes keeps a quote inside the date text from ending the SQL literal
            ' it is spliced into. The integer parameters are concatenated directly, since their
            ' text holds only digits and a sign.
            p_strDataInicial = Replace(p_strDataInicial, "'", "''")
            p_strDataFinal = Replace(p_strDataFinal, "'", "''")

            objRetorno = New List(Of basDadosNFCERelatorio)
            ' The NFC-e heading matches the nfemiss = '65' filter used by every query up to the
            ' NF-e block. Heading and separator rows carry only a label, with Valor empty.
            objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "NFC-e", .Valor = ""})
            objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            ' Detail lines for model '65' debit records give one output row per distinct DESCRICAO
            ' and TIPOTRANSACAO pair, sorted by transaction type and then description. Only
            ' DESCRICAO is selected, so a description recorded under two transaction types appears
            ' twice. The Valor column is the constant underscore string, not an amount.
            Comando = " Select " & vbCrLf
            Comando &= " 	C.DESCRICAO, " & vbCrLf
            Comando &= " 	'__________' As 'Valor'" & vbCrLf
            Comando &= " from " & vbCrLf
            Comando &= " 	SATBPDV_CAIXA C" & vbCrLf
            Comando &= " 	inner join SATBPDV_NFCE N on" & vbCrLf
            Comando &= " 		N.EMPRESA = C.EMPRESA " & vbCrLf
            Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
            Comando &= " 		and N.TURNO = C.TURNO " & vbCrLf
            ' All four equalities must hold, so a cash record joins only documents of the same
            ' company, terminal and shift that point at its ID. The same four-part join is
            ' repeated in every query that reads both tables.
            Comando &= " 		And N.ID_CAIXA = C.ID " & vbCrLf
            Comando &= " inner join TBPNF P on" & vbCrLf
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
            ' The TBPNF join supplies nfemiss, the document model that splits NFC-e from NF-e
            ' rows. A document whose TIPOMOVIMENTO has no TBPNF entry is dropped by the inner
            ' join.
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

            Comando &= " where " & vbCrLf
            Comando &= " 	C.empresa = " & p_intEmpresa & vbCrLf
            ' No line break follows the date range, so the leading space of the next fragment is
            ' what separates the tokens.
            Comando &= " 	and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbCrLf
            Comando &= " 	and C.OPERACAO = 'D'" & vbCrLf
            ' Statuses 3 and 6 are admitted in every query that reads SATBPDV_NFCE except the
            ' returns query, which takes status 9 instead.
            Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '65'" & vbCrLf
            ' Example: shifts 1 and 3 add 'C.TURNO between 1 and 3', shifts 2 and 0 add 'C.TURNO =
            ' 2', and 0 and 0 add nothing. Initial 0 with final 3 gives the range 0 to 3. The same
            ' switch is repeated before each later query, and the leading space on the next
            ' fragment keeps the clause apart from GROUP BY.
            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If
            Comando &= " group by " & vbCrLf
            Comando &= " 	C.DESCRICAO" & vbCrLf
            Comando &= "   ,C.TIPOTRANSACAO " & vbCrLf
            Comando &= "ORDER BY" & vbCrLf
            Comando &= " 	C.TIPOTRANSACAO, C.DESCRICAO " & vbCrLf

            Dim objDataSet As DataSet

            Try
                ' fnExecutaComando returns a DataSet, and only its first table is read.
                objDataSet = objDados.fnExecutaComando(Comando)
                ' Each DataRow becomes one report row. Item("VALOR") finds the column aliased
                ' 'Valor' because DataRow name lookup ignores case when only one column matches.
                ' ToString turns the value into text, so the underscore placeholder passes through
                ' unchanged.
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                .Valor = Registro.Item("VALOR").ToString()
                                    })
            Catch excecao As ExcecaoBancoDados
                ' Empty results arrive as ExcecaoBancoDados with code RegistroNaoEncontrado rather
                ' than as an empty table. Swallowing only that code lets a section with no
                ' movement drop out while the later sections still run. Every other code
                ' propagates.
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    ' A rethrown database error leaves this inner block and reaches the outermost
                    ' catch, which wraps it in a plain Exception carrying the code and message.
                    Throw excecao
                End If
            End Try

            'Cartões' vem naturalmente do manipulador "8"
            Comando = " Select  " & vbCrLf
            ' Gives the 'Total Liquido em Dinheiro' row for transaction type '5'. Unlike the
            ' detail query, it has no C.OPERACAO condition. It takes the terminal from
            ' N.NUMEROPDV, which the join makes equal to C.NUMEROPDV.
            Comando &= " '__________' As Valor,'Total Liquido em Dinheiro' as DESCRICAO" & vbCrLf
            Comando &= " from" & vbCrLf
            Comando &= " SATBPDV_CAIXA C" & vbCrLf
            Comando &= " inner join SATBPDV_NFCE N on " & vbCrLf
            Comando &= "        N.EMPRESA = C.EMPRESA" & vbCrLf
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbCrLf
            Comando &= " and N.TURNO = C.TURNO  " & vbCrLf
            Comando &= " And N.ID_CAIXA = C.ID  " & vbCrLf
            Comando &= " inner join TBPNF P on" & vbCrLf
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

            Comando &= " where" & vbCrLf
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA  between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbCrLf
            Comando &= " and C.TipoTransacao = '5'" & vbCrLf
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbCrLf
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbCrLf
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial & vbCrLf
            End If

            ' Grouping by the column already fixed to '5' in the WHERE clause collapses all
            ' matches into at most one row, so this block adds one labelled line or none.
            Comando &= " group by" & vbCrLf
            Comando &= " C.TipoTransacao" & vbCrLf

            Try
                objDataSet = objDados.fnExecutaComando(Comando)

                ' The separator is added only after the query returns. When nothing matches,
                ' neither the separator nor the cash total appears, which keeps the detail list
                ' from ending in an empty divider.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                .Valor = Registro.Item("VALOR").ToString()
                                    })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try
            'Operações com cartões juntas
            Comando = " Select '" & "Total Cartoes" & "' as DESCRICAO ,  '__________' As '" & "Valor" & "'   " & vbCrLf
            Comando &= " from" & vbCrLf
            Comando &= " SATBPDV_CAIXA C" & vbCrLf
            Comando &= " inner join SATBPDV_NFCE N on     N.EMPRESA = C.EMPRESA      " & vbCrLf
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
            Comando &= " and N.TURNO = C.TURNO" & vbCrLf
            Comando &= " And N.ID_CAIXA = C.ID    " & vbCrLf
            Comando &= " inner join TBPNF P on" & vbCrLf
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

            Comando &= " where" & vbCrLf
            Comando &= " C.empresa = " & p_intEmpresa & vbCrLf
            Comando &= " and C.DATA  between'" & p_strDataInicial & "'and '" & p_strDataFinal & "'" & vbCrLf
            Comando &= " And C.NUMEROPDV = " & p_intNumPDV & vbCrLf & vbCrLf
            Comando &= " and C.OPERACAO = 'D'    " & vbCrLf
            Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '65'" & vbCrLf
            Comando &= " AND C.TIPOTRANSACAO = 8" & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbCrLf
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial & vbCrLf
            End If
            Comando &= " group by" & vbCrLf
            Comando &= " C.TIPOTRANSACAO" & vbCrLf

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                .Valor = Registro.Item("VALOR").ToString()
                                    })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

            ' Gives the section total for model '65' debit documents on this terminal. Most
            ' fragments here carry no line break, so each one relies on its own leading space to
            ' stay separate from the previous fragment.
            Comando = "Select  " & vbCrLf
            Comando &= " '__________' As Valor,'Total' as DESCRICAO"
            Comando &= " from"
            Comando &= " SATBPDV_CAIXA C"
            Comando &= " inner join SATBPDV_NFCE N on "
            Comando &= " N.EMPRESA = C.EMPRESA"
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
            Comando &= " and N.TURNO = C.TURNO  "
            Comando &= " And N.ID_CAIXA = C.ID  "
            Comando &= " inner join TBPNF P on" & vbCrLf
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf
            Comando &= " where"
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)  and p.nfemiss = '65'" & vbCrLf
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If

            Comando &= " group by"
            ' OPERACAO and NFEMISS are both fixed by the WHERE clause, so the grouping gives
            ' exactly one row when any record matches. No separator precedes this total, so it
            ' follows the card line directly.
            Comando &= " C.OPERACAO"
            Comando &= "   ,P.NFEMISS " & vbCrLf

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                .Valor = Registro.Item("VALOR").ToString()
                                    })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

            'Começa a NF-e
            Try
                ' This query only tests whether any NF-e rows exist, and its rows are never read.
                ' When it comes back empty, the RegistroNaoEncontrado exception lands in the catch
                ' that closes this block. The whole NF-e section is then left out of the report,
                ' including its headings and separators. Only company, date range and model filter
                ' it, not terminal or shift, so the section can appear with no detail rows when
                ' the filtered queries below find nothing.
                Comando = " Select " & vbCrLf
                Comando &= " 	'__________' As 'Valor'" & vbCrLf
                Comando &= " from " & vbCrLf
                Comando &= " 	SATBPDV_CAIXA C" & vbCrLf
                Comando &= " 	inner join SATBPDV_NFCE N on" & vbCrLf
                Comando &= " 		N.EMPRESA = C.EMPRESA " & vbCrLf
                Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
                Comando &= " 		and N.TURNO = C.TURNO " & vbCrLf
                Comando &= " 		And N.ID_CAIXA = C.ID " & vbCrLf
                Comando &= " inner join TBPNF P on" & vbCrLf
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

                Comando &= " where " & vbCrLf
                Comando &= " 	C.empresa = " & p_intEmpresa & vbCrLf
                Comando &= " 	and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
                Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '55'" & vbCrLf

                objDataSet = objDados.fnExecutaComando(Comando)
                ' This separator closes the NFC-e block. When the NF-e block is skipped, the
                ' separator added before the grand total closes the NFC-e block instead.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "", .Valor = ""})

                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "NF-e", .Valor = ""})
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})


                ' The NF-e detail lines use the same grouping and ordering as the NFC-e detail
                ' query, but with nfemiss = '55'. Unlike the gate, this query and the ones after
                ' it also filter by terminal and shift.
                Comando = " Select " & vbCrLf
                Comando &= " 	C.DESCRICAO, " & vbCrLf
                Comando &= " 	'__________' As 'Valor'" & vbCrLf
                Comando &= " from " & vbCrLf
                Comando &= " 	SATBPDV_CAIXA C" & vbCrLf
                Comando &= " 	inner join SATBPDV_NFCE N on" & vbCrLf
                Comando &= " 		N.EMPRESA = C.EMPRESA " & vbCrLf
                Comando &= " 		and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
                Comando &= " 		and N.TURNO = C.TURNO " & vbCrLf
                Comando &= " 		And N.ID_CAIXA = C.ID " & vbCrLf
                Comando &= " inner join TBPNF P on" & vbCrLf
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

                Comando &= " where " & vbCrLf
                Comando &= " 	C.empresa = " & p_intEmpresa & vbCrLf
                Comando &= " 	and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
                Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbCrLf
                Comando &= " 	and C.OPERACAO = 'D'" & vbCrLf
                Comando &= " 	and N.STATUS in (3, 6) and P.nfemiss = '55'" & vbCrLf
                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                ElseIf p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If
                Comando &= " group by " & vbCrLf
                Comando &= " 	C.DESCRICAO" & vbCrLf
                Comando &= "   ,C.TIPOTRANSACAO " & vbCrLf
                Comando &= "ORDER BY" & vbCrLf
                Comando &= " 	C.TIPOTRANSACAO, C.DESCRICAO " & vbCrLf

                Try
                    objDataSet = objDados.fnExecutaComando(Comando)
                    objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                        Select New basDadosNFCERelatorio With {
                                    .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                    .Valor = Registro.Item("VALOR").ToString()
                                        })
                Catch excecao As ExcecaoBancoDados
                    If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        Throw excecao
                    End If
                End Try

                'Cartões' vem naturalmente do manipulador "8"
                Comando = " Select  " & vbCrLf
                Comando &= " '__________' As Valor,'Total Liquido em Dinheiro' as DESCRICAO" & vbCrLf
                Comando &= " from" & vbCrLf
                Comando &= " SATBPDV_CAIXA C" & vbCrLf
                Comando &= " inner join SATBPDV_NFCE N on " & vbCrLf
                Comando &= "        N.EMPRESA = C.EMPRESA" & vbCrLf
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  " & vbCrLf
                Comando &= " and N.TURNO = C.TURNO  " & vbCrLf
                Comando &= " And N.ID_CAIXA = C.ID  " & vbCrLf
                Comando &= " inner join TBPNF P on" & vbCrLf
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf
                Comando &= " where" & vbCrLf
                Comando &= " C.empresa = " & p_intEmpresa
                Comando &= " and C.DATA  between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'" & vbCrLf
                Comando &= " and C.TipoTransacao = '5'" & vbCrLf
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbCrLf
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbCrLf
                ElseIf p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial & vbCrLf
                End If

                Comando &= " group by" & vbCrLf
                Comando &= " C.TipoTransacao" & vbCrLf

                Try
                    objDataSet = objDados.fnExecutaComando(Comando)
                    objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                    objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                        Select New basDadosNFCERelatorio With {
                                    .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                    .Valor = Registro.Item("VALOR").ToString()
                                        })

                Catch excecao As ExcecaoBancoDados
                    If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        Throw excecao
                    End If
                End Try
                'Operações com cartões juntas
                Comando = " Select '" & "Total Cartoes" & "' as DESCRICAO ,  '__________' As '" & "Valor" & "'   " & vbCrLf
                Comando &= " from" & vbCrLf
                Comando &= " SATBPDV_CAIXA C" & vbCrLf
                Comando &= " inner join SATBPDV_NFCE N on     N.EMPRESA = C.EMPRESA      " & vbCrLf
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
                Comando &= " and N.TURNO = C.TURNO" & vbCrLf
                Comando &= " And N.ID_CAIXA = C.ID    " & vbCrLf
                Comando &= " inner join TBPNF P on" & vbCrLf
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf
                Comando &= " where" & vbCrLf
                Comando &= " C.empresa = " & p_intEmpresa & vbCrLf
                Comando &= " and C.DATA  between'" & p_strDataInicial & "'and '" & p_strDataFinal & "'" & vbCrLf
                Comando &= " And C.NUMEROPDV = " & p_intNumPDV & vbCrLf & vbCrLf
                Comando &= " and C.OPERACAO = 'D'    " & vbCrLf
                Comando &= " 	and N.STATUS in (3, 6) and p.nfemiss = '55'" & vbCrLf
                Comando &= " AND C.TIPOTRANSACAO = 8" & vbCrLf

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal & vbCrLf
                ElseIf p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial & vbCrLf
                End If
                Comando &= " group by" & vbCrLf
                Comando &= " C.TIPOTRANSACAO" & vbCrLf

                Try
                    objDataSet = objDados.fnExecutaComando(Comando)
                    objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                        Select New basDadosNFCERelatorio With {
                                    .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                    .Valor = Registro.Item("VALOR").ToString()
                                        })

                Catch excecao As ExcecaoBancoDados
                    If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        Throw excecao
                    End If
                End Try

                ' This separator is added unconditionally, unlike in the NFC-e block. A divider
                ' always sits between the NF-e card line and the NF-e total, even when either of
                ' them is missing.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

                Comando = "Select  " & vbCrLf
                ' Gives the NF-e section total, grouped by C.OPERACAO alone. The WHERE clause
                ' fixes that column to 'D', so the query yields at most one row.
                Comando &= " '__________' As 'Valor','Total' as DESCRICAO"
                Comando &= " from"
                Comando &= " SATBPDV_CAIXA C"
                Comando &= " inner join SATBPDV_NFCE N on "
                Comando &= " N.EMPRESA = C.EMPRESA"
                Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
                Comando &= " and N.TURNO = C.TURNO  "
                Comando &= " And N.ID_CAIXA = C.ID  "
                Comando &= " inner join TBPNF P on" & vbCrLf
                Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
                Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf
                Comando &= " where"
                Comando &= " C.empresa = " & p_intEmpresa
                Comando &= " and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
                Comando &= " and C.OPERACAO = 'D' "
                Comando &= " and N.STATUS in (3, 6)  and p.nfemiss = '55'" & vbCrLf
                Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

                If p_intTurnoFinal <> 0 Then
                    Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
                ElseIf p_intTurnoInicial <> 0 Then
                    Comando &= " and C.TURNO = " & p_intTurnoInicial
                End If

                Comando &= " group by"
                Comando &= " C.OPERACAO"

                Try
                    objDataSet = objDados.fnExecutaComando(Comando)
                    objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                        Select New basDadosNFCERelatorio With {
                                            .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                            .Valor = Registro.Item("VALOR").ToString()
                                            })

                Catch excecao As ExcecaoBancoDados
                    If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                        Throw excecao
                    End If
                End Try

                ' Closing separator of the NF-e block, added whenever the gate found rows and no
                ' other database error occurred.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            Catch excecao As ExcecaoBancoDados
                ' Catches the gate's not-found exception, which skips everything from the NF-e
                ' heading on. Other codes, including those rethrown by the nested blocks inside,
                ' are passed on to the outermost catch.
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

            ' Added whether or not the NF-e block ran, and opens the grand total.
            objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
            Comando = "Select  " & vbCrLf
            ' Gives the 'Total Geral' row. It has no TBPNF join, so documents of any model count,
            ' including those whose type has no TBPNF entry, limited only by status, debit
            ' operation, terminal and shift.
            Comando &= " '__________' As 'Valor','Total Geral' as DESCRICAO"
            Comando &= " from"
            Comando &= " SATBPDV_CAIXA C"
            Comando &= " inner join SATBPDV_NFCE N on "
            Comando &= " N.EMPRESA = C.EMPRESA"
            Comando &= " and N.NUMEROPDV = C.NUMEROPDV  "
            Comando &= " and N.TURNO = C.TURNO  "
            Comando &= " And N.ID_CAIXA = C.ID  "
            Comando &= " where"
            Comando &= " C.empresa = " & p_intEmpresa
            Comando &= " and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)" & vbCrLf
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If

            Comando &= " group by"
            Comando &= " C.OPERACAO"

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                    .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                    .Valor = Registro.Item("VALOR").ToString()
                                    })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try


            ' Separator between the grand total and the returns line, added even when the grand
            ' total found nothing.
            objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})

            Comando = " Select " & vbCrLf
            ' Gives the 'Total Devolucoes' row from SATBPDV_NFCE without the cash table. It takes
            ' status 9 documents dated by N.DATAINICIO rather than the cash date and filters shift
            ' on N.TURNO. The TBPNF join requires a known type but no model filter applies.
            ' WITH(NOLOCK) reads without waiting on locks and may see uncommitted rows.
            Comando &= " 	'Total Devolucoes' As 'DESCRICAO', " & vbCrLf
            Comando &= " 	'__________' As 'Valor'" & vbCrLf
            Comando &= " from " & vbCrLf
            Comando &= " 	SATBPDV_NFCE N  WITH(NOLOCK)" & vbCrLf

            Comando &= " inner join TBPNF P on" & vbCrLf
            Comando &= "     P.EMPRESA = N.EMPRESA" & vbCrLf
            Comando &= "     and P.Codigo = N.TIPOMOVIMENTO" & vbCrLf

            Comando &= " where " & vbCrLf
            Comando &= " 	N.empresa =  " & p_intEmpresa & vbCrLf
            Comando &= " 	and N.DATAINICIO  between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and N.STATUS in (9) " & vbCrLf
            Comando &= " 	And N.NUMEROPDV = " & p_intNumPDV & vbCrLf
            If p_intTurnoFinal <> 0 Then
                Comando &= " and N.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and N.TURNO = " & p_intTurnoInicial
            End If
            ' N.STATUS is fixed to 9 in the WHERE clause, so this grouping yields one row or none.
            Comando &= " group by N.STATUS" & vbCrLf

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                        .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                        .Valor = Registro.Item("VALOR").ToString()
                                        })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try


            ' Gives the 'Total Liquido' row. It uses the same filters, joins and grouping as
            ' 'Total Geral', so it matches the same records under a different label.
            Comando = "Select  " & vbCrLf
            Comando &= "  '__________' As 'Valor'"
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
            Comando &= " and C.DATA  between '" & p_strDataInicial & "'and '" & p_strDataFinal & "'"
            Comando &= " and C.OPERACAO = 'D' "
            Comando &= " and N.STATUS in (3, 6)" & vbCrLf
            Comando &= " And N.NUMEROPDV = " & p_intNumPDV & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If

            Comando &= " group by"
            Comando &= " C.OPERACAO"

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                ' This separator is written only when the net total query returns, so no divider
                ' is left after the returns line when nothing matches.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                        .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                        .Valor = Registro.Item("VALOR").ToString()
                                        })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

            ' Gives the 'Suprimento' row, which sums VALORTRANSACAO of debit cash records with
            ' transaction code 800 and is the only row whose value is a computed amount. It reads
            ' SATBPDV_CAIXA alone, so no document status or model applies. Example: records of 50
            ' and 30 give 80.
            Comando = " Select " & vbCrLf
            Comando &= " 	'Suprimento' As 'DESCRICAO', " & vbCrLf
            ' With an aggregate and no GROUP BY, SQL Server returns one row even when nothing
            ' matches, and isnull turns the empty sum into 0. This block and its separator
            ' therefore appear whenever the query runs.
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbCrLf
            Comando &= " from " & vbCrLf
            Comando &= " 	SATBPDV_CAIXA C WITH(NOLOCK)" & vbCrLf
            Comando &= " where " & vbCrLf
            Comando &= " 	C.empresa = " & p_intEmpresa & vbCrLf
            Comando &= " 	and C.DATA  between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and C.OPERACAO = 'D'" & vbCrLf
            Comando &= " 	and C.CODIGOTRANSACAO = 800" & vbCrLf
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbCrLf


            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                objRetorno.AddRange(From Registro In objDataSet.Tables(0).Rows.Cast(Of DataRow)()
                                    Select New basDadosNFCERelatorio With {
                                        .TipoValor = Registro.Item("DESCRICAO").ToString(),
                                        .Valor = Registro.Item("VALOR").ToString()
                                        })

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try


            ' The withdrawal query selects credit records with transaction code 900 or above, one
            ' row per DESCRICAO with its summed value. Those rows are never read, so the query
            ' only decides whether the withdrawal lines below are written.
            Comando = " Select " & vbCrLf
            Comando &= " 	C.DESCRICAO, " & vbCrLf
            Comando &= " 	isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbCrLf
            Comando &= " from " & vbCrLf
            Comando &= " 	SATBPDV_CAIXA C" & vbCrLf
            Comando &= " where " & vbCrLf
            Comando &= " 	C.empresa = " & p_intEmpresa & vbCrLf
            Comando &= " 	and C.DATA  between '" & p_strDataInicial & "' and '" & p_strDataFinal & "'"
            Comando &= " 	and C.OPERACAO = 'C'" & vbCrLf
            Comando &= " 	and C.CODIGOTRANSACAO >= 900" & vbCrLf
            Comando &= " 	And C.NUMEROPDV = " & p_intNumPDV & vbCrLf

            If p_intTurnoFinal <> 0 Then
                Comando &= " and C.TURNO  between " & p_intTurnoInicial & " and " & p_intTurnoFinal
            ElseIf p_intTurnoInicial <> 0 Then
                Comando &= " and C.TURNO = " & p_intTurnoInicial
            End If

            Comando &= " group by " & vbCrLf
            Comando &= " 	C.DESCRICAO"

            Try
                objDataSet = objDados.fnExecutaComando(Comando)
                ' When at least one withdrawal record exists, a separator, a 'Sangria' heading and
                ' a fixed DINHEIRO line with a blank value are appended. Otherwise, the not-found
                ' catch drops all three.
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "--------------------------------------", .Valor = ""})
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "Sangria", .Valor = ""})
                objRetorno.Add(New basDadosNFCERelatorio With {.TipoValor = "DINHEIRO", .Valor = "__________"})

            Catch excecao As ExcecaoBancoDados
                If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

        Catch excecao As ExcecaoBancoDados
            ' Every database error rethrown above ends here. Codes other than
            ' RegistroNaoEncontrado become a plain Exception whose message is the code and the
            ' database message joined by ' - '.
            If excecao.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(excecao.Codigo & " - " & excecao.Mensagem)
            End If
            ' A not-found code that reaches this point discards the rows gathered so far, and the
            ' method returns an empty list instead of a partial report.
            objRetorno = New List(Of basDadosNFCERelatorio)
        Catch excecao As Exception
            ' Other exceptions propagate. This clause must stay after the ExcecaoBancoDados
            ' clause, because Visual Basic uses the first matching Catch and ExcecaoBancoDados
            ' derives from Exception.
            Throw excecao
        End Try

        ' Returns the accumulated rows, or the empty list from the not-found case.
        Return objRetorno

    End Function

End Class
