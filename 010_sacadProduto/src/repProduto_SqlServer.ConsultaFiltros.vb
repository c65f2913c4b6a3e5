' Builds and runs read-only SQL Server queries for products in the TBMAT table and for lot
' balances in satbgld_matlote, as part of repProduto_SqlServer's implementation of IProduto. Each
' method assembles its SQL text in the class-level Comando field by string concatenation, doubling
' single quotes in text inputs, then runs it through objDados.fnExecutaComando. The list queries
' pass the returned data to fnMontaRetorno, store the outcome in the class-level Retorno field and
' return it, so both fields are overwritten on every call. A database exception coded
' RegistroNaoEncontrado becomes an empty result (False or an empty list). Any other database
' exception is rethrown as a plain Exception whose message joins its code and message with " - ".
Option Strict Off
Option Explicit On

Partial Friend Class repProduto_SqlServer
    Implements IProduto

    ''' <summary>
    ''' Reports whether the lot table holds a positive current quantity for the given company, item
    ''' code and series. The company and item code are taken from the equivalence object rather than
    ''' passed separately.
    ''' </summary>
    Public Function fnSerieExistenaLocalidade(p_objEquiv As basEquivalencia, p_intIdlocalidade As Integer, p_strSerie As String) As Boolean Implements IProduto.fnSerieExistenaLocalidade

        Try

            ' Comando is reassigned here, not appended to, so any text left from an earlier call
            ' on this instance is discarded before the new query is built.
            Comando = "Select t1.EMPRESA, t1.CODITEM from"
            Comando = Comando & " satbgld_matlote t1 WITH(NOLOCK)" & _
                      " where t1.empresa = " & p_objEquiv.Empresa
            ' The item code is trimmed and each single quote doubled before it is wrapped in
            ' quotes, so " D'1 " becomes 'D''1' and stays one SQL string literal.
            Comando = Comando & " and t1.coditem = '" & p_objEquiv.Coditem.Trim.Replace("'", "''") & "'"
            Comando = Comando & " and t1.serie = '" & p_strSerie.Trim.Replace("'", "''") & "'"
            ' Only lots with a current quantity above zero count, so a series whose stored balance
            ' is zero or negative gives False even when rows exist for it.
            Comando = Comando & " and t1.qtditatu > 0"

            ' Any matching row is enough; the row contents are ignored and only the row count of
            ' the first returned table is checked.
            If objDados.fnExecutaComando(Comando).Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found code from the data layer is treated the same as zero rows, giving False
            ' instead of an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Return False
            Else
                ' Other database errors lose their typed exception and reach the caller as a plain
                ' Exception whose message is the code and message joined by " - ".
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Non-database exceptions are rethrown with a bare Throw, which keeps their original
            ' stack trace.
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns every product of the company whose description contains the given text anywhere.
    ''' Text that is empty or all blanks becomes '%%', which matches every row with a non-null
    ''' DscItem, so the call then lists the company's whole catalogue.
    ''' </summary>
    Public Function fnConsulta03(p_intEmpresa As Integer, p_strDscitem As String) As List(Of basProduto) Implements IProduto.fnConsulta03

        ' The column list built below is repeated word for word in fnConsulta04, fnConsultaFiltros
        ' and fnConsultaFiltrosLike, and all four hand their result to fnMontaRetorno. Adding or
        ' removing a column in one of them without the others makes the four queries return data
        ' of different shapes.
        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODITEM,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " DISPON,"
        Comando += " DTULTVEND,"
        Comando += " HORAULTVEND,"
        Comando += " ULTNFVEND,"
        Comando += " VALULTVEND,"
        Comando += " DTBA,"
        Comando += " QTDITANT,"
        Comando += " QTDITENTR,"
        Comando += " QTDITSAIDA,"
        Comando += " QTDITATU,"
        Comando += " QTDITBLOQ,"
        Comando += " QTDITDAN,"
        Comando += " PRCITEM,"
        Comando += " PRCPROM,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " ULTCDATA,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " ULTCQTD,"
        Comando += " ULTCVALOR,"
        Comando += " CUSTMED,"
        Comando += " CUSTPADR,"
        Comando += " UNDITEM,"
        Comando += " EMBAL,"
        Comando += " QTDEMBAL,"
        Comando += " ESTRESERVA,"
        Comando += " ESTMIN,"
        Comando += " ESTMAX,"
        Comando += " IPI,"
        Comando += " CLASABC,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " REDICMS,"
        Comando += " LOTEECON,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " MARGVEND,"
        Comando += " GIROIDEAL,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " SEQMAT,"
        Comando += " NUMDOCCOMP,"
        Comando += " NUMDOCVEND,"
        Comando += " ULTNFCOMP,"
        Comando += " QTDULTVEND,"
        Comando += " MULTVENDA,"
        Comando += " GONDOLA,"
        Comando += " CODEQUIV,"
        Comando += " PRCITEM2,"
        Comando += " PRCITEM3,"
        Comando += " PRCITEM4,"
        Comando += " PERCPRC1,"
        Comando += " PERCPRC2,"
        Comando += " PERCPRC3,"
        Comando += " CLASABCVOL,"
        Comando += " TPDIST,"
        Comando += " STTR,"
        Comando += " DTVAL,"
        Comando += " DTATMAT,"
        Comando += " CUSTOCTB,"
        Comando += " TEMAUTLD,"
        Comando += " CODRETICMS,"
        Comando += " NBM,"
        Comando += " PISTRIB,"
        Comando += " COFINSTRIB,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " REDICMSENT,"
        Comando += " NATOPER,"
        Comando += " INCLUIJUROS,"
        Comando += " CCUSTO,"
        Comando += " REDCREDICMS,"
        Comando += " PERCPRODEPE,"
        Comando += " LIBERACAO,"
        Comando += " FLAGGRP,"
        Comando += " META,"
        Comando += " CODTABELA,"
        Comando += " SEQCONV,"
        Comando += " PRODSOFT,"
        Comando += " NATUREZAPROD,"
        Comando += " OBRIGALOTE,"
        Comando += " LEIINFO,"
        Comando += " CODTICKET,"
        Comando += " CHAVEREG,"
        Comando += " CSTENTRADAPIS,"
        Comando += " CSTSAIDAPIS,"
        Comando += " ALIQUOTAPIS,"
        Comando += " MULTBASEPIS,"
        Comando += " MULTSUBPIS,"
        Comando += " CSTENTRADACOFINS,"
        Comando += " CSTSAIDACOFINS,"
        Comando += " ALIQUOTACOFINS,"
        Comando += " MULTBASECOFINS,"
        Comando += " MULTSUBCOFINS,"
        Comando += " MARCA,"
        Comando += " OBSERVACAO,"
        Comando += " AliquotaPisSaida,"
        Comando += " AliquotaCofinsSaida,"
        Comando += " StatusCalces,"
        Comando += " StatusVertis,"
        Comando += " CSTIPIENTRADA,"
        Comando += " CSTIPISAIDA,"
        ' CEST is the last column and the only one without a trailing comma, so a column added
        ' after it must also add the comma here.
        Comando += " CEST"

        Comando += " From"
        ' WITH(NOLOCK) reads without taking shared locks, so the query does not wait on writers
        ' but may see rows from transactions that are not yet committed.
        Comando += " TBMAT WITH(NOLOCK)"
        Comando += " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        ' The trimmed text is wrapped in % on both sides; with "parafuso" the clause is "And
        ' DscItem Like '%parafuso%'". Only quotes are doubled, so a % or _ in the input still acts
        ' as a LIKE wildcard.
        Comando = Comando & " And DscItem Like '%" & p_strDscitem.Trim.Replace("'", "''") & "%'"

        Try
            ' The data set from the query is converted by fnMontaRetorno and stored in the
            ' class-level Retorno, which is what the method returns.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code yields a fresh empty list, so callers can test Count instead of
                ' catching an error.
                Retorno = New List(Of basProduto)
            Else
                ' As in fnSerieExistenaLocalidade, other database errors surface as a plain
                ' Exception carrying only the code and message text.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Retorno holds either the converted rows or the empty list from the not-found branch;
        ' every other failure has already left the method as an exception.
        Return Retorno

    End Function


    ''' <summary>
    ''' Returns the company's products whose first group code equals the given value exactly, with
    ''' the same columns as fnConsulta03.
    ''' </summary>
    Public Function fnConsulta04(p_intEmpresa As Integer, p_strGrpitem As String) As List(Of basProduto) Implements IProduto.fnConsulta04

        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODITEM,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " DISPON,"
        Comando += " DTULTVEND,"
        Comando += " HORAULTVEND,"
        Comando += " ULTNFVEND,"
        Comando += " VALULTVEND,"
        Comando += " DTBA,"
        Comando += " QTDITANT,"
        Comando += " QTDITENTR,"
        Comando += " QTDITSAIDA,"
        Comando += " QTDITATU,"
        Comando += " QTDITBLOQ,"
        Comando += " QTDITDAN,"
        Comando += " PRCITEM,"
        Comando += " PRCPROM,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " ULTCDATA,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " ULTCQTD,"
        Comando += " ULTCVALOR,"
        Comando += " CUSTMED,"
        Comando += " CUSTPADR,"
        Comando += " UNDITEM,"
        Comando += " EMBAL,"
        Comando += " QTDEMBAL,"
        Comando += " ESTRESERVA,"
        Comando += " ESTMIN,"
        Comando += " ESTMAX,"
        Comando += " IPI,"
        Comando += " CLASABC,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " REDICMS,"
        Comando += " LOTEECON,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " MARGVEND,"
        Comando += " GIROIDEAL,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " SEQMAT,"
        Comando += " NUMDOCCOMP,"
        Comando += " NUMDOCVEND,"
        Comando += " ULTNFCOMP,"
        Comando += " QTDULTVEND,"
        Comando += " MULTVENDA,"
        Comando += " GONDOLA,"
        Comando += " CODEQUIV,"
        Comando += " PRCITEM2,"
        Comando += " PRCITEM3,"
        Comando += " PRCITEM4,"
        Comando += " PERCPRC1,"
        Comando += " PERCPRC2,"
        Comando += " PERCPRC3,"
        Comando += " CLASABCVOL,"
        Comando += " TPDIST,"
        Comando += " STTR,"
        Comando += " DTVAL,"
        Comando += " DTATMAT,"
        Comando += " CUSTOCTB,"
        Comando += " TEMAUTLD,"
        Comando += " CODRETICMS,"
        Comando += " NBM,"
        Comando += " PISTRIB,"
        Comando += " COFINSTRIB,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " REDICMSENT,"
        Comando += " NATOPER,"
        Comando += " INCLUIJUROS,"
        Comando += " CCUSTO,"
        Comando += " REDCREDICMS,"
        Comando += " PERCPRODEPE,"
        Comando += " LIBERACAO,"
        Comando += " FLAGGRP,"
        Comando += " META,"
        Comando += " CODTABELA,"
        Comando += " SEQCONV,"
        Comando += " PRODSOFT,"
        Comando += " NATUREZAPROD,"
        Comando += " OBRIGALOTE,"
        Comando += " LEIINFO,"
        Comando += " CODTICKET,"
        Comando += " CHAVEREG,"
        Comando += " CSTENTRADAPIS,"
        Comando += " CSTSAIDAPIS,"
        Comando += " ALIQUOTAPIS,"
        Comando += " MULTBASEPIS,"
        Comando += " MULTSUBPIS,"
        Comando += " CSTENTRADACOFINS,"
        Comando += " CSTSAIDACOFINS,"
        Comando += " ALIQUOTACOFINS,"
        Comando += " MULTBASECOFINS,"
        Comando += " MULTSUBCOFINS,"
        Comando += " MARCA,"
        Comando += " OBSERVACAO,"
        Comando += " AliquotaPisSaida,"
        Comando += " AliquotaCofinsSaida,"
        Comando += " StatusCalces,"
        Comando += " StatusVertis,"
        Comando += " CSTIPIENTRADA,"
        Comando += " CSTIPISAIDA,"
        Comando += " CEST"

        Comando += " From"
        Comando += " TBMAT WITH(NOLOCK)"
        Comando += " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        ' Unlike the other text inputs in this class, this value goes through Visual Basic's
        ' Replace without Trim, so leading spaces stay in the literal and must match the stored
        ' GrpItem; a value A'B becomes 'A''B'.
        Comando = Comando & " And GrpItem = '" & Replace(p_strGrpitem, "'", "''") & "'"

        Try
            ' Same conversion and not-found handling as fnConsulta03: the result goes through
            ' fnMontaRetorno, and an empty match becomes an empty list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Builds an exact-match search from a filter object. Each filter property that is non-blank
    ''' after trimming adds one "And column = 'value'" condition, and blank ones are skipped. With
    ''' every filter blank, only the company condition remains and all of the company's products are
    ''' returned. Each property is read with .Trim, so none of them may be Nothing, or a
    ''' NullReferenceException is raised before the query runs.
    ''' </summary>
    Public Function fnConsultaFiltros(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto) Implements IProduto.fnConsultaFiltros

        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODITEM,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " DISPON,"
        Comando += " DTULTVEND,"
        Comando += " HORAULTVEND,"
        Comando += " ULTNFVEND,"
        Comando += " VALULTVEND,"
        Comando += " DTBA,"
        Comando += " QTDITANT,"
        Comando += " QTDITENTR,"
        Comando += " QTDITSAIDA,"
        Comando += " QTDITATU,"
        Comando += " QTDITBLOQ,"
        Comando += " QTDITDAN,"
        Comando += " PRCITEM,"
        Comando += " PRCPROM,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " ULTCDATA,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " ULTCQTD,"
        Comando += " ULTCVALOR,"
        Comando += " CUSTMED,"
        Comando += " CUSTPADR,"
        Comando += " UNDITEM,"
        Comando += " EMBAL,"
        Comando += " QTDEMBAL,"
        Comando += " ESTRESERVA,"
        Comando += " ESTMIN,"
        Comando += " ESTMAX,"
        Comando += " IPI,"
        Comando += " CLASABC,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " REDICMS,"
        Comando += " LOTEECON,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " MARGVEND,"
        Comando += " GIROIDEAL,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " SEQMAT,"
        Comando += " NUMDOCCOMP,"
        Comando += " NUMDOCVEND,"
        Comando += " ULTNFCOMP,"
        Comando += " QTDULTVEND,"
        Comando += " MULTVENDA,"
        Comando += " GONDOLA,"
        Comando += " CODEQUIV,"
        Comando += " PRCITEM2,"
        Comando += " PRCITEM3,"
        Comando += " PRCITEM4,"
        Comando += " PERCPRC1,"
        Comando += " PERCPRC2,"
        Comando += " PERCPRC3,"
        Comando += " CLASABCVOL,"
        Comando += " TPDIST,"
        Comando += " STTR,"
        Comando += " DTVAL,"
        Comando += " DTATMAT,"
        Comando += " CUSTOCTB,"
        Comando += " TEMAUTLD,"
        Comando += " CODRETICMS,"
        Comando += " NBM,"
        Comando += " PISTRIB,"
        Comando += " COFINSTRIB,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " REDICMSENT,"
        Comando += " NATOPER,"
        Comando += " INCLUIJUROS,"
        Comando += " CCUSTO,"
        Comando += " REDCREDICMS,"
        Comando += " PERCPRODEPE,"
        Comando += " LIBERACAO,"
        Comando += " FLAGGRP,"
        Comando += " META,"
        Comando += " CODTABELA,"
        Comando += " SEQCONV,"
        Comando += " PRODSOFT,"
        Comando += " NATUREZAPROD,"
        Comando += " OBRIGALOTE,"
        Comando += " LEIINFO,"
        Comando += " CODTICKET,"
        Comando += " CHAVEREG,"
        Comando += " CSTENTRADAPIS,"
        Comando += " CSTSAIDAPIS,"
        Comando += " ALIQUOTAPIS,"
        Comando += " MULTBASEPIS,"
        Comando += " MULTSUBPIS,"
        Comando += " CSTENTRADACOFINS,"
        Comando += " CSTSAIDACOFINS,"
        Comando += " ALIQUOTACOFINS,"
        Comando += " MULTBASECOFINS,"
        Comando += " MULTSUBCOFINS,"
        Comando += " MARCA,"
        Comando += " OBSERVACAO,"
        Comando += " AliquotaPisSaida,"
        Comando += " AliquotaCofinsSaida,"
        Comando += " StatusCalces,"
        Comando += " StatusVertis,"
        Comando += " CSTIPIENTRADA,"
        Comando += " CSTIPISAIDA,"
        Comando += " CEST"

        Comando += " From"
        Comando += " TBMAT WITH(NOLOCK)"
        Comando += " Where"
        ' The company condition is always present, so each later filter can start with " And"
        ' without checking whether it is the first condition.
        Comando = Comando & " Empresa = " & p_intEmpresa
        ' Fornecedor is matched against UltCForn. For example, Empresa 1, Fornecedor "12", Grupo1
        ' "A" and the rest blank give "Where Empresa = 1 And UltCForn = '12' And GrpItem = 'A'".
        If p_objFiltros.Fornecedor.Trim <> "" Then
            Comando = Comando & " And UltCForn = '" & p_objFiltros.Fornecedor.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.Codigo.Trim <> "" Then
            Comando = Comando & " And CodItem = '" & p_objFiltros.Codigo.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando = Comando & " And CodEquiv = '" & p_objFiltros.ReferenciaProduto.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando = Comando & " And ClasFiscal = '" & p_objFiltros.ClasseFiscal.Trim.Replace("'", "''") & "'"
        End If
        ' DescricaoProduto must equal the full stored description here; partial matches are
        ' available through fnConsultaFiltrosLike or fnConsulta03.
        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            Comando = Comando & " And DscItem = '" & p_objFiltros.DescricaoProduto.Trim.Replace("'", "''") & "'"
        End If
        ' DescricaoAlternativa is compared with the MENSAGEM column, not with a column of a
        ' similar name.
        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando = Comando & " And MENSAGEM = '" & p_objFiltros.DescricaoAlternativa.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Comando = Comando & " And NaturezaProd = '" & p_objFiltros.NaturezaProduto.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando = Comando & " And SitTrib = '" & p_objFiltros.SituacaoTributaria.Trim.Replace("'", "''") & "'"
        End If
        ' The four group filters are independent. Any combination of them may be set, and each one
        ' set narrows the result further.
        If p_objFiltros.Grupo1.Trim <> "" Then
            Comando = Comando & " And GrpItem = '" & p_objFiltros.Grupo1.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando = Comando & " And GrpItem2 = '" & p_objFiltros.Grupo2.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando = Comando & " And GrpItem3 = '" & p_objFiltros.Grupo3.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando = Comando & " And GrpItem4 = '" & p_objFiltros.Grupo4.Trim.Replace("'", "''") & "'"
        End If

        Try
            ' The finished query runs once, after all filters are appended, and its rows are
            ' converted by fnMontaRetorno.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' If no product satisfies every condition together, the not-found code becomes an
                ' empty list, as in the other list queries.
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Uses the same filter object and column list as fnConsultaFiltros. The first six filters
    ''' (supplier, code, reference, fiscal class, description and alternative description) match
    ''' when the column contains the value anywhere. Nature, tax situation and the four groups still
    ''' require exact equality. Blank filters are skipped, and a Nothing property raises a
    ''' NullReferenceException at its .Trim call.
    ''' </summary>
    Public Function fnConsultaFiltrosLike(p_intEmpresa As Integer, p_objFiltros As basFiltros) As List(Of basProduto) Implements IProduto.fnConsultaFiltrosLike

        Comando = "Select"

        Comando += " EMPRESA,"
        Comando += " CODITEM,"
        Comando += " DSCITEM,"
        Comando += " GRPITEM,"
        Comando += " GRPITEM2,"
        Comando += " GRPITEM3,"
        Comando += " GRPITEM4,"
        Comando += " DISPON,"
        Comando += " DTULTVEND,"
        Comando += " HORAULTVEND,"
        Comando += " ULTNFVEND,"
        Comando += " VALULTVEND,"
        Comando += " DTBA,"
        Comando += " QTDITANT,"
        Comando += " QTDITENTR,"
        Comando += " QTDITSAIDA,"
        Comando += " QTDITATU,"
        Comando += " QTDITBLOQ,"
        Comando += " QTDITDAN,"
        Comando += " PRCITEM,"
        Comando += " PRCPROM,"
        Comando += " DTIPROM,"
        Comando += " DTFPROM,"
        Comando += " ULTCDATA,"
        Comando += " ULTCFORN,"
        Comando += " RAZFORNEC,"
        Comando += " ULTCQTD,"
        Comando += " ULTCVALOR,"
        Comando += " CUSTMED,"
        Comando += " CUSTPADR,"
        Comando += " UNDITEM,"
        Comando += " EMBAL,"
        Comando += " QTDEMBAL,"
        Comando += " ESTRESERVA,"
        Comando += " ESTMIN,"
        Comando += " ESTMAX,"
        Comando += " IPI,"
        Comando += " CLASABC,"
        Comando += " CLASFISCAL,"
        Comando += " SITTRIB,"
        Comando += " PERCISEN,"
        Comando += " CODICMSS,"
        Comando += " REDICMS,"
        Comando += " LOTEECON,"
        Comando += " PERCOMIS,"
        Comando += " PERDESC,"
        Comando += " MARGVEND,"
        Comando += " GIROIDEAL,"
        Comando += " FOTO,"
        Comando += " MENSAGEM,"
        Comando += " SEQMAT,"
        Comando += " NUMDOCCOMP,"
        Comando += " NUMDOCVEND,"
        Comando += " ULTNFCOMP,"
        Comando += " QTDULTVEND,"
        Comando += " MULTVENDA,"
        Comando += " GONDOLA,"
        Comando += " CODEQUIV,"
        Comando += " PRCITEM2,"
        Comando += " PRCITEM3,"
        Comando += " PRCITEM4,"
        Comando += " PERCPRC1,"
        Comando += " PERCPRC2,"
        Comando += " PERCPRC3,"
        Comando += " CLASABCVOL,"
        Comando += " TPDIST,"
        Comando += " STTR,"
        Comando += " DTVAL,"
        Comando += " DTATMAT,"
        Comando += " CUSTOCTB,"
        Comando += " TEMAUTLD,"
        Comando += " CODRETICMS,"
        Comando += " NBM,"
        Comando += " PISTRIB,"
        Comando += " COFINSTRIB,"
        Comando += " DTINC,"
        Comando += " HRINC,"
        Comando += " DTATU,"
        Comando += " HRATU,"
        Comando += " REDICMSENT,"
        Comando += " NATOPER,"
        Comando += " INCLUIJUROS,"
        Comando += " CCUSTO,"
        Comando += " REDCREDICMS,"
        Comando += " PERCPRODEPE,"
        Comando += " LIBERACAO,"
        Comando += " FLAGGRP,"
        Comando += " META,"
        Comando += " CODTABELA,"
        Comando += " SEQCONV,"
        Comando += " PRODSOFT,"
        Comando += " NATUREZAPROD,"
        Comando += " OBRIGALOTE,"
        Comando += " LEIINFO,"
        Comando += " CODTICKET,"
        Comando += " CHAVEREG,"
        Comando += " CSTENTRADAPIS,"
        Comando += " CSTSAIDAPIS,"
        Comando += " ALIQUOTAPIS,"
        Comando += " MULTBASEPIS,"
        Comando += " MULTSUBPIS,"
        Comando += " CSTENTRADACOFINS,"
        Comando += " CSTSAIDACOFINS,"
        Comando += " ALIQUOTACOFINS,"
        Comando += " MULTBASECOFINS,"
        Comando += " MULTSUBCOFINS,"
        Comando += " MARCA,"
        Comando += " OBSERVACAO,"
        Comando += " AliquotaPisSaida,"
        Comando += " AliquotaCofinsSaida,"
        Comando += " StatusCalces,"
        Comando += " StatusVertis,"
        Comando += " CSTIPIENTRADA,"
        Comando += " CSTIPISAIDA,"
        Comando += " CEST"

        Comando += " From"
        Comando += " TBMAT WITH(NOLOCK)"
        Comando += " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        If p_objFiltros.Fornecedor.Trim <> "" Then
            ' With Fornecedor "12" the clause is "And UltCForn like '%12%'", which also matches
            ' supplier codes such as 120 or 3125, so results can be broader than in
            ' fnConsultaFiltros.
            Comando = Comando & " And UltCForn like '%" & p_objFiltros.Fornecedor.Trim.Replace("'", "''") & "%'"
        End If
        If p_objFiltros.Codigo.Trim <> "" Then
            ' A partial item code matches any code containing it, so "10" returns items 10, 100
            ' and 210 alike.
            Comando = Comando & " And CodItem like '%" & p_objFiltros.Codigo.Trim.Replace("'", "''") & "%'"
        End If
        If p_objFiltros.ReferenciaProduto.Trim <> "" Then
            Comando = Comando & " And CodEquiv like '%" & p_objFiltros.ReferenciaProduto.Trim.Replace("'", "''") & "%'"
        End If
        If p_objFiltros.ClasseFiscal.Trim <> "" Then
            Comando = Comando & " And ClasFiscal like '%" & p_objFiltros.ClasseFiscal.Trim.Replace("'", "''") & "%'"
        End If
        If p_objFiltros.DescricaoProduto.Trim <> "" Then
            Comando = Comando & " And DscItem like '%" & p_objFiltros.DescricaoProduto.Trim.Replace("'", "''") & "%'"
        End If
        If p_objFiltros.DescricaoAlternativa.Trim <> "" Then
            Comando = Comando & " And MENSAGEM like '%" & p_objFiltros.DescricaoAlternativa.Trim.Replace("'", "''") & "%'"
        End If
        ' From here on the conditions use = rather than LIKE, so these filters behave exactly as
        ' in fnConsultaFiltros.
        If p_objFiltros.NaturezaProduto.Trim <> "" Then
            Comando = Comando & " And NaturezaProd = '" & p_objFiltros.NaturezaProduto.Trim.Replace("'", "''") & "'"
        End If
        If p_objFiltros.SituacaoTributaria.Trim <> "" Then
            Comando = Comando & " And SitTrib = '" & p_objFiltros.SituacaoTributaria.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo1.Trim <> "" Then
            Comando = Comando & " And GrpItem = '" & p_objFiltros.Grupo1.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo2.Trim <> "" Then
            Comando = Comando & " And GrpItem2 = '" & p_objFiltros.Grupo2.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo3.Trim <> "" Then
            Comando = Comando & " And GrpItem3 = '" & p_objFiltros.Grupo3.Trim.Replace("'", "''") & "'"
        End If

        If p_objFiltros.Grupo4.Trim <> "" Then
            Comando = Comando & " And GrpItem4 = '" & p_objFiltros.Grupo4.Trim.Replace("'", "''") & "'"
        End If

        ' Execution, conversion and error mapping match fnConsultaFiltros; only the text of the
        ' WHERE clause differs between the two methods.
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        ' Retorno is shared with the other list queries on this instance, so its value is only
        ' meaningful as the return of the call that just set it.
        Return Retorno

    End Function

End Class
