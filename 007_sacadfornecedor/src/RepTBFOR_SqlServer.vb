' Reads and writes supplier rows in table TBFOR through one BancoDados.Dados connection. Each
' query method assembles SQL text in the shared Comando field, runs it with fnExecutaComando, and
' turns the first result table into basTBFOR objects through fnMontaRetorno. Inserts and updates
' run with sbExecutaComando and are then committed with sbFazCommit. The data layer's
' RegistroNaoEncontrado code becomes Nothing, an empty list, 0 or 1, depending on the method, and
' most other data-layer errors are rethrown. Comando and Retorno are instance fields reused by
' every method, so calls on one instance must not overlap or they overwrite each other's command
' text and results.
Imports BancoDados


''' <summary>
''' Implements ITBFOR over a SQL Server-style dialect (TOP, ISNULL). Every command is plain text
''' with values embedded as literals, and no parameters are used, so each string value passes
''' through fnEscapa before it goes between quotes.
''' </summary>
Friend Class RepTBFOR_SqlServer
    Implements ITBFOR

    ''' <summary>
    ''' The single connection object used by every query, insert and update. Dispose closes it, and
    ''' Conexao hands out this same instance, so closing it affects any other holder of the
    ''' reference.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text for the current call. Every method assigns it fresh at its start before appending
    ''' clauses, so leftovers from an earlier call never leak into the next command.
    ''' </summary>
    Dim Comando As String
    ''' <summary>
    ''' Result buffer shared by all finders. Each finder overwrites it in its Try block or sets it
    ''' to Nothing on RegistroNaoEncontrado, and reads it back after the Try, so it must be assigned
    ''' on every path before that read.
    ''' </summary>
    Dim Retorno As basTBFOR()
    ''' <summary>
    ''' Holds the connection id given to the second constructor; the parameterless constructor sets
    ''' it to 0.
    ''' </summary>
    Dim intIdConexao As Integer

    ''' <summary>
    ''' Builds the data object with its own parameterless settings, so which server and database are
    ''' used is decided inside BancoDados.Dados.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
            intIdConexao = 0
        Catch eBanco As BancoDados.ExcecaoBancoDados
            Throw eBanco
        Catch e As Exception
            Throw e
        End Try

    End Sub

    ''' <summary>
    ''' Passes server, database, user, password, database type and connection id straight to
    ''' BancoDados.Dados and keeps the id in intIdConexao.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, _
              ByVal p_strBanco As String, _
              ByVal p_strUsuario As String, _
              ByVal p_strSenha As String, _
              ByVal p_intTipoBanco As BancoDados.Dados.enmTipoBanco, _
              ByVal p_intIdConexao As Integer)
        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
            intIdConexao = p_intIdConexao
        Catch e As Exception
            Throw e
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database through sbFechaBanco. Any exception raised while closing is caught and
    ''' discarded, so Dispose does not propagate a failure from that call.
    ''' </summary>
    Public Sub Dispose() Implements ITBFOR.Dispose
        Try
            objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value stays inside one SQL string literal: D'Oeste becomes
    ''' D''Oeste, which the database reads back as D'Oeste. A Nothing input yields an empty string,
    ''' so the literal becomes '' instead of raising an error. Percent and underscore are left
    ''' untouched, so inside the LIKE filters they still act as wildcards.
    ''' </summary>
    Private Function fnEscapa(ByVal p_strValor As String) As String
        If p_strValor Is Nothing Then Return ""
        Return p_strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Filtered supplier list for one company, sorted by CODFORN. A filter property that equals ""
    ''' is skipped, and in VB a Nothing string also equals "". A nonzero p_intLimitador caps the row
    ''' count with TOP. When the data layer reports RegistroNaoEncontrado, the result is an empty list
    ''' rather than Nothing.
    ''' </summary>
    Public Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltrosFornecedor, Optional p_intLimitador As Integer = 0) As List(Of basTBFOR) Implements ITBFOR.fnConsultaFiltros

        'Montagem do comando
        Comando = "SELECT"
        ' A nonzero limit is placed right after SELECT and before the column list; with limit 50
        ' and company 3 the text begins "SELECT TOP 50 * FROM TBFOR WHERE EMPRESA = 3".
        If Not p_intLimitador = 0 Then
            Comando = Comando + " TOP " & p_intLimitador
        End If
        ' Selects every column with *, so the result carries all the column names fnMontaRetorno
        ' reads by name. The company filter is always present, and every later clause is appended
        ' with AND.
        Comando = Comando & " * FROM TBFOR WHERE EMPRESA = " & p_intEmpresa

        ' With both codes filled, the range includes both ends: start 10 and end 20 give CODFORN
        ' BETWEEN '10' and '20'. VB's And is not short-circuit here, but both sides are plain
        ' comparisons, so evaluating both has no effect.
        If Not p_objFiltros.CodigoInicial = "" And Not p_objFiltros.CodigoFinal = "" Then
            Comando = Comando + " AND CODFORN BETWEEN '" & fnEscapa(p_objFiltros.CodigoInicial) & "' and '" & fnEscapa(p_objFiltros.CodigoFinal) & "'"
        Else
            ' With only the start code filled, the filter is an exact match rather than a lower
            ' bound: CodigoInicial "5" alone gives CODFORN = '5'.
            If Not p_objFiltros.CodigoInicial = "" Then
                Comando = Comando + " AND CODFORN = '" & fnEscapa(p_objFiltros.CodigoInicial) & "'"
            End If

            ' With only the end code filled, the filter is an upper bound: CodigoFinal "20" alone
            ' gives CODFORN <= '20', covering every lower code as well.
            If Not p_objFiltros.CodigoFinal = "" Then
                Comando = Comando + " AND CODFORN <= '" & fnEscapa(p_objFiltros.CodigoFinal) & "'"
            End If
        End If

        ' FISJURID is matched exactly, so the caller must pass the stored value as it is.
        If Not p_objFiltros.Pessoa = "" Then
            Comando = Comando + " AND FISJURID = '" & fnEscapa(p_objFiltros.Pessoa) & "'"
        End If

        ' CGCCPF uses a prefix match: "123" matches any stored document starting with 123, so
        ' typing part of the number narrows the list step by step.
        If Not p_objFiltros.CPFCNPJ = "" Then
            Comando = Comando + " AND CGCCPF LIKE '" & fnEscapa(p_objFiltros.CPFCNPJ) & "%'"
        End If

        ' Both name filters match from the start of the column ("ABC%"), unlike the fnConsulta01
        ' overloads, which match anywhere inside it ("%ABC%").
        If Not p_objFiltros.NomeRazaoSocial = "" Then
            Comando = Comando + " AND RAZSOCIAL LIKE '" & fnEscapa(p_objFiltros.NomeRazaoSocial) & "%'"
        End If

        If Not p_objFiltros.ApelidoNomeFantasia = "" Then
            Comando = Comando + " AND NOMEFANT LIKE '" & fnEscapa(p_objFiltros.ApelidoNomeFantasia) & "%'"
        End If

        ' Location filters (country, state, city) are exact matches and can be combined; each one
        ' adds its own AND clause.
        If Not p_objFiltros.Pais = "" Then
            Comando = Comando + " AND PAIS = '" & fnEscapa(p_objFiltros.Pais) & "'"
        End If

        If Not p_objFiltros.UF = "" Then
            Comando = Comando + " AND UF = '" & fnEscapa(p_objFiltros.UF) & "'"
        End If

        If Not p_objFiltros.Cidade = "" Then
            Comando = Comando + " AND CIDADE = '" & fnEscapa(p_objFiltros.Cidade) & "'"
        End If

        ' Atividade "0" is also treated as "no filter", as is an empty value, so a selector whose
        ' empty choice is 0 does not restrict the list.
        If Not p_objFiltros.Atividade = "" And Not p_objFiltros.Atividade = "0" Then
            Comando = Comando + " AND ATIVIDADE = '" & fnEscapa(p_objFiltros.Atividade) & "'"
        End If

        If Not p_objFiltros.InscricaoEstadual = "" Then
            Comando = Comando + " AND INSCESTAD = '" & fnEscapa(p_objFiltros.InscricaoEstadual) & "'"
        End If

        ' Ordering by code makes TOP keep the lowest codes; with limit 50, the 50 smallest codes
        ' that pass the filters are returned.
        Comando = Comando & " ORDER BY CODFORN"

        'Execução
        Try
            ' fnMontaRetorno yields Nothing when the table has no rows, and the final Return turns
            ' that into an empty list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            ' The data layer's "no record" code ends the call with an empty list, not an
            ' exception, so callers can bind the result directly.
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return New List(Of basTBFOR)
            End If

            ' Any other data-layer error is rethrown as a plain Exception whose message is "code -
            ' message", so callers of this method see the code as text, not as an
            ' ExcecaoBancoDados. The fnConsulta01 finders rethrow the original exception instead.
            Throw New Exception(eBanco.Codigo & " - " & eBanco.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

        ' Converts the array to a list. Together with the catch above, this method returns either
        ' a list, possibly empty, or throws; it never returns Nothing.
        Return If(Retorno Is Nothing, New List(Of basTBFOR), Retorno.ToList)

    End Function

    ''' <summary>
    ''' Returns the highest CODFORN, not the next free code. It returns 0 when there are no rows,
    ''' when CODFORN is NULL, or when the data layer reports RegistroNaoEncontrado.
    ''' </summary>
    Public Function fnConsultaUltimoCodigo(p_intEmpresa As Integer) As Integer Implements ITBFOR.fnConsultaUltimoCodigo
        ' Starting value for the result, so a path that assigns nothing else still yields 0.
        fnConsultaUltimoCodigo = 0

        Comando = "Select Top 1"
        Comando = Comando & " CODFORN"
        Comando = Comando & " From"
        Comando = Comando & " TBFOR"

        ' A company of 0 or less drops the WHERE clause entirely, so the highest code is taken
        ' across every company in the table.
        If p_intEmpresa > 0 Then
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
        End If

        ' TOP 1 together with descending order leaves exactly the row with the largest CODFORN in
        ' the result.
        Comando = Comando & " Order By CODFORN DESC"
        Try
            ' Only the first table and first row of the DataSet are read; the other rows never
            ' exist because of TOP 1.
            Dim ds As DataSet = objDados.fnExecutaComando(Comando)
            ' A NULL CODFORN prints as "" and selects 0. Otherwise the text is converted to
            ' Integer on assignment: a stored 42 comes back as "42" and the function returns 42.
            ' IIf evaluates both branches before choosing, so the row is read twice.
            fnConsultaUltimoCodigo = IIf(ds.Tables(0).Rows(0).Item("CODFORN").ToString <> "", ds.Tables(0).Rows(0).Item("CODFORN").ToString, 0)
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                fnConsultaUltimoCodigo = 0
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Lists every supplier of one company in code order. It returns Nothing, not an empty array,
    ''' when there are none, so callers must test for Nothing before using Length or indexing.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer) As basTBFOR() Implements ITBFOR.fnConsulta01
        ' The explicit column list must name every column that fnMontaRetorno reads. A column left
        ' out here makes DataRow.Item throw for that name, and a column added to the mapping must
        ' be added to every such list in this class.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " Order By CODFORN"

        Try
            ' Builds the array from the first table of the result; zero rows give Nothing.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            ' A "no record" signal from the data layer is folded into the same Nothing result as
            ' an empty table; any other data-layer error is rethrown unchanged.
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Lists one company's suppliers whose code lies in a range that includes both ends. If the
    ''' first code is larger than the second, BETWEEN matches no row and the result is Nothing.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intCodforn1 As Integer, _
                                 ByVal p_intCodforn2 As Integer) As basTBFOR() Implements ITBFOR.fnConsulta01
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Both bounds are included: 10 and 20 return codes 10 through 20. Unlike the
        ' combined-search overload, the range is applied even when either bound is 0.
        Comando += " And CodForn between '" & p_intCodforn1 & "' and '" & p_intCodforn2 & "'"
        Comando += " Order By CODFORN"

        Try
            ' Same mapping and error handling as the other fnConsulta01 overloads, with Retorno as
            ' the shared result holder.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Combined search over code range, names, documents and person type. Each criterion is applied
    ''' only when it is filled in, and p_intLimite caps the row count when it is nonzero.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intCodforn1 As Integer,
                                 ByVal p_intCodforn2 As Integer,
                                 ByVal p_strRazsocial As String, _
                                 ByVal p_strNomefant As String, _
                                 ByVal p_strCgccpf As String, _
                                 ByVal p_strInscEstad As String, _
                                 ByVal p_strFisJurid As String,
                                 Optional p_intLimite As Integer = 0) As basTBFOR() Implements ITBFOR.fnConsulta01
        Comando = "Select"
        ' TOP must come directly after Select, so it is inserted before the first column is
        ' appended.
        If Not p_intLimite = 0 Then
            Comando = Comando + " TOP " & p_intLimite
        End If
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' The range is applied only when the start code is nonzero, and then the end code is used
        ' as given. Start 5 with end 0 becomes BETWEEN '5' and '0', which matches nothing, so the
        ' caller must pass an end code at least as large as the start.
        If p_intCodforn1 <> 0 Then
            Comando += " And CodForn between '" & p_intCodforn1 & "' and '" & p_intCodforn2 & "'"
        End If
        ' Name filters match anywhere in the column and use the trimmed value. The emptiness test
        ' runs on the untrimmed value, so "  " passes the test, trims to "", and produces LIKE
        ' '%%', which matches every non-null name.
        If Not p_strRazsocial = "" Then
            Comando += " And RAZSOCIAL like '%" & fnEscapa(p_strRazsocial.Trim) & "%'"
        End If
        If Not p_strNomefant = "" Then
            Comando += " And Nomefant like '%" & fnEscapa(p_strNomefant.Trim) & "%'"
        End If
        ' Document numbers are compared exactly after trimming, so a partial number finds nothing
        ' here, unlike the prefix match in fnConsultaFiltros.
        If Not p_strCgccpf = "" Then
            Comando += " And Cgccpf = '" & fnEscapa(p_strCgccpf.Trim) & "'"
        End If
        If Not p_strInscEstad = "" Then
            Comando += " And InscEstad = '" & fnEscapa(p_strInscEstad.Trim) & "'"
        End If
        ' Trim is called before the comparison, so p_strFisJurid must not be Nothing. An empty or
        ' all-space value means no person-type filter.
        If Not p_strFisJurid.Trim = "" Then
            Comando += " And FisJurid = '" & fnEscapa(p_strFisJurid.Trim) & "'"
        End If

        ' Ordering by code makes TOP keep the lowest matching codes.
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Looks up suppliers of one company by an exact code. The result is an array, Nothing when
    ''' nothing matches, and callers usually read element 0.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_intCodforn As Integer) As basTBFOR() Implements ITBFOR.fnConsulta01
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' The code is appended as a bare number, so no quoting or escaping is needed for this
        ' integer value.
        Comando += " And CodForn = " & p_intCodforn
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Searches one company's suppliers whose RAZSOCIAL contains the text anywhere. The text is not
    ''' trimmed here, and a Nothing argument becomes "" through fnEscapa, giving LIKE '%%', which
    ''' returns every supplier of the company whose name is not null.
    ''' </summary>
    Public Function fnConsulta01(ByVal p_intEmpresa As Integer, _
                                 ByVal p_strRazsocial As String) As basTBFOR() Implements ITBFOR.fnConsulta01
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Surrounding % signs make this a substring search: "ABC" matches "XABCY". Any % or _
        ' typed by the user keeps its wildcard meaning.
        Comando += " And RazSocial like '%" & fnEscapa(p_strRazsocial) & "%'"
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Searches one company's suppliers whose NOMEFANT contains the text anywhere. It behaves like
    ''' the RAZSOCIAL overload above, including LIKE '%%' for empty or Nothing input.
    ''' </summary>
    Public Function fnConsulta02(ByVal p_intEmpresa As Integer, _
                                 ByVal p_strNomefant As String) As basTBFOR() Implements ITBFOR.fnConsulta02
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And NomeFant like '%" & fnEscapa(p_strNomefant) & "%'"
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Finds one company's suppliers with an exact CGCCPF after trimming. Trim is called on the
    ''' argument, so it must not be Nothing.
    ''' </summary>
    Public Function fnConsulta03(ByVal p_intEmpresa As Integer, _
                                 ByVal p_strCgccpf As String) As basTBFOR() Implements ITBFOR.fnConsulta03
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Exact equality: the caller must pass the document in the same format it is stored in,
        ' with or without punctuation.
        Comando += " And CGCCPF = '" & fnEscapa(p_strCgccpf.Trim) & "'"
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Finds one company's suppliers with an exact INSCESTAD after trimming; as with the CGCCPF
    ''' lookup, the argument must not be Nothing.
    ''' </summary>
    Public Function fnConsulta04(ByVal p_intEmpresa As Integer, _
                                 ByVal p_strInscEstad As String) As basTBFOR() Implements ITBFOR.fnConsulta04
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And INSCESTAD = '" & fnEscapa(p_strInscEstad.Trim) & "'"
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Proposes the next supplier code as the highest CODFORN plus one. There is no company filter,
    ''' so the number is taken over every company in the table. ISNULL turns an empty table into 0 +
    ''' 1 = 1; a table whose highest code is 41 yields 42.
    ''' </summary>
    Public Function fnMaxCodFor() As Integer Implements ITBFOR.fnMaxCodFor
        Comando = "Select"
        Comando += " ISNULL(MAX(codforn),0) + 1 as 'NovoCodigo'"
        Comando += " From"
        Comando += " TBFOR"
        Try
            ' The value is read as text from the only row and converted to Integer when assigned
            ' to the function result.
            fnMaxCodFor = objDados.fnExecutaComando(Comando).Tables(0).Rows(0).Item("NovoCodigo").ToString
        Catch eBanco As BancoDados.ExcecaoBancoDados
            ' The data layer's "no record" code also yields 1, matching what ISNULL gives for an
            ' empty table. Any other data-layer error is rethrown as a plain Exception carrying
            ' "code - message".
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                fnMaxCodFor = 1
            Else
                Throw New Exception(eBanco.Codigo & " - " & eBanco.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Finds suppliers with an exact CGCCPF across every company whose number is greater than 0, so
    ''' rows stored under company 0 or a negative company are not returned. The argument is trimmed,
    ''' so it must not be Nothing.
    ''' </summary>
    Public Function fnConsultaCNPJCPF(p_strCgccpf As String) As basTBFOR() Implements ITBFOR.fnConsultaCNPJCPF
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa > 0"
        Comando += " And CGCCPF = '" & fnEscapa(p_strCgccpf.Trim) & "'"
        Comando += " Order By CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Reads rows with a matching CGCCPF from TBCLI and returns them as basTBFOR objects, so the
    ''' same mapping code can be reused. Columns that are not copied from TBCLI are filled with
    ''' constants under the TBFOR names, so fnMontaRetorno finds every column it expects.
    ''' </summary>
    Public Function fnConsultaCNPJCPFCliente(p_strCgccpf As String) As basTBFOR() Implements ITBFOR.fnConsultaCNPJCPFCliente
        Comando = "Select"
        Comando += " EMPRESA,"
        ' Every returned object has Codforn = 0, so a result from this method can't be told apart
        ' by supplier code; CODCOMPR, FLAGIPI and LIMCRED are 0 and the text fields aliased below
        ' are empty.
        Comando += " 0 as 'CODFORN',"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " 0 as 'CODCOMPR',"
        Comando += " '' as 'NOMECOMPR',"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " '' as 'TIPODOC',"
        Comando += " '' as 'CODBCO',"
        Comando += " '' as 'CODAGE',"
        Comando += " '' as 'CODCTA',"
        Comando += " OBS,"
        Comando += " 0 as 'FLAGIPI',"
        Comando += " STTR,"
        Comando += " 0 as 'LIMCRED',"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBCLI"
        Comando += " Where"
        Comando += " Empresa > 0"
        Comando += " And CGCCPF = '" & fnEscapa(p_strCgccpf.Trim) & "'"
        ' Rows are ordered by CODCLIENTE, the code column of TBCLI, because the CODFORN column
        ' here is the constant 0.
        Comando += " Order By CODCLIENTE"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the supplier with the lowest code in the company, or Nothing when the company has
    ''' none. TOP 1 with ascending order keeps that single row.
    ''' </summary>
    Public Function fnConsultaPrimeiroRegistro(ByVal p_intEmpresa As Integer) As basTBFOR Implements ITBFOR.fnConsultaPrimeiroRegistro
        Comando = "Select"
        Comando += " Top 1"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " Order By CODFORN"
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Retorno holds at most one row here because of TOP 1; Nothing means no supplier,
        ' otherwise element 0 is the record.
        If Retorno Is Nothing Then
            fnConsultaPrimeiroRegistro = Nothing
        Else
            fnConsultaPrimeiroRegistro = Retorno(0)
        End If
    End Function

    ''' <summary>
    ''' Returns the supplier whose code comes right after the given one in the same company. The
    ''' parameter is compared against CODFORN: with codes 3, 7 and 9, passing 7 returns 9 and
    ''' passing 9 returns Nothing.
    ''' </summary>
    Public Function fnConsultaProximoRegistro(ByVal p_intEmpresa As Integer, _
                                              ByVal p_intCodCliente As Integer) As basTBFOR Implements ITBFOR.fnConsultaProximoRegistro
        Comando = "Select"
        Comando += " Top 1"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' A strict greater-than with ascending order and TOP 1 selects the smallest code above the
        ' given one, so gaps in the numbering are skipped.
        Comando += " And CODFORN > " & p_intCodCliente
        Comando += " Order by CODFORN"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try

        If Retorno Is Nothing Then
            fnConsultaProximoRegistro = Nothing
        Else
            fnConsultaProximoRegistro = Retorno(0)
        End If
    End Function

    ''' <summary>
    ''' Returns the supplier whose code comes just before the given one in the same company. With
    ''' codes 3, 7 and 9, passing 7 returns 3 and passing 3 returns Nothing.
    ''' </summary>
    Public Function fnConsultaRegistroAnterior(ByVal p_intEmpresa As Integer, _
                                               ByVal p_intCodCliente As Integer) As basTBFOR Implements ITBFOR.fnConsultaRegistroAnterior
        Comando = "Select"
        Comando += " Top 1"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And CODFORN < " & p_intCodCliente
        ' Descending order is what makes TOP 1 pick the largest code below the given one rather
        ' than the smallest.
        Comando += " Order by CODFORN desc"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try

        If Retorno Is Nothing Then
            fnConsultaRegistroAnterior = Nothing
        Else
            fnConsultaRegistroAnterior = Retorno(0)
        End If
    End Function

    ''' <summary>
    ''' Returns the supplier with the highest code in the company, or Nothing when the company has
    ''' none.
    ''' </summary>
    Public Function fnConsultaUltimoRegistro(ByVal p_intEmpresa As Integer) As basTBFOR Implements ITBFOR.fnConsultaUltimoRegistro
        Comando = "Select"
        Comando += " Top 1"
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO"
        Comando += " From"
        Comando += " TBFOR"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        ' Descending order with TOP 1 keeps only the row with the largest code.
        Comando += " Order by CODFORN desc"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = Nothing
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try

        If Retorno Is Nothing Then
            fnConsultaUltimoRegistro = Nothing
        Else
            fnConsultaUltimoRegistro = Retorno(0)
        End If
    End Function

    ''' <summary>
    ''' Overwrites every column of the row identified by company and code with the values in
    ''' p_TBFOR. EMPRESA and CODFORN appear in the SET list with the same values as the WHERE
    ''' clause, so the key itself is never changed by this method.
    ''' </summary>
    Public Sub sbAlterar(ByVal p_TBFOR As basTBFOR) Implements ITBFOR.sbAlterar
        Comando = "Update TBFOR SET"
        Comando += " EMPRESA = " & p_TBFOR.Empresa & ","
        Comando += " CODFORN = " & p_TBFOR.Codforn & ","
        ' Text columns are quoted after fnEscapa, and a Nothing property is written as an empty
        ' string, not as NULL.
        Comando += " FISJURID = '" & fnEscapa(p_TBFOR.Fisjurid) & "',"
        Comando += " RAZSOCIAL = '" & fnEscapa(p_TBFOR.Razsocial) & "',"
        Comando += " NOMEFANT = '" & fnEscapa(p_TBFOR.Nomefant) & "',"
        Comando += " ENDERECO = '" & fnEscapa(p_TBFOR.Endereco) & "',"
        Comando += " BAIRRO = '" & fnEscapa(p_TBFOR.Bairro) & "',"
        Comando += " CIDADE = '" & fnEscapa(p_TBFOR.Cidade) & "',"
        Comando += " UF = '" & fnEscapa(p_TBFOR.Uf) & "',"
        Comando += " PAIS = '" & fnEscapa(p_TBFOR.Pais) & "',"
        Comando += " CEP = '" & fnEscapa(p_TBFOR.Cep) & "',"
        Comando += " CXAPOSTAL = '" & fnEscapa(p_TBFOR.Cxapostal) & "',"
        Comando += " TIPO1 = '" & fnEscapa(p_TBFOR.Tipo1) & "',"
        Comando += " DDI1 = '" & fnEscapa(p_TBFOR.Ddi1) & "',"
        Comando += " DDD1 = '" & fnEscapa(p_TBFOR.Ddd1) & "',"
        Comando += " TELEFONE1 = '" & fnEscapa(p_TBFOR.Telefone1) & "',"
        Comando += " RAMAL1 = '" & fnEscapa(p_TBFOR.Ramal1) & "',"
        Comando += " TIPO2 = '" & fnEscapa(p_TBFOR.Tipo2) & "',"
        Comando += " DDI2 = '" & fnEscapa(p_TBFOR.Ddi2) & "',"
        Comando += " DDD2 = '" & fnEscapa(p_TBFOR.Ddd2) & "',"
        Comando += " TELEFONE2 = '" & fnEscapa(p_TBFOR.Telefone2) & "',"
        Comando += " RAMAL2 = '" & fnEscapa(p_TBFOR.Ramal2) & "',"
        Comando += " TIPO3 = '" & fnEscapa(p_TBFOR.Tipo3) & "',"
        Comando += " DDI3 = '" & fnEscapa(p_TBFOR.Ddi3) & "',"
        Comando += " DDD3 = '" & fnEscapa(p_TBFOR.Ddd3) & "',"
        Comando += " TELEFONE3 = '" & fnEscapa(p_TBFOR.Telefone3) & "',"
        Comando += " RAMAL3 = '" & fnEscapa(p_TBFOR.Ramal3) & "',"
        Comando += " TIPO4 = '" & fnEscapa(p_TBFOR.Tipo4) & "',"
        Comando += " DDI4 = '" & fnEscapa(p_TBFOR.Ddi4) & "',"
        Comando += " DDD4 = '" & fnEscapa(p_TBFOR.Ddd4) & "',"
        Comando += " TELEFONE4 = '" & fnEscapa(p_TBFOR.Telefone4) & "',"
        Comando += " RAMAL4 = '" & fnEscapa(p_TBFOR.Ramal4) & "',"
        Comando += " ATIVIDADE = '" & fnEscapa(p_TBFOR.Atividade) & "',"
        Comando += " CGCCPF = '" & fnEscapa(p_TBFOR.Cgccpf) & "',"
        Comando += " INSCESTAD = '" & fnEscapa(p_TBFOR.Inscestad) & "',"
        Comando += " INSCMUN = '" & fnEscapa(p_TBFOR.Inscmun) & "',"
        ' Numeric fields are written without quotes. Their text form must therefore be a valid SQL
        ' number, so LIMCRED is written with the invariant culture's decimal separator.
        Comando += " CODCOMPR = " & p_TBFOR.Codcompr & ","
        Comando += " NOMECOMPR = '" & fnEscapa(p_TBFOR.Nomecompr) & "',"
        Comando += " CTACONTAB = '" & fnEscapa(p_TBFOR.Ctacontab) & "',"
        Comando += " CLASSABC = '" & fnEscapa(p_TBFOR.Classabc) & "',"
        Comando += " TIPODOC = '" & fnEscapa(p_TBFOR.Tipodoc) & "',"
        Comando += " CODBCO = '" & fnEscapa(p_TBFOR.Codbco) & "',"
        Comando += " CODAGE = '" & fnEscapa(p_TBFOR.Codage) & "',"
        Comando += " CODCTA = '" & fnEscapa(p_TBFOR.Codcta) & "',"
        Comando += " OBS = '" & fnEscapa(p_TBFOR.Obs) & "',"
        Comando += " FLAGIPI = " & p_TBFOR.Flagipi & ","
        Comando += " STTR = " & p_TBFOR.Sttr & ","
        Comando += " LIMCRED = " & Convert.ToString(p_TBFOR.Limcred, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += " AUTORIZALD = '" & fnEscapa(p_TBFOR.Autorizald) & "',"
        Comando += " CODCIDADE = " & p_TBFOR.Codcidade & ","
        Comando += " INSCESTIND = '" & fnEscapa(p_TBFOR.Inscestind) & "',"
        Comando += " SIMPLES = '" & fnEscapa(p_TBFOR.Simples) & "',"
        Comando += " INSCREDCOM = '" & fnEscapa(p_TBFOR.Inscredcom) & "',"
        Comando += " INSCREDIND = '" & fnEscapa(p_TBFOR.Inscredind) & "',"
        Comando += " NUMERO = '" & fnEscapa(p_TBFOR.Numero) & "',"
        Comando += " COMPLEMENTO = '" & fnEscapa(p_TBFOR.Complemento) & "',"
        Comando += " TIPOINSCRICAO = '" & fnEscapa(p_TBFOR.TipoInscricao) & "',"
        ' Removes the comma left after the last SET item so that WHERE follows a complete list:
        ' "TIPOINSCRICAO = 'X'," becomes "TIPOINSCRICAO = 'X'". New columns can be added before
        ' it, each with its trailing comma.
        Comando = Comando.Substring(0, Comando.Length - 1)
        ' The row is picked by company and code together, the same pair the finders use to
        ' identify a supplier.
        Comando += " Where"
        Comando += " Empresa = " & p_TBFOR.Empresa
        Comando += " And CodForn = " & p_TBFOR.Codforn
        Try
            ' Commit is requested only after the update ran without an exception. If
            ' sbExecutaComando throws, sbFazCommit is skipped and the error goes to the handlers
            ' below.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch eBanco As BancoDados.ExcecaoBancoDados
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' RegistroNaoEncontrado on an update means no row had this key. It is reported with
                ' the supplier code in the message.
                Throw New Exception("23/Fornecedor não encontrado, código: " & p_TBFOR.Codforn)
            Else
                ' Any other data-layer error is rethrown unchanged, keeping its ExcecaoBancoDados
                ' type and code.
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one supplier row built from p_TBFOR. The column list and the value list must stay in
    ''' the same order, one value per column; adding a column means adding it in both lists at the
    ''' same position.
    ''' </summary>
    Public Sub sbInserir(ByVal p_TBFOR As basTBFOR) Implements ITBFOR.sbInserir
        Comando = "Insert Into TBFOR ("
        Comando += " EMPRESA,"
        Comando += " CODFORN,"
        Comando += " FISJURID,"
        Comando += " RAZSOCIAL,"
        Comando += " NOMEFANT,"
        Comando += " ENDERECO,"
        Comando += " BAIRRO,"
        Comando += " CIDADE,"
        Comando += " UF,"
        Comando += " PAIS,"
        Comando += " CEP,"
        Comando += " CXAPOSTAL,"
        Comando += " TIPO1,"
        Comando += " DDI1,"
        Comando += " DDD1,"
        Comando += " TELEFONE1,"
        Comando += " RAMAL1,"
        Comando += " TIPO2,"
        Comando += " DDI2,"
        Comando += " DDD2,"
        Comando += " TELEFONE2,"
        Comando += " RAMAL2,"
        Comando += " TIPO3,"
        Comando += " DDI3,"
        Comando += " DDD3,"
        Comando += " TELEFONE3,"
        Comando += " RAMAL3,"
        Comando += " TIPO4,"
        Comando += " DDI4,"
        Comando += " DDD4,"
        Comando += " TELEFONE4,"
        Comando += " RAMAL4,"
        Comando += " ATIVIDADE,"
        Comando += " CGCCPF,"
        Comando += " INSCESTAD,"
        Comando += " INSCMUN,"
        Comando += " CODCOMPR,"
        Comando += " NOMECOMPR,"
        Comando += " CTACONTAB,"
        Comando += " CLASSABC,"
        Comando += " TIPODOC,"
        Comando += " CODBCO,"
        Comando += " CODAGE,"
        Comando += " CODCTA,"
        Comando += " OBS,"
        Comando += " FLAGIPI,"
        Comando += " STTR,"
        Comando += " LIMCRED,"
        Comando += " AUTORIZALD,"
        Comando += " CODCIDADE,"
        Comando += " INSCESTIND,"
        Comando += " SIMPLES,"
        Comando += " INSCREDCOM,"
        Comando += " INSCREDIND,"
        Comando += " NUMERO,"
        Comando += " COMPLEMENTO,"
        Comando += " TIPOINSCRICAO,"
        ' Drops the comma after the last column name and closes the column list with ")".
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Comando += " Values ("
        ' Company and code are written as bare numbers, with no quotes, in the first two value
        ' positions, matching EMPRESA and CODFORN above.
        Comando += p_TBFOR.Empresa & ","
        Comando += p_TBFOR.Codforn & ","
        Comando += "'" & fnEscapa(p_TBFOR.Fisjurid) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Razsocial) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Nomefant) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Endereco) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Bairro) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Cidade) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Uf) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Pais) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Cep) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Cxapostal) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Tipo1) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddi1) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddd1) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Telefone1) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ramal1) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Tipo2) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddi2) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddd2) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Telefone2) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ramal2) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Tipo3) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddi3) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddd3) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Telefone3) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ramal3) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Tipo4) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddi4) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ddd4) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Telefone4) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ramal4) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Atividade) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Cgccpf) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Inscestad) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Inscmun) & "',"
        ' CODCOMPR sits between INSCMUN and NOMECOMPR in the column list, so its unquoted value
        ' must stay at this position.
        Comando += p_TBFOR.Codcompr & ","
        Comando += "'" & fnEscapa(p_TBFOR.Nomecompr) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Ctacontab) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Classabc) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Tipodoc) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Codbco) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Codage) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Codcta) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Obs) & "',"
        Comando += p_TBFOR.Flagipi & ","
        Comando += p_TBFOR.Sttr & ","
        ' The invariant culture gives a point as the decimal separator: 1500.5 is written as
        ' 1500.5. Under a culture such as pt-BR it would print as 1500,5, and the comma would be
        ' read as a separator between two values, shifting every value after it.
        Comando += Convert.ToString(p_TBFOR.Limcred, System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando += "'" & fnEscapa(p_TBFOR.Autorizald) & "',"
        Comando += p_TBFOR.Codcidade & ","
        Comando += "'" & fnEscapa(p_TBFOR.Inscestind) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Simples) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Inscredcom) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Inscredind) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Numero) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.Complemento) & "',"
        Comando += "'" & fnEscapa(p_TBFOR.TipoInscricao) & "',"
        ' Same trailing-comma removal as for the column list, then the closing parenthesis of
        ' VALUES.
        Comando = Comando.Substring(0, Comando.Length - 1) & ")"
        Try
            ' Runs the insert and commits only if it succeeded; a failure skips sbFazCommit.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch eBanco As BancoDados.ExcecaoBancoDados
            ' A duplicate-key report from the data layer becomes an Exception whose message
            ' carries the supplier code. Every other data-layer error is rethrown as it was
            ' raised.
            If eBanco.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.ComandoInserirRegistroExistente Then
                Throw New Exception("22/Fornecedor já existe, código: " & p_TBFOR.Codforn)
            Else
                Throw eBanco
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps every row of the first table into a basTBFOR, reading each column by name. Zero rows
    ''' leave the result as Nothing, not an empty array, so every finder treats "no rows" and
    ''' RegistroNaoEncontrado the same way.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As basTBFOR()
        ' Row index, also used as the upper bound passed to ReDim, so after row n the array has n
        ' + 1 elements.
        Dim linha As Integer
        Try
            Dim p_Saida As basTBFOR()
            ' Starting from Nothing is what makes an empty table return Nothing: with zero rows
            ' the loop body never runs.
            p_Saida = Nothing
            ' Only the first table of the DataSet is read; any further tables are ignored.
            For linha = 0 To p_Entrada.Tables(0).Rows.Count - 1
                ' Grows the array by one element per row while keeping the objects already filled;
                ' for three rows the sizes go 1, 2, 3.
                ReDim Preserve p_Saida(linha)
                p_Saida(linha) = New basTBFOR
                ' Numeric columns use this pattern: a NULL value prints as "" and selects 0,
                ' otherwise the text form is converted to the property's type on assignment, so a
                ' stored 17 becomes 17. IIf evaluates both branches, so each cell is read twice.
                p_Saida(linha).Empresa = IIf(p_Entrada.Tables(0).Rows(linha).Item("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("EMPRESA").ToString, 0)
                p_Saida(linha).Codforn = IIf(p_Entrada.Tables(0).Rows(linha).Item("CODFORN").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("CODFORN").ToString, 0)
                ' Text columns are copied through ToString, so a NULL becomes an empty string
                ' rather than Nothing, and callers comparing with "" see no difference between
                ' NULL and empty.
                p_Saida(linha).Fisjurid = p_Entrada.Tables(0).Rows(linha).Item("FISJURID").ToString
                p_Saida(linha).Razsocial = p_Entrada.Tables(0).Rows(linha).Item("RAZSOCIAL").ToString
                p_Saida(linha).Nomefant = p_Entrada.Tables(0).Rows(linha).Item("NOMEFANT").ToString
                p_Saida(linha).Endereco = p_Entrada.Tables(0).Rows(linha).Item("ENDERECO").ToString
                p_Saida(linha).Bairro = p_Entrada.Tables(0).Rows(linha).Item("BAIRRO").ToString
                p_Saida(linha).Cidade = p_Entrada.Tables(0).Rows(linha).Item("CIDADE").ToString
                p_Saida(linha).Uf = p_Entrada.Tables(0).Rows(linha).Item("UF").ToString
                p_Saida(linha).Pais = p_Entrada.Tables(0).Rows(linha).Item("PAIS").ToString
                p_Saida(linha).Cep = p_Entrada.Tables(0).Rows(linha).Item("CEP").ToString
                p_Saida(linha).Cxapostal = p_Entrada.Tables(0).Rows(linha).Item("CXAPOSTAL").ToString
                p_Saida(linha).Tipo1 = p_Entrada.Tables(0).Rows(linha).Item("TIPO1").ToString
                p_Saida(linha).Ddi1 = p_Entrada.Tables(0).Rows(linha).Item("DDI1").ToString
                p_Saida(linha).Ddd1 = p_Entrada.Tables(0).Rows(linha).Item("DDD1").ToString
                p_Saida(linha).Telefone1 = p_Entrada.Tables(0).Rows(linha).Item("TELEFONE1").ToString
                p_Saida(linha).Ramal1 = p_Entrada.Tables(0).Rows(linha).Item("RAMAL1").ToString
                p_Saida(linha).Tipo2 = p_Entrada.Tables(0).Rows(linha).Item("TIPO2").ToString
                p_Saida(linha).Ddi2 = p_Entrada.Tables(0).Rows(linha).Item("DDI2").ToString
                p_Saida(linha).Ddd2 = p_Entrada.Tables(0).Rows(linha).Item("DDD2").ToString
                p_Saida(linha).Telefone2 = p_Entrada.Tables(0).Rows(linha).Item("TELEFONE2").ToString
                p_Saida(linha).Ramal2 = p_Entrada.Tables(0).Rows(linha).Item("RAMAL2").ToString
                p_Saida(linha).Tipo3 = p_Entrada.Tables(0).Rows(linha).Item("TIPO3").ToString
                p_Saida(linha).Ddi3 = p_Entrada.Tables(0).Rows(linha).Item("DDI3").ToString
                p_Saida(linha).Ddd3 = p_Entrada.Tables(0).Rows(linha).Item("DDD3").ToString
                p_Saida(linha).Telefone3 = p_Entrada.Tables(0).Rows(linha).Item("TELEFONE3").ToString
                p_Saida(linha).Ramal3 = p_Entrada.Tables(0).Rows(linha).Item("RAMAL3").ToString
                p_Saida(linha).Tipo4 = p_Entrada.Tables(0).Rows(linha).Item("TIPO4").ToString
                p_Saida(linha).Ddi4 = p_Entrada.Tables(0).Rows(linha).Item("DDI4").ToString
                p_Saida(linha).Ddd4 = p_Entrada.Tables(0).Rows(linha).Item("DDD4").ToString
                p_Saida(linha).Telefone4 = p_Entrada.Tables(0).Rows(linha).Item("TELEFONE4").ToString
                p_Saida(linha).Ramal4 = p_Entrada.Tables(0).Rows(linha).Item("RAMAL4").ToString
                p_Saida(linha).Atividade = p_Entrada.Tables(0).Rows(linha).Item("ATIVIDADE").ToString
                p_Saida(linha).Cgccpf = p_Entrada.Tables(0).Rows(linha).Item("CGCCPF").ToString
                p_Saida(linha).Inscestad = p_Entrada.Tables(0).Rows(linha).Item("INSCESTAD").ToString
                p_Saida(linha).Inscmun = p_Entrada.Tables(0).Rows(linha).Item("INSCMUN").ToString
                ' CODCOMPR is numeric and mapped like EMPRESA; the constant 0 aliased in the TBCLI
                ' query passes through as 0.
                p_Saida(linha).Codcompr = IIf(p_Entrada.Tables(0).Rows(linha).Item("CODCOMPR").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("CODCOMPR").ToString, 0)
                p_Saida(linha).Nomecompr = p_Entrada.Tables(0).Rows(linha).Item("NOMECOMPR").ToString
                p_Saida(linha).Ctacontab = p_Entrada.Tables(0).Rows(linha).Item("CTACONTAB").ToString
                p_Saida(linha).Classabc = p_Entrada.Tables(0).Rows(linha).Item("CLASSABC").ToString
                p_Saida(linha).Tipodoc = p_Entrada.Tables(0).Rows(linha).Item("TIPODOC").ToString
                p_Saida(linha).Codbco = p_Entrada.Tables(0).Rows(linha).Item("CODBCO").ToString
                p_Saida(linha).Codage = p_Entrada.Tables(0).Rows(linha).Item("CODAGE").ToString
                p_Saida(linha).Codcta = p_Entrada.Tables(0).Rows(linha).Item("CODCTA").ToString
                p_Saida(linha).Obs = p_Entrada.Tables(0).Rows(linha).Item("OBS").ToString
                ' FLAGIPI and STTR are numeric and NULL maps to 0; both are written back unquoted
                ' by sbAlterar and sbInserir.
                p_Saida(linha).Flagipi = IIf(p_Entrada.Tables(0).Rows(linha).Item("FLAGIPI").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("FLAGIPI").ToString, 0)
                p_Saida(linha).Sttr = IIf(p_Entrada.Tables(0).Rows(linha).Item("STTR").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("STTR").ToString, 0)
                ' LIMCRED is printed with the current culture and converted back on assignment
                ' with that same culture, so a NULL becomes 0 and a stored value keeps its amount
                ' within one culture.
                p_Saida(linha).Limcred = IIf(p_Entrada.Tables(0).Rows(linha).Item("LIMCRED").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("LIMCRED").ToString, 0)
                p_Saida(linha).Autorizald = p_Entrada.Tables(0).Rows(linha).Item("AUTORIZALD").ToString
                ' CODCIDADE is numeric with the same NULL-to-0 rule; the other columns that follow
                ' are text.
                p_Saida(linha).Codcidade = IIf(p_Entrada.Tables(0).Rows(linha).Item("CODCIDADE").ToString <> "", p_Entrada.Tables(0).Rows(linha).Item("CODCIDADE").ToString, 0)
                p_Saida(linha).Inscestind = p_Entrada.Tables(0).Rows(linha).Item("INSCESTIND").ToString
                p_Saida(linha).Simples = p_Entrada.Tables(0).Rows(linha).Item("SIMPLES").ToString
                p_Saida(linha).Inscredcom = p_Entrada.Tables(0).Rows(linha).Item("INSCREDCOM").ToString
                p_Saida(linha).Inscredind = p_Entrada.Tables(0).Rows(linha).Item("INSCREDIND").ToString
                p_Saida(linha).Numero = p_Entrada.Tables(0).Rows(linha).Item("NUMERO").ToString
                p_Saida(linha).Complemento = p_Entrada.Tables(0).Rows(linha).Item("COMPLEMENTO").ToString
                p_Saida(linha).TipoInscricao = p_Entrada.Tables(0).Rows(linha).Item("TIPOINSCRICAO").ToString

            Next
            ' Returns the filled array, or Nothing when the table had no rows.
            fnMontaRetorno = p_Saida
        Catch ex As Exception
            ' Any read or conversion error, such as a missing column name or text that can't be
            ' converted to a number, is passed on to the calling finder, which rethrows it.
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Exposes the same Dados object this repository uses, so other code can run commands on the
    ''' same connection; after Dispose it refers to a closed database.
    ''' </summary>
    Public ReadOnly Property Conexao As BancoDados.Dados Implements ITBFOR.Conexao
        Get
            Return objDados
        End Get
    End Property

End Class
