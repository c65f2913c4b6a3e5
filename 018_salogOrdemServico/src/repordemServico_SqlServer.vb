' Builds SQL text for service orders (SATBLOG_ORDEMSERVICO), runs it through a Dados instance, and
' maps the resulting DataSets into lists of order objects. The three fnConsultaOS overloads join
' orders with client rows (TBCLI), with cost-center descriptions and, when a serial or product is
' filtered, with order items; their rows go through fnMontaRetornoOSCompleta. The by-id lookups
' use fnMontaRetorno, which fills the narrower basordemServico. The remaining methods read history
' users and descriptions, the highest order id and the items of linked pedidos, or write an order,
' its update and a romaneio row, committing right after each write. Every command is assembled
' into the shared Comando field by concatenation, with text values passed through fnTextoSql, so
' each SELECT column list must keep the exact names its mapper reads.
Imports BancoDados
Imports Configuracao
''' <summary>
''' Friend scope keeps the class inside its assembly; it fulfils IordemServico by building each
''' command as text and handing it to the one Dados instance it owns.
''' </summary>
Friend Class repordemServico_SqlServer
    Implements IordemServico
#Region "Atributos"

    ''' <summary>
    ''' Created once in the constructor and used by every query, write and transaction call, so
    ''' begin, commit, rollback and commands all go through this same object.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Shared buffer for the SQL being built; each method overwrites it with its first assignment,
    ''' so after a call it holds only the last command built.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Holds the list built by the fnConsultaOS overloads between the Try block and the Return; the
    ''' mappers and fnBuscaItensDoPedido declare their own local Retorno, which hides this field
    ''' inside them.
    ''' </summary>
    Private Retorno As List(Of basOrdemServicoCompleta)
#End Region


#Region "Metodos"


    ''' <summary>
    ''' Intanciando banco
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        Try
            ' Any exception raised while creating Dados propagates to the caller, so no instance
            ' exists without a data object.
            objDados = New Dados()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Consulta de Ordem de Serviço
    ''' </summary>
    ''' <param name="p_strFiltro">Filtro da Pesquisa</param>
    ''' <param name="p_strPesquisa">Texto a pesquisar</param>
    ''' <returns>Retorna uma Lista de Ordem de Serviço</returns>
    Public Function fnConsultaOS(ByVal p_strFiltro As String, ByVal p_strPesquisa As String) As List(Of basOrdemServicoCompleta) Implements IordemServico.fnConsultaOS
        ' wComando collects the optional extra JOIN plus the WHERE clause and wComando2 the ORDER
        ' BY; both are appended after the FROM block, which is why the serial-number JOIN can live
        ' in wComando and still land before WHERE.
        Dim wComando As String = ""
        Dim wComando2 As String = ""
        'Forma a clausula where com base no parametro recebido
        Select Case p_strFiltro
            Case "Codigo da O.S."
                ' The order id is compared as a quoted string, so the text typed is used without a
                ' numeric check; fnTextoSql doubles quotes, e.g. O'X becomes 'O''X'.
                wComando &= " WHERE T1.IDORDEMSERVICO = " & "'" & fnTextoSql(p_strPesquisa) & "'"
                ' The company filter is appended after the search condition in every branch except
                ' Geral, where it is the whole WHERE clause.
                wComando &= " AND T1.EMPRESA = " & Config.Empresa
                wComando2 &= " ORDER BY  T1.IDORDEMSERVICO "
            Case "Codigo do Cliente"
                wComando &= " WHERE T3.CODCLIENTE = " & "'" & fnTextoSql(p_strPesquisa) & "'"
                wComando2 &= " ORDER BY  T3.CODCLIENTE "
                wComando &= " AND T1.EMPRESA = " & Config.Empresa
            Case "Nº de Serie"
                ' The item table is joined only for this filter; an order with several matching
                ' items comes back once per matching item.
                wComando &= " INNER JOIN SATBLOG_ORDEMSERVICO_ITM T4"
                wComando &= " ON T1.IDORDEMSERVICO = T4.IDORDEMSERVICO"
                ' Prefix match: a search of AB1 becomes LIKE 'AB1%', matching AB100 or AB1X but
                ' not XAB1.
                wComando &= " WHERE T4.NUMEROSERIE" & " LIKE '" & fnTextoSql(p_strPesquisa) & "%'"
                wComando2 &= "  ORDER BY  T4.NUMEROSERIE "
                wComando &= " AND T1.EMPRESA = " & Config.Empresa
            Case "Data de Abertura"
                ' The opening date is compared as text with a trailing wildcard, so the search
                ' text must be a leading part of the column's text form as the server renders it.
                wComando &= " WHERE T1.DTABERTURA " & "Like '" & fnTextoSql(p_strPesquisa) & "%' "
                wComando2 &= " ORDER BY  T1.DTABERTURA  "
                wComando &= " AND T1.EMPRESA = " & Config.Empresa
            Case "Geral"
                ' Uses = rather than &=, replacing both strings, and lists the company's orders
                ' newest opening first.
                wComando = " WHERE T1.EMPRESA = " & Config.Empresa
                wComando2 = " ORDER BY T1.DTABERTURA DESC"
        End Select
        'Forma comando sql
        Comando = "Select"
        Comando &= " T1.IDORDEMSERVICO,"
        Comando &= " T1.ccusto,"
        Comando &= " T1.CODCLI,"
        Comando &= " T1.RETORNO,"
        Comando &= " T1.CATEGORIA,"
        Comando &= " T1.PROBLEMA,"
        Comando &= " T1.MATERIAL,"
        Comando &= " T1.STATUS,"
        Comando &= " T1.DTINC,"
        Comando &= " T1.HRINC,"
        Comando &= " T1.DTATU,"
        Comando &= " T1.HRATU,"
        Comando &= " T1.USUARIO,"
        Comando &= " T1.DTABERTURA,"
        Comando &= " T1.HRABERTURA,"
        ' Aliased to CNPJCPF because that is the name the mapper looks up.
        Comando &= " T3.CGCCPF as CNPJCPF,"
        Comando &= " T3.RAZSOCIAL,"
        Comando &= " T3.TIPO1,"
        Comando &= " T3.DDD1,"
        Comando &= " T3.TELEFONE1,"
        Comando &= " T3.RAMAL1,"
        Comando &= " T3.TIPO2,"
        Comando &= " T3.DDD2,"
        Comando &= " T3.TELEFONE2,"
        Comando &= " T3.RAMAL2,"
        Comando &= " T3.TIPO3,"
        Comando &= " T3.DDD3,"
        Comando &= " T3.TELEFONE3,"
        Comando &= " T3.RAMAL3,"
        Comando &= " T3.TIPO4,"
        Comando &= " T3.DDD4,"
        Comando &= " T3.TELEFONE4,"
        Comando &= " T3.RAMAL4,"
        Comando &= " T1.OSREF,"
        Comando &= " T1.EMPRESA ,"
        Comando &= " T1.SeqDocComercio ,"
        Comando &= " T1.SeqDocServico ,"
        Comando &= " T1.NumPedComercio ,"
        Comando &= " T1.NumPedServico ,"
        ' Builds one address string by trimming and joining the client's address parts, e.g.
        ' street, number 10, complement, district, city/UF and CEP become "street, 10 - complement
        ' - district, city/UF CEP:code"; with + concatenation a NULL part under the server's
        ' default setting makes the whole value NULL, which the mapper turns into an empty string.
        Comando &= " (RTRIM(T3.ENDERECO) + ', ' + RTRIM(CAST(T3.NUMERO AS VARCHAR)) + ' - ' +  RTRIM(T3.COMPLEMENTO) + ' - ' + RTRIM(T3.BAIRRO) + ', ' + RTRIM(T3.CIDADE) + '/' + RTRIM(T3.UF) + ' CEP:' + RTRIM(T3.CEP)) AS ENDERECO,"
        Comando &= " T1.previsaoEntrega ,"
        Comando &= " T1.CodAtendente ,"
        'NOVO
        Comando &= " T1.CodVendedor,"
        Comando &= " T1.LocRealizServ,"
        Comando &= " T1.Iventario,"
        Comando &= " T1.Fabricante,"
        Comando &= " T1.Modelo,"
        Comando &= " T1.NumeroPortaria,"
        Comando &= " T1.EtiquetaRetirada,"
        Comando &= " T1.Lacre01Retirado,"
        Comando &= " T1.Lacre02Retirado,"
        Comando &= " T1.EtiquetaAfixada,"
        Comando &= " T1.Lacre01Afixado,"
        Comando &= " T1.Lacre02Afixado,"
        Comando &= " T1.Observacao,"
        Comando &= " T1.osorigem,"
        ' From the LEFT JOIN below, so it is NULL when the order has no matching cost center; it
        ' is the last column, which is why it has no trailing comma before From.
        Comando &= " T5.Descricao"
        Comando &= " From"
        Comando &= " SATBLOG_ORDEMSERVICO T1"
        Comando &= " INNER JOIN TBCLI T3"
        ' In this overload the client join is tied to the configured company, while the other
        ' overloads match T1.EMPRESA to T3.EMPRESA.
        Comando &= " ON T1.CODCLI = T3.CODCLIENTE AND T3.EMPRESA = " & Config.Empresa
        ' LEFT JOIN keeps orders whose cost center has no row in SATBCTB_CCUSTO.
        Comando &= " LEFT JOIN SATBCTB_CCUSTO T5 ON T1.ccusto = T5.CCusto "
        ' Final order of the statement: FROM and fixed joins, then wComando (optional item join
        ' and WHERE), then ORDER BY.
        Comando &= wComando & wComando2

        Try
            ' Runs the command and converts the first table of the DataSet into
            ' basOrdemServicoCompleta objects.
            Retorno = fnMontaRetornoOSCompleta(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' The data layer signals an empty result with RegistroNaoEncontrado; it is turned into
            ' an empty list so callers get no exception for a search with no hits.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basOrdemServicoCompleta)
            Else
                ' Any other data-layer error is rethrown as a plain Exception whose message is the
                ' code and message joined by " - ".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Filtro de pesquisa da pre-venda / copia de pre-venda
    ''' </summary>
    ''' <param name="p_strCodOS"></param>
    ''' <param name="p_strSerie"></param>
    ''' <param name="p_strUsuario"></param>
    ''' <param name="p_strCodCliente"></param>
    ''' <param name="p_strCodProduto"></param>
    ''' <param name="p_strStatus"></param>
    ''' <param name="p_strCategoria"></param>
    ''' <param name="p_strRetorno"></param>
    ''' <param name="p_strCodTec"></param>
    ''' <returns></returns>
    Public Function fnConsultaOS(ByVal p_strCodOS As String, ByVal p_strSerie As String, ByVal p_strUsuario As String, ByVal p_strCodCliente As String, ByVal p_strCodProduto As String, ByVal p_strStatus As String, ByVal p_strCategoria As String, ByVal p_strRetorno As String, ByVal p_strCodTec As String) As List(Of basOrdemServicoCompleta) Implements IordemServico.fnConsultaOS
        ' The WHERE clause always starts with the company and ends in " AND"; each active filter
        ' appends "condition AND", and the last three characters are cut at assembly. E.g. with
        ' only status ABERTA and company 1: " WHERE T1.EMPRESA = 1 AND T1.STATUS = 'ABERTA' AND"
        ' loses "AND".
        Dim wComando As String = " WHERE T1.EMPRESA = " & Config.Empresa & " AND"
        ' Ordering always starts with company; each active filter appends its column and a comma,
        ' and the final comma is cut, so with no filters the clause is " ORDER BY T1.EMPRESA".
        Dim wComando2 As String = " ORDER BY T1.EMPRESA,"

        ' Only a numeric order id adds a filter, and it goes unquoted; blank or non-numeric text
        ' means no id filter, e.g. "123" gives T1.IDORDEMSERVICO = 123.
        If IsNumeric(p_strCodOS) = True Then
            wComando &= " T1.IDORDEMSERVICO = " & p_strCodOS.Trim() & " AND"
            wComando2 &= " T1.IDORDEMSERVICO,"
        End If


        ' Exact match on the serial, unlike the prefix LIKE of the first overload; T4 is available
        ' only because the item table is joined further down under the same condition.
        If p_strSerie.Trim() <> "" Then
            wComando &= " T4.NUMEROSERIE = '" & fnTextoSql(p_strSerie.Trim) & "' AND"
            wComando2 &= " T4.NUMEROSERIE,"
        End If

        ' Both sides are uppercased, so the user match ignores case.
        If p_strUsuario.Trim <> "" Then
            wComando &= " UPPER(T1.USUARIO) = '" & fnTextoSql(p_strUsuario.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.USUARIO,"
        End If

        If p_strCodCliente.Trim <> "" Then
            wComando &= " T3.CODCLIENTE = '" & fnTextoSql(p_strCodCliente.Trim) & "' AND"
            wComando2 &= " T3.CODCLIENTE,"
        End If

        ' Also refers to T4, which is why the item join below is triggered by a product code as
        ' well as a serial.
        If p_strCodProduto.Trim <> "" Then
            wComando &= " T4.CODITEM = '" & fnTextoSql(p_strCodProduto.Trim()) & "' AND"
            wComando2 &= " T4.CODITEM,"
        End If

        ' Status, category and return use GERAL, after trimming and uppercasing, to mean no
        ' filter; any other value, an empty one included, adds an equality test on the uppercased
        ' value, e.g. " geral" adds nothing while "" adds T1.STATUS = ''.
        If p_strStatus.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.STATUS = '" & fnTextoSql(p_strStatus.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.STATUS,"
        End If

        If p_strCategoria.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.CATEGORIA = '" & fnTextoSql(p_strCategoria.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.CATEGORIA,"
        End If

        If p_strRetorno.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.RETORNO = '" & fnTextoSql(p_strRetorno.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.RETORNO,"
        End If

        ' A numeric technician code filters CODATENDENTE here, whereas the thirteen-parameter
        ' overload applies the same parameter to CODVENDEDOR.
        If IsNumeric(p_strCodTec) = True Then
            wComando &= " T1.CODATENDENTE = " & p_strCodTec.Trim() & " AND"
            wComando2 &= " T1.CODATENDENTE,"
        End If

        'Forma comando sql
        Comando = "Select"
        Comando &= " T1.IDORDEMSERVICO,"
        Comando &= " T1.ccusto,"
        Comando &= " T1.CODCLI,"
        Comando &= " T1.RETORNO,"
        Comando &= " T1.CATEGORIA,"
        Comando &= " T1.PROBLEMA,"
        Comando &= " T1.MATERIAL,"
        Comando &= " T1.STATUS,"
        Comando &= " T1.DTINC,"
        Comando &= " T1.HRINC,"
        Comando &= " T1.DTATU,"
        Comando &= " T1.HRATU,"
        Comando &= " T1.USUARIO,"
        Comando &= " T1.DTABERTURA,"
        Comando &= " T1.HRABERTURA,"
        Comando &= " T3.CGCCPF as CNPJCPF,"
        Comando &= " T3.RAZSOCIAL,"
        Comando &= " T3.TIPO1,"
        Comando &= " T3.DDD1,"
        Comando &= " T3.TELEFONE1,"
        Comando &= " T3.RAMAL1,"
        Comando &= " T3.TIPO2,"
        Comando &= " T3.DDD2,"
        Comando &= " T3.TELEFONE2,"
        Comando &= " T3.RAMAL2,"
        Comando &= " T3.TIPO3,"
        Comando &= " T3.DDD3,"
        Comando &= " T3.TELEFONE3,"
        Comando &= " T3.RAMAL3,"
        Comando &= " T3.TIPO4,"
        Comando &= " T3.DDD4,"
        Comando &= " T3.TELEFONE4,"
        Comando &= " T3.RAMAL4,"
        Comando &= " T1.OSREF,"
        Comando &= " T1.EMPRESA ,"
        Comando &= " T1.SeqDocComercio ,"
        Comando &= " T1.SeqDocServico ,"
        Comando &= " T1.NumPedComercio ,"
        Comando &= " T1.NumPedServico ,"
        Comando &= " (RTRIM(T3.ENDERECO) + ', ' + RTRIM(CAST(T3.NUMERO AS VARCHAR)) + ' - ' +  RTRIM(T3.COMPLEMENTO) + ' - ' + RTRIM(T3.BAIRRO) + ', ' + RTRIM(T3.CIDADE) + '/' + RTRIM(T3.UF) + ' CEP:' + RTRIM(T3.CEP)) AS ENDERECO,"
        Comando &= " T1.previsaoEntrega ,"
        Comando &= " T1.CodAtendente , "
        'NOVO
        Comando &= " T1.CodVendedor,"
        Comando &= " T1.LocRealizServ,"
        Comando &= " T1.Iventario,"
        Comando &= " T1.Fabricante,"
        Comando &= " T1.Modelo,"
        Comando &= " T1.NumeroPortaria,"
        Comando &= " T1.EtiquetaRetirada,"
        Comando &= " T1.Lacre01Retirado,"
        Comando &= " T1.Lacre02Retirado,"
        Comando &= " T1.EtiquetaAfixada,"
        Comando &= " T1.Lacre01Afixado,"
        Comando &= " T1.Lacre02Afixado,"
        Comando &= " T1.Observacao,"
        Comando &= " T1.osorigem,"
        Comando &= " T5.Descricao"
        Comando &= " From"
        Comando &= " SATBLOG_ORDEMSERVICO T1"
        Comando &= " INNER JOIN TBCLI T3"
        ' Clients are matched within the order's own company.
        Comando &= " ON T1.CODCLI = T3.CODCLIENTE AND T1.EMPRESA = T3.EMPRESA"

        ' This condition must stay in step with the serial and product filters above, since those
        ' are the only ones that reference T4; an order with several matching items is returned
        ' once per matching item.
        If p_strSerie.Trim() <> "" Or p_strCodProduto.Trim() <> "" Then
            Comando &= " INNER JOIN SATBLOG_ORDEMSERVICO_ITM T4"
            Comando &= " ON T1.IDORDEMSERVICO = T4.IDORDEMSERVICO"
        End If
        Comando &= " LEFT JOIN SATBCTB_CCUSTO T5 ON T1.ccusto = T5.CCusto "
        ' Substring drops the trailing "AND" (three characters, leaving the space before it) and
        ' the trailing comma; this relies on every branch above ending its pieces with " AND" and
        ' ",".
        Comando &= wComando.Substring(0, wComando.Length - 3) & wComando2.Substring(0, wComando2.Length - 1)

        Try
            Retorno = fnMontaRetornoOSCompleta(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basOrdemServicoCompleta)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function
    ''' <summary>
    ''' Filtro de pesquisa da pre-venda / copia de pre-venda modificado
    ''' </summary>
    ''' <param name="p_strCodOS"></param>
    ''' <param name="p_strSerie"></param>
    ''' <param name="p_strUsuario"></param>
    ''' <param name="p_strCodCliente"></param>
    ''' <param name="p_strCodProduto"></param>
    ''' <param name="p_strStatus"></param>
    ''' <param name="p_strCategoria"></param>
    ''' <param name="p_strRetorno"></param>
    ''' <param name="p_strCodTec"></param>
    ''' <returns></returns>
    Public Function fnConsultaOS(ByVal p_strCodOS As String, ByVal p_strSerie As String, ByVal p_strUsuario As String, ByVal p_strCodCliente As String, ByVal p_strCodProduto As String, ByVal p_strStatus As String, ByVal p_strCategoria As String, ByVal p_strRetorno As String, p_dataInicial As String, p_dataFinal As String, ByVal p_strCodTec As String, ByVal p_strOSorigem As String, p_strCCusto As String) As List(Of basOrdemServicoCompleta) Implements IordemServico.fnConsultaOS

        ' Same assembly scheme as the previous overload: fixed company start, each filter
        ' appending "condition AND" and "column,", trimmed at the end.
        Dim wComando As String = " WHERE T1.EMPRESA = " & Config.Empresa & " AND"
        Dim wComando2 As String = " ORDER BY T1.EMPRESA,"

        ' Only a numeric id is used, unquoted; anything else skips the id filter.
        If IsNumeric(p_strCodOS) = True Then
            wComando &= " T1.IDORDEMSERVICO = " & p_strCodOS.Trim() & " AND"
            wComando2 &= " T1.IDORDEMSERVICO,"
        End If


        ' Exact serial match on T4, which is joined below only when a serial or product is given.
        If p_strSerie.Trim() <> "" Then
            wComando &= " T4.NUMEROSERIE = '" & fnTextoSql(p_strSerie.Trim) & "' AND"
            wComando2 &= " T4.NUMEROSERIE,"
        End If

        ' Case-insensitive user comparison by uppercasing both sides.
        If p_strUsuario.Trim <> "" Then
            wComando &= " UPPER(T1.USUARIO) = '" & fnTextoSql(p_strUsuario.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.USUARIO,"
        End If

        ' Client code compared as quoted text after trimming.
        If p_strCodCliente.Trim <> "" Then
            wComando &= " T3.CODCLIENTE = '" & fnTextoSql(p_strCodCliente.Trim) & "' AND"
            wComando2 &= " T3.CODCLIENTE,"
        End If

        ' Product filter on T4; it shares the item-join condition below.
        If p_strCodProduto.Trim <> "" Then
            wComando &= " T4.CODITEM = '" & fnTextoSql(p_strCodProduto.Trim()) & "' AND"
            wComando2 &= " T4.CODITEM,"
        End If

        ' The origin order is compared as quoted text; blank skips it.
        If p_strOSorigem.Trim <> "" Then
            wComando &= " T1.OSORIGEM = '" & fnTextoSql(p_strOSorigem.Trim()) & "' AND"
            wComando2 &= " T1.OSORIGEM,"
        End If

        ' Filters by the order's cost-center code; blank skips it.
        If p_strCCusto.Trim <> "" Then
            wComando &= " T1.CCusto = '" & fnTextoSql(p_strCCusto.Trim()) & "' AND"
            wComando2 &= " T1.CCusto,"
        End If


        ' GERAL, in any case and with surrounding spaces, means no status filter; any other value
        ' is uppercased and matched exactly.
        If p_strStatus.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.STATUS = '" & fnTextoSql(p_strStatus.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.STATUS,"
        End If

        ' Same GERAL rule for category.
        If p_strCategoria.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.CATEGORIA = '" & fnTextoSql(p_strCategoria.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.CATEGORIA,"
        End If

        ' Same GERAL rule for the return field.
        If p_strRetorno.Trim.ToUpper <> "GERAL" Then
            wComando &= " T1.RETORNO = '" & fnTextoSql(p_strRetorno.Trim.ToUpper()) & "' AND"
            wComando2 &= " T1.RETORNO,"
        End If

        ' In this overload a numeric code filters the seller column CODVENDEDOR rather than
        ' CODATENDENTE.
        If IsNumeric(p_strCodTec) = True Then
            wComando &= " T1.CODVENDEDOR = " & p_strCodTec.Trim() & " AND"
            wComando2 &= " T1.CODVENDEDOR,"
        End If

        ' Only p_dataFinal decides whether the range is applied, and it is tested untrimmed, so a
        ' value of spaces still counts as given; p_dataInicial is inserted as it comes, and
        ' BETWEEN includes both ends. The strings reach the server as text literals, so their
        ' format must be one it can convert.
        If p_dataFinal <> "" Then
            wComando &= " T1.dtAbertura between '" & fnTextoSql(p_dataInicial.Trim) & "' AND '" & fnTextoSql(p_dataFinal.Trim) & "' AND"
            wComando2 &= " T1.dtAbertura,"
        End If

        'Forma comando sql
        Comando = "Select"
        ' The column order differs from the other overloads, which does not matter because
        ' fnMontaRetornoOSCompleta reads every column by name.
        Comando &= " T1.IDORDEMSERVICO,"
        Comando &= " T1.CCusto, "
        Comando &= " T1.CODCLI,"
        ' The cost-center description from the LEFT JOIN below; NULL when no cost center matches,
        ' read into CCustoDesc.
        Comando &= " T5.Descricao, "
        Comando &= " T1.RETORNO,"
        Comando &= " T1.CATEGORIA,"
        Comando &= " T1.PROBLEMA,"
        Comando &= " T1.MATERIAL,"
        Comando &= " T1.STATUS,"
        Comando &= " T1.DTINC,"
        Comando &= " T1.HRINC,"
        Comando &= " T1.DTATU,"
        Comando &= " T1.HRATU,"
        Comando &= " T1.USUARIO,"
        Comando &= " T1.DTABERTURA,"
        Comando &= " T1.HRABERTURA,"
        Comando &= " T3.CGCCPF as CNPJCPF,"
        Comando &= " T3.RAZSOCIAL,"
        Comando &= " T3.TIPO1,"
        Comando &= " T3.DDD1,"
        Comando &= " T3.TELEFONE1,"
        Comando &= " T3.RAMAL1,"
        Comando &= " T3.TIPO2,"
        Comando &= " T3.DDD2,"
        Comando &= " T3.TELEFONE2,"
        Comando &= " T3.RAMAL2,"
        Comando &= " T3.TIPO3,"
        Comando &= " T3.DDD3,"
        Comando &= " T3.TELEFONE3,"
        Comando &= " T3.RAMAL3,"
        Comando &= " T3.TIPO4,"
        Comando &= " T3.DDD4,"
        Comando &= " T3.TELEFONE4,"
        Comando &= " T3.RAMAL4,"
        Comando &= " T1.OSREF,"
        Comando &= " T1.EMPRESA ,"
        Comando &= " T1.SeqDocComercio ,"
        Comando &= " T1.SeqDocServico ,"
        Comando &= " T1.NumPedComercio ,"
        Comando &= " T1.NumPedServico ,"
        Comando &= " (RTRIM(T3.ENDERECO) + ', ' + RTRIM(CAST(T3.NUMERO AS VARCHAR)) + ' - ' +  RTRIM(T3.COMPLEMENTO) + ' - ' + RTRIM(T3.BAIRRO) + ', ' + RTRIM(T3.CIDADE) + '/' + RTRIM(T3.UF) + ' CEP:' + RTRIM(T3.CEP)) AS ENDERECO,"
        Comando &= " T1.previsaoEntrega ,"
        Comando &= " T1.CodAtendente , "
        'NOVO
        Comando &= " T1.CodVendedor,"
        Comando &= " T1.LocRealizServ,"
        Comando &= " T1.Iventario,"
        Comando &= " T1.Fabricante,"
        Comando &= " T1.Modelo,"
        Comando &= " T1.NumeroPortaria,"
        Comando &= " T1.EtiquetaRetirada,"
        Comando &= " T1.Lacre01Retirado,"
        Comando &= " T1.Lacre02Retirado,"
        Comando &= " T1.EtiquetaAfixada,"
        Comando &= " T1.Lacre01Afixado,"
        Comando &= " T1.Lacre02Afixado,"
        Comando &= " T1.Observacao,"
        ' Last column of the list, so it carries no trailing comma before From.
        Comando &= " T1.Osorigem"
        Comando &= " From"
        Comando &= " SATBLOG_ORDEMSERVICO T1"
        Comando &= " INNER JOIN TBCLI T3"
        ' Clients are matched within the order's own company.
        Comando &= " ON T1.CODCLI = T3.CODCLIENTE AND T1.EMPRESA = T3.EMPRESA"

        ' Kept in step with the serial and product filters, the only ones that reference T4.
        If p_strSerie.Trim() <> "" Or p_strCodProduto.Trim() <> "" Then
            Comando &= " INNER JOIN SATBLOG_ORDEMSERVICO_ITM T4"
            Comando &= " ON T1.IDORDEMSERVICO = T4.IDORDEMSERVICO"
        End If

        ' The LEFT JOIN keeps orders without a matching cost center; their description comes back
        ' NULL.
        Comando &= " LEFT JOIN satbctb_ccusto T5 on T1.ccusto = T5.CCusto"
        ' Cuts the trailing "AND" and comma left by the filter blocks before joining WHERE and
        ' ORDER BY.
        Comando &= wComando.Substring(0, wComando.Length - 3) & wComando2.Substring(0, wComando2.Length - 1)

        Try
            ' Executes and maps into basOrdemServicoCompleta; a not-found code below yields an
            ' empty list, any other data-layer code a plain Exception.
            Retorno = fnMontaRetornoOSCompleta(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basOrdemServicoCompleta)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Busca finalizado com pendencia
    ''' </summary>
    ''' <param name="p_intIdordemservico"></param>
    ''' <returns></returns>
    Public Function fnFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico) Implements IordemServico.fnFinalizadoComPendencia

        ' Filled by fnMontaRetorno, which reads only order columns, so this query needs no client
        ' or cost-center joins.
        Dim lstRetorno As List(Of basordemServico)
        'Forma comando sql
        Try
            ' TOP 1 together with the single-id WHERE and descending order limits the result to at
            ' most one row.
            Comando = "SELECT TOP 1"
            Comando &= " IDORDEMSERVICO,"
            Comando &= " CODCLI,"
            Comando &= " RETORNO,"
            Comando &= " CATEGORIA,"
            Comando &= " PROBLEMA,"
            Comando &= " MATERIAL,"
            Comando &= " STATUS,"
            Comando &= " DTINC,"
            Comando &= " HRINC,"
            Comando &= " DTATU,"
            Comando &= " HRATU,"
            Comando &= " USUARIO,"
            Comando &= " DTABERTURA,"
            Comando &= " HRABERTURA,"
            Comando &= " OSREF,"
            Comando &= " EMPRESA,"
            Comando &= " SeqDocComercio,"
            Comando &= " SeqDocServico,"
            Comando &= " NumPedComercio,"
            Comando &= " NumPedServico,"
            Comando &= " previsaoEntrega,"
            Comando &= " CODATENDENTE,"
            'NOVO
            Comando &= " CODVENDEDOR,"
            Comando &= " LocRealizServ,"
            Comando &= " Iventario,"
            Comando &= " Fabricante,"
            Comando &= " Modelo,"
            Comando &= " NumeroPortaria,"
            Comando &= " EtiquetaRetirada,"
            Comando &= " Lacre01Retirado,"
            Comando &= " Lacre02Retirado,"
            Comando &= " EtiquetaAfixada,"
            Comando &= " Lacre01Afixado,"
            Comando &= " Lacre02Afixado,"
            ' Every column listed here is one fnMontaRetorno reads by name, CCUSTO and OSorigem
            ' included.
            Comando &= " Observacao," 'Final Novo
            'Alteração feita 05/09/2022
            Comando &= "CCUSTO, "
            Comando &= "OSorigem "
            ' The id is an Integer, so it is concatenated without quotes.
            Comando &= "FROM SATBLOG_ORDEMSERVICO where idordemservico = " & p_intIdordemservico & " ORDER BY idordemservico DESC"
            ' The DataSet's first table is mapped into basordemServico objects.
            lstRetorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basOrdemServicoCompleta)
            Else
                ' Data-layer codes other than not-found become a plain Exception with code and
                ' message joined by " - ".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return lstRetorno

    End Function
    ''' <summary>
    ''' Chega finalizado com pendencia
    ''' </summary>
    ''' <param name="p_intIdordemservico"></param>
    ''' <returns></returns>
    Public Function fnChecaFinalizadoComPendencia(ByVal p_intIdordemservico As Integer) As List(Of basordemServico) Implements IordemServico.fnChecaFinalizadoComPendencia

        ' Same mapping as fnFinalizadoComPendencia, but without TOP 1, so every row for the id is
        ' returned.
        Dim lstRetorno As List(Of basordemServico)
        'Forma comando sql
        Try
            ' The column list mirrors fnFinalizadoComPendencia because both feed fnMontaRetorno,
            ' which reads each column by name.
            Comando = "SELECT  "
            Comando &= " IDORDEMSERVICO,"
            Comando &= " CODCLI,"
            Comando &= " RETORNO,"
            Comando &= " CATEGORIA,"
            Comando &= " PROBLEMA,"
            Comando &= " MATERIAL,"
            Comando &= " STATUS,"
            Comando &= " DTINC,"
            Comando &= " HRINC,"
            Comando &= " DTATU,"
            Comando &= " HRATU,"
            Comando &= " USUARIO,"
            Comando &= " DTABERTURA,"
            Comando &= " HRABERTURA,"
            Comando &= " OSREF,"
            Comando &= " EMPRESA,"
            Comando &= " SeqDocComercio,"
            Comando &= " SeqDocServico,"
            Comando &= " NumPedComercio,"
            Comando &= " NumPedServico,"
            Comando &= " previsaoEntrega,"
            Comando &= " CODATENDENTE,"
            'NOVO
            Comando &= " CODVENDEDOR,"
            Comando &= " LocRealizServ,"
            Comando &= " Iventario,"
            Comando &= " Fabricante,"
            Comando &= " Modelo,"
            Comando &= " NumeroPortaria,"
            Comando &= " EtiquetaRetirada,"
            Comando &= " Lacre01Retirado,"
            Comando &= " Lacre02Retirado,"
            Comando &= " EtiquetaAfixada,"
            Comando &= " Lacre01Afixado,"
            Comando &= " Lacre02Afixado,"
            Comando &= " Observacao," 'Final Novo
            Comando &= "CCUSTO,"
            Comando &= "OSorigem "
            ' The integer id is concatenated directly; the trailing empty string adds nothing.
            Comando &= "FROM SATBLOG_ORDEMSERVICO where idordemservico = " & p_intIdordemservico & ""
            Comando &= " ORDER BY idordemservico DESC"
            ' Maps every returned row into a basordemServico.
            lstRetorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basOrdemServicoCompleta)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return lstRetorno

    End Function


    ''' <summary>
    ''' Consultar Última Alteração
    ''' </summary>
    ''' <returns></returns>
    Public Function fnConsultarUltimaAlteracao(p_idOrdem As String) As String Implements IordemServico.fnConsultarUltimaAlteracao
        'Forma comando sql
        Comando = " select top 1 descricao from satblog_ordemservico_historico"
        ' Val takes the leading numeric part of the text, so "12abc" gives 12 and "abc" gives 0;
        ' the SQL always receives a number.
        Comando &= " where idordemservico = " & Val(p_idOrdem)
        ' Only history rows recorded with status FINALIZADA count.
        Comando &= " And status = 'FINALIZADA'"
        ' Ascending order with TOP 1 selects the row that comes first by dtinc and then hrinc.
        Comando &= " order by dtinc , hrinc "
        Dim myDs As DataSet
        Dim ultimaAlteracao As String = ""
        Try
            myDs = objDados.fnExecutaComando(Comando)
            ' With TOP 1 there is at most one row; the loop leaves the last description read, or
            ' the empty string when none.
            For i As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                ultimaAlteracao = myDs.Tables(0).Rows(i).Item("descricao")
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found code yields an empty string; other data-layer codes are not rethrown, so
            ' they also end with the initial empty string.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ultimaAlteracao = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return ultimaAlteracao
    End Function

    ''' <summary>
    ''' Consultar usuário OS
    ''' </summary>
    ''' <returns></returns>
    Public Function fnConsultarUsuarioOrdemServico(p_idOrdem As String) As String Implements IordemServico.fnConsultarUsuarioOrdemServico
        'Forma comando sql
        Comando = "select usuario from SATBLOG_ORDEMSERVICO where idordemservico = " & Val(p_idOrdem)
        Comando &= " UNION ALL"
        ' The TOP 1 with ORDER BY is wrapped in a derived table, named b, so that it can take part
        ' in the UNION.
        Comando &= " select * from (select top 1 usuario from satblog_ordemservico_historico"
        Comando &= " where idordemservico = " & Val(p_idOrdem)
        ' Descending date and time make the TOP 1 pick the most recent history entry.
        Comando &= " order by dtinc desc, hrinc desc)b"
        Dim myDs As DataSet
        Dim ultimousuario As String = ""
        Try
            myDs = objDados.fnExecutaComando(Comando)
            ' The loop keeps the value of the last row returned, so a history user, when present,
            ' replaces the order's user: order user U1 and latest history user U2 give U2; with no
            ' history the result is U1.
            For i As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                ultimousuario = myDs.Tables(0).Rows(i).Item("usuario")
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Not-found gives an empty string; other data-layer codes are not rethrown and
                ' also leave the empty string.
                ultimousuario = ""
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return ultimousuario
    End Function
    ''' <summary>
    ''' Pegar proximo ID
    ''' </summary>
    ''' <returns></returns>
    Public Function fnPegaProximoID() As String Implements IordemServico.fnPegaProximoID
        'Forma comando sql
        Comando = "SELECT ISNULL(MAX(IDORDEMSERVICO),0) AS ID FROM SATBLOG_ORDEMSERVICO"
        Dim myDs As DataSet
        Dim proximoId As String = ""
        Try
            myDs = objDados.fnExecutaComando(Comando)
            ' The aggregate always yields one row; its ID value is converted to String on
            ' assignment.
            For i As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                proximoId = myDs.Tables(0).Rows(i).Item("ID")
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code gives "0", the same value as an empty table.
                proximoId = "0"
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return proximoId
    End Function


    ''' <summary>
    ''' Lists the pedido items linked to one order, trimmed into basItensOS objects.
    ''' </summary>
    Public Function fnBuscaItensDoPedido(p_intEmpresa As Integer, p_intIdOrdemServico As Integer) As List(Of basItensOS) Implements IordemServico.fnBuscaItensDoPedido

        ' An item row matches when its pedido number equals either the order's service pedido or
        ' its commerce pedido, so items of both linked pedidos are listed, e.g. service pedido 10
        ' and commerce pedido 11 list items of 10 and 11.
        Comando = "select t2.CodMat, t2.DscMat, t2.QtdMat from SATBLOG_ORDEMSERVICO t1 inner join TBPEVIT t2 "
        Comando &= " on t1.Empresa = t2.Empresa and (t1.numPedServico = t2.NumPed or t1.numPedComercio = t2.NumPed)"
        ' Both filters are Integers and go unquoted; the company comes from the argument, not
        ' Config.Empresa.
        Comando &= " where t1.Empresa = " & p_intEmpresa
        Comando &= " and t1.idordemservico = " & p_intIdOrdemServico

        Dim myDs As DataSet
        ' Local list, distinct from the Retorno field of the class.
        Dim Retorno As List(Of basItensOS)
        Try
            myDs = objDados.fnExecutaComando(Comando)
            Retorno = New List(Of basItensOS)
            For i As Integer = 0 To myDs.Tables(0).Rows.Count - 1
                Retorno.Add(New basItensOS)
                ' Each column is converted to a trimmed string before being stored on the new
                ' item.
                Retorno.Last.CodProduto = myDs.Tables(0).Rows(i).Item("CodMat").ToString.Trim
                Retorno.Last.Descricao = myDs.Tables(0).Rows(i).Item("DscMat").ToString.Trim
                Retorno.Last.Quantidade = myDs.Tables(0).Rows(i).Item("QtdMat").ToString.Trim
            Next
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Not-found becomes an empty list.
                Retorno = New List(Of basItensOS)
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno

    End Function


    ''' <summary>
    ''' Faz Begin
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbFazBegin() Implements IordemServico.sbFazBegin
        Try
            ' Delegates to the shared Dados object; the bare Throw rethrows the original exception
            ' with its stack trace.
            objDados.sbFazBegin()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Faz Commit
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbFazCommit() Implements IordemServico.sbFazCommit
        Try
            ' Commits through the shared Dados object; the bare Throw keeps the original
            ' exception.
            objDados.sbFazCommit()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Faz RoolBack
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbFazRollBack() Implements IordemServico.sbFazRollBack
        Try
            ' Rolls back through the shared Dados object; the bare Throw keeps the original
            ' exception.
            objDados.sbFazRollback()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Altera uma Ordem de Serviço
    ''' </summary>
    ''' <param name="p_ordemServico">objeto contendo a ordem de serviço</param>
    ''' <remarks></remarks>
    Public Sub sbAlterar(ByVal p_ordemServico As basordemServico) Implements IordemServico.sbAlterar
        'Forma comando sql
        Comando = "Update SATBLOG_ORDEMSERVICO SET"
        ' IDORDEMSERVICO is set to the same value the WHERE clause uses, so the key stays
        ' unchanged.
        Comando &= " IDORDEMSERVICO" & " = " & p_ordemServico.Idordemservico & ","
        ' Numeric properties are concatenated without quotes, text properties are quoted through
        ' fnTextoSql.
        Comando &= " CODCLI" & " = " & p_ordemServico.Codcli & ","
        Comando &= " RETORNO" & " = '" & fnTextoSql(p_ordemServico.Retorno) & "',"
        Comando &= " CATEGORIA" & " = '" & fnTextoSql(p_ordemServico.Categoria) & "',"
        Comando &= " PROBLEMA" & " = '" & fnTextoSql(p_ordemServico.Problema) & "',"
        Comando &= " MATERIAL" & " = '" & fnTextoSql(p_ordemServico.Material) & "',"
        Comando &= " STATUS" & " = '" & fnTextoSql(p_ordemServico.Status) & "',"
        Comando &= " DTINC" & " = '" & fnTextoSql(p_ordemServico.Dtinc) & "',"
        Comando &= " HRINC" & " = '" & fnTextoSql(p_ordemServico.Hrinc) & "',"
        Comando &= " DTATU" & " = '" & fnTextoSql(p_ordemServico.Dtatu) & "',"
        Comando &= " HRATU" & " = '" & fnTextoSql(p_ordemServico.Hratu) & "',"
        Comando &= " USUARIO" & " = '" & fnTextoSql(p_ordemServico.Usuario) & "',"
        Comando &= " DTABERTURA" & " = '" & fnTextoSql(p_ordemServico.Dtabertura) & "',"
        Comando &= " HRABERTURA" & " = '" & fnTextoSql(p_ordemServico.Hrabertura) & "',"
        ' The company is taken from the object here, whereas sbInserir writes Config.Empresa.
        Comando &= " EMPRESA" & " = '" & fnTextoSql(p_ordemServico.Empresa) & "',"
        ' Document and pedido numbers go unquoted in the update, while sbInserir quotes them.
        Comando &= " SeqDocComercio " & " = " & p_ordemServico.SeqDocComercio & ","
        Comando &= " SeqDocServico " & " = " & p_ordemServico.SeqDocServico & ","
        Comando &= " NumPedComercio " & " = " & p_ordemServico.NumPedComercio & ","
        Comando &= " NumPedServico " & " = " & p_ordemServico.NumPedServico & ","
        ' Delivery forecast and attendant codes are numeric and go unquoted.
        Comando &= " previsaoEntrega " & " = " & p_ordemServico.PrevisaoEntrega & ","
        Comando &= " CodAtendente" & " = " & p_ordemServico.CodAtendente & ","
        Comando &= " CodVendedor" & " = " & p_ordemServico.CodVendedor & ","
        Comando &= " LocRealizServ" & " = '" & fnTextoSql(p_ordemServico.LocalRealizacaoServico) & "',"
        Comando &= " Iventario" & " = '" & fnTextoSql(p_ordemServico.Iventario) & "',"
        Comando &= " Fabricante" & " = '" & fnTextoSql(p_ordemServico.Fabricante) & "',"
        Comando &= " Modelo" & " = '" & fnTextoSql(p_ordemServico.Modelo) & "',"
        Comando &= " NumeroPortaria" & " = '" & fnTextoSql(p_ordemServico.NumeroPortaria) & "',"
        Comando &= " EtiquetaRetirada" & " = '" & fnTextoSql(p_ordemServico.EtiquetaRetirada) & "',"
        Comando &= " Lacre01Retirado" & " = '" & fnTextoSql(p_ordemServico.Lacre01Retirado) & "',"
        Comando &= " Lacre02Retirado" & " = '" & fnTextoSql(p_ordemServico.Lacre02Retirado) & "',"
        Comando &= " EtiquetaAfixada" & " = '" & fnTextoSql(p_ordemServico.EtiquetaAfixada) & "',"
        Comando &= " Lacre01Afixado" & " = '" & fnTextoSql(p_ordemServico.Lacre01Afixado) & "',"
        Comando &= " Lacre02Afixado" & " = '" & fnTextoSql(p_ordemServico.Lacre02Afixado) & "',"
        ' OSREF is absent from this SET list, so an update leaves the stored value as it is.
        Comando &= " Observacao" & " = '" & fnTextoSql(p_ordemServico.Observacao) & "',"
        'Alteração feita 05/09/2022
        Comando &= " CCusto = '" & fnTextoSql(p_ordemServico.CCusto) & "',"
        ' Origin order goes unquoted here; the comma after it is removed below.
        Comando &= " osorigem = " & p_ordemServico.OSorigem & ","

        ' Every SET item ends with a comma so items can be added in the same pattern; this removes
        ' the last one.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        ' The row is located by order id alone, without a company condition.
        Comando &= " idordemservico" & " = " & p_ordemServico.Idordemservico
        Try
            objDados.sbExecutaComando(Comando)
            ' The commit is issued right after the command, so the update is committed within this
            ' method.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Data-layer errors become a plain Exception with code and message joined by "/".
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' insere uma ordem de serviço
    ''' </summary>
    ''' <param name="p_ordemServico">objeto contendo a ordem de serviço</param>
    ''' <remarks></remarks>
    Public Sub sbInserir(ByVal p_ordemServico As basordemServico) Implements IordemServico.sbInserir
        ' The column list and the VALUES list below must stay in the same order and count; both
        ' end with a comma that is cut before the closing parenthesis.
        Comando = "Insert Into SATBLOG_ORDEMSERVICO ("
        Comando &= " IDORDEMSERVICO,"
        Comando &= " CODCLI,"
        Comando &= " RETORNO,"
        Comando &= " CATEGORIA,"
        Comando &= " PROBLEMA,"
        Comando &= " MATERIAL,"
        Comando &= " STATUS,"
        Comando &= " DTINC,"
        Comando &= " HRINC,"
        Comando &= " DTATU,"
        Comando &= " HRATU,"
        Comando &= " USUARIO,"
        Comando &= " DTABERTURA,"
        Comando &= " HRABERTURA,"
        Comando &= " OSREF,"
        Comando &= " EMPRESA,"
        Comando &= " SeqDocComercio,"
        Comando &= " SeqDocServico,"
        Comando &= " NumPedComercio,"
        Comando &= " NumPedServico,"
        Comando &= " previsaoEntrega,"
        Comando &= " CODATENDENTE,"
        'NOVO
        Comando &= " CODVENDEDOR,"
        Comando &= " LocRealizServ,"
        Comando &= " Iventario,"
        Comando &= " Fabricante,"
        Comando &= " Modelo,"
        Comando &= " NumeroPortaria,"
        Comando &= " EtiquetaRetirada,"
        Comando &= " Lacre01Retirado,"
        Comando &= " Lacre02Retirado,"
        Comando &= " EtiquetaAfixada,"
        Comando &= " Lacre01Afixado,"
        Comando &= " Lacre02Afixado,"
        Comando &= " Observacao," 'Final Novo
        'Alteração feita 05/09/2022
        Comando &= "CCUSTO,"
        Comando &= "OSorigem,"

        ' Drops the last comma of the column list and closes it.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando &= " Values ("
        ' The id is supplied by the caller inside the object; nothing here generates it.
        Comando &= p_ordemServico.Idordemservico & ","
        Comando &= p_ordemServico.Codcli & ","
        Comando &= "'" & fnTextoSql(p_ordemServico.Retorno) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Categoria) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Problema) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Material) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Status) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Dtinc) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Hrinc) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Dtatu) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Hratu) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Usuario) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Dtabertura) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Hrabertura) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.OsRef) & "',"
        ' The company always comes from Config.Empresa, whatever the object's Empresa holds.
        Comando &= "'" & Config.Empresa & "',"
        ' These four numbers are written as quoted literals, leaving the conversion to the server.
        Comando &= "'" & p_ordemServico.SeqDocComercio & "',"
        Comando &= "'" & p_ordemServico.SeqDocServico & "',"
        Comando &= "'" & p_ordemServico.NumPedComercio & "',"
        Comando &= "'" & p_ordemServico.NumPedServico & "',"
        ' Forecast, attendant and seller codes go unquoted as numbers.
        Comando &= p_ordemServico.PrevisaoEntrega & ","
        Comando &= p_ordemServico.CodAtendente & ","
        Comando &= p_ordemServico.CodVendedor & ","
        Comando &= "'" & fnTextoSql(p_ordemServico.LocalRealizacaoServico) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Iventario) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Fabricante) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Modelo) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.NumeroPortaria) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.EtiquetaRetirada) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Lacre01Retirado) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Lacre02Retirado) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.EtiquetaAfixada) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Lacre01Afixado) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Lacre02Afixado) & "',"
        Comando &= "'" & fnTextoSql(p_ordemServico.Observacao) & "'," 'Final Novo
        'Alteração feita 05/09/2022
        Comando &= "'" & fnTextoSql(p_ordemServico.CCusto) & "',"
        ' Origin order is quoted here, while sbAlterar writes it unquoted.
        Comando &= "'" & p_ordemServico.OSorigem & "',"

        ' Drops the last comma of the values and closes the list.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Try
            objDados.sbExecutaComando(Comando)
            ' Committed right after the insert, inside this method.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Data-layer errors become a plain Exception with code and message joined by "/".
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Gerar romaneio por item
    ''' </summary>
    ''' <param name="p_intEmpresa"></param>
    ''' <param name="p_intNumPed"></param>
    ''' <param name="p_strOrigemPed"></param>
    ''' <param name="p_intCodCliente"></param>
    ''' <param name="p_strCodItem"></param>
    ''' <param name="p_intItem"></param>
    ''' <param name="p_intIdLocalidade"></param>
    ''' <param name="p_intQuantidade"></param>
    Public Sub sbGerarRomaneioPorItem(p_intEmpresa As Integer, p_intNumPed As Integer, p_strOrigemPed As String, p_intCodCliente As Integer, p_strCodItem As String, p_intItem As Integer, p_intIdLocalidade As Integer, p_intQuantidade As Integer) Implements IordemServico.sbGerarRomaneioPorItem
        ' Inserts a single row tying one pedido item to a localidade with its quantity.
        Comando = "Insert Into SATBEST_PEDIDO_LOCALIDADE ("
        Comando &= " EMPRESA,"
        Comando &= " NUMPEDIDO,"
        Comando &= " ORIGEMPED,"
        Comando &= " CODCLI_FOR,"
        Comando &= " CODITEM,"
        Comando &= " ITEM,"
        Comando &= " IDLOCALIDADE,"
        Comando &= " QUANTIDADE)"
        Comando &= " Values ("
        ' Integer arguments go unquoted; the two text arguments are quoted through fnTextoSql.
        Comando &= p_intEmpresa & ","
        Comando &= p_intNumPed & ","
        Comando &= "'" & fnTextoSql(p_strOrigemPed) & "',"
        Comando &= p_intCodCliente & ","
        Comando &= "'" & fnTextoSql(p_strCodItem) & "',"
        Comando &= p_intItem & ","
        Comando &= p_intIdLocalidade & ","
        Comando &= p_intQuantidade & ")"
        Try
            objDados.sbExecutaComando(Comando)
            ' Committed right after the insert, as in the other write methods.
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prepara um texto para uso entre aspas no comando sql
    ''' </summary>
    ''' <param name="p_strValor">Texto a tratar</param>
    ''' <returns>Texto com as aspas simples duplicadas</returns>
    Private Function fnTextoSql(ByVal p_strValor As String) As String
        ' Doubles every single quote so the value can sit inside '...' in the SQL, e.g. O'X
        ' becomes O''X; the callers add the surrounding quotes themselves.
        Return Replace(p_strValor, "'", "''")
    End Function

    ''' <summary>
    ''' Monta o retorno da lista
    ''' </summary>
    ''' <param name="p_Entrada">Dados vindo do banco sem tratamento</param>
    ''' <returns>Lista de Clientes</returns>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basordemServico)
        ' Local list that hides the class-level Retorno field.
        Dim Retorno As List(Of basordemServico)
        Try
            Retorno = New List(Of basordemServico)
            ' One basordemServico per row of the first table, index i matching the row, so
            ' Retorno(i) is the object just added.
            For i As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basordemServico)
                ' IIf evaluates both branches; an empty or NULL id (NULL's ToString is empty)
                ' becomes 0, otherwise the text is converted on assignment to the property.
                Retorno(i).Idordemservico = IIf(p_Entrada.Tables(0).Rows(i).Item("IDORDEMSERVICO").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("IDORDEMSERVICO").ToString, 0)
                Retorno(i).Codcli = IIf(p_Entrada.Tables(0).Rows(i).Item("CODCLI").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CODCLI").ToString, 0)
                Retorno(i).Retorno = p_Entrada.Tables(0).Rows(i).Item("RETORNO").ToString
                Retorno(i).Categoria = p_Entrada.Tables(0).Rows(i).Item("CATEGORIA").ToString
                Retorno(i).Problema = p_Entrada.Tables(0).Rows(i).Item("PROBLEMA").ToString
                Retorno(i).Material = p_Entrada.Tables(0).Rows(i).Item("MATERIAL").ToString
                Retorno(i).Status = p_Entrada.Tables(0).Rows(i).Item("STATUS").ToString
                Retorno(i).Dtinc = p_Entrada.Tables(0).Rows(i).Item("DTINC").ToString
                Retorno(i).Hrinc = p_Entrada.Tables(0).Rows(i).Item("HRINC").ToString
                Retorno(i).Dtatu = p_Entrada.Tables(0).Rows(i).Item("DTATU").ToString
                Retorno(i).Hratu = p_Entrada.Tables(0).Rows(i).Item("HRATU").ToString
                Retorno(i).Usuario = p_Entrada.Tables(0).Rows(i).Item("USUARIO").ToString
                Retorno(i).Dtabertura = p_Entrada.Tables(0).Rows(i).Item("DTABERTURA").ToString
                Retorno(i).Hrabertura = p_Entrada.Tables(0).Rows(i).Item("HRABERTURA").ToString
                Retorno(i).OsRef = p_Entrada.Tables(0).Rows(i).Item("OSREF").ToString
                Retorno(i).Empresa = p_Entrada.Tables(0).Rows(i).Item("EMPRESA").ToString
                ' These four values are assigned as they come from the row, without a blank check.
                Retorno(i).SeqDocComercio = p_Entrada.Tables(0).Rows(i).Item("SeqDocComercio")
                Retorno(i).SeqDocServico = p_Entrada.Tables(0).Rows(i).Item("SeqDocServico")
                Retorno(i).NumPedComercio = p_Entrada.Tables(0).Rows(i).Item("NumPedComercio")
                Retorno(i).NumPedServico = p_Entrada.Tables(0).Rows(i).Item("NumPedServico")
                ' An empty or NULL forecast defaults to 48 here, while fnMontaRetornoOSCompleta
                ' uses 0 for the same case.
                Retorno(i).PrevisaoEntrega = IIf(p_Entrada.Tables(0).Rows(i).Item("previsaoEntrega").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("previsaoEntrega").ToString, 48)
                ' Blank attendant and seller codes default to 0.
                Retorno(i).CodAtendente = IIf(p_Entrada.Tables(0).Rows(i).Item("CodAtendente").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CodAtendente").ToString, 0)
                'NOVO
                Retorno(i).CodVendedor = IIf(p_Entrada.Tables(0).Rows(i).Item("CodVendedor").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CodVendedor").ToString, 0)
                Retorno(i).LocalRealizacaoServico = p_Entrada.Tables(0).Rows(i).Item("LocRealizServ").ToString
                Retorno(i).Iventario = p_Entrada.Tables(0).Rows(i).Item("Iventario").ToString
                Retorno(i).Fabricante = p_Entrada.Tables(0).Rows(i).Item("Fabricante").ToString
                Retorno(i).Modelo = p_Entrada.Tables(0).Rows(i).Item("Modelo").ToString
                Retorno(i).NumeroPortaria = p_Entrada.Tables(0).Rows(i).Item("NumeroPortaria").ToString
                Retorno(i).EtiquetaRetirada = p_Entrada.Tables(0).Rows(i).Item("EtiquetaRetirada").ToString
                Retorno(i).Lacre01Retirado = p_Entrada.Tables(0).Rows(i).Item("Lacre01Retirado").ToString
                Retorno(i).Lacre02Retirado = p_Entrada.Tables(0).Rows(i).Item("Lacre02Retirado").ToString
                Retorno(i).EtiquetaAfixada = p_Entrada.Tables(0).Rows(i).Item("EtiquetaAfixada").ToString
                Retorno(i).Lacre01Afixado = p_Entrada.Tables(0).Rows(i).Item("Lacre01Afixado").ToString
                Retorno(i).Lacre02Afixado = p_Entrada.Tables(0).Rows(i).Item("Lacre02Afixado").ToString
                Retorno(i).Observacao = p_Entrada.Tables(0).Rows(i).Item("observacao").ToString 'Final Novo
                Retorno(i).CCusto = p_Entrada.Tables(0).Rows(i).Item("CCusto").ToString  'Final Novo
                ' A blank origin order defaults to 0.
                Retorno(i).OSorigem = IIf(p_Entrada.Tables(0).Rows(i).Item("osorigem").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("osorigem").ToString, 0)
            Next i
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Monta o retorno da lista
    ''' </summary>
    ''' <param name="p_Entrada">Dados vindo do banco sem tratamento</param>
    ''' <returns>Lista de Clientes</returns>
    Private Function fnMontaRetornoOSCompleta(ByVal p_Entrada As DataSet) As List(Of basOrdemServicoCompleta)
        ' Local list that hides the class-level Retorno field.
        Dim Retorno As List(Of basOrdemServicoCompleta)
        Try
            Retorno = New List(Of basOrdemServicoCompleta)
            ' One basOrdemServicoCompleta per row of the first table, at the same index.
            For i As Integer = 0 To p_Entrada.Tables(0).Rows.Count - 1
                Retorno.Add(New basOrdemServicoCompleta)
                Retorno(i).Idordemservico = IIf(p_Entrada.Tables(0).Rows(i).Item("IDORDEMSERVICO").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("IDORDEMSERVICO").ToString, 0)
                ' A blank cost-center code defaults to 0.
                Retorno(i).CCusto = IIf(p_Entrada.Tables(0).Rows(i).Item("CCusto").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CCusto").ToString, 0)
                Retorno(i).Codcli = IIf(p_Entrada.Tables(0).Rows(i).Item("CODCLI").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CODCLI").ToString, 0)
                Retorno(i).Retorno = p_Entrada.Tables(0).Rows(i).Item("RETORNO").ToString
                Retorno(i).Categoria = p_Entrada.Tables(0).Rows(i).Item("CATEGORIA").ToString
                Retorno(i).Problema = p_Entrada.Tables(0).Rows(i).Item("PROBLEMA").ToString
                Retorno(i).Material = p_Entrada.Tables(0).Rows(i).Item("MATERIAL").ToString
                Retorno(i).Status = p_Entrada.Tables(0).Rows(i).Item("STATUS").ToString
                Retorno(i).Dtinc = p_Entrada.Tables(0).Rows(i).Item("DTINC").ToString
                Retorno(i).Hrinc = p_Entrada.Tables(0).Rows(i).Item("HRINC").ToString
                Retorno(i).Dtatu = p_Entrada.Tables(0).Rows(i).Item("DTATU").ToString
                Retorno(i).Hratu = p_Entrada.Tables(0).Rows(i).Item("HRATU").ToString
                Retorno(i).Usuario = p_Entrada.Tables(0).Rows(i).Item("USUARIO").ToString
                Retorno(i).Dtabertura = p_Entrada.Tables(0).Rows(i).Item("DTABERTURA").ToString
                Retorno(i).Hrabertura = p_Entrada.Tables(0).Rows(i).Item("HRABERTURA").ToString
                Retorno(i).OsRef = p_Entrada.Tables(0).Rows(i).Item("OSREF").ToString
                ' Alterado pois esta repetindo a razão social
                Retorno(i).CNPJCPF = p_Entrada.Tables(0).Rows(i).Item("CNPJCPF").ToString
                ' The client name and the composed ENDERECO come from the joined client row; a
                ' NULL address becomes an empty string.
                Retorno(i).RazSocial = p_Entrada.Tables(0).Rows(i).Item("RAZSOCIAL").ToString
                Retorno(i).Endereco = p_Entrada.Tables(0).Rows(i).Item("ENDERECO").ToString
                Retorno(i).Tipo1 = p_Entrada.Tables(0).Rows(i).Item("TIPO1").ToString
                Retorno(i).DDD1 = p_Entrada.Tables(0).Rows(i).Item("DDD1").ToString
                Retorno(i).Telefone1 = p_Entrada.Tables(0).Rows(i).Item("TELEFONE1").ToString
                Retorno(i).Ramal1 = p_Entrada.Tables(0).Rows(i).Item("RAMAL1").ToString
                Retorno(i).Tipo2 = p_Entrada.Tables(0).Rows(i).Item("TIPO2").ToString
                Retorno(i).DDD2 = p_Entrada.Tables(0).Rows(i).Item("DDD2").ToString
                Retorno(i).Telefone2 = p_Entrada.Tables(0).Rows(i).Item("TELEFONE2").ToString
                Retorno(i).Ramal2 = p_Entrada.Tables(0).Rows(i).Item("RAMAL2").ToString
                Retorno(i).Tipo3 = p_Entrada.Tables(0).Rows(i).Item("TIPO3").ToString
                Retorno(i).DDD3 = p_Entrada.Tables(0).Rows(i).Item("DDD3").ToString
                Retorno(i).Telefone3 = p_Entrada.Tables(0).Rows(i).Item("TELEFONE3").ToString
                Retorno(i).Ramal3 = p_Entrada.Tables(0).Rows(i).Item("RAMAL3").ToString
                Retorno(i).Tipo4 = p_Entrada.Tables(0).Rows(i).Item("TIPO4").ToString
                Retorno(i).DDD4 = p_Entrada.Tables(0).Rows(i).Item("DDD4").ToString
                Retorno(i).Telefone4 = p_Entrada.Tables(0).Rows(i).Item("TELEFONE4").ToString
                Retorno(i).Ramal4 = p_Entrada.Tables(0).Rows(i).Item("RAMAL4").ToString
                Retorno(i).Empresa = p_Entrada.Tables(0).Rows(i).Item("EMPRESA").ToString
                ' IsNumeric on the text form guards these numbers: NULL gives "" and non-numeric
                ' text fails, both ending as 0; numeric values are assigned unconverted.
                Retorno(i).SeqDocComercio = IIf(IsNumeric(p_Entrada.Tables(0).Rows(i).Item("SeqDocComercio").ToString), p_Entrada.Tables(0).Rows(i).Item("SeqDocComercio"), 0)
                Retorno(i).SeqDocServico = IIf(IsNumeric(p_Entrada.Tables(0).Rows(i).Item("SeqDocServico").ToString), p_Entrada.Tables(0).Rows(i).Item("SeqDocServico"), 0)
                Retorno(i).NumPedComercio = IIf(IsNumeric(p_Entrada.Tables(0).Rows(i).Item("NumPedComercio").ToString), p_Entrada.Tables(0).Rows(i).Item("NumPedComercio"), 0)
                Retorno(i).NumPedServico = IIf(IsNumeric(p_Entrada.Tables(0).Rows(i).Item("NumPedServico").ToString), p_Entrada.Tables(0).Rows(i).Item("NumPedServico"), 0)
                ' Non-numeric or NULL forecast becomes 0 here, unlike the 48 used by
                ' fnMontaRetorno.
                Retorno(i).PrevisaoEntrega = IIf(IsNumeric(p_Entrada.Tables(0).Rows(i).Item("previsaoEntrega").ToString), p_Entrada.Tables(0).Rows(i).Item("previsaoEntrega"), 0)
                ' Blank attendant and seller codes default to 0.
                Retorno(i).CodAtendente = IIf(p_Entrada.Tables(0).Rows(i).Item("CodAtendente").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CodAtendente").ToString, 0)
                'NOVO
                Retorno(i).CodVendedor = IIf(p_Entrada.Tables(0).Rows(i).Item("CodVendedor").ToString <> "", p_Entrada.Tables(0).Rows(i).Item("CodVendedor").ToString, 0)
                Retorno(i).LocalRealizacaoServico = p_Entrada.Tables(0).Rows(i).Item("LocRealizServ").ToString
                Retorno(i).Iventario = p_Entrada.Tables(0).Rows(i).Item("Iventario").ToString
                Retorno(i).Fabricante = p_Entrada.Tables(0).Rows(i).Item("Fabricante").ToString
                Retorno(i).Modelo = p_Entrada.Tables(0).Rows(i).Item("Modelo").ToString
                Retorno(i).NumeroPortaria = p_Entrada.Tables(0).Rows(i).Item("NumeroPortaria").ToString
                Retorno(i).EtiquetaRetirada = p_Entrada.Tables(0).Rows(i).Item("EtiquetaRetirada").ToString
                Retorno(i).Lacre01Retirado = p_Entrada.Tables(0).Rows(i).Item("Lacre01Retirado").ToString
                Retorno(i).Lacre02Retirado = p_Entrada.Tables(0).Rows(i).Item("Lacre02Retirado").ToString
                Retorno(i).EtiquetaAfixada = p_Entrada.Tables(0).Rows(i).Item("EtiquetaAfixada").ToString
                Retorno(i).Lacre01Afixado = p_Entrada.Tables(0).Rows(i).Item("Lacre01Afixado").ToString
                Retorno(i).Lacre02Afixado = p_Entrada.Tables(0).Rows(i).Item("Lacre02Afixado").ToString
                Retorno(i).Observacao = p_Entrada.Tables(0).Rows(i).Item("Observacao").ToString 'Final Novo
                Retorno(i).OSorigem = p_Entrada.Tables(0).Rows(i).Item("osorigem")

                ' The description from the cost-center LEFT JOIN; NULL, when no cost center
                ' matched, becomes an empty string.
                Retorno(i).CCustoDesc = p_Entrada.Tables(0).Rows(i).Item("Descricao").ToString
            Next i
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

#End Region

End Class
