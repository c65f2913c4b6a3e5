' Builds and runs SQL Server queries that total cash-register movements for a point-of-sale
' report, each assembled as text from one basFiltroCaixa filter. Company, PDV and turno bounds
' pass through fnNumeroSql and dates through fnTextoSql before being spliced into the WHERE
' clause. The non-cash breakdown becomes a list of objects through
' fnMontaRetornoMovimentacaoCaixa, while the cash, change, supply, Sangrias, cancellation,
' gross-sale and discount figures are sums over the returned rows. fnConsultaDinherioLiquido and
' fnConsultaOutrosTotalizadores call fnConsultaConsultaTroco, and fnConsultaOutrosTotalizadores
' also calls fnConsultaSangria. Only the SQL Server class can be constructed; the MySql and Oracle
' constructors throw.
Imports sa_glo_FuncoesGlobais.Funcoes
Imports BancoDados

''' <summary>
''' Holds the repository implementations as nested classes, one per database type.
''' </summary>
Public Class repMovimentacaoCaixa
    ''' <summary>
    ''' SQL Server implementation of IMovimentacaoCaixa. Each public query adds one condition per
    ''' filled filter field and treats the RegistroNaoEncontrado database error as an empty result
    ''' rather than a failure.
    ''' </summary>
    Friend Class repMovimentoCaixa_SqlServer
        Implements IMovimentacaoCaixa

        '********************************************************************************************
        'Declaração de Variáveis
        '********************************************************************************************
        Private objDados As BancoDados.Dados             'Conexão com o Banco de Dados
        ''' <summary>
        ''' Shared text buffer for every query except the change query. Each block starts it again
        ''' with a plain assignment, so fnConsultaSangria overwriting it in the middle of
        ''' fnConsultaOutrosTotalizadores leaves nothing behind for the next block.
        ''' </summary>
        Private comando As String
        '********************************************************************************************
        'Construtor
        '********************************************************************************************
        Public Sub New()
            ' A failure while creating Dados reaches the caller, so no instance exists without its
            ' connection object. That object is then reused by every query of the instance.
            Try
                objDados = New BancoDados.Dados
            Catch excecao As Exception
                Throw excecao
            End Try
        End Sub

        ''' <summary>
        ''' Keeps only the characters for which Char.IsDigit is true and rebuilds a string from
        ''' them, so "12-3a" becomes "123". The numeric filter values are placed into the SQL
        ''' without quotes.
        ''' </summary>
        Private Function fnNumeroSql(ByVal p_strValor As String) As String
            Return New String(p_strValor.Where(Function(chrCaractere) Char.IsDigit(chrCaractere)).ToArray())
        End Function

        ''' <summary>
        ''' Doubles each single quote so the value stays inside the quoted literal it is placed in,
        ''' e.g. "01'02" becomes "01''02". Nothing else is changed, so the date text must already be
        ''' in a form the server can compare against the date columns.
        ''' </summary>
        Private Function fnTextoSql(ByVal p_strValor As String) As String
            Return p_strValor.Replace("'", "''")
        End Function

        ''' <summary>
        ''' Returns the non-cash payment totals, one entry per pair of description and transaction
        ''' type, read from debit rows (OPERACAO 'D') of SATBPDV_CAIXA that are joined to their
        ''' SATBPDV_NFCE sale and its TBPNF movement type.
        ''' </summary>
        Public Function fnConsultaMovimentacaoCaixa(ByVal p_objFiltro As basFiltroCaixa) As System.Collections.Generic.List(Of basMovimentacaoCaixa) Implements IMovimentacaoCaixa.fnConsultaMovimentacaoCaixa
            comando = " Select   "
            comando &= " C.DESCRICAO, isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor',C.TIPOTRANSACAO"
            comando &= " from"
            comando &= " SATBPDV_CAIXA C"
            comando &= " inner join SATBPDV_NFCE N on"
            comando &= "     N.EMPRESA = C.EMPRESA"
            comando &= "     and N.NUMEROPDV = C.NUMEROPDV "
            comando &= "     and N.TURNO = C.TURNO "
            comando &= "     And N.ID_CAIXA = C.ID "
            comando &= " inner join TBPNF P on"
            comando &= "     P.EMPRESA = N.EMPRESA"
            comando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            comando &= " where"
            comando &= " C.OPERACAO = 'D'"
            ' Status 6 counts only when Contigencia is set, otherwise only 3 and 8 count. The
            ' change, cash and gross-sale queries make the same choice.
            If p_objFiltro.Contigencia = True Then
                comando &= " and N.STATUS in (3,6,8)"
            Else
                comando &= " and N.STATUS in (3,8)"
            End If
            ' The comparison ignores case on both sides. fnConsultaDinherioLiquido uses the
            ' opposite test with '=', so the two queries split the same set of debit rows between
            ' them.
            comando &= " and upper(C.DESCRICAO) <> upper('dinheiro')"

            ' NFCE adds '65' and NFE adds '55', with a comma only when both are set. Both set
            ' gives " and P.NfEmiss in ('65','55')", only NFE gives "in ('55')", and neither
            ' leaves the model unfiltered.
            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                comando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    comando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        comando &= ","
                    End If

                    comando &= "'55'"
                End If
                comando &= ")"
            End If

            ' With both bounds, e.g. "1" and "5", the condition is a BETWEEN. With only the
            ' initial bound it becomes an equality. A final bound without an initial one adds
            ' nothing. PDV and turno below follow the same rule.
            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND C.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND C.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            ' The date condition is added only when both dates are filled. A single date filters
            ' nothing, and the values go in as quoted text.
            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                comando &= " and C.DATA between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And C.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And C.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and C.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and C.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            ' Grouping by both description and transaction type means one description can appear
            ' in more than one entry if it was recorded under different transaction types.
            comando &= " group by"
            comando &= " C.DESCRICAO, C.TIPOTRANSACAO"

            Try

                ' The DataSet from fnExecutaComando goes straight to the mapper, which reads the
                ' DESCRICAO, Valor and TIPOTRANSACAO columns selected above.
                Return fnMontaRetornoMovimentacaoCaixa(objDados.fnExecutaComando(comando))

            Catch excecao As BancoDados.ExcecaoBancoDados

                ' No matching rows is reported by the database layer as this exception code, and
                ' it becomes an empty list rather than an error.
                If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Return New List(Of basMovimentacaoCaixa)
                Else
                    ' Any other database error is rethrown as a plain Exception whose message
                    ' joins the code and message, e.g. "code - message".
                    Throw New System.Exception(excecao.Codigo & " - " & excecao.Mensagem)
                End If

            Catch excecao As System.Exception
                Throw excecao
            End Try
        End Function

        ''' <summary>
        ''' Returns the total change given back, taken from SATBPDV_CAIXA rows with TipoTransacao
        ''' '3' whose sale passes the same status and model filters as the other sale queries. It
        ''' returns 0 when nothing matches.
        ''' </summary>
        Public Function fnConsultaConsultaTroco(ByVal p_objFiltro As basFiltroCaixa) As Double Implements IMovimentacaoCaixa.fnConsultaConsultaTroco
            Dim dblValorTroco As Double

            Dim strComando As String = " Select " & vbCrLf
            strComando &= " " & vbTab & "'Troco' as DESCRICAO, " & vbCrLf
            strComando &= " " & vbTab & "isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbCrLf
            strComando &= " from " & vbCrLf
            strComando &= " " & vbTab & "SATBPDV_CAIXA C" & vbCrLf
            strComando &= " " & vbTab & "inner join SATBPDV_NFCE N on" & vbCrLf
            strComando &= " " & vbTab & vbTab & "N.EMPRESA = C.EMPRESA " & vbCrLf
            strComando &= " " & vbTab & vbTab & "and N.NUMEROPDV = C.NUMEROPDV " & vbCrLf
            strComando &= " " & vbTab & vbTab & "and N.TURNO = C.TURNO " & vbCrLf
            strComando &= " " & vbTab & vbTab & "And N.ID_CAIXA = C.ID " & vbCrLf
            strComando &= " inner join TBPNF P on"
            strComando &= "     P.EMPRESA = N.EMPRESA"
            strComando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            strComando &= " where " & vbCrLf
            ' This query has no OPERACAO condition and no description condition, so only the
            ' transaction type picks the rows.
            strComando &= " " & vbTab & "C.TipoTransacao = '3'" & vbCrLf

            If p_objFiltro.Contigencia = True Then
                strComando &= " and N.STATUS in (3,6,8)"
            Else
                strComando &= " and N.STATUS in (3,8)"
            End If

            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                strComando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    strComando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        strComando &= ","
                    End If

                    strComando &= "'55'"
                End If
                strComando &= ")"
            End If

            ' Unlike the cash and non-cash queries, company, PDV and turno are compared on the
            ' SATBPDV_NFCE columns, and the date below on N.DATAINICIO instead of C.DATA. Because
            ' of the join, the values compared are equal for company, PDV and turno, but the dates
            ' are different columns.
            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                strComando &= " AND N.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                strComando &= " AND N.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                strComando &= " and N.DATAINICIO between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                strComando &= " And N.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                strComando &= " And N.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                strComando &= " and N.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                strComando &= " and N.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            ' Grouping by description can return several rows, so the loop below adds them all
            ' into one figure.
            strComando &= " group by " & vbCrLf
            strComando &= " C.DESCRICAO" & vbCrLf

            Try

                For Each objLinha As DataRow In objDados.fnExecutaComando(strComando).Tables(0).Rows
                    ' The row value is Object and is added to a Double through implicit
                    ' conversion. The lower-case "valor" still finds the 'Valor' alias because
                    ' DataRow column lookup by name falls back to a case-insensitive match.
                    dblValorTroco += objLinha("valor")
                Next

            Catch excecao As BancoDados.ExcecaoBancoDados

                ' No rows leaves dblValorTroco at its default 0. Any other database error is
                ' rethrown as the original ExcecaoBancoDados, not wrapped as in
                ' fnConsultaMovimentacaoCaixa.
                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If

            End Try

            Return dblValorTroco

        End Function
        ''' <summary>
        ''' Returns net cash: the sum of the 'dinheiro' debit rows under the usual filters, minus
        ''' the change total from fnConsultaConsultaTroco run with the same filter.
        ''' </summary>
        Public Function fnConsultaDinherioLiquido(ByVal p_objFiltro As basFiltroCaixa) As Double Implements IMovimentacaoCaixa.fnConsultaDinherioLiquido
            '****************************************************************************************
            'Declaração de Variáveis
            '****************************************************************************************
            Dim dblValor As Double

            '****************************************************************************************
            'Montagem do Select
            '****************************************************************************************
            comando = " Select   "
            comando &= " C.DESCRICAO, isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor',C.TIPOTRANSACAO"
            comando &= " from"
            comando &= " SATBPDV_CAIXA C"
            comando &= " inner join SATBPDV_NFCE N on"
            comando &= "     N.EMPRESA = C.EMPRESA"
            comando &= "     and N.NUMEROPDV = C.NUMEROPDV "
            comando &= "     and N.TURNO = C.TURNO "
            comando &= "     And N.ID_CAIXA = C.ID "
            comando &= " inner join TBPNF P on"
            comando &= "     P.EMPRESA = N.EMPRESA"
            comando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            comando &= " where"
            comando &= " C.OPERACAO = 'D'"
            If p_objFiltro.Contigencia = True Then
                ' Cash accepts the same statuses as the non-cash, change and gross-sale queries.
                comando &= " and N.STATUS in (3,6,8)"
            Else
                comando &= " and N.STATUS in (3,8)"
            End If
            ' Keeps only rows whose description is 'dinheiro' in any letter case, the exact
            ' complement of the exclusion in fnConsultaMovimentacaoCaixa.
            comando &= " and upper(C.DESCRICAO) = upper('dinheiro')"

            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                comando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    comando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        comando &= ","
                    End If

                    comando &= "'55'"
                End If
                comando &= ")"
            End If

            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND C.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND C.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                comando &= " and C.DATA between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And C.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And C.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and C.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and C.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            comando &= " group by"
            comando &= " C.DESCRICAO, C.TIPOTRANSACAO"

            Try


                ' The grouping can return more than one row, e.g. one per transaction type, so all
                ' of them are added together.
                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    dblValor += objLinha("valor")
                Next

            Catch excecao As BancoDados.ExcecaoBancoDados

                ' No rows leaves dblValor at 0, and the change is still subtracted below.
                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If

            End Try
            ' A second query runs here for the change. For example, cash rows of 150.00 and 50.00
            ' with 20.00 of change give 180.00. With no cash rows and 20.00 of change, the result
            ' is -20.00.
            Return dblValor - fnConsultaConsultaTroco(p_objFiltro)
        End Function
        ''' <summary>
        ''' Builds the summary list in a fixed order: Suprimentos, Sangrias, Cancelamentos, Venda
        ''' Bruta, Descontos. Each entry except Sangrias is added only when its query returns rows,
        ''' so the list holds between one and five entries. Values are formatted with two decimal
        ''' places.
        ''' </summary>
        Public Function fnConsultaOutrosTotalizadores(ByVal p_objFiltro As basFiltroCaixa) As List(Of basMovimentacaoCaixa) Implements IMovimentacaoCaixa.fnConsultaOutrosTotalizadores
            '****************************************************************************************
            'Declaração de Variáveis
            '****************************************************************************************
            Dim dblValorSangria As Double
            Dim dblValorCancelamento As Double
            Dim dblValorVenda As Double
            Dim dblValorDesconto As Double
            '****************************************************************************************
            'RETORNO
            '****************************************************************************************
            Dim objRegistro As New List(Of basMovimentacaoCaixa)
            '****************************************************************************************
            'Montagem do Select
            '****************************************************************************************
            comando = " Select " & vbCrLf
            ' The supply query reads SATBPDV_CAIXA alone, without the sale join. The status,
            ' Contigencia and model filters do not apply to it.
            comando &= " " & vbTab & "'Suprimento' As 'DESCRICAO', " & vbCrLf
            comando &= " " & vbTab & "isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'" & vbCrLf
            comando &= " from " & vbCrLf
            ' The NOLOCK table hint makes SQL Server read the table without taking shared locks.
            comando &= " " & vbTab & "SATBPDV_CAIXA C WITH(NOLOCK)" & vbCrLf
            comando &= " where " & vbCrLf
            comando &= "   C.OPERACAO = 'D'" & vbCrLf
            ' Only debit rows with transaction code 800 are summed for this total.
            comando &= " " & vbTab & "and C.CODIGOTRANSACAO = 800" & vbCrLf

            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND C.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND C.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                comando &= " and C.DATA between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And C.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And C.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and C.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and C.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If


            Try

                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    dblValorSangria += objLinha("valor")
                Next

                ' The sum is labelled "Suprimentos". The Add is inside the Try, so a
                ' RegistroNaoEncontrado error from the query skips this entry instead of adding 0.
                objRegistro.Add(New basMovimentacaoCaixa() With {.Valor = FormatNumber(dblValorSangria, 2), .Descicao = "Suprimentos"})

            Catch excecao As BancoDados.ExcecaoBancoDados
                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try
            ' fnConsultaSangria handles the no-rows case itself and returns 0, so this entry is
            ' present whenever the method returns. The call rewrites comando, which the next block
            ' starts again.
            objRegistro.Add(New basMovimentacaoCaixa() With {.Valor = FormatNumber(fnConsultaSangria(p_objFiltro), 2), .Descicao = "Sangrias"})
            '/////////////////////////////////////////////////////////////////////////NFCE
            comando = " Select " & vbCrLf
            ' Sums the invoice total (N.VALORTOTAL) of sales with status 4, read from SATBPDV_NFCE
            ' and TBPNF without the cash table.
            comando &= " " & vbTab & "'Cancelamentos' As 'DESCRICAO', " & vbCrLf
            comando &= " " & vbTab & "isnull(Sum(N.VALORTOTAL), 0) As 'Valor'" & vbCrLf
            comando &= " from " & vbCrLf
            comando &= " " & vbTab & "SATBPDV_NFCE N  WITH(NOLOCK)" & vbCrLf
            comando &= " inner join TBPNF P on"
            comando &= "     P.EMPRESA = N.EMPRESA"
            comando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            comando &= " where " & vbCrLf
            ' Only status 4 is used here, and Contigencia has no effect on this total.
            comando &= " " & vbTab & " N.STATUS = 4" & vbCrLf

            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                comando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    comando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        comando &= ","
                    End If

                    comando &= "'55'"
                End If
                comando &= ")"
            End If

            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND N.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND N.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                ' As in the change query, the period is compared against N.DATAINICIO.
                comando &= " and N.DATAINICIO between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And N.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And N.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and N.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and N.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            Try

                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    dblValorCancelamento += objLinha("valor")
                Next

                ' Skipped, like the supply entry, when the query reports no rows.
                objRegistro.Add(New basMovimentacaoCaixa() With {.Valor = FormatNumber(dblValorCancelamento, 2), .Descicao = "Cancelamentos"})

            Catch excecao As BancoDados.ExcecaoBancoDados

                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If

            End Try
            '///////////////////////////////////////////////////Venda Bruta
            comando = " Select   "
            ' Same query as fnConsultaMovimentacaoCaixa but without the 'dinheiro' exclusion, so
            ' cash and non-cash debit rows are summed together.
            comando &= " C.DESCRICAO, isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor',C.TIPOTRANSACAO"
            comando &= " from"
            comando &= " SATBPDV_CAIXA C"
            comando &= " inner join SATBPDV_NFCE N on"
            comando &= "     N.EMPRESA = C.EMPRESA"
            comando &= " and N.NUMEROPDV = C.NUMEROPDV "
            comando &= " and N.TURNO = C.TURNO "
            comando &= " And N.ID_CAIXA = C.ID "
            comando &= " inner join TBPNF P on"
            comando &= "     P.EMPRESA = N.EMPRESA"
            comando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            comando &= " where"
            comando &= " C.OPERACAO = 'D'"
            If p_objFiltro.Contigencia = True Then
                comando &= " and N.STATUS in (3,6,8)"
            Else
                comando &= " and N.STATUS in (3,8)"
            End If

            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                comando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    comando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        comando &= ","
                    End If

                    comando &= "'55'"
                End If
                comando &= ")"
            End If

            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND C.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND C.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                comando &= " and C.DATA between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And C.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And C.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and C.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and C.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            comando &= " group by"
            comando &= " C.DESCRICAO, C.TIPOTRANSACAO"

            Try

                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    ' For example, non-cash 300.00 plus cash 200.00 with 20.00 of change gives a
                    ' "Venda Bruta" of 480.00. The change comes from one more query run inside
                    ' this Try.
                    dblValorVenda += objLinha("valor")
                Next
                ' The cash paid holds the change given back (as in fnConsultaDinherioLiquido), which is no sale.
                objRegistro.Add(New basMovimentacaoCaixa() With {.Valor = FormatNumber(dblValorVenda - fnConsultaConsultaTroco(p_objFiltro), 2), .Descicao = "Venda Bruta"})
            Catch excecao As BancoDados.ExcecaoBancoDados
                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If
            End Try

            comando = " Select " & vbCrLf
            comando &= " " & vbTab & "'Descontos' As 'DESCRICAO', " & vbCrLf
            ' Sums the discount column of SATBPDV_NFCE for sales that pass the status and model
            ' filters. The cash table is not involved.
            comando &= " " & vbTab & "isnull(Sum(N.VALORDESCONTO), 0) As 'Valor'" & vbCrLf
            comando &= " from " & vbCrLf
            comando &= " " & vbTab & "SATBPDV_NFCE N  WITH(NOLOCK)" & vbCrLf
            comando &= " inner join TBPNF P on"
            comando &= "     P.EMPRESA = N.EMPRESA"
            comando &= "     and P.Codigo = N.TIPOMOVIMENTO"
            comando &= " where " & vbCrLf
            ' The status test is the first condition after WHERE, so it has no leading "and".
            ' Every later condition starts with one.
            If p_objFiltro.Contigencia = True Then
                comando &= " N.STATUS in (3,6,8)"
            Else
                comando &= " N.STATUS in (3,8)"
            End If

            If p_objFiltro.NFCE = True Or p_objFiltro.NFE = True Then
                comando &= " and P.NfEmiss in ("
                If p_objFiltro.NFCE = True Then
                    comando &= "'65'"
                End If

                If p_objFiltro.NFE = True Then
                    If p_objFiltro.NFCE = True Then
                        comando &= ","
                    End If

                    comando &= "'55'"
                End If
                comando &= ")"
            End If

            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND N.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND N.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                ' The period is compared against N.DATAINICIO, as in the cancellation query.
                comando &= " and N.DATAINICIO between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And N.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And N.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and N.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and N.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            Try

                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    dblValorDesconto += objLinha("valor")
                Next

                ' Skipped when the query reports no rows, like the other entries built inside a
                ' Try.
                objRegistro.Add(New basMovimentacaoCaixa() With {.Valor = FormatNumber(dblValorDesconto, 2), .Descicao = "Descontos"})

            Catch excecao As BancoDados.ExcecaoBancoDados

                If excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    Throw excecao
                End If

            End Try
            ' Callers that read entries by position must allow for skipped entries. Only Sangrias
            ' is present in every list returned.
            Return objRegistro
        End Function

        ''' <summary>
        ''' Returns the total of credit rows (OPERACAO 'C') with transaction code 900 or above,
        ''' grouped by description and added together. The query reads SATBPDV_CAIXA alone, so no
        ''' status or model filter applies.
        ''' </summary>
        Public Function fnConsultaSangria(ByVal p_objFiltro As basFiltroCaixa) As Double Implements IMovimentacaoCaixa.fnConsultaSangria
            '****************************************************************************************
            'Declaração de Variáveis
            '****************************************************************************************
            Dim dblValor As Double

            '****************************************************************************************
            'Montagem do Select
            '****************************************************************************************

            comando = " Select "
            comando &= " C.DESCRICAO, "
            comando &= " isnull(Sum(C.VALORTRANSACAO), 0) As 'Valor'"
            comando &= " from"
            comando &= " SATBPDV_CAIXA C"
            comando &= " where"
            comando &= " C.OPERACAO = 'C'"
            ' The bound is inclusive, so code 900 itself is counted. fnConsultaOutrosTotalizadores
            ' picks its supply rows separately, with code 800 on debit rows.
            comando &= " and C.CODIGOTRANSACAO >= 900"


            If p_objFiltro.EmpresaInicial <> "" And p_objFiltro.EmpresaFinal <> "" Then
                comando &= " AND C.empresa between " & fnNumeroSql(p_objFiltro.EmpresaInicial) & "and " & fnNumeroSql(p_objFiltro.EmpresaFinal)
            ElseIf p_objFiltro.EmpresaInicial <> "" Then
                comando &= " AND C.empresa = " & fnNumeroSql(p_objFiltro.EmpresaInicial)
            End If

            If p_objFiltro.DataInicial <> "" And p_objFiltro.DataFinal <> "" Then
                comando &= " and C.DATA between '" & fnTextoSql(p_objFiltro.DataInicial) & "' and '" & fnTextoSql(p_objFiltro.DataFinal) & "'"
            End If

            If p_objFiltro.PdvInicial <> "" And p_objFiltro.PdvFinal <> "" Then
                comando &= " And C.NUMEROPDV between " & fnNumeroSql(p_objFiltro.PdvInicial) & " and " & fnNumeroSql(p_objFiltro.PdvFinal)
            ElseIf p_objFiltro.PdvInicial <> "" Then
                comando &= " And C.NUMEROPDV = " & fnNumeroSql(p_objFiltro.PdvInicial)
            End If

            If p_objFiltro.TurnoInicial <> "" And p_objFiltro.TurnoFinal <> "" Then
                comando &= " and C.TURNO  between " & fnNumeroSql(p_objFiltro.TurnoInicial) & " and " & fnNumeroSql(p_objFiltro.TurnoFinal)
            ElseIf p_objFiltro.TurnoInicial <> "" Then
                comando &= " and C.TURNO  = " & fnNumeroSql(p_objFiltro.TurnoInicial)
            End If

            comando &= " group by "
            comando &= " C.DESCRICAO"


            Try
                For Each objLinha As DataRow In objDados.fnExecutaComando(comando).Tables(0).Rows
                    dblValor += objLinha("valor")
                Next

                ' The sum of all description groups is returned, e.g. groups of 40.00 and 60.00
                ' give 100.00.
                Return dblValor


            Catch excecao As BancoDados.ExcecaoBancoDados

                If excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                    ' No rows returns 0, so fnConsultaOutrosTotalizadores can always add its
                    ' Sangrias entry.
                    Return dblValor
                Else
                    ' Other database errors are wrapped as a plain Exception with "code -
                    ' message", the same form fnConsultaMovimentacaoCaixa uses.
                    Throw New System.Exception(excecao.Codigo & " - " & excecao.Mensagem)
                End If

            Catch excecao As System.Exception
                Throw excecao
            End Try

        End Function

        ''' <summary>
        ''' Maps each row of the first table to a basMovimentacaoCaixa in row order. A table with no
        ''' rows gives an empty list. The DataSet must contain at least one table with DESCRICAO,
        ''' VALOR and TIPOTRANSACAO columns.
        ''' </summary>
        Public Function fnMontaRetornoMovimentacaoCaixa(ByVal p_dtsEntrada As DataSet) As List(Of basMovimentacaoCaixa) Implements IMovimentacaoCaixa.fnMontaRetornoMovimentacaoCaixa
            Try
                Dim objBasObjetos As New List(Of basMovimentacaoCaixa)

                ' The column values are assigned through implicit conversion from Object. "VALOR"
                ' finds the 'Valor' alias through the case-insensitive column lookup.
                objBasObjetos.AddRange((From dt As DataRow In p_dtsEntrada.Tables(0).Rows Select New basMovimentacaoCaixa With {.Descicao = dt("DESCRICAO"), .Valor = dt("VALOR"), .TipoTransacao = dt("TIPOTRANSACAO")}).ToList)

                Return objBasObjetos
            Catch excecao As Exception
                Throw excecao
            End Try
        End Function


    End Class

    Friend Class repMovimentoCaixa_MySql
        Public Sub New()
            ' Constructing this class always throws NotImplementedException with a message naming
            ' MySql, so no instance can be obtained.
            Throw New NotImplementedException("Tipo de banco não implementado: MySql")
        End Sub
    End Class

    Friend Class repMovimentoCaixa_Oracle
        Public Sub New()
            ' Constructing this class always throws NotImplementedException with a message naming
            ' Oracle.
            Throw New NotImplementedException("Tipo de banco não implementado: Oracle")
        End Sub
    End Class

End Class
