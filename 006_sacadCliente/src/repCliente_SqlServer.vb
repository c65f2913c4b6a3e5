' Serves as the SQL Server data access for client records. Each query method writes one statement
' into the Comando field and runs it through the shared Dados object. The resulting DataSet goes
' to fnMontaRetorno, or to fnMontaRetornoAdaSell for the document-date query, and comes back as
' basCliente objects. When the database layer reports no rows, lookups return an empty list,
' Nothing or "" instead of failing, and other database errors are rethrown as plain exceptions.
' Write methods build INSERT or UPDATE text for TBCLI or TBCAD, execute it and commit on the same
' connection. Navigation methods walk one company's clients by code, and two helpers read seller
' and representative names.
Imports BancoDados
Imports BancoDados.Dados
''' <summary>
''' SQL Server implementation of ICliente. It reads and writes TBCLI and also reads TBVEN, TBREP,
''' TBFOR, TBDOC and satbrot_Roteiro_Cliente, and writes TBCAD. Every statement is built as text,
''' with single quotes in text values doubled.
''' </summary>
Friend Class repCliente_SqlServer
    Implements ICliente

#Region "Atributos"
    ''' <summary>
    ''' Every statement runs through this one Dados instance. The Conexao property hands the same
    ''' instance to callers.
    ''' </summary>
    Private objDados As Dados
    ''' <summary>
    ''' Each method rebuilds Comando from scratch, so one instance should serve one call at a time.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Each query method sets Retorno and then returns it. Methods that assign it only inside the
    ''' Try depend on that assignment.
    ''' </summary>
    Private Retorno As List(Of basCliente)
#End Region

#Region "Construtores"

    ''' <summary>
    ''' Opens the default Dados. Any failure creating it propagates to the caller.
    ''' </summary>
    Public Sub New()
        Try
            ' Nothing is assigned before this line. If New Dados throws, the exception leaves the
            ' constructor and the caller gets no repository at all, so no instance ever exists
            ' with objDados unset.
            objDados = New Dados
        Catch ex As Exception
            ' Throws the same exception object again, so the caller sees the exception type that
            ' Dados raised rather than a wrapper.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds Dados from an explicit server, database, user, password, database type and connection
    ''' id.
    ''' </summary>
    Public Sub New(p_strServidor As String, p_strBanco As String, p_strUsuario As String, p_strSenha As String, p_intTipoBanco As enmTipoBanco, p_intIdConexao As Integer)
        Try
            ' All six arguments go to Dados unchanged and in the same order. This class adds no
            ' defaults or checks of its own, so any validation of server, database or credentials
            ' happens inside Dados.
            objDados = New Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database. Every error while closing is swallowed, so Dispose never throws.
    ''' </summary>
    Public Sub Dispose() Implements ICliente.Dispose
        ' objDados is not set to Nothing here, so the Conexao property still returns the same
        ' Dados object after Dispose has run.
        Try : objDados.sbFechaBanco() : Catch : End Try
    End Sub

#End Region

#Region "Metodos"

#Region "Select(s)"

    ''' <summary>
    ''' Clients of one company whose DTATCLI is strictly later than p_strData. The dates are
    ''' compared in the text form the caller passes.
    ''' </summary>
    Public Function fnConsultaData(p_intEmpresa As Integer, p_strData As String) As List(Of basCliente) Implements ICliente.fnConsultaData

        ' String building cannot raise ExcecaoBancoDados, so the first catch is reached only
        ' through fnExecutaComando. A failure inside fnMontaRetorno, such as a missing column,
        ' falls through to the second catch and leaves with its own type.
        Try

            ' Plain assignment here, not &=, discards whatever statement the previous call left in
            ' Comando. The column list must include each column fnMontaRetorno reads by name. The
            ' order of the columns does not matter, because the mapping never reads a column by
            ' position.
            Comando = "Select"
            Comando &= " EMPRESA,"
            Comando &= " CODCLIENTE,"
            Comando &= " CODREPCOM,"
            Comando &= " CODVEND,"
            Comando &= " FISJURID,"
            Comando &= " RAZSOCIAL,"
            Comando &= " NOMEFANT,"
            Comando &= " ENDERECO,"
            Comando &= " BAIRRO,"
            Comando &= " CIDADE,"
            Comando &= " UF,"
            Comando &= " PAIS,"
            Comando &= " CEP,"
            Comando &= " CXAPOSTAL,"
            Comando &= " TIPO1,"
            Comando &= " DDI1,"
            Comando &= " DDD1,"
            Comando &= " TELEFONE1,"
            Comando &= " RAMAL1,"
            Comando &= " TIPO2,"
            Comando &= " DDI2,"
            Comando &= " DDD2,"
            Comando &= " TELEFONE2,"
            Comando &= " RAMAL2,"
            Comando &= " TIPO3,"
            Comando &= " DDI3,"
            Comando &= " DDD3,"
            Comando &= " TELEFONE3,"
            Comando &= " RAMAL3,"
            Comando &= " TIPO4,"
            Comando &= " DDI4,"
            Comando &= " DDD4,"
            Comando &= " TELEFONE4,"
            Comando &= " RAMAL4,"
            Comando &= " ATIVIDADE,"
            Comando &= " CGCCPF,"
            Comando &= " INSCESTAD,"
            Comando &= " INSCMUN,"
            Comando &= " CTACONTAB,"
            Comando &= " CLASSABC,"
            Comando &= " SEXO,"
            Comando &= " DTNASC,"
            Comando &= " PROFISSAO,"
            Comando &= " ESCOLA,"
            Comando &= " SITCLI,"
            Comando &= " DTCANC,"
            Comando &= " NACIONAL,"
            Comando &= " NATURAL,"
            Comando &= " ESTCIVIL,"
            Comando &= " OBS,"
            Comando &= " LIMCRED,"
            Comando &= " FORMAPGTO,"
            Comando &= " PERCDESC,"
            Comando &= " PLANOPGTO,"
            Comando &= " STTR,"
            Comando &= " DTATCLI,"
            Comando &= " AUTORIZALD,"
            Comando &= " CLIENTEFINAL,"
            Comando &= " REGRETICMS,"
            Comando &= " AFINIDADE,"
            Comando &= " LOCALZONA,"
            Comando &= " DIAVISITA,"
            Comando &= " REFERENCIA,"
            Comando &= " SITCRED,"
            Comando &= " FIDELIDADE,"
            Comando &= " FRANQUIA,"
            Comando &= " CODCIDADE,"
            Comando &= " INSCESTIND,"
            Comando &= " SIMPLES,"
            Comando &= " INSCREDCOM,"
            Comando &= " INSCREDIND,"
            Comando &= " NUMERO,"
            Comando &= " COMPLEMENTO,"
            Comando &= " STRDATAVENCIMENTOCREDITO,"
            Comando &= " STATUSCALCES,"
            Comando &= " STATUSVertis,"
            Comando &= " TIPOINSCRICAO,"
            Comando &= " DTINCCLI,"
            Comando &= " ID_ZONA,"
            Comando &= " RETEMIMPOSTO"
            Comando &= " From"
            Comando &= " TBCLI"
            Comando &= " Where"
            ' p_intEmpresa is an Integer, so it is written without quotes. A value of 3 produces
            ' the condition EMPRESA = 3.
            Comando &= " EMPRESA = " & p_intEmpresa
            ' Strictly greater, so rows stamped exactly at p_strData are left out.
            Comando &= " and DTATCLI > '" & Replace(p_strData, "'", "''") & "'"

            ' The DataSet from fnExecutaComando goes straight into fnMontaRetorno, and the list it
            ' builds is stored in the Retorno field before being returned. The date filter above
            ' is a text comparison made character by character from the left. It therefore follows
            ' date order only when p_strData has the same fixed-width layout as the stored DTATCLI
            ' values.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))


        Catch ex As ExcecaoBancoDados
            ' fnExecutaComando reports zero rows as RegistroNaoEncontrado. That case becomes an
            ' empty list, so callers never get Nothing for "not found". Any other database error
            ' is rethrown as a plain Exception with "code - message" text, so callers cannot catch
            ' the typed exception.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A new list is created for each not-found result. A caller that adds to it does
                ' not affect the result of any earlier or later call.
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' The same exception object is thrown again. Errors that are not ExcecaoBancoDados,
            ' including those raised while mapping rows, reach the caller with their original
            ' type.
            Throw ex
        End Try

        ' Reached only after the Try has assigned Retorno, either with the mapped rows or with the
        ' empty not-found list. Every other path has already thrown.
        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company updated after the given date, each with the date of its latest
    ''' document. ID_ZONA and RETEMIMPOSTO are not selected, so those two fields keep their defaults
    ''' in the result.
    ''' </summary>
    Public Function fnConsultaDataAdaSell(p_intEmpresa As Integer, p_strData As String) As List(Of basCliente) Implements ICliente.fnConsultaDataAdaSell

        Try

            Comando = "Select"
            ' Each TBCLI column carries the CLI prefix because TBDOC is joined and has at least an
            ' EMPRESA column of its own. Any name the two tables share would otherwise be
            ' ambiguous, and SQL Server would reject the statement.
            Comando &= " CLI.EMPRESA,"
            Comando &= " CLI.CODCLIENTE,"
            Comando &= " CLI.CODREPCOM,"
            Comando &= " CLI.CODVEND,"
            Comando &= " CLI.FISJURID,"
            Comando &= " CLI.RAZSOCIAL,"
            Comando &= " CLI.NOMEFANT,"
            Comando &= " CLI.ENDERECO,"
            Comando &= " CLI.BAIRRO,"
            Comando &= " CLI.CIDADE,"
            Comando &= " CLI.UF,"
            Comando &= " CLI.PAIS,"
            Comando &= " CLI.CEP,"
            Comando &= " CLI.CXAPOSTAL,"
            Comando &= " CLI.TIPO1,"
            Comando &= " CLI.DDI1,"
            Comando &= " CLI.DDD1,"
            Comando &= " CLI.TELEFONE1,"
            Comando &= " CLI.RAMAL1,"
            Comando &= " CLI.TIPO2,"
            Comando &= " CLI.DDI2,"
            Comando &= " CLI.DDD2,"
            Comando &= " CLI.TELEFONE2,"
            Comando &= " CLI.RAMAL2,"
            Comando &= " CLI.TIPO3,"
            Comando &= " CLI.DDI3,"
            Comando &= " CLI.DDD3,"
            Comando &= " CLI.TELEFONE3,"
            Comando &= " CLI.RAMAL3,"
            Comando &= " CLI.TIPO4,"
            Comando &= " CLI.DDI4,"
            Comando &= " CLI.DDD4,"
            Comando &= " CLI.TELEFONE4,"
            Comando &= " CLI.RAMAL4,"
            Comando &= " CLI.ATIVIDADE,"
            Comando &= " CLI.CGCCPF,"
            Comando &= " CLI.INSCESTAD,"
            Comando &= " CLI.INSCMUN,"
            Comando &= " CLI.CTACONTAB,"
            Comando &= " CLI.CLASSABC,"
            Comando &= " CLI.SEXO,"
            Comando &= " CLI.DTNASC,"
            Comando &= " CLI.PROFISSAO,"
            Comando &= " CLI.ESCOLA,"
            Comando &= " CLI.SITCLI,"
            Comando &= " CLI.DTCANC,"
            Comando &= " CLI.NACIONAL,"
            Comando &= " CLI.NATURAL,"
            Comando &= " CLI.ESTCIVIL,"
            Comando &= " CLI.OBS,"
            Comando &= " CLI.LIMCRED,"
            Comando &= " CLI.FORMAPGTO,"
            Comando &= " CLI.PERCDESC,"
            Comando &= " CLI.PLANOPGTO,"
            Comando &= " CLI.STTR,"
            Comando &= " CLI.DTATCLI,"
            Comando &= " CLI.AUTORIZALD,"
            Comando &= " CLI.CLIENTEFINAL,"
            Comando &= " CLI.REGRETICMS,"
            Comando &= " CLI.AFINIDADE,"
            Comando &= " CLI.LOCALZONA,"
            Comando &= " CLI.DIAVISITA,"
            Comando &= " CLI.REFERENCIA,"
            Comando &= " CLI.SITCRED,"
            Comando &= " CLI.FIDELIDADE,"
            Comando &= " CLI.FRANQUIA,"
            Comando &= " CLI.CODCIDADE,"
            Comando &= " CLI.INSCESTIND,"
            Comando &= " CLI.SIMPLES,"
            Comando &= " CLI.INSCREDCOM,"
            Comando &= " CLI.INSCREDIND,"
            Comando &= " CLI.NUMERO,"
            Comando &= " CLI.COMPLEMENTO,"
            Comando &= " CLI.STRDATAVENCIMENTOCREDITO,"
            Comando &= " CLI.STATUSCALCES,"
            Comando &= " CLI.STATUSVertis,"
            Comando &= " CLI.DTINCCLI,"
            ' TIPOINSCRICAO comes after DTINCCLI here, the reverse of most queries in this class.
            ' fnMontaRetornoAdaSell reads by name, so this order has no effect on the result.
            Comando &= " CLI.TIPOINSCRICAO,"
            ' The LEFT JOIN keeps clients that have no documents. ISNULL gives those clients
            ' '19000101', so DTEMDOC is never NULL. MAX keeps the latest document date per client.
            Comando &= " MAX(Isnull(DOC.DTEMDOC,'19000101')) as DTEMDOC"
            Comando &= " From"
            Comando &= " TBCLI as CLI"
            ' Documents are matched on both client code and company. Matching on code alone would
            ' mix in documents from other companies.
            Comando &= " Left Join TBDOC as DOC on DOC.CODFC = CLI.CODCLIENTE And DOC.EMPRESA = CLI.EMPRESA"
            ' WHERE is applied to the joined rows before grouping. Only the TBCLI rows of
            ' p_intEmpresa whose DTATCLI passes the text comparison reach the GROUP BY, together
            ' with their matching documents.
            Comando &= " Where"
            Comando &= " CLI.EMPRESA = " & p_intEmpresa
            ' The filter uses the client's own DTATCLI, not a document date. A client whose record
            ' has not changed since p_strData is left out even when it has newer documents.
            Comando &= " And CLI.DTATCLI > '" & Replace(p_strData, "'", "''") & "'"
            ' Every non-aggregated CLI column in the select list must also appear here, or SQL
            ' Server rejects the query. Keep both lists in step when adding a column.
            Comando &= " group by "

            ' Worked example: a client with three documents produces three joined rows. Grouping
            ' on every CLI column folds them back into one row, and MAX keeps the latest of the
            ' three DTEMDOC values. A client with no documents has one joined row and stays one
            ' row.
            Comando &= " CLI.EMPRESA,"
            Comando &= " CLI.CODCLIENTE,"
            Comando &= " CLI.CODREPCOM,"
            Comando &= " CLI.CODVEND,"
            Comando &= " CLI.FISJURID,"
            Comando &= " CLI.RAZSOCIAL,"
            Comando &= " CLI.NOMEFANT,"
            Comando &= " CLI.ENDERECO,"
            Comando &= " CLI.BAIRRO,"
            Comando &= " CLI.CIDADE,"
            Comando &= " CLI.UF,"
            Comando &= " CLI.PAIS,"
            Comando &= " CLI.CEP,"
            Comando &= " CLI.CXAPOSTAL,"
            Comando &= " CLI.TIPO1,"
            Comando &= " CLI.DDI1,"
            Comando &= " CLI.DDD1,"
            Comando &= " CLI.TELEFONE1,"
            Comando &= " CLI.RAMAL1,"
            Comando &= " CLI.TIPO2,"
            Comando &= " CLI.DDI2,"
            Comando &= " CLI.DDD2,"
            Comando &= " CLI.TELEFONE2,"
            Comando &= " CLI.RAMAL2,"
            Comando &= " CLI.TIPO3,"
            Comando &= " CLI.DDI3,"
            Comando &= " CLI.DDD3,"
            Comando &= " CLI.TELEFONE3,"
            Comando &= " CLI.RAMAL3,"
            Comando &= " CLI.TIPO4,"
            Comando &= " CLI.DDI4,"
            Comando &= " CLI.DDD4,"
            Comando &= " CLI.TELEFONE4,"
            Comando &= " CLI.RAMAL4,"
            Comando &= " CLI.ATIVIDADE,"
            Comando &= " CLI.CGCCPF,"
            Comando &= " CLI.INSCESTAD,"
            Comando &= " CLI.INSCMUN,"
            Comando &= " CLI.CTACONTAB,"
            Comando &= " CLI.CLASSABC,"
            Comando &= " CLI.SEXO,"
            Comando &= " CLI.DTNASC,"
            Comando &= " CLI.PROFISSAO,"
            Comando &= " CLI.ESCOLA,"
            Comando &= " CLI.SITCLI,"
            Comando &= " CLI.DTCANC,"
            Comando &= " CLI.NACIONAL,"
            Comando &= " CLI.NATURAL,"
            Comando &= " CLI.ESTCIVIL,"
            Comando &= " CLI.OBS,"
            Comando &= " CLI.LIMCRED,"
            Comando &= " CLI.FORMAPGTO,"
            Comando &= " CLI.PERCDESC,"
            Comando &= " CLI.PLANOPGTO,"
            Comando &= " CLI.STTR,"
            Comando &= " CLI.DTATCLI,"
            Comando &= " CLI.AUTORIZALD,"
            Comando &= " CLI.CLIENTEFINAL,"
            Comando &= " CLI.REGRETICMS,"
            Comando &= " CLI.AFINIDADE,"
            Comando &= " CLI.LOCALZONA,"
            Comando &= " CLI.DIAVISITA,"
            Comando &= " CLI.REFERENCIA,"
            Comando &= " CLI.SITCRED,"
            Comando &= " CLI.FIDELIDADE,"
            Comando &= " CLI.FRANQUIA,"
            Comando &= " CLI.CODCIDADE,"
            Comando &= " CLI.INSCESTIND,"
            Comando &= " CLI.SIMPLES,"
            Comando &= " CLI.INSCREDCOM,"
            Comando &= " CLI.INSCREDIND,"
            Comando &= " CLI.NUMERO,"
            Comando &= " CLI.COMPLEMENTO,"
            Comando &= " CLI.STRDATAVENCIMENTOCREDITO,"
            Comando &= " CLI.STATUSCALCES,"
            Comando &= " CLI.STATUSVertis,"
            Comando &= " CLI.DTINCCLI,"
            ' The last grouped column has no trailing comma because nothing follows the list.
            ' Adding a column after it means adding a comma here and adding the same column to the
            ' select list above.
            Comando &= " CLI.TIPOINSCRICAO"

            ' fnMontaRetorno reads ID_ZONA and RETEMIMPOSTO, which this query does not return.
            ' fnMontaRetornoAdaSell skips them and reads DTEMDOC instead.
            Retorno = fnMontaRetornoAdaSell(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company filtered by every filled field in p_objFiltros, each filter joined
    ''' with AND. It returns an empty list when nothing matches.
    ''' </summary>
    Public Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltrosCliente, Optional p_intLimitador As Integer = 0) As List(Of basCliente) Implements ICliente.fnConsultaFiltros

        ' Comando is built before the Try. p_objFiltros and each string property read below must
        ' therefore be non-Nothing, because calling Trim on Nothing raises NullReferenceException
        ' here, outside the not-found handling.
        Comando = "Select "

        ' 0 means no row limit.
        If p_intLimitador <> 0 Then
            ' Example: a limit of 50 for company 1 gives Select  TOP 50 * FROM TBCLI WHERE EMPRESA
            ' = 1, followed by the filters and ORDER BY CODCLIENTE. The doubled space after Select
            ' has no effect on the statement.
            Comando &= " TOP " & p_intLimitador
        End If

        ' SELECT * must include every column fnMontaRetorno reads.
        Comando &= " * FROM TBCLI WHERE EMPRESA = " & p_intEmpresa

        ' Both bounds give an inclusive BETWEEN. A single bound gives an exact match on that
        ' value. The same rule applies to seller and representative codes below.
        If p_objFiltros.CodigoInicial.Trim <> "" AndAlso p_objFiltros.CodigoFinal.Trim.Trim <> "" Then
            ' Example: CodigoInicial "10" with CodigoFinal "20" gives CODCLIENTE BETWEEN '10' AND
            ' '20'. Both end codes are included.
            Comando &= "  And CODCLIENTE BETWEEN '" & p_objFiltros.CodigoInicial.Trim.Trim.Replace("'", "''") & "' AND '" & p_objFiltros.CodigoFinal.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoInicial.Trim <> "" Then
            ' With only the start code filled, the filter is an equality, not an open range. "10"
            ' alone gives CODCLIENTE = '10', not every code from 10 up.
            Comando &= " AND CODCLIENTE = '" & p_objFiltros.CodigoInicial.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoFinal.Trim <> "" Then
            ' With only the end code filled, the filter is also an equality. "20" alone gives
            ' CODCLIENTE = '20', not every code up to 20.
            Comando &= " AND CODCLIENTE = '" & p_objFiltros.CodigoFinal.Trim.Replace("'", "''") & "'"
        End If

        ' Seller codes use the same three cases: both ends give an inclusive range, one end gives
        ' an exact match, and neither adds no condition. For example, seller "3" alone gives
        ' CODVEND = '3'.
        If p_objFiltros.CodigoVendedorInicial.Trim <> "" AndAlso p_objFiltros.CodigoVendedorFinal.Trim <> "" Then
            Comando &= "  AND CODVEND BETWEEN '" & p_objFiltros.CodigoVendedorInicial.Trim.Replace("'", "''") & "' AND '" & p_objFiltros.CodigoVendedorFinal.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoVendedorInicial.Trim <> "" Then
            Comando &= " AND CODVEND = '" & p_objFiltros.CodigoVendedorInicial.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoVendedorFinal.Trim <> "" Then
            Comando &= " AND CODVEND = '" & p_objFiltros.CodigoVendedorFinal.Trim.Replace("'", "''") & "'"
        End If

        ' Representative codes follow the same three cases as client and seller codes.
        ' CodigoRepresentanteInicial "2" with CodigoRepresentanteFinal "5" gives CODREPCOM BETWEEN
        ' '2' AND '5'.
        If p_objFiltros.CodigoRepresentanteInicial.Trim <> "" AndAlso p_objFiltros.CodigoRepresentanteFinal.Trim <> "" Then
            Comando &= "  AND CODREPCOM BETWEEN '" & p_objFiltros.CodigoRepresentanteInicial.Trim.Replace("'", "''") & "' AND '" & p_objFiltros.CodigoRepresentanteFinal.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoRepresentanteInicial.Trim <> "" Then
            Comando &= " AND CODREPCOM = '" & p_objFiltros.CodigoRepresentanteInicial.Trim.Replace("'", "''") & "'"
        ElseIf p_objFiltros.CodigoRepresentanteFinal.Trim <> "" Then
            Comando &= " AND CODREPCOM = '" & p_objFiltros.CodigoRepresentanteFinal.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Pessoa.Trim <> "" Then
            ' Person type is an exact match on the trimmed value, with quotes doubled.
            Comando &= " AND FISJURID = '" & p_objFiltros.Pessoa.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.CPFCNPJ.Trim <> "" Then
            ' Prefix match, so a partial document number finds every CGCCPF that starts with it.
            Comando &= " AND CGCCPF LIKE '" & p_objFiltros.CPFCNPJ.Trim.Replace("'", "''") & "%'"
        End If

        ' Both bounds give an inclusive BETWEEN on the name. A single bound gives a prefix match.
        If p_objFiltros.NomeRazaoSocial.Trim <> "" AndAlso p_objFiltros.NomeRazaoSocialFinal.Trim() <> "" Then
            ' Text BETWEEN follows string order. From "A" to "C", names starting with A or B
            ' match, and so does the name exactly "C". "Carlos" does not match, because it sorts
            ' after "C". Every name starting with C falls inside the range only when the end value
            ' sorts after all of them.
            Comando &= " AND RAZSOCIAL BETWEEN '" & p_objFiltros.NomeRazaoSocial.Trim.Replace("'", "''") & "' AND '" & p_objFiltros.NomeRazaoSocialFinal.Trim().Replace("'", "''") & "'"
        ElseIf p_objFiltros.NomeRazaoSocial.Trim <> "" Then
            ' With only the start name filled, the filter is a prefix match, so "Mar" finds every
            ' RAZSOCIAL beginning with "Mar". This differs from the code filters above, where one
            ' bound gives an exact match.
            Comando &= " AND RAZSOCIAL LIKE '" & p_objFiltros.NomeRazaoSocial.Trim.Replace("'", "''") & "%'"
        ElseIf p_objFiltros.NomeRazaoSocialFinal.Trim <> "" Then
            ' With only the end name filled, that name is used as a prefix in the same way, not as
            ' an upper limit. "Mar" alone still finds names beginning with "Mar".
            Comando &= " AND RAZSOCIAL LIKE '" & p_objFiltros.NomeRazaoSocialFinal.Trim.Replace("'", "''") & "%'"
        End If

        ' Trade names follow the same three cases as RAZSOCIAL: an inclusive BETWEEN when both are
        ' filled, otherwise a prefix LIKE on whichever one is filled.
        If p_objFiltros.ApelidoNomeFantasia.Trim <> "" AndAlso p_objFiltros.ApelidoNomeFantasiaFinal.Trim() <> "" Then
            Comando &= " AND NOMEFANT BETWEEN '" & p_objFiltros.ApelidoNomeFantasia.Trim.Replace("'", "''") & "' AND '" & p_objFiltros.ApelidoNomeFantasiaFinal.Trim().Replace("'", "''") & "'"
        ElseIf p_objFiltros.ApelidoNomeFantasia.Trim <> "" Then
            Comando &= " AND NOMEFANT LIKE '" & p_objFiltros.ApelidoNomeFantasia.Trim.Replace("'", "''") & "%'"
        ElseIf p_objFiltros.ApelidoNomeFantasiaFinal.Trim <> "" Then
            Comando &= " AND NOMEFANT LIKE '" & p_objFiltros.ApelidoNomeFantasiaFinal.Trim.Replace("'", "''") & "%'"
        End If

        ' Country, state and city are exact matches on the trimmed value. UF is not upper-cased
        ' here, unlike in fnConsultaUF, so it reaches the statement in the case the caller typed.
        If p_objFiltros.Pais.Trim <> "" Then
            Comando &= " AND PAIS = '" & p_objFiltros.Pais.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.UF.Trim <> "" Then
            Comando &= " AND UF = '" & p_objFiltros.UF.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Cidade.Trim <> "" Then
            Comando &= " AND CIDADE = '" & p_objFiltros.Cidade.Trim.Replace("'", "''") & "'"
        End If

        ' "0" counts as unset, the same as blank. PLANOPGTO below follows the same rule; FORMAPGTO
        ' is unset only when blank, as its "0" is cash.
        If p_objFiltros.Atividade.Trim <> "" AndAlso p_objFiltros.Atividade.Trim <> "0" Then
            ' Example: Atividade "0" or "  " adds no condition, while "5" adds ATIVIDADE = '5'.
            Comando &= " AND ATIVIDADE = '" & p_objFiltros.Atividade.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.FormaPag.Trim <> "" Then
            Comando &= " AND FORMAPGTO = '" & p_objFiltros.FormaPag.Trim.Replace("'", "''") & "'"
        End If

        ' Example: PlanoPag "0" adds no condition, while any other non-blank value such as "3"
        ' adds PLANOPGTO = '3'.
        If p_objFiltros.PlanoPag.Trim <> "" AndAlso p_objFiltros.PlanoPag.Trim <> "0" Then
            Comando &= " AND PLANOPGTO = '" & p_objFiltros.PlanoPag.Trim.Replace("'", "''") & "'"
        End If

        ' State registration is an exact match on the trimmed value, with no prefix search like
        ' the one used for CGCCPF above.
        If p_objFiltros.InscricaoEstadual.Trim <> "" Then
            Comando &= " AND INSCESTAD = '" & p_objFiltros.InscricaoEstadual.Trim.Replace("'", "''") & "'"
        End If

        ' A Status of "A" alone gives SITCLI in ('A'). The split looks for the exact three
        ' characters quote, comma, quote. A value written as "A', 'I" is therefore not split; it
        ' becomes one item with its quotes doubled, SITCLI in ('A'', ''I'). The Select is lazy,
        ' and String.Join enumerates it once when building the text.
        If p_objFiltros.Status.Trim <> "" Then
            ' Several statuses arrive in one string joined by quote-comma-quote, e.g. "A','I".
            ' Splitting on that separator, doubling any quote left inside a piece and rejoining
            ' gives SITCLI in ('A','I'). A value without the separator yields a one-item IN list.
            Dim strStatus = p_objFiltros.Status.Trim.Split(New String() {"','"}, StringSplitOptions.None).Select(Function(s) s.Replace("'", "''"))
            Comando &= " AND SITCLI in ('" & String.Join("','", strStatus) & "')"
        End If

        ' When HabilitaDataInc is False, DataIncINI and DataIncFim are ignored, whatever dates
        ' they hold.
        If p_objFiltros.HabilitaDataInc = True Then

            ' Today's date stands for an unset bound. If the start is not today and the end is
            ' today, the upper bound becomes '99999999', so every row from the start date on
            ' matches. If the start is today and the end is not, the lower bound becomes
            ' '00000000'. When both differ from today, or both equal today, the real dates are
            ' used. An end date chosen as today is therefore read as no upper limit.
            If p_objFiltros.DataIncINI.Date <> Now.Date AndAlso p_objFiltros.DataIncFim.Date = Now.Date Then
                ' '99999999' is eight nines, and no eight-digit text sorts after it, so this end
                ' of the range is open.
                Comando &= " AND DTINCCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncINI.Date) & "' AND '99999999'"
            ElseIf p_objFiltros.DataIncINI.Date = Now.Date AndAlso p_objFiltros.DataIncFim.Date <> Now.Date Then
                ' '00000000' is the lowest eight-digit text, so this end of the range is open.
                Comando &= " AND DTINCCLI BETWEEN '00000000' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncFim.Date) & "' "
            ElseIf p_objFiltros.DataIncINI.Date <> Now.Date AndAlso p_objFiltros.DataIncFim.Date <> Now.Date Then
                Comando &= " AND DTINCCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncINI.Date) & "' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncFim.Date) & "' "
            ElseIf p_objFiltros.DataIncINI.Date = Now.Date AndAlso p_objFiltros.DataIncFim.Date = Now.Date Then
                ' With both bounds today, the range runs from today to today, so only rows whose
                ' DTINCCLI equals today's converted date match.
                Comando &= " AND DTINCCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncINI.Date) & "' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataIncFim.Date) & "' "
            End If

        End If

        ' When HabilitaDataAtu is False, DataAtuIni and DataAtuFim are ignored and DTATCLI is not
        ' filtered.
        If p_objFiltros.HabilitaDataAtu = True Then

            ' Same today-means-unset rule as the inclusion date above, applied to DTATCLI.
            If p_objFiltros.DataAtuIni.Date <> Now.Date AndAlso p_objFiltros.DataAtuFim.Date = Now.Date Then
                Comando &= " AND DTATCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuIni.Date) & "' AND '99999999'"
            ElseIf p_objFiltros.DataAtuIni.Date = Now.Date AndAlso p_objFiltros.DataAtuFim.Date <> Now.Date Then
                Comando &= " AND DTATCLI BETWEEN '00000000' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuFim.Date) & "' "
            ElseIf p_objFiltros.DataAtuIni.Date <> Now.Date AndAlso p_objFiltros.DataAtuFim.Date <> Now.Date Then
                Comando &= " AND DTATCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuIni.Date) & "' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuFim.Date) & "' "
            ElseIf p_objFiltros.DataAtuIni.Date = Now.Date AndAlso p_objFiltros.DataAtuFim.Date = Now.Date Then
                ' Example: both dates today restrict DTATCLI to today's converted date. A start
                ' three days back with an end of today gives the converted start date up to
                ' '99999999'.
                Comando &= " AND DTATCLI BETWEEN  '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuIni.Date) & "' AND '" & sa_glo_FuncoesGlobais.Globais.fnConverterData(p_objFiltros.DataAtuFim.Date) & "' "
            End If

        End If

        ' With TOP, the limit applies after this ordering, so the lowest codes are the ones
        ' returned.
        Comando &= " ORDER BY CODCLIENTE"

        ' Only the execution and the mapping are inside this Try. An exception raised while
        ' building the statement above leaves the method directly, without the not-found handling.
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Every client of one company, in no set order.
    ''' </summary>
    Public Function fnConsulta(p_intEmpresa As Integer) As List(Of basCliente) Implements ICliente.fnConsulta

        ' Same column list as fnConsultaData, so fnMontaRetorno finds each column it reads.
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        ' No other condition follows, so all clients of the company are read and mapped in one
        ' call. A company with no clients yields an empty list through the not-found branch.
        Comando &= " EMPRESA = " & p_intEmpresa


        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' At most p_intLimitador clients of one company.
    ''' </summary>
    Public Function fnConsultaLimitador(p_intEmpresa As Integer, p_intLimitador As Integer) As List(Of basCliente) Implements ICliente.fnConsultaLimitador

        ' Example: a limit of 100 gives Select Top 100 EMPRESA, ... With no ORDER BY, the server
        ' decides which 100 rows come back, so repeated calls need not return the same set. A
        ' limit of 0 returns no rows, and the not-found branch turns that into an empty list.
        Comando = "Select Top " & p_intLimitador
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa


        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company whose company name contains the given text.
    ''' </summary>
    Public Function fnConsultaRazaoSocial(p_intEmpresa As Integer, p_strRazaoSocial As String) As List(Of basCliente) Implements ICliente.fnConsultaRazaoSocial

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Contains-match on the company name. Only quotes are escaped, so % and _ in the input
        ' keep their LIKE wildcard meaning.
        Comando &= " AND RAZSOCIAL LIKE '%" & Replace(p_strRazaoSocial, "'", "''") & "%'"

        Try
            ' Example: "abc'd" becomes LIKE '%abc''d%'. An empty string gives LIKE '%%', which
            ' matches every client of the company whose RAZSOCIAL is not NULL.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company whose trade name contains the given text.
    ''' </summary>
    Public Function fnConsultaNomeFantasia(p_intEmpresa As Integer, p_strNomeFantasia As String) As List(Of basCliente) Implements ICliente.fnConsultaNomeFantasia

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Contains-match on the trade name. % and _ in the input act as wildcards, as in
        ' fnConsultaRazaoSocial.
        Comando &= " AND NOMEFANT LIKE '%" & Replace(p_strNomeFantasia, "'", "''") & "%'"

        Try
            ' An empty string gives LIKE '%%' and returns every client whose NOMEFANT is not NULL.
            ' Quotes are doubled through the Replace function, just as in fnConsultaRazaoSocial.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company whose CGCCPF equals the given value.
    ''' </summary>
    Public Function fnConsultaCNPJ(p_intEmpresa As Integer, p_strCNPJ As String) As List(Of basCliente) Implements ICliente.fnConsultaCNPJ

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Exact match on the trimmed input. The input must be formatted the same way CGCCPF is
        ' stored.
        Comando &= " AND CGCCPF = '" & p_strCNPJ.Trim.Replace("'", "''") & "'"

        Try
            ' Example: " 12345 " is sent as CGCCPF = '12345'. p_strCNPJ must not be Nothing,
            ' because Trim is called on it while building the statement, before this Try.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of any company whose CGCCPF equals the given value.
    ''' </summary>
    Public Function fnConsultaCNPJ(p_strCNPJ As String) As List(Of basCliente) Implements ICliente.fnConsultaCNPJ

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        ' EMPRESA > 0 searches every company, unlike the overload above. The same document may
        ' come back once per company.
        Comando &= " EMPRESA > 0"
        ' Rows with EMPRESA 0 or below are excluded by the condition above. As in the other
        ' overload, the input is trimmed and must not be Nothing.
        Comando &= " AND CGCCPF = '" & p_strCNPJ.Trim.Replace("'", "''") & "'"

        Try
            ' When one document is registered in several companies, the list holds one basCliente
            ' per company row. With no ORDER BY, the order of those rows is not fixed.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Looks up suppliers by CPF/CNPJ across all companies and returns them as basCliente objects.
    ''' The exact match uses the trimmed input.
    ''' </summary>
    Public Function fnConsultaCNPJCPFFornecedor(p_strCNPJ As String) As List(Of basCliente) Implements ICliente.fnConsultaCNPJCPFFornecedor

        ' TBFOR must have every column this list reads by name, such as FISJURID, CGCCPF, OBS,
        ' AUTORIZALD and TIPOINSCRICAO. The remaining columns are constants, so they need no
        ' counterpart in TBFOR.
        Comando = "Select"
        Comando &= " EMPRESA,"
        ' TBFOR rows are shaped like TBCLI rows so fnMontaRetorno can map them. Every column it
        ' reads must exist, so client-only columns get constant placeholders under the same names.
        ' CODCLIENTE, CODREPCOM and CODVEND come back as 0, which tells these rows apart from real
        ' clients. Dropping or renaming any alias makes the mapping fail on a missing column.
        Comando &= " 0 as 'CODCLIENTE',"
        Comando &= " 0 as 'CODREPCOM',"
        Comando &= " 0 as 'CODVEND',"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        ' Text placeholders are '' and numeric ones are 0. A text field given 0 would come back as
        ' "0" rather than "", so each constant matches how fnMontaRetorno reads that field.
        ' Numeric fields turn either '' or 0 into 0.
        Comando &= " '' as 'SEXO',"
        Comando &= " '' as 'DTNASC',"
        Comando &= " '' as 'PROFISSAO',"
        Comando &= " 0 as 'ESCOLA',"
        Comando &= " '' as 'SITCLI',"
        Comando &= " '' as 'DTCANC',"
        Comando &= " '' as 'NACIONAL',"
        Comando &= " '' as 'NATURAL',"
        Comando &= " '' as 'ESTCIVIL',"
        Comando &= " OBS,"
        Comando &= " 0 as 'LIMCRED',"
        Comando &= " 0 as 'FORMAPGTO',"
        Comando &= " 0 as 'PERCDESC',"
        Comando &= " 0 as 'PLANOPGTO',"
        Comando &= " 0 as 'STTR',"
        Comando &= " '' as 'DTATCLI',"
        Comando &= " AUTORIZALD,"
        Comando &= " 0 as 'CLIENTEFINAL',"
        Comando &= " 0 as 'REGRETICMS',"
        Comando &= " '' as 'AFINIDADE',"
        Comando &= " 0 as 'LOCALZONA',"
        Comando &= " 0 as 'DIAVISITA',"
        Comando &= " '' as 'REFERENCIA',"
        Comando &= " 0 as 'SITCRED',"
        Comando &= " '' as 'FIDELIDADE',"
        Comando &= " 0 as 'FRANQUIA',"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " '' as 'STRDATAVENCIMENTOCREDITO',"
        ' Both status columns are filled with 'PENDENTE' for every supplier row.
        Comando &= " 'PENDENTE' as 'STATUSCALCES',"
        Comando &= " 'PENDENTE' as 'STATUSVertis',"
        Comando &= " TIPOINSCRICAO,"
        ' These three use AS with unquoted names, unlike the quoted aliases above. Both forms give
        ' the result column the same name, which is all the name-based mapping needs.
        Comando &= "  0 AS ID_ZONA,"
        Comando &= " '' AS DTINCCLI,"
        Comando &= "  '' AS RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBFOR"
        Comando &= " Where"
        ' EMPRESA > 0 covers every company with a positive number. A supplier registered under
        ' several companies comes back once for each of them, ordered by CODFORN.
        Comando &= " EMPRESA > 0"
        Comando &= " AND CGCCPF = '" & p_strCNPJ.Trim.Replace("'", "''") & "'"
        ' Several suppliers with the same document come back in supplier code order.
        Comando &= " Order by CODFORN"

        Try
            ' An empty list means no supplier in any positive-numbered company has that exact
            ' CGCCPF.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' The client of one company with the given code, as a list of zero or one items when the code
    ''' is unique per company.
    ''' </summary>
    Public Function fnConsultaCodigo(p_intEmpresa As Integer, p_strCodigo As String) As List(Of basCliente) Implements ICliente.fnConsultaCodigo

        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Val reads leading digits and gives 0 for text without them. For example, "0042" gives 42
        ' and "abc" gives 0. The number is written unquoted.
        Comando &= " AND CODCLIENTE = " & Val(p_strCodigo)

        Try
            ' Example: "abc" becomes CODCLIENTE = 0, so the result is an empty list unless the
            ' company has a client with code 0. Val skips spaces, so " 42" also finds client 42.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Clients of one company whose UF is in the given list.
    ''' </summary>
    Public Function fnConsultaUF(p_intEmpresa As Integer, p_strUFs As List(Of String)) As List(Of basCliente) Implements ICliente.fnConsultaUF

        ' p_strUFs must not be Nothing. Count is read inside the Try, so the resulting
        ' NullReferenceException leaves through the general catch.
        Try

            Comando = "Select"
            Comando &= " EMPRESA,"
            Comando &= " CODCLIENTE,"
            Comando &= " CODREPCOM,"
            Comando &= " CODVEND,"
            Comando &= " FISJURID,"
            Comando &= " RAZSOCIAL,"
            Comando &= " NOMEFANT,"
            Comando &= " ENDERECO,"
            Comando &= " BAIRRO,"
            Comando &= " CIDADE,"
            Comando &= " UF,"
            Comando &= " PAIS,"
            Comando &= " CEP,"
            Comando &= " CXAPOSTAL,"
            Comando &= " TIPO1,"
            Comando &= " DDI1,"
            Comando &= " DDD1,"
            Comando &= " TELEFONE1,"
            Comando &= " RAMAL1,"
            Comando &= " TIPO2,"
            Comando &= " DDI2,"
            Comando &= " DDD2,"
            Comando &= " TELEFONE2,"
            Comando &= " RAMAL2,"
            Comando &= " TIPO3,"
            Comando &= " DDI3,"
            Comando &= " DDD3,"
            Comando &= " TELEFONE3,"
            Comando &= " RAMAL3,"
            Comando &= " TIPO4,"
            Comando &= " DDI4,"
            Comando &= " DDD4,"
            Comando &= " TELEFONE4,"
            Comando &= " RAMAL4,"
            Comando &= " ATIVIDADE,"
            Comando &= " CGCCPF,"
            Comando &= " INSCESTAD,"
            Comando &= " INSCMUN,"
            Comando &= " CTACONTAB,"
            Comando &= " CLASSABC,"
            Comando &= " SEXO,"
            Comando &= " DTNASC,"
            Comando &= " PROFISSAO,"
            Comando &= " ESCOLA,"
            Comando &= " SITCLI,"
            Comando &= " DTCANC,"
            Comando &= " NACIONAL,"
            Comando &= " NATURAL,"
            Comando &= " ESTCIVIL,"
            Comando &= " OBS,"
            Comando &= " LIMCRED,"
            Comando &= " FORMAPGTO,"
            Comando &= " PERCDESC,"
            Comando &= " PLANOPGTO,"
            Comando &= " STTR,"
            Comando &= " DTATCLI,"
            Comando &= " AUTORIZALD,"
            Comando &= " CLIENTEFINAL,"
            Comando &= " REGRETICMS,"
            Comando &= " AFINIDADE,"
            Comando &= " LOCALZONA,"
            Comando &= " DIAVISITA,"
            Comando &= " REFERENCIA,"
            Comando &= " SITCRED,"
            Comando &= " FIDELIDADE,"
            Comando &= " FRANQUIA,"
            Comando &= " CODCIDADE,"
            Comando &= " INSCESTIND,"
            Comando &= " SIMPLES,"
            Comando &= " INSCREDCOM,"
            Comando &= " INSCREDIND,"
            Comando &= " NUMERO,"
            Comando &= " COMPLEMENTO,"
            Comando &= " STRDATAVENCIMENTOCREDITO,"
            Comando &= " STATUSCALCES,"
            Comando &= " STATUSVertis,"
            Comando &= " TIPOINSCRICAO,"
            Comando &= " ID_ZONA,"
            Comando &= " DTINCCLI,"
            Comando &= " RETEMIMPOSTO"
            Comando &= " From"
            Comando &= " TBCLI"
            Comando &= " Where"
            Comando &= " EMPRESA = " & p_intEmpresa
            ' The IN list is left open here and is closed by one of the branches below.
            Comando &= " AND UF in ("

            ' Each state is trimmed, upper-cased and quoted. The closing parenthesis is appended
            ' after the last item. Example: {" sp", "rj"} gives UF in ('SP', 'RJ').
            If p_strUFs.Count = 0 Then
                ' With no states, NULL closes the list. UF in (NULL) is never true, so no row
                ' matches and the not-found branch returns an empty list. The loop below then runs
                ' zero times.
                Comando &= "NULL)"
            End If
            For i = 0 To p_strUFs.Count - 1
                ' Quotes are doubled after trimming and upper-casing. An item "s'p" is written as
                ' 'S''P'.
                Comando &= "'" & p_strUFs.Item(i).Trim.ToUpper.Replace("'", "''") & "'"

                ' The last index closes the list; every other item is followed by a comma and a
                ' space. For {"SP", "RJ", "MG"}, indices 0 and 1 add ", " and index 2 adds ")".
                If i = p_strUFs.Count - 1 Then
                    Comando &= ")"
                Else
                    Comando &= ", "
                End If
            Next

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Next client code, shared across all companies.
    ''' </summary>
    Public Function fnMaxCodCli() As Integer Implements ICliente.fnMaxCodCli

        Dim intMaxCodCli As Integer

        Comando = "Select"
        ' Takes the highest code across all companies plus one, since there is no EMPRESA filter,
        ' so client codes form one sequence for the whole table. Example: a highest code of 41
        ' gives 42. In an empty table MAX is NULL, ISNULL turns it into 0, and the result is 1.
        Comando &= " ISNULL(MAX(codcliente),0) + 1 as 'NovoCodigo'"
        Comando &= " From"
        Comando &= " TBCLI"


        ' An aggregate with no GROUP BY returns one row even on an empty table, so Rows(0) is
        ' present whenever no error is raised.
        Try
            ' The value comes back as text and is converted to Integer on assignment.
            intMaxCodCli = objDados.fnExecutaComando(Comando).Tables(0).Rows(0).Item("NovoCodigo").ToString
        Catch ex As ExcecaoBancoDados
            ' With the one-row aggregate above, this branch applies only if the database layer
            ' still reports no rows.
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' Gives the same 1 that an empty table gives through ISNULL.
                intMaxCodCli = 1
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Nothing is written here. The number reaches TBCLI only through the Codcliente value that
        ' a caller passes to sbInserir.
        Return intMaxCodCli

    End Function

    ''' <summary>
    ''' Seller name from TBVEN, trimmed. Returns "" when no seller row exists for the company and
    ''' code.
    ''' </summary>
    Public Function fnConsultaNomeVendedor(p_intEmpresa As Integer, p_intCodigo As Integer) As String Implements ICliente.fnConsultaNomeVendedor

        Dim strNome As String

        Comando = "Select"
        Comando &= " Nome"
        Comando &= " From"
        Comando &= " TBVEN"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' Both codes are Integers and are written without quotes. Company 1 and seller 7 give
        ' Empresa = 1 And CodVend = 7.
        Comando &= " And CodVend = " & p_intCodigo

        Try
            ' Rows(0) is reached only when at least one row came back, because zero rows arrive as
            ' the not-found exception instead. If several rows match, the first row's name is
            ' used. A NULL Nome reads as "" after ToString.
            strNome = objDados.fnExecutaComando(Comando).Tables(0).Rows(0).Item("Nome").ToString.Trim
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                strNome = ""
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strNome

    End Function

    ''' <summary>
    ''' Representative's company name from TBREP, trimmed. Returns "" when no row exists.
    ''' </summary>
    Public Function fnConsultaNomeRepresentante(p_intEmpresa As Integer, p_intCodigo As Integer) As String Implements ICliente.fnConsultaNomeRepresentante

        Dim strNome As String

        Comando = "Select"
        Comando &= " RAZSOCIAL"
        Comando &= " From"
        Comando &= " TBREP"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        Comando &= " And CodRepCom = " & p_intCodigo

        Try
            ' Reads RAZSOCIAL from TBREP, trimmed. If several rows match, the first one is used,
            ' and a NULL value reads as "".
            strNome = objDados.fnExecutaComando(Comando).Tables(0).Rows(0).Item("RAZSOCIAL").ToString.Trim
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                strNome = ""
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return strNome

    End Function

    ''' <summary>
    ''' First client of the company by code.
    ''' </summary>
    Public Function fnConsultaPrimeiroRegistro(p_intEmpresa As Integer) As basCliente Implements ICliente.fnConsultaPrimeiroRegistro

        Comando = "Select"
        Comando &= " Top 1"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Top 1 in ascending code order gives the lowest code. The result is Nothing when the
        ' company has no clients.
        Comando &= " Order by CODCLIENTE"

        Try
            ' Top 1 means the list holds at most one item, and only its first element is returned.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno.FirstOrDefault

    End Function

    ''' <summary>
    ''' Client with the next higher code in the same company.
    ''' </summary>
    Public Function fnConsultaProximoRegistro(p_intEmpresa As Integer, p_intCodCliente As Integer) As basCliente Implements ICliente.fnConsultaProximoRegistro

        Comando = "Select Top 1"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Strictly greater, so the current code itself is skipped. Top 1 in ascending order gives
        ' the nearest following code, or Nothing past the last client.
        Comando &= " And CODCLIENTE > " & p_intCodCliente
        ' Example: a company with clients 5, 8 and 12. From 8 the result is 12. From 7, a code
        ' that does not exist, it is 8. From 12 it is Nothing.
        Comando &= " Order by CODCLIENTE"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno.FirstOrDefault

    End Function

    ''' <summary>
    ''' Client with the next lower code in the same company.
    ''' </summary>
    Public Function fnConsultaRegistroAnterior(p_intEmpresa As Integer, p_intCodCliente As Integer) As basCliente Implements ICliente.fnConsultaRegistroAnterior

        Comando = "Select Top 1"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " DTINCCLI,"
        Comando &= " ID_ZONA,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Strictly smaller, with descending order, gives the nearest earlier code, or Nothing
        ' before the first client.
        Comando &= " And CODCLIENTE < " & p_intCodCliente
        ' With the same clients 5, 8 and 12: from 8 the result is 5, from 10 it is 8, and from 5
        ' it is Nothing.
        Comando &= " Order by CODCLIENTE desc"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno.FirstOrDefault

    End Function

    ''' <summary>
    ''' Clients of one company whose CODVEND equals the given seller code. The code is compared as
    ''' quoted text.
    ''' </summary>
    Public Function fnConsultaClientesDeVendedor(p_intEmpresa As Integer, p_strCodVendedor As String) As List(Of basCliente) Implements ICliente.fnConsultaClientesDeVendedor

        Comando = "Select "
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " ID_ZONA,"
        Comando &= " DTINCCLI,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        ' The seller code is quoted and not trimmed, unlike the seller filter in
        ' fnConsultaFiltros. "7" gives CODVEND = '7', while " 7" keeps its leading space inside
        ' the quotes.
        Comando &= " AND CODVEND = '" & Replace(p_strCodVendedor, "'", "''") & "'"
        ' Highest codes come first.
        Comando &= " Order by CODCLIENTE desc"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Last client of the company by code.
    ''' </summary>
    Public Function fnConsultaUltimoRegistro(p_intEmpresa As Integer) As basCliente Implements ICliente.fnConsultaUltimoRegistro

        Comando = "Select Top 1"
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " ID_ZONA,"
        Comando &= " DTINCCLI,"
        Comando &= " RETEMIMPOSTO"
        Comando &= " From"
        Comando &= " TBCLI"
        Comando &= " Where"
        ' Example: with clients 5, 8 and 12, the result is client 12. An empty company returns
        ' Nothing, through the empty not-found list.
        Comando &= " EMPRESA = " & p_intEmpresa
        ' Descending order makes Top 1 the highest code.
        Comando &= " Order by CODCLIENTE desc"

        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As ExcecaoBancoDados
            If ex.Codigo = ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basCliente)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno.FirstOrDefault

    End Function

#End Region

#Region "Insert(s)/Update(s)/Delete(s)"

    ''' <summary>
    ''' Updates one client, matched by EMPRESA and CODCLIENTE, and commits.
    ''' </summary>
    Public Sub sbAlterar(p_Cliente As basCliente) Implements ICliente.sbAlterar

        ' A blank trade name takes the company name. This also changes the object the caller
        ' passed in.
        If p_Cliente.Nomefant.Trim = "" Then
            ' The fallback is applied before the statement is built, so the NOMEFANT value below
            ' already holds the company name. Nomefant must not be Nothing, because Trim is called
            ' on it first.
            p_Cliente.Nomefant = p_Cliente.Razsocial
        End If

        ' EMPRESA and CODCLIENTE are the key and are never changed here. DTINCCLI is not in the
        ' SET list, so the inclusion date stays as sbInserir wrote it.
        Comando = "Update TBCLI SET"
        ' Numeric fields are concatenated without quotes, so their text form goes straight into
        ' the statement. A Codrepcom of 3 writes CODREPCOM = 3.
        Comando &= " CODREPCOM = " & p_Cliente.Codrepcom & ","
        Comando &= " CODVEND = " & p_Cliente.Codvend & ","
        Comando &= " FISJURID = '" & Replace(p_Cliente.Fisjurid, "'", "''") & "',"
        ' Fields escaped with the .Replace method, such as Razsocial, Endereco or Obs, must not be
        ' Nothing. Calling a method on Nothing raises NullReferenceException while the statement
        ' is built, before any database call and outside the Try.
        Comando &= " RAZSOCIAL = '" & p_Cliente.Razsocial.Replace("'", "''") & "',"
        Comando &= " NOMEFANT = '" & p_Cliente.Nomefant.Replace("'", "''") & "',"
        Comando &= " ENDERECO = '" & p_Cliente.Endereco.Replace("'", "''") & "',"
        Comando &= " BAIRRO = '" & p_Cliente.Bairro.Replace("'", "''") & "',"
        Comando &= " CIDADE = '" & p_Cliente.Cidade.Replace("'", "''") & "',"
        Comando &= " UF = '" & p_Cliente.Uf.Replace("'", "''") & "',"
        Comando &= " PAIS = '" & p_Cliente.Pais.Replace("'", "''") & "',"
        Comando &= " CEP = '" & p_Cliente.Cep.Replace("'", "''") & "',"
        Comando &= " CXAPOSTAL = '" & p_Cliente.Cxapostal.Replace("'", "''") & "',"
        Comando &= " TIPO1 = '" & Replace(p_Cliente.Tipo1, "'", "''") & "',"
        Comando &= " DDI1 = '" & Replace(p_Cliente.Ddi1, "'", "''") & "',"
        Comando &= " DDD1 = '" & Replace(p_Cliente.Ddd1, "'", "''") & "',"
        Comando &= " TELEFONE1 = '" & Replace(p_Cliente.Telefone1, "'", "''") & "',"
        Comando &= " RAMAL1 = '" & Replace(p_Cliente.Ramal1, "'", "''") & "',"
        Comando &= " TIPO2 = '" & Replace(p_Cliente.Tipo2, "'", "''") & "',"
        Comando &= " DDI2 = '" & Replace(p_Cliente.Ddi2, "'", "''") & "',"
        Comando &= " DDD2 = '" & Replace(p_Cliente.Ddd2, "'", "''") & "',"
        Comando &= " TELEFONE2 = '" & Replace(p_Cliente.Telefone2, "'", "''") & "',"
        Comando &= " RAMAL2 = '" & Replace(p_Cliente.Ramal2, "'", "''") & "',"
        Comando &= " TIPO3 = '" & Replace(p_Cliente.Tipo3, "'", "''") & "',"
        Comando &= " DDI3 = '" & Replace(p_Cliente.Ddi3, "'", "''") & "',"
        Comando &= " DDD3 = '" & Replace(p_Cliente.Ddd3, "'", "''") & "',"
        Comando &= " TELEFONE3 = '" & Replace(p_Cliente.Telefone3, "'", "''") & "',"
        Comando &= " RAMAL3 = '" & Replace(p_Cliente.Ramal3, "'", "''") & "',"
        Comando &= " TIPO4 = '" & Replace(p_Cliente.Tipo4, "'", "''") & "',"
        Comando &= " DDI4 = '" & Replace(p_Cliente.Ddi4, "'", "''") & "',"
        Comando &= " DDD4 = '" & Replace(p_Cliente.Ddd4, "'", "''") & "',"
        Comando &= " TELEFONE4 = '" & Replace(p_Cliente.Telefone4, "'", "''") & "',"
        Comando &= " RAMAL4 = '" & Replace(p_Cliente.Ramal4, "'", "''") & "',"
        Comando &= " ATIVIDADE = '" & p_Cliente.Atividade.Replace("'", "''") & "',"
        Comando &= " CGCCPF = '" & Replace(p_Cliente.Cgccpf, "'", "''") & "',"
        Comando &= " INSCESTAD = '" & Replace(p_Cliente.Inscestad, "'", "''") & "',"
        Comando &= " INSCMUN = '" & Replace(p_Cliente.Inscmun, "'", "''") & "',"
        Comando &= " CTACONTAB = '" & Replace(p_Cliente.Ctacontab, "'", "''") & "',"
        Comando &= " CLASSABC = '" & p_Cliente.Classabc.Replace("'", "''") & "',"
        Comando &= " SEXO = '" & Replace(p_Cliente.Sexo, "'", "''") & "',"
        Comando &= " DTNASC = '" & Replace(p_Cliente.Dtnasc, "'", "''") & "',"
        Comando &= " PROFISSAO = '" & p_Cliente.Profissao.Replace("'", "''") & "',"
        ' ESCOLA, ESTCIVIL and the other unquoted fields must render as plain numbers, or the
        ' statement fails when it runs.
        Comando &= " ESCOLA = " & p_Cliente.Escola & ","
        Comando &= " SITCLI = '" & Replace(p_Cliente.Sitcli, "'", "''") & "',"
        Comando &= " DTCANC = '" & Replace(p_Cliente.Dtcanc, "'", "''") & "',"
        Comando &= " NACIONAL = '" & p_Cliente.Nacional.Replace("'", "''") & "',"
        Comando &= " NATURAL = '" & p_Cliente.Natural.Replace("'", "''") & "',"
        Comando &= " ESTCIVIL = " & p_Cliente.Estcivil & ","
        Comando &= " OBS = '" & p_Cliente.Obs.Replace("'", "''") & "',"
        ' InvariantCulture fixes the decimal separator as a point. A limit of 1500.5 is written as
        ' 1500.5 even where the current culture would print 1500,5, which the statement could not
        ' use as one number.
        Comando &= " LIMCRED = " & p_Cliente.Limcred.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando &= " FORMAPGTO = " & p_Cliente.Formapgto & ","
        ' PERCDESC uses the same invariant formatting, so a value of 12.5 is written as PERCDESC =
        ' 12.5.
        Comando &= " PERCDESC = " & p_Cliente.Percdesc.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando &= " PLANOPGTO = " & p_Cliente.Planopgto & ","
        Comando &= " STTR = " & p_Cliente.Sttr & ","
        ' DTATCLI is written exactly as the object holds it. This method does not stamp an update
        ' date from the clock, as sbAlterarEmail does for DtUltMov.
        Comando &= " DTATCLI = '" & Replace(p_Cliente.Dtatcli, "'", "''") & "',"
        Comando &= " AUTORIZALD = '" & Replace(p_Cliente.Autorizald, "'", "''") & "',"
        Comando &= " CLIENTEFINAL = " & p_Cliente.Clientefinal & ","
        Comando &= " REGRETICMS = " & p_Cliente.Regreticms & ","
        Comando &= " AFINIDADE = '" & Replace(p_Cliente.Afinidade, "'", "''") & "',"
        Comando &= " LOCALZONA = " & p_Cliente.Localzona & ","
        Comando &= " DIAVISITA = " & p_Cliente.Diavisita & ","
        Comando &= " REFERENCIA = '" & Replace(p_Cliente.Referencia, "'", "''") & "',"
        Comando &= " SITCRED = " & p_Cliente.Sitcred & ","
        Comando &= " FIDELIDADE = '" & Replace(p_Cliente.Fidelidade, "'", "''") & "',"
        Comando &= " FRANQUIA = " & p_Cliente.Franquia & ","
        Comando &= " CODCIDADE = " & p_Cliente.Codcidade & ","
        Comando &= " INSCESTIND = '" & Replace(p_Cliente.Inscestind, "'", "''") & "',"
        Comando &= " SIMPLES = '" & Replace(p_Cliente.Simples, "'", "''") & "',"
        Comando &= " INSCREDCOM = '" & Replace(p_Cliente.Inscredcom, "'", "''") & "',"
        Comando &= " INSCREDIND = '" & Replace(p_Cliente.Inscredind, "'", "''") & "',"
        Comando &= " NUMERO = '" & Replace(p_Cliente.Numero, "'", "''") & "',"
        Comando &= " COMPLEMENTO = '" & p_Cliente.Complemento.Replace("'", "''") & "',"
        Comando &= " STRDATAVENCIMENTOCREDITO = '" & Replace(p_Cliente.Strdatavencimentocredito, "'", "''") & "',"
        Comando &= " STATUSCALCES = '" & Replace(p_Cliente.STATUSCALCES, "'", "''") & "',"
        Comando &= " STATUSVertis = '" & Replace(p_Cliente.STATUSVertis, "'", "''") & "',"
        Comando &= " TIPOINSCRICAO = '" & Replace(p_Cliente.TipoInscricao, "'", "''") & "',"
        Comando &= " ID_ZONA = " & p_Cliente.ID_Zona & ","
        Comando &= " RETEMIMPOSTO = '" & Replace(p_Cliente.RetemImposto, "'", "''") & "',"
        ' Drops the comma after the last SET item, so every item above can be written with a
        ' trailing comma.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_Cliente.Empresa
        ' The key comes from the object itself. If no TBCLI row has that company and code, the
        ' update changes nothing, and nothing here checks the affected row count.
        Comando &= " And CODCLIENTE = " & p_Cliente.Codcliente


        Try
            ' The commit runs only if the execute did not throw. An execute error skips the commit
            ' and is rewrapped below.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            ' The database error is rewrapped as a plain Exception with "code/message" text. The
            ' read queries use " - " as the separator instead.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one client with the code already set on the object, and commits. fnMaxCodCli is the
    ''' source of the next code in this class.
    ''' </summary>
    Public Sub sbInserir(p_Cliente As basCliente) Implements ICliente.sbInserir

        ' Same blank-trade-name fallback as sbAlterar, which also changes the object the caller
        ' passed in.
        If p_Cliente.Nomefant.Trim = "" Then
            p_Cliente.Nomefant = p_Cliente.Razsocial
        End If

        ' Nothing here looks for an existing row with the same EMPRESA and CODCLIENTE before
        ' inserting. Any refusal by the database arrives as an ExcecaoBancoDados and is rewrapped
        ' below with "code/message" text.
        Comando = "Insert Into TBCLI ("
        Comando &= " EMPRESA,"
        Comando &= " CODCLIENTE,"
        Comando &= " CODREPCOM,"
        Comando &= " CODVEND,"
        Comando &= " FISJURID,"
        Comando &= " RAZSOCIAL,"
        Comando &= " NOMEFANT,"
        Comando &= " ENDERECO,"
        Comando &= " BAIRRO,"
        Comando &= " CIDADE,"
        Comando &= " UF,"
        Comando &= " PAIS,"
        Comando &= " CEP,"
        Comando &= " CXAPOSTAL,"
        Comando &= " TIPO1,"
        Comando &= " DDI1,"
        Comando &= " DDD1,"
        Comando &= " TELEFONE1,"
        Comando &= " RAMAL1,"
        Comando &= " TIPO2,"
        Comando &= " DDI2,"
        Comando &= " DDD2,"
        Comando &= " TELEFONE2,"
        Comando &= " RAMAL2,"
        Comando &= " TIPO3,"
        Comando &= " DDI3,"
        Comando &= " DDD3,"
        Comando &= " TELEFONE3,"
        Comando &= " RAMAL3,"
        Comando &= " TIPO4,"
        Comando &= " DDI4,"
        Comando &= " DDD4,"
        Comando &= " TELEFONE4,"
        Comando &= " RAMAL4,"
        Comando &= " ATIVIDADE,"
        Comando &= " CGCCPF,"
        Comando &= " INSCESTAD,"
        Comando &= " INSCMUN,"
        Comando &= " CTACONTAB,"
        Comando &= " CLASSABC,"
        Comando &= " SEXO,"
        Comando &= " DTNASC,"
        Comando &= " PROFISSAO,"
        Comando &= " ESCOLA,"
        Comando &= " SITCLI,"
        Comando &= " DTCANC,"
        Comando &= " NACIONAL,"
        Comando &= " NATURAL,"
        Comando &= " ESTCIVIL,"
        Comando &= " OBS,"
        Comando &= " LIMCRED,"
        Comando &= " FORMAPGTO,"
        Comando &= " PERCDESC,"
        Comando &= " PLANOPGTO,"
        Comando &= " STTR,"
        Comando &= " DTATCLI,"
        Comando &= " AUTORIZALD,"
        Comando &= " CLIENTEFINAL,"
        Comando &= " REGRETICMS,"
        Comando &= " AFINIDADE,"
        Comando &= " LOCALZONA,"
        Comando &= " DIAVISITA,"
        Comando &= " REFERENCIA,"
        Comando &= " SITCRED,"
        Comando &= " FIDELIDADE,"
        Comando &= " FRANQUIA,"
        Comando &= " CODCIDADE,"
        Comando &= " INSCESTIND,"
        Comando &= " SIMPLES,"
        Comando &= " INSCREDCOM,"
        Comando &= " INSCREDIND,"
        Comando &= " NUMERO,"
        Comando &= " COMPLEMENTO,"
        Comando &= " STRDATAVENCIMENTOCREDITO,"
        Comando &= " STATUSCALCES,"
        Comando &= " STATUSVertis,"
        Comando &= " TIPOINSCRICAO,"
        Comando &= " ID_ZONA,"
        Comando &= " DTINCCLI,"
        Comando &= " RETEMIMPOSTO,"
        ' Drops the comma after the last column name before the list is closed.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= ")"
        Comando &= " Values ("
        ' Values must follow the column list above one for one. Numbers are written unquoted, and
        ' text is quoted with its quotes doubled.
        Comando &= p_Cliente.Empresa & ","
        ' Example: company 1 with Codcliente 42 and Codrepcom 3 starts the values as 1,42,3, with
        ' no quotes around any of them.
        Comando &= p_Cliente.Codcliente & ","
        Comando &= p_Cliente.Codrepcom & ","
        Comando &= p_Cliente.Codvend & ","
        Comando &= "'" & Replace(p_Cliente.Fisjurid, "'", "''") & "',"
        Comando &= "'" & p_Cliente.Razsocial.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Nomefant.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Endereco.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Bairro.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Cidade.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Uf.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Pais.Replace("'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Cep, "'", "''") & "',"
        Comando &= "'" & p_Cliente.Cxapostal.Replace("'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Tipo1, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddi1, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddd1, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Telefone1, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ramal1, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Tipo2, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddi2, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddd2, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Telefone2, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ramal2, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Tipo3, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddi3, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddd3, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Telefone3, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ramal3, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Tipo4, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddi4, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ddd4, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Telefone4, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ramal4, "'", "''") & "',"
        Comando &= "'" & p_Cliente.Atividade.Replace("'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Cgccpf, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Inscestad, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Inscmun, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Ctacontab, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Classabc, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Sexo, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Dtnasc, "'", "''") & "',"
        Comando &= "'" & p_Cliente.Profissao.Replace("'", "''") & "',"
        Comando &= p_Cliente.Escola & ","
        Comando &= "'" & Replace(p_Cliente.Sitcli, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Dtcanc, "'", "''") & "',"
        Comando &= "'" & p_Cliente.Nacional.Replace("'", "''") & "',"
        Comando &= "'" & p_Cliente.Natural.Replace("'", "''") & "',"
        Comando &= p_Cliente.Estcivil & ","
        Comando &= "'" & p_Cliente.Obs.Replace("'", "''") & "',"
        ' Same invariant formatting as in sbAlterar, so LIMCRED and PERCDESC are written with a
        ' decimal point whatever the current culture is.
        Comando &= p_Cliente.Limcred.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando &= p_Cliente.Formapgto & ","
        Comando &= p_Cliente.Percdesc.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
        Comando &= p_Cliente.Planopgto & ","
        Comando &= p_Cliente.Sttr & ","
        Comando &= "'" & Replace(p_Cliente.Dtatcli, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Autorizald, "'", "''") & "',"
        Comando &= p_Cliente.Clientefinal & ","
        Comando &= p_Cliente.Regreticms & ","
        Comando &= "'" & Replace(p_Cliente.Afinidade, "'", "''") & "',"
        Comando &= p_Cliente.Localzona & ","
        Comando &= p_Cliente.Diavisita & ","
        Comando &= "'" & Replace(p_Cliente.Referencia, "'", "''") & "',"
        Comando &= p_Cliente.Sitcred & ","
        Comando &= "'" & Replace(p_Cliente.Fidelidade, "'", "''") & "',"
        Comando &= p_Cliente.Franquia & ","
        Comando &= p_Cliente.Codcidade & ","
        Comando &= "'" & Replace(p_Cliente.Inscestind, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Simples, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Inscredcom, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Inscredind, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Numero, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Complemento, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.Strdatavencimentocredito, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.STATUSCALCES, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.STATUSVertis, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.TipoInscricao, "'", "''") & "',"
        Comando &= p_Cliente.ID_Zona & ","
        ' DtIncCli comes from the caller. Nothing here fills it in.
        Comando &= "'" & Replace(p_Cliente.DtIncCli, "'", "''") & "',"
        Comando &= "'" & Replace(p_Cliente.RetemImposto, "'", "''") & "',"
        ' Drops the comma after the last value before the list is closed.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= ")"

        Try
            ' As in sbAlterar, the commit follows only a successful execute.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Clients assigned to one route. The route table is joined to TBCLI on company and client
    ''' code, and rows come back in no set order.
    ''' </summary>
    Public Function fnconsultarota(p_intEmpresa As Integer, p_intIdRota As Integer) As List(Of basCliente) Implements ICliente.fnconsultarota

        ' The vbCrLf after each item only spreads the statement over several lines. SQL treats the
        ' line breaks as whitespace.
        Comando = "select" & vbCrLf
        Comando &= " cliente.EMPRESA," & vbCrLf
        Comando &= " cliente.CODCLIENTE," & vbCrLf
        Comando &= " cliente.CODREPCOM," & vbCrLf
        Comando &= " cliente.CODVEND," & vbCrLf
        Comando &= " cliente.FISJURID," & vbCrLf
        Comando &= " cliente.RAZSOCIAL," & vbCrLf
        Comando &= " cliente.NOMEFANT," & vbCrLf
        Comando &= " cliente.ENDERECO," & vbCrLf
        Comando &= " cliente.BAIRRO," & vbCrLf
        Comando &= " cliente.CIDADE," & vbCrLf
        Comando &= " cliente.UF," & vbCrLf
        Comando &= " cliente.PAIS," & vbCrLf
        Comando &= " cliente.CEP," & vbCrLf
        Comando &= " cliente.CXAPOSTAL," & vbCrLf
        Comando &= " cliente.TIPO1," & vbCrLf
        Comando &= " cliente.DDI1," & vbCrLf
        Comando &= " cliente.DDD1," & vbCrLf
        Comando &= " cliente.TELEFONE1," & vbCrLf
        Comando &= " cliente.RAMAL1," & vbCrLf
        Comando &= " cliente.TIPO2," & vbCrLf
        Comando &= " cliente.DDI2," & vbCrLf
        Comando &= " cliente.DDD2," & vbCrLf
        Comando &= " cliente.TELEFONE2," & vbCrLf
        Comando &= " cliente.RAMAL2," & vbCrLf
        Comando &= " cliente.TIPO3," & vbCrLf
        Comando &= " cliente.DDI3," & vbCrLf
        Comando &= " cliente.DDD3," & vbCrLf
        Comando &= " cliente.TELEFONE3," & vbCrLf
        Comando &= " cliente.RAMAL3," & vbCrLf
        Comando &= " cliente.TIPO4," & vbCrLf
        Comando &= " cliente.DDI4," & vbCrLf
        Comando &= " cliente.DDD4," & vbCrLf
        Comando &= " cliente.TELEFONE4," & vbCrLf
        Comando &= " cliente.RAMAL4," & vbCrLf
        Comando &= " cliente.ATIVIDADE," & vbCrLf
        Comando &= " cliente.CGCCPF," & vbCrLf
        Comando &= " cliente.INSCESTAD," & vbCrLf
        Comando &= " cliente.INSCMUN," & vbCrLf
        Comando &= " cliente.CTACONTAB," & vbCrLf
        Comando &= " cliente.CLASSABC," & vbCrLf
        Comando &= " cliente.SEXO," & vbCrLf
        Comando &= " cliente.DTNASC," & vbCrLf
        Comando &= " cliente.PROFISSAO," & vbCrLf
        Comando &= " cliente.ESCOLA," & vbCrLf
        Comando &= " cliente.SITCLI," & vbCrLf
        Comando &= " cliente.DTCANC," & vbCrLf
        Comando &= " cliente.NACIONAL," & vbCrLf
        Comando &= " cliente.NATURAL," & vbCrLf
        Comando &= " cliente.ESTCIVIL," & vbCrLf
        Comando &= " cliente.OBS," & vbCrLf
        Comando &= " cliente.LIMCRED," & vbCrLf
        Comando &= " cliente.FORMAPGTO," & vbCrLf
        Comando &= " cliente.PERCDESC," & vbCrLf
        Comando &= " cliente.PLANOPGTO," & vbCrLf
        Comando &= " cliente.STTR," & vbCrLf
        Comando &= " cliente.DTATCLI," & vbCrLf
        Comando &= " cliente.AUTORIZALD," & vbCrLf
        Comando &= " cliente.CLIENTEFINAL," & vbCrLf
        Comando &= " cliente.REGRETICMS," & vbCrLf
        Comando &= " cliente.AFINIDADE," & vbCrLf
        Comando &= " cliente.LOCALZONA," & vbCrLf
        Comando &= " cliente.DIAVISITA," & vbCrLf
        Comando &= " cliente.REFERENCIA," & vbCrLf
        Comando &= " cliente.SITCRED," & vbCrLf
        Comando &= " cliente.FIDELIDADE," & vbCrLf
        Comando &= " cliente.FRANQUIA," & vbCrLf
        Comando &= " cliente.CODCIDADE," & vbCrLf
        Comando &= " cliente.INSCESTIND," & vbCrLf
        Comando &= " cliente.SIMPLES," & vbCrLf
        Comando &= " cliente.INSCREDCOM," & vbCrLf
        Comando &= " cliente.INSCREDIND," & vbCrLf
        Comando &= " cliente.NUMERO," & vbCrLf
        Comando &= " cliente.COMPLEMENTO," & vbCrLf
        Comando &= " cliente.STRDATAVENCIMENTOCREDITO," & vbCrLf
        Comando &= " cliente.STATUSCALCES," & vbCrLf
        Comando &= " cliente.STATUSVertis," & vbCrLf
        Comando &= " cliente.TIPOINSCRICAO," & vbCrLf
        Comando &= " cliente.ID_ZONA," & vbCrLf
        Comando &= " cliente.DTINCCLI," & vbCrLf
        Comando &= " cliente.RETEMIMPOSTO" & vbCrLf
        Comando &= " from satbrot_Roteiro_Cliente as roteiro inner join tbcli  as cliente" & vbCrLf
        ' The join uses both company and client code, so routes never pick up a client with the
        ' same code from another company.
        Comando &= " on roteiro.empresa=cliente.empresa and roteiro.codcliente=cliente.codcliente" & vbCrLf
        ' Both numbers are Integers and are written without quotes. Company 1 and route 9 give
        ' where roteiro.empresa = 1 and roteiro.id_rota = 9;.
        Comando &= " where roteiro.empresa = " & p_intEmpresa & vbCrLf
        ' The trailing semicolon ends the single statement and adds nothing else.
        Comando &= " and roteiro.id_rota = " & p_intIdRota & ";"


        Try

            ' Retorno is a field. This reset is what gets returned when the query finds no rows,
            ' because the catch below does not assign Retorno for that case. Without it, the list
            ' from the previous call on this instance would come back.
            Retorno = New List(Of basCliente)
            ' Example: a route with four client rows that each match a TBCLI row gives a list of
            ' four clients. The inner join drops any route row without a matching client.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

            ' This read is followed by a commit. None of the other queries in this class commit.
            objDados.sbFazCommit()

        Catch ex As ExcecaoBancoDados
            ' The no-rows code is dropped here without touching Retorno. The empty list set before
            ' the query is the result. Every other code is rethrown with "code/message" text.
            If ex.Codigo <> ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' The separator here is "/", as in the write methods, not the " - " used by the
                ' other reads.
                Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno


    End Function

    ''' <summary>
    ''' Updates EMAIL1 and stamps DtUltMov with today's date as eight digits, year, month, day. Rows
    ''' are matched by company, code and Tipo = 1, the same Tipo that sbInserirEmail writes, so a
    ''' row inserted there is found here.
    ''' </summary>
    Public Sub sbAlterarEmail(p_intEmpresa As Integer, p_intCodigo As Integer, p_strEmail As String) Implements ICliente.sbAlterarEmail

        Comando = "Update TBCAD SET"
        Comando &= " EMAIL1 = '" & Replace(p_strEmail, "'", "''") & "',"
        ' Format pads month and day to two digits, so the stamp is always eight characters long
        ' and sorts in date order as text.
        Comando &= " DtUltMov = '" & Format(Now, "yyyyMMdd") & "',"
        ' Drops the comma after the last SET item.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= " Where"
        Comando &= " EMPRESA = " & p_intEmpresa
        Comando &= " And Tipo = 1"
        ' If no Tipo 1 row exists for the company and code, the update changes nothing. Nothing
        ' here falls back to sbInserirEmail.
        Comando &= " And CODIGO = " & p_intCodigo

        Try
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one TBCAD row with Tipo 1. Only the company, code, first e-mail and date carry data;
    ''' every other column gets '' or 0. There are 17 columns and 17 values, in the same order.
    ''' </summary>
    Public Sub sbInserirEmail(p_intEmpresa As Integer, p_intCodigo As Integer, p_strEmail As String) Implements ICliente.sbInserirEmail

        Comando = "Insert Into TBCAD ("
        Comando &= " Empresa,"
        Comando &= " Tipo,"
        Comando &= " Codigo,"
        Comando &= " Email1,"
        Comando &= " Email2,"
        Comando &= " Email3,"
        Comando &= " Url,"
        Comando &= " MalaDireta,"
        Comando &= " DtUltMov,"
        Comando &= " Status,"
        Comando &= " StTr,"
        Comando &= " CampoLivre1,"
        Comando &= " CampoLivre2,"
        Comando &= " CampoLivre3,"
        Comando &= " CampoLivre4,"
        Comando &= " CampoLivre5,"
        Comando &= " CampoLivre6,"
        ' Drops the comma after the last column name.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= ")"
        Comando &= " Values ("
        ' The values line up with the columns as Empresa, then the fixed Tipo 1, then Codigo, then
        ' the trimmed Email1.
        Comando &= p_intEmpresa & ", "
        Comando &= " 1,"
        Comando &= p_intCodigo & ", "
        ' The e-mail is trimmed here. sbAlterarEmail writes it as given.
        Comando &= " '" & p_strEmail.Trim.Replace("'", "''") & "', "
        ' Email2, Email3 and Url are written as empty text.
        Comando &= " '',"
        Comando &= " '',"
        Comando &= " '',"
        ' MalaDireta gets 0.
        Comando &= " 0,"
        ' DtUltMov gets today's date in the same yyyyMMdd form that sbAlterarEmail writes.
        Comando &= " '" & Format(Now, "yyyyMMdd") & "',"
        ' Status and StTr both get 0.
        Comando &= " 0,"
        Comando &= " 0,"
        ' CampoLivre1 and CampoLivre2 get empty text, and CampoLivre3 through CampoLivre6 get 0.
        Comando &= " '',"
        Comando &= " '',"
        Comando &= " 0,"
        Comando &= " 0,"
        Comando &= " 0,"
        Comando &= " 0,"
        ' Drops the comma after the last value.
        Comando = Comando.Substring(0, Comando.Length - 1)
        Comando &= ")"

        Try
            ' Nothing here checks for an existing Tipo 1 row with the same company and code before
            ' inserting.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As ExcecaoBancoDados
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region "Funções Auxiliares"

    ''' <summary>
    ''' Maps every row of the first table to a basCliente. Each column named below must be in the
    ''' query's result, otherwise the DataRow indexer throws. A NULL reads back as "" through
    ''' ToString. Numeric fields turn "" into 0 and otherwise take the text, which is converted to
    ''' the property's type on assignment.
    ''' </summary>
    Private Function fnMontaRetorno(p_Entrada As DataSet) As List(Of basCliente)

        ' The local Retorno declared below hides the class field of the same name, so mapping
        ' never changes the field; the calling method assigns the result. The query is lazy, and
        ' ToList runs it inside this Try, so a missing column is raised here.
        Try

            ' Rows is an untyped collection. The cast gives the projection below typed DataRow
            ' items.
            Dim Retorno = From Registro In p_Entrada.Tables(0).Rows
                Select CType(Registro, DataRow)

            ' IIf evaluates both branches. That is harmless here because each branch is a plain
            ' column read or a constant.
            Return (From Registro In Retorno
                Select New basCliente With {.Empresa = IIf(Registro("EMPRESA").ToString() <> "", Registro("EMPRESA").ToString(), 0),
                                 .Codcliente = IIf(Registro("CODCLIENTE").ToString() <> "", Registro("CODCLIENTE").ToString(), 0),
                                 .Codrepcom = IIf(Registro("CODREPCOM").ToString() <> "", Registro("CODREPCOM").ToString(), 0),
                                 .Codvend = IIf(Registro("CODVEND").ToString() <> "", Registro("CODVEND").ToString(), 0),
                                 .Fisjurid = Registro("FISJURID").ToString(),
                                 .Razsocial = Registro("RAZSOCIAL").ToString(),
                                 .Nomefant = Registro("NOMEFANT").ToString(),
                                 .Endereco = Registro("ENDERECO").ToString(),
                                 .Bairro = Registro("BAIRRO").ToString(),
                                 .Cidade = Registro("CIDADE").ToString(),
                                 .Uf = Registro("UF").ToString(),
                                 .Pais = Registro("PAIS").ToString(),
                                 .Cep = Registro("CEP").ToString(),
                                 .Cxapostal = Registro("CXAPOSTAL").ToString(),
                                 .Tipo1 = Registro("TIPO1").ToString(),
                                 .Ddi1 = Registro("DDI1").ToString(),
                                 .Ddd1 = Registro("DDD1").ToString(),
                                 .Telefone1 = Registro("TELEFONE1").ToString(),
                                 .Ramal1 = Registro("RAMAL1").ToString(),
                                 .Tipo2 = Registro("TIPO2").ToString(),
                                 .Ddi2 = Registro("DDI2").ToString(),
                                 .Ddd2 = Registro("DDD2").ToString(),
                                 .Telefone2 = Registro("TELEFONE2").ToString(),
                                 .Ramal2 = Registro("RAMAL2").ToString(),
                                 .Tipo3 = Registro("TIPO3").ToString(),
                                 .Ddi3 = Registro("DDI3").ToString(),
                                 .Ddd3 = Registro("DDD3").ToString(),
                                 .Telefone3 = Registro("TELEFONE3").ToString(),
                                 .Ramal3 = Registro("RAMAL3").ToString(),
                                 .Tipo4 = Registro("TIPO4").ToString(),
                                 .Ddi4 = Registro("DDI4").ToString(),
                                 .Ddd4 = Registro("DDD4").ToString(),
                                 .Telefone4 = Registro("TELEFONE4").ToString(),
                                 .Ramal4 = Registro("RAMAL4").ToString(),
                                 .Atividade = Registro("ATIVIDADE").ToString(),
                                 .Cgccpf = Registro("CGCCPF").ToString(),
                                 .Inscestad = Registro("INSCESTAD").ToString(),
                                 .Inscmun = Registro("INSCMUN").ToString(),
                                 .Ctacontab = Registro("CTACONTAB").ToString(),
                                 .Classabc = Registro("CLASSABC").ToString(),
                                 .Sexo = Registro("SEXO").ToString(),
                                 .Dtnasc = Registro("DTNASC").ToString(),
                                 .Profissao = Registro("PROFISSAO").ToString(),
                                 .Escola = IIf(Registro("ESCOLA").ToString() <> "", Registro("ESCOLA").ToString(), 0),
                                 .Sitcli = Registro("SITCLI").ToString(),
                                 .Dtcanc = Registro("DTCANC").ToString(),
                                 .Nacional = Registro("NACIONAL").ToString(),
                                 .Natural = Registro("NATURAL").ToString(),
                                 .Estcivil = IIf(Registro("ESTCIVIL").ToString() <> "", Registro("ESTCIVIL").ToString(), 0),
                                 .Obs = Registro("OBS").ToString(),
                                 .Limcred = IIf(Registro("LIMCRED").ToString() <> "", Registro("LIMCRED").ToString(), 0),
                                 .Formapgto = IIf(Registro("FORMAPGTO").ToString() <> "", Registro("FORMAPGTO").ToString(), 0),
                                 .Percdesc = IIf(Registro("PERCDESC").ToString() <> "", Registro("PERCDESC").ToString(), 0),
                                 .Planopgto = IIf(Registro("PLANOPGTO").ToString() <> "", Registro("PLANOPGTO").ToString(), 0),
                                 .Sttr = IIf(Registro("STTR").ToString() <> "", Registro("STTR").ToString(), 0),
                                 .Dtatcli = Registro("DTATCLI").ToString(),
                                 .Autorizald = Registro("AUTORIZALD").ToString(),
                                 .Clientefinal = IIf(Registro("CLIENTEFINAL").ToString() <> "", Registro("CLIENTEFINAL").ToString(), 0),
                                 .Regreticms = IIf(Registro("REGRETICMS").ToString() <> "", Registro("REGRETICMS").ToString(), 0),
                                 .Afinidade = Registro("AFINIDADE").ToString(),
                                 .Localzona = IIf(Registro("LOCALZONA").ToString() <> "", Registro("LOCALZONA").ToString(), 0),
                                 .Diavisita = IIf(Registro("DIAVISITA").ToString() <> "", Registro("DIAVISITA").ToString(), 0),
                                 .Referencia = Registro("REFERENCIA").ToString(),
                                 .Sitcred = IIf(Registro("SITCRED").ToString() <> "", Registro("SITCRED").ToString(), 0),
                                 .Fidelidade = Registro("FIDELIDADE").ToString(),
                                 .Franquia = IIf(Registro("FRANQUIA").ToString() <> "", Registro("FRANQUIA").ToString(), 0),
                                 .Codcidade = IIf(Registro("CODCIDADE").ToString() <> "", Registro("CODCIDADE").ToString(), 0),
                                 .Inscestind = Registro("INSCESTIND").ToString(),
                                 .Simples = Registro("SIMPLES").ToString(),
                                 .Inscredcom = Registro("INSCREDCOM").ToString(),
                                 .Inscredind = Registro("INSCREDIND").ToString(),
                                 .Numero = Registro("NUMERO").ToString(),
                                 .Complemento = Registro("COMPLEMENTO").ToString(),
                                 .Strdatavencimentocredito = Registro("STRDATAVENCIMENTOCREDITO").ToString(),
                                 .STATUSCALCES = Registro("STATUSCALCES").ToString(),
                                 .STATUSVertis = Registro("STATUSVertis").ToString(),
                                 .TipoInscricao = Registro("TIPOINSCRICAO").ToString(),
                                 .ID_Zona = IIf(Registro("ID_ZONA").ToString() <> "", Registro("ID_ZONA").ToString(), 0),
                                 .DtIncCli = Registro("DTINCCLI").ToString(),
                                 .RetemImposto = Registro("RETEMIMPOSTO").ToString()
                    }).ToList

        Catch ex As Exception
            ' Throws the same exception object to the query method, whose general catch passes it
            ' on unchanged.
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Same mapping as fnMontaRetorno, for fnConsultaDataAdaSell's result. It does not read ID_ZONA
    ''' or RETEMIMPOSTO and does read DTEMDOC, so the query must return DTEMDOC and nothing here may
    ''' ask for the other two.
    ''' </summary>
    Private Function fnMontaRetornoAdaSell(p_Entrada As DataSet) As List(Of basCliente)

        Try

            ' Same lazy cast of the untyped Rows collection as in fnMontaRetorno, and the local
            ' Retorno again hides the field.
            Dim Retorno = From Registro In p_Entrada.Tables(0).Rows
                Select CType(Registro, DataRow)

            ' Example: a row with EMPRESA 1, CODCLIENTE 42 and no documents becomes a basCliente
            ' with Empresa 1, Codcliente 42 and DTEMDOC '19000101'. ID_Zona and RetemImposto are
            ' not set by this mapping.
            Return (From Registro In Retorno
                Select New basCliente With {.Empresa = IIf(Registro("EMPRESA").ToString() <> "", Registro("EMPRESA").ToString(), 0),
                                 .Codcliente = IIf(Registro("CODCLIENTE").ToString() <> "", Registro("CODCLIENTE").ToString(), 0),
                                 .Codrepcom = IIf(Registro("CODREPCOM").ToString() <> "", Registro("CODREPCOM").ToString(), 0),
                                 .Codvend = IIf(Registro("CODVEND").ToString() <> "", Registro("CODVEND").ToString(), 0),
                                 .Fisjurid = Registro("FISJURID").ToString(),
                                 .Razsocial = Registro("RAZSOCIAL").ToString(),
                                 .Nomefant = Registro("NOMEFANT").ToString(),
                                 .Endereco = Registro("ENDERECO").ToString(),
                                 .Bairro = Registro("BAIRRO").ToString(),
                                 .Cidade = Registro("CIDADE").ToString(),
                                 .Uf = Registro("UF").ToString(),
                                 .Pais = Registro("PAIS").ToString(),
                                 .Cep = Registro("CEP").ToString(),
                                 .Cxapostal = Registro("CXAPOSTAL").ToString(),
                                 .Tipo1 = Registro("TIPO1").ToString(),
                                 .Ddi1 = Registro("DDI1").ToString(),
                                 .Ddd1 = Registro("DDD1").ToString(),
                                 .Telefone1 = Registro("TELEFONE1").ToString(),
                                 .Ramal1 = Registro("RAMAL1").ToString(),
                                 .Tipo2 = Registro("TIPO2").ToString(),
                                 .Ddi2 = Registro("DDI2").ToString(),
                                 .Ddd2 = Registro("DDD2").ToString(),
                                 .Telefone2 = Registro("TELEFONE2").ToString(),
                                 .Ramal2 = Registro("RAMAL2").ToString(),
                                 .Tipo3 = Registro("TIPO3").ToString(),
                                 .Ddi3 = Registro("DDI3").ToString(),
                                 .Ddd3 = Registro("DDD3").ToString(),
                                 .Telefone3 = Registro("TELEFONE3").ToString(),
                                 .Ramal3 = Registro("RAMAL3").ToString(),
                                 .Tipo4 = Registro("TIPO4").ToString(),
                                 .Ddi4 = Registro("DDI4").ToString(),
                                 .Ddd4 = Registro("DDD4").ToString(),
                                 .Telefone4 = Registro("TELEFONE4").ToString(),
                                 .Ramal4 = Registro("RAMAL4").ToString(),
                                 .Atividade = Registro("ATIVIDADE").ToString(),
                                 .Cgccpf = Registro("CGCCPF").ToString(),
                                 .Inscestad = Registro("INSCESTAD").ToString(),
                                 .Inscmun = Registro("INSCMUN").ToString(),
                                 .Ctacontab = Registro("CTACONTAB").ToString(),
                                 .Classabc = Registro("CLASSABC").ToString(),
                                 .Sexo = Registro("SEXO").ToString(),
                                 .Dtnasc = Registro("DTNASC").ToString(),
                                 .Profissao = Registro("PROFISSAO").ToString(),
                                 .Escola = IIf(Registro("ESCOLA").ToString() <> "", Registro("ESCOLA").ToString(), 0),
                                 .Sitcli = Registro("SITCLI").ToString(),
                                 .Dtcanc = Registro("DTCANC").ToString(),
                                 .Nacional = Registro("NACIONAL").ToString(),
                                 .Natural = Registro("NATURAL").ToString(),
                                 .Estcivil = IIf(Registro("ESTCIVIL").ToString() <> "", Registro("ESTCIVIL").ToString(), 0),
                                 .Obs = Registro("OBS").ToString(),
                                 .Limcred = IIf(Registro("LIMCRED").ToString() <> "", Registro("LIMCRED").ToString(), 0),
                                 .Formapgto = IIf(Registro("FORMAPGTO").ToString() <> "", Registro("FORMAPGTO").ToString(), 0),
                                 .Percdesc = IIf(Registro("PERCDESC").ToString() <> "", Registro("PERCDESC").ToString(), 0),
                                 .Planopgto = IIf(Registro("PLANOPGTO").ToString() <> "", Registro("PLANOPGTO").ToString(), 0),
                                 .Sttr = IIf(Registro("STTR").ToString() <> "", Registro("STTR").ToString(), 0),
                                 .Dtatcli = Registro("DTATCLI").ToString(),
                                 .Autorizald = Registro("AUTORIZALD").ToString(),
                                 .Clientefinal = IIf(Registro("CLIENTEFINAL").ToString() <> "", Registro("CLIENTEFINAL").ToString(), 0),
                                 .Regreticms = IIf(Registro("REGRETICMS").ToString() <> "", Registro("REGRETICMS").ToString(), 0),
                                 .Afinidade = Registro("AFINIDADE").ToString(),
                                 .Localzona = IIf(Registro("LOCALZONA").ToString() <> "", Registro("LOCALZONA").ToString(), 0),
                                 .Diavisita = IIf(Registro("DIAVISITA").ToString() <> "", Registro("DIAVISITA").ToString(), 0),
                                 .Referencia = Registro("REFERENCIA").ToString(),
                                 .Sitcred = IIf(Registro("SITCRED").ToString() <> "", Registro("SITCRED").ToString(), 0),
                                 .Fidelidade = Registro("FIDELIDADE").ToString(),
                                 .Franquia = IIf(Registro("FRANQUIA").ToString() <> "", Registro("FRANQUIA").ToString(), 0),
                                 .Codcidade = IIf(Registro("CODCIDADE").ToString() <> "", Registro("CODCIDADE").ToString(), 0),
                                 .Inscestind = Registro("INSCESTIND").ToString(),
                                 .Simples = Registro("SIMPLES").ToString(),
                                 .Inscredcom = Registro("INSCREDCOM").ToString(),
                                 .Inscredind = Registro("INSCREDIND").ToString(),
                                 .Numero = Registro("NUMERO").ToString(),
                                 .Complemento = Registro("COMPLEMENTO").ToString(),
                                 .Strdatavencimentocredito = Registro("STRDATAVENCIMENTOCREDITO").ToString(),
                                 .STATUSCALCES = Registro("STATUSCALCES").ToString(),
                                 .STATUSVertis = Registro("STATUSVertis").ToString(),
                                 .TipoInscricao = Registro("TIPOINSCRICAO").ToString(),
                                 .DtIncCli = Registro("DTINCCLI").ToString(),
                                 .DTEMDOC = Registro("DTEMDOC").ToString()
                    }).ToList

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Returns the Dados instance this repository itself uses, so anything done through it affects
    ''' this repository's connection.
    ''' </summary>
    Public ReadOnly Property Conexao As Dados Implements ICliente.Conexao
        Get
            Return objDados
        End Get
    End Property
#End Region

End Class
