' Builds a SQL Server query that totals sales-document item lines per store, supplier, material
' and document, runs it through BancoDados.Dados, and maps each returned row into a basSELLOUT_R.
' fnConsultaSELLOUT_R writes the command into the shared Comando field, using fnMontaListaEmpresa
' and fnEscapaTexto to turn caller text into SQL literals, then passes the resulting DataSet to
' fnMontaRetorno. A "record not found" database exception becomes an empty list. Other database
' errors are rethrown as a plain exception carrying code and message.
Imports System.Data.SqlClient
Imports System.Linq
Imports BancoDados

Friend Class repSELLOUT_SqlServer : Implements ISELLOUT
    'Variaveis Locais
    Dim objDados As BancoDados.Dados
    ''' <summary>
    ''' Rebuilt from scratch on every query call, because the first assignment replaces any earlier
    ''' text.
    ''' </summary>
    Dim Comando As String
    Dim RetornoSELLOUT_R As List(Of basSELLOUT_R)

    Public Sub New()
        Try
            'Instanciando o Objeto de Acesso a Dados
            objDados = New BancoDados.Dados
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    Public Function fnConsultaSELLOUT_R(ByVal p_strEmpresa As String, ByVal p_strGrupo As String, ByVal p_strDataInicial As String, ByVal p_strDataFinal As String) As List(Of basSELLOUT_R) Implements ISELLOUT.fnConsultaSELLOUT_R
        Comando = " Select "
        Comando += " t7.CGC, "
        Comando += " t4.CGCCPF, "
        Comando += " t2.CODMAT, "
        ' Quantity is package units times item count, summed per group: lines with QTDUND 12 and
        ' QTDMAT 2 and 3 give 12*2 + 12*3 = 60.
        Comando += " sum(t2.QTDUND * t2.QTDMAT) as 'Quantidade',"
        Comando += " sum(t2.Valtotal) as 'ValLiquidoTotal',"
        Comando += " t1.NumNf,"
        Comando += " t1.DtEsDoc,"

        ' Precedence is status '2' gives 'C', then a document type with Devolucao 'SIM' gives
        ' 'DV', then operation nature 5910 or 6910 gives 'B', and anything else gives 'V'.
        Comando += " Case t1.status"
        Comando += " 	when '2' then 'C'"
        Comando += " 	else "
        Comando += "       Case t8.Devolucao"
        Comando += " 		    when 'SIM' then 'DV'"
        Comando += " 			else"
        Comando += "               Case t2.NatOper"
        Comando += "                   when '5910' then 'B'"
        Comando += "                   when '6910' then 'B'"
        Comando += "                   else 'V'"
        Comando += "               End"
        Comando += "       End"
        Comando += " end as 'TipoTransacao',"

        ' Only FISJURID 'J' yields '2'. Any other value, NULL included, falls to the else branch
        ' and yields '1'.
        Comando += " Case t5.FISJURID"
        Comando += " 	when 'J' then '2'"
        Comando += " 	else '1'"
        Comando += " end as 'TipoPessoa',"

        Comando += " t5.CGCCPF as 'CGCCPF_CLI',"
        Comando += " t5.RazSocial,"
        Comando += " replace(t5.CEP,'-','') as 'CEP',"
        ' CodVend is converted so it can be concatenated with text. Code 15 with name Ana gives
        ' "15-Ana".
        Comando += " (convert(varchar, t6.CodVend) + '-' + t6.Nome) as 'NomeVendedor'"
        Comando += " from"
        ' All joins are inner, so a document missing a matching row in any of these tables is left
        ' out of the result.
        Comando += " TBDOC t1 inner join TBDOCIT t2 on t1.empresa = t2.EMPRESA and t1.SEQ = t2.SEQ"
        Comando += " inner join TBMAT t3 on t1.EMPRESA = t3.Empresa and t2.CODMAT2 = t3.coditem"
        Comando += " inner join TBFOR t4 on t1.EMPRESA = t4.Empresa and t3.UltCForn = t4.CodForn"
        Comando += " inner join TBCLI t5 on t1.empresa = t5.empresa and t1.CODFC = t5.CODCLIENTE"
        Comando += " inner join TBVEN t6 on t1.empresa = t6.empresa and t1.VENDEDOR = t6.CodVend"
        Comando += " inner join TBPAR t7 on t1.EMPRESA = t7.Empresa"
        Comando += " inner join TBPNF t8 on t1.EMPRESA = t8.Empresa and t1.TPMOV = t8.Codigo"
        ' A company argument such as "1, 'A'" becomes the list 1,'A'.
        Comando += " where t1.empresa in (" & fnMontaListaEmpresa(p_strEmpresa) & ")"
        ' Both dates go in as string literals, so SQL Server must be able to convert them for the
        ' dtesdoc comparison. BETWEEN includes both end dates.
        Comando += " and t1.dtesdoc between '" & fnEscapaTexto(p_strDataInicial) & "' and '" & fnEscapaTexto(p_strDataFinal) & "'"
        Comando += " and t1.status not in('0','1','3','6','7','9') "
        Comando += " and t1.NUMNF <> '' "
        ' Groups arrive comma-separated. Quotes are doubled first, then each comma becomes a
        ' literal break. "01,03" becomes ('01','03'), while "01, 03" keeps the space and becomes
        ' ('01',' 03').
        Comando += " and t3.GrpItem in ('" & fnEscapaTexto(p_strGrupo).Replace(",", "','") & "')"
        Comando += " and t3.GrpItem <> '02001'"
        ' Two kinds of document pass this filter. One is output documents (FlgES '2') of TipoDoc 1
        ' or 2 with tipoFC '1'. The other is return-type input documents (FlgES '1') whose tipoFC
        ' is not '1'.
        Comando += " and ((t8.FlgES = '2' and t8.RecEmiss <> '1' and t8.TipoDoc in ('1','2') and t1.tipoFC = '1') "
        Comando += " or (t8.Devolucao = 'SIM' and t8.FlgES = '1' and t1.TIPOFC <> '1'))"
        ' EMPRESA and SEQ are grouped as well, so two documents sharing a number and date stay as
        ' separate rows.
        Comando += " group by t7.CGC,  t4.CGCCPF,  t2.CODMAT,t1.NumNf, t1.DtEsDoc, "
        Comando += " t1.status, t8.Devolucao, t2.NatOper, t5.FISJURID, t5.CGCCPF, t5.RazSocial,"
        Comando += " t5.CEP, t6.CodVend, t6.Nome, t1.EMPRESA, t1.SEQ"
        Comando += " Order by t1.EMPRESA, t1.SEQ"

        Try
            RetornoSELLOUT_R = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' The data layer reports an empty result as an exception, which is turned into an
            ' empty list here.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                RetornoSELLOUT_R = New List(Of basSELLOUT_R)
            Else
                Throw New System.Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As System.Exception
            Throw ex
        End Try

        Return RetornoSELLOUT_R

    End Function

    ''' <summary>
    ''' Doubles single quotes, so O'Neil becomes O''Neil. Nothing is returned unchanged, and the
    ''' &amp; concatenation then treats it as empty text.
    ''' </summary>
    Private Function fnEscapaTexto(ByVal p_strValor As String) As String
        If p_strValor Is Nothing Then
            Return p_strValor
        End If
        Return p_strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Each comma-separated item is trimmed. An item already in quotes is unwrapped, its doubled
    ''' quotes are collapsed, and it is quoted again. An all-digit item stays bare, and anything
    ''' else is quoted. For example, "001, 'A''B', X" becomes 001,'A''B','X'. An empty item, such as
    ''' one left by a trailing comma, becomes ''.
    ''' </summary>
    Private Function fnMontaListaEmpresa(ByVal p_strValor As String) As String
        If p_strValor Is Nothing Then
            Return p_strValor
        End If
        Dim lstItens As New List(Of String)
        For Each strItem As String In p_strValor.Split(","c)
            Dim strValor As String = strItem.Trim()
            If strValor.Length >= 2 AndAlso strValor.StartsWith("'") AndAlso strValor.EndsWith("'") Then
                strValor = strValor.Substring(1, strValor.Length - 2).Replace("''", "'")
                lstItens.Add("'" & fnEscapaTexto(strValor) & "'")
            ElseIf strValor.Length > 0 AndAlso strValor.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then
                lstItens.Add(strValor)
            Else
                lstItens.Add("'" & fnEscapaTexto(strValor) & "'")
            End If
        Next
        Return String.Join(",", lstItens)
    End Function

    ''' <summary>
    ''' Reads only the first table of the DataSet and looks up columns by alias, so the column order
    ''' in the query does not matter.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As System.Data.DataSet) As List(Of basSELLOUT_R)
        Dim iLoop As Integer

        Try
            'Instanciando a Lista
            fnMontaRetorno = New List(Of basSELLOUT_R)

            'Passando Valores para o retorno
            For iLoop = 0 To p_Entrada.Tables(0).Rows.Count - 1
                ' The new item is then filled through index iLoop, which relies on the list index
                ' staying equal to the row index.
                fnMontaRetorno.Add(New basSELLOUT_R)

                fnMontaRetorno.Item(iLoop).CodigoLoja = p_Entrada.Tables(0).Rows(iLoop).Item("CGC").ToString.Trim
                fnMontaRetorno.Item(iLoop).CodigoFabricante = p_Entrada.Tables(0).Rows(iLoop).Item("CGCCPF").ToString.Trim
                fnMontaRetorno.Item(iLoop).NumCodBarra = p_Entrada.Tables(0).Rows(iLoop).Item("CODMAT").ToString.Trim
                ' Numbers and dates become text through ToString, so their format follows the
                ' current culture.
                fnMontaRetorno.Item(iLoop).Quantidade = p_Entrada.Tables(0).Rows(iLoop).Item("Quantidade").ToString.Trim
                fnMontaRetorno.Item(iLoop).ValLiqTotal = p_Entrada.Tables(0).Rows(iLoop).Item("ValLiquidoTotal").ToString.Trim
                fnMontaRetorno.Item(iLoop).IdTransacao = p_Entrada.Tables(0).Rows(iLoop).Item("NumNf").ToString.Trim
                fnMontaRetorno.Item(iLoop).DataTransacao = p_Entrada.Tables(0).Rows(iLoop).Item("DtEsDoc").ToString.Trim
                fnMontaRetorno.Item(iLoop).TipoTransacao = p_Entrada.Tables(0).Rows(iLoop).Item("TipoTransacao").ToString.Trim
                fnMontaRetorno.Item(iLoop).TipoCliente = p_Entrada.Tables(0).Rows(iLoop).Item("TipoPessoa").ToString.Trim
                ' An empty client identifier is replaced by the fixed value 00000000000001.
                fnMontaRetorno.Item(iLoop).IdentificadorCliente = IIf(p_Entrada.Tables(0).Rows(iLoop).Item("CGCCPF_CLI").ToString.Trim = "", "00000000000001", p_Entrada.Tables(0).Rows(iLoop).Item("CGCCPF_CLI").ToString.Trim)
                fnMontaRetorno.Item(iLoop).DescCliente = p_Entrada.Tables(0).Rows(iLoop).Item("RazSocial").ToString.Trim
                fnMontaRetorno.Item(iLoop).CEPCliente = p_Entrada.Tables(0).Rows(iLoop).Item("CEP").ToString.Trim
                fnMontaRetorno.Item(iLoop).NomeVendedor = p_Entrada.Tables(0).Rows(iLoop).Item("NomeVendedor").ToString.Trim

            Next

        Catch ex As System.Exception
            Throw ex
        End Try

    End Function

End Class
