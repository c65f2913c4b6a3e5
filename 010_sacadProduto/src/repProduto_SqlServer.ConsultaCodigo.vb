' Reads product rows from the SQL Server table TBMAT by company plus item code, item-code range or
' equivalence code, and answers three narrower questions: an ICMS percentage, whether stock for an
' equivalence code sits in a given localidade, and whether any item under an equivalence code
' requires lots. Every method writes its SQL text into the shared Comando field and runs it
' through objDados.fnExecutaComando. Integer arguments are concatenated as they are, and string
' arguments are quoted with each single quote doubled. The four list queries hand the resulting
' data set to fnMontaRetorno and keep the list in the shared Retorno field, while the other
' methods read the data set directly. Every method treats the data layer's RegistroNaoEncontrado
' error as an empty answer (an empty list, 0 or False) and turns any other data-layer error into a
' plain Exception whose message is the code and message joined by " - ".
Partial Class repProduto_SqlServer
    Implements IProduto

    ''' <summary>
    ''' Returns every TBMAT row of one company whose CodItem lies between the two given codes, both
    ''' ends included, mapped by fnMontaRetorno into basProduto objects.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strCoditemInicial As String, p_strCoditemFinal As String) As List(Of basProduto) Implements IProduto.fnConsulta01
        ' Comando is a class field shared by every query here, so each method starts it with "="
        ' rather than "&=". Appending would glue this statement onto the previous call's text.
        Comando = "Select"
        ' This column list is repeated in each list query of the class and every result goes to
        ' the same fnMontaRetorno. A column added or removed here must change in every copy.
        Comando &= " EMPRESA,"
        Comando &= " CODITEM,"
        Comando &= " DSCITEM,"
        Comando &= " GRPITEM,"
        Comando &= " GRPITEM2,"
        Comando &= " GRPITEM3,"
        Comando &= " GRPITEM4,"
        Comando &= " DISPON,"
        Comando &= " DTULTVEND,"
        Comando &= " HORAULTVEND,"
        Comando &= " ULTNFVEND,"
        Comando &= " VALULTVEND,"
        Comando &= " DTBA,"
        Comando &= " QTDITANT,"
        Comando &= " QTDITENTR,"
        Comando &= " QTDITSAIDA,"
        Comando &= " QTDITATU,"
        Comando &= " QTDITBLOQ,"
        Comando &= " QTDITDAN,"
        Comando &= " PRCITEM,"
        Comando &= " PRCPROM,"
        Comando &= " DTIPROM,"
        Comando &= " DTFPROM,"
        Comando &= " ULTCDATA,"
        Comando &= " ULTCFORN,"
        Comando &= " RAZFORNEC,"
        Comando &= " ULTCQTD,"
        Comando &= " ULTCVALOR,"
        Comando &= " CUSTMED,"
        Comando &= " CUSTPADR,"
        Comando &= " UNDITEM,"
        Comando &= " EMBAL,"
        Comando &= " QTDEMBAL,"
        Comando &= " ESTRESERVA,"
        Comando &= " ESTMIN,"
        Comando &= " ESTMAX,"
        Comando &= " IPI,"
        Comando &= " CLASABC,"
        Comando &= " CLASFISCAL,"
        Comando &= " SITTRIB,"
        Comando &= " PERCISEN,"
        Comando &= " CODICMSS,"
        Comando &= " REDICMS,"
        Comando &= " LOTEECON,"
        Comando &= " PERCOMIS,"
        Comando &= " PERDESC,"
        Comando &= " MARGVEND,"
        Comando &= " GIROIDEAL,"
        Comando &= " FOTO,"
        Comando &= " MENSAGEM,"
        Comando &= " SEQMAT,"
        Comando &= " NUMDOCCOMP,"
        Comando &= " NUMDOCVEND,"
        Comando &= " ULTNFCOMP,"
        Comando &= " QTDULTVEND,"
        Comando &= " MULTVENDA,"
        Comando &= " GONDOLA,"
        Comando &= " CODEQUIV,"
        Comando &= " PRCITEM2,"
        Comando &= " PRCITEM3,"
        Comando &= " PRCITEM4,"
        Comando &= " PERCPRC1,"
        Comando &= " PERCPRC2,"
        Comando &= " PERCPRC3,"
        Comando &= " CLASABCVOL,"
        Comando &= " TPDIST,"
        Comando &= " STTR,"
        Comando &= " DTVAL,"
        Comando &= " DTATMAT,"
        Comando &= " CUSTOCTB,"
        Comando &= " TEMAUTLD,"
        Comando &= " CODRETICMS,"
        Comando &= " NBM,"
        Comando &= " PISTRIB,"
        Comando &= " COFINSTRIB,"
        Comando &= " DTINC,"
        Comando &= " HRINC,"
        Comando &= " DTATU,"
        Comando &= " HRATU,"
        Comando &= " REDICMSENT,"
        Comando &= " NATOPER,"
        Comando &= " INCLUIJUROS,"
        Comando &= " CCUSTO,"
        Comando &= " REDCREDICMS,"
        Comando &= " PERCPRODEPE,"
        Comando &= " LIBERACAO,"
        Comando &= " FLAGGRP,"
        Comando &= " META,"
        Comando &= " CODTABELA,"
        Comando &= " SEQCONV,"
        Comando &= " PRODSOFT,"
        Comando &= " NATUREZAPROD,"
        Comando &= " OBRIGALOTE,"
        Comando &= " LEIINFO,"
        Comando &= " CODTICKET,"
        Comando &= " CHAVEREG,"
        Comando &= " CSTENTRADAPIS,"
        Comando &= " CSTSAIDAPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " MULTBASEPIS,"
        Comando &= " MULTSUBPIS,"
        Comando &= " CSTENTRADACOFINS,"
        Comando &= " CSTSAIDACOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " MULTBASECOFINS,"
        Comando &= " MULTSUBCOFINS,"
        Comando &= " MARCA,"
        Comando &= " OBSERVACAO,"
        Comando &= " AliquotaPisSaida,"
        Comando &= " AliquotaCofinsSaida,"
        Comando &= " StatusCalces,"
        Comando &= " StatusVertis,"
        Comando &= " CSTIPIENTRADA,"
        Comando &= " CSTIPISAIDA,"
        Comando &= " CEST"
        Comando &= " From"
        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted transactions
        ' can appear in the result.
        Comando &= " TBMAT WITH(NOLOCK)"
        Comando &= " Where"
        ' The company is an Integer and is concatenated without quotes, so the text is always a
        ' plain number.
        Comando &= " Empresa = " & p_intEmpresa
        ' BETWEEN compares strings under the column's collation, not as numbers. With the range
        ' "100" to "200", the code "1500" is included because "1500" sorts after "100" and before
        ' "200". Doubling quotes turns an input such as A'B into the literal 'A''B'.
        Comando &= " And CodItem between '" & Replace(p_strCoditemInicial, "'", "''") & "' and '" & Replace(p_strCoditemFinal, "'", "''") & "'"

        Try
            ' The data set returned by the data layer is converted into the list and stored in the
            ' shared Retorno field, which the method returns at the end.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A lookup with no matches gives the caller an empty list rather than an exception, so
            ' callers test Count instead of catching.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                ' Any other data-layer error is rethrown as a plain Exception carrying only the
                ' code and message text, so callers cannot catch it by the ExcecaoBancoDados type.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Exceptions that are not from the data layer, including those from fnMontaRetorno,
            ' reach the caller.
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Same query as the range overload, but it matches a single item code exactly and returns that
    ''' company's row, if any, as a list.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, p_strCoditem As String) As List(Of basProduto) Implements IProduto.fnConsulta01
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODITEM,"
        Comando &= " DSCITEM,"
        Comando &= " GRPITEM,"
        Comando &= " GRPITEM2,"
        Comando &= " GRPITEM3,"
        Comando &= " GRPITEM4,"
        Comando &= " DISPON,"
        Comando &= " DTULTVEND,"
        Comando &= " HORAULTVEND,"
        Comando &= " ULTNFVEND,"
        Comando &= " VALULTVEND,"
        Comando &= " DTBA,"
        Comando &= " QTDITANT,"
        Comando &= " QTDITENTR,"
        Comando &= " QTDITSAIDA,"
        Comando &= " QTDITATU,"
        Comando &= " QTDITBLOQ,"
        Comando &= " QTDITDAN,"
        Comando &= " PRCITEM,"
        Comando &= " PRCPROM,"
        Comando &= " DTIPROM,"
        Comando &= " DTFPROM,"
        Comando &= " ULTCDATA,"
        Comando &= " ULTCFORN,"
        Comando &= " RAZFORNEC,"
        Comando &= " ULTCQTD,"
        Comando &= " ULTCVALOR,"
        Comando &= " CUSTMED,"
        Comando &= " CUSTPADR,"
        Comando &= " UNDITEM,"
        Comando &= " EMBAL,"
        Comando &= " QTDEMBAL,"
        Comando &= " ESTRESERVA,"
        Comando &= " ESTMIN,"
        Comando &= " ESTMAX,"
        Comando &= " IPI,"
        Comando &= " CLASABC,"
        Comando &= " CLASFISCAL,"
        Comando &= " SITTRIB,"
        Comando &= " PERCISEN,"
        Comando &= " CODICMSS,"
        Comando &= " REDICMS,"
        Comando &= " LOTEECON,"
        Comando &= " PERCOMIS,"
        Comando &= " PERDESC,"
        Comando &= " MARGVEND,"
        Comando &= " GIROIDEAL,"
        Comando &= " FOTO,"
        Comando &= " MENSAGEM,"
        Comando &= " SEQMAT,"
        Comando &= " NUMDOCCOMP,"
        Comando &= " NUMDOCVEND,"
        Comando &= " ULTNFCOMP,"
        Comando &= " QTDULTVEND,"
        Comando &= " MULTVENDA,"
        Comando &= " GONDOLA,"
        Comando &= " CODEQUIV,"
        Comando &= " PRCITEM2,"
        Comando &= " PRCITEM3,"
        Comando &= " PRCITEM4,"
        Comando &= " PERCPRC1,"
        Comando &= " PERCPRC2,"
        Comando &= " PERCPRC3,"
        Comando &= " CLASABCVOL,"
        Comando &= " TPDIST,"
        Comando &= " STTR,"
        Comando &= " DTVAL,"
        Comando &= " DTATMAT,"
        Comando &= " CUSTOCTB,"
        Comando &= " TEMAUTLD,"
        Comando &= " CODRETICMS,"
        Comando &= " NBM,"
        Comando &= " PISTRIB,"
        Comando &= " COFINSTRIB,"
        Comando &= " DTINC,"
        Comando &= " HRINC,"
        Comando &= " DTATU,"
        Comando &= " HRATU,"
        Comando &= " REDICMSENT,"
        Comando &= " NATOPER,"
        Comando &= " INCLUIJUROS,"
        Comando &= " CCUSTO,"
        Comando &= " REDCREDICMS,"
        Comando &= " PERCPRODEPE,"
        Comando &= " LIBERACAO,"
        Comando &= " FLAGGRP,"
        Comando &= " META,"
        Comando &= " CODTABELA,"
        Comando &= " SEQCONV,"
        Comando &= " PRODSOFT,"
        Comando &= " NATUREZAPROD,"
        Comando &= " OBRIGALOTE,"
        Comando &= " LEIINFO,"
        Comando &= " CODTICKET,"
        Comando &= " CHAVEREG,"
        Comando &= " CSTENTRADAPIS,"
        Comando &= " CSTSAIDAPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " MULTBASEPIS,"
        Comando &= " MULTSUBPIS,"
        Comando &= " CSTENTRADACOFINS,"
        Comando &= " CSTSAIDACOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " MULTBASECOFINS,"
        Comando &= " MULTSUBCOFINS,"
        Comando &= " MARCA,"
        Comando &= " OBSERVACAO,"
        Comando &= " AliquotaPisSaida,"
        Comando &= " AliquotaCofinsSaida,"
        Comando &= " StatusCalces,"
        Comando &= " StatusVertis,"
        Comando &= " CSTIPIENTRADA,"
        Comando &= " CSTIPISAIDA,"
        Comando &= " CEST"
        Comando &= " From"
        Comando &= " TBMAT WITH(NOLOCK)"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' SQL Server ignores trailing spaces in string equality, so 'A1' also matches a stored 'A1
        ' '.
        Comando &= " And CodItem = '" & Replace(p_strCoditem, "'", "''") & "'"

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

        Return Retorno
    End Function

    ''' <summary>
    ''' Finds the products of a company whose own CodEquiv column in TBMAT equals the given code,
    ''' using the same column list and error handling as fnConsulta01.
    ''' </summary>
    Public Function fnConsulta02(p_intEmpresa As Integer, p_strCodequiv As String) As List(Of basProduto) Implements IProduto.fnConsulta02
        Comando = "Select"
        Comando &= " EMPRESA,"
        Comando &= " CODITEM,"
        Comando &= " DSCITEM,"
        Comando &= " GRPITEM,"
        Comando &= " GRPITEM2,"
        Comando &= " GRPITEM3,"
        Comando &= " GRPITEM4,"
        Comando &= " DISPON,"
        Comando &= " DTULTVEND,"
        Comando &= " HORAULTVEND,"
        Comando &= " ULTNFVEND,"
        Comando &= " VALULTVEND,"
        Comando &= " DTBA,"
        Comando &= " QTDITANT,"
        Comando &= " QTDITENTR,"
        Comando &= " QTDITSAIDA,"
        Comando &= " QTDITATU,"
        Comando &= " QTDITBLOQ,"
        Comando &= " QTDITDAN,"
        Comando &= " PRCITEM,"
        Comando &= " PRCPROM,"
        Comando &= " DTIPROM,"
        Comando &= " DTFPROM,"
        Comando &= " ULTCDATA,"
        Comando &= " ULTCFORN,"
        Comando &= " RAZFORNEC,"
        Comando &= " ULTCQTD,"
        Comando &= " ULTCVALOR,"
        Comando &= " CUSTMED,"
        Comando &= " CUSTPADR,"
        Comando &= " UNDITEM,"
        Comando &= " EMBAL,"
        Comando &= " QTDEMBAL,"
        Comando &= " ESTRESERVA,"
        Comando &= " ESTMIN,"
        Comando &= " ESTMAX,"
        Comando &= " IPI,"
        Comando &= " CLASABC,"
        Comando &= " CLASFISCAL,"
        Comando &= " SITTRIB,"
        Comando &= " PERCISEN,"
        Comando &= " CODICMSS,"
        Comando &= " REDICMS,"
        Comando &= " LOTEECON,"
        Comando &= " PERCOMIS,"
        Comando &= " PERDESC,"
        Comando &= " MARGVEND,"
        Comando &= " GIROIDEAL,"
        Comando &= " FOTO,"
        Comando &= " MENSAGEM,"
        Comando &= " SEQMAT,"
        Comando &= " NUMDOCCOMP,"
        Comando &= " NUMDOCVEND,"
        Comando &= " ULTNFCOMP,"
        Comando &= " QTDULTVEND,"
        Comando &= " MULTVENDA,"
        Comando &= " GONDOLA,"
        Comando &= " CODEQUIV,"
        Comando &= " PRCITEM2,"
        Comando &= " PRCITEM3,"
        Comando &= " PRCITEM4,"
        Comando &= " PERCPRC1,"
        Comando &= " PERCPRC2,"
        Comando &= " PERCPRC3,"
        Comando &= " CLASABCVOL,"
        Comando &= " TPDIST,"
        Comando &= " STTR,"
        Comando &= " DTVAL,"
        Comando &= " DTATMAT,"
        Comando &= " CUSTOCTB,"
        Comando &= " TEMAUTLD,"
        Comando &= " CODRETICMS,"
        Comando &= " NBM,"
        Comando &= " PISTRIB,"
        Comando &= " COFINSTRIB,"
        Comando &= " DTINC,"
        Comando &= " HRINC,"
        Comando &= " DTATU,"
        Comando &= " HRATU,"
        Comando &= " REDICMSENT,"
        Comando &= " NATOPER,"
        Comando &= " INCLUIJUROS,"
        Comando &= " CCUSTO,"
        Comando &= " REDCREDICMS,"
        Comando &= " PERCPRODEPE,"
        Comando &= " LIBERACAO,"
        Comando &= " FLAGGRP,"
        Comando &= " META,"
        Comando &= " CODTABELA,"
        Comando &= " SEQCONV,"
        Comando &= " PRODSOFT,"
        Comando &= " NATUREZAPROD,"
        Comando &= " OBRIGALOTE,"
        Comando &= " LEIINFO,"
        Comando &= " CODTICKET,"
        Comando &= " CHAVEREG,"
        Comando &= " CSTENTRADAPIS,"
        Comando &= " CSTSAIDAPIS,"
        Comando &= " ALIQUOTAPIS,"
        Comando &= " MULTBASEPIS,"
        Comando &= " MULTSUBPIS,"
        Comando &= " CSTENTRADACOFINS,"
        Comando &= " CSTSAIDACOFINS,"
        Comando &= " ALIQUOTACOFINS,"
        Comando &= " MULTBASECOFINS,"
        Comando &= " MULTSUBCOFINS,"
        Comando &= " MARCA,"
        Comando &= " OBSERVACAO,"
        Comando &= " AliquotaPisSaida,"
        Comando &= " AliquotaCofinsSaida,"
        Comando &= " StatusCalces,"
        Comando &= " StatusVertis,"
        Comando &= " CSTIPIENTRADA,"
        Comando &= " CSTIPISAIDA,"
        Comando &= " CEST"
        Comando &= " From"
        Comando &= " TBMAT WITH(NOLOCK)"
        Comando &= " Where"
        Comando &= " Empresa = " & p_intEmpresa
        ' The match is against TBMAT.CodEquiv itself. fnConsultaEquivalencia instead looks the
        ' code up in the TBMATEQ table.
        Comando &= " And CodEquiv = '" & Replace(p_strCodequiv, "'", "''") & "'"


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

        Return Retorno

    End Function

    ''' <summary>
    ''' Returns the products of a company that are linked to the given equivalence code through
    ''' TBMATEQ, so one item can be found under several codes.
    ''' </summary>
    Public Function fnConsultaEquivalencia(p_intEmpresa As Integer, p_strCodequiv As String) As List(Of basProduto) Implements IProduto.fnConsultaEquivalencia
        ' DISTINCT is needed because the join yields one row per matching TBMATEQ row. If an item
        ' has two TBMATEQ rows with the same code, the item would otherwise appear twice in the
        ' list.
        Comando = "Select DISTINCT"
        Comando &= " M.EMPRESA,"
        Comando &= " M.CODITEM,"
        Comando &= " M.DSCITEM,"
        Comando &= " M.GRPITEM,"
        Comando &= " M.GRPITEM2,"
        Comando &= " M.GRPITEM3,"
        Comando &= " M.GRPITEM4,"
        Comando &= " M.DISPON,"
        Comando &= " M.DTULTVEND,"
        Comando &= " M.HORAULTVEND,"
        Comando &= " M.ULTNFVEND,"
        Comando &= " M.VALULTVEND,"
        Comando &= " M.DTBA,"
        Comando &= " M.QTDITANT,"
        Comando &= " M.QTDITENTR,"
        Comando &= " M.QTDITSAIDA,"
        Comando &= " M.QTDITATU,"
        Comando &= " M.QTDITBLOQ,"
        Comando &= " M.QTDITDAN,"
        Comando &= " M.PRCITEM,"
        Comando &= " M.PRCPROM,"
        Comando &= " M.DTIPROM,"
        Comando &= " M.DTFPROM,"
        Comando &= " M.ULTCDATA,"
        Comando &= " M.ULTCFORN,"
        Comando &= " M.RAZFORNEC,"
        Comando &= " M.ULTCQTD,"
        Comando &= " M.ULTCVALOR,"
        Comando &= " M.CUSTMED,"
        Comando &= " M.CUSTPADR,"
        Comando &= " M.UNDITEM,"
        Comando &= " M.EMBAL,"
        Comando &= " M.QTDEMBAL,"
        Comando &= " M.ESTRESERVA,"
        Comando &= " M.ESTMIN,"
        Comando &= " M.ESTMAX,"
        Comando &= " M.IPI,"
        Comando &= " M.CLASABC,"
        Comando &= " M.CLASFISCAL,"
        Comando &= " M.SITTRIB,"
        Comando &= " M.PERCISEN,"
        Comando &= " M.CODICMSS,"
        Comando &= " M.REDICMS,"
        Comando &= " M.LOTEECON,"
        Comando &= " M.PERCOMIS,"
        Comando &= " M.PERDESC,"
        Comando &= " M.MARGVEND,"
        Comando &= " M.GIROIDEAL,"
        Comando &= " M.FOTO,"
        Comando &= " M.MENSAGEM,"
        Comando &= " M.SEQMAT,"
        Comando &= " M.NUMDOCCOMP,"
        Comando &= " M.NUMDOCVEND,"
        Comando &= " M.ULTNFCOMP,"
        Comando &= " M.QTDULTVEND,"
        Comando &= " M.MULTVENDA,"
        Comando &= " M.GONDOLA,"
        Comando &= " M.CODEQUIV,"
        Comando &= " M.PRCITEM2,"
        Comando &= " M.PRCITEM3,"
        Comando &= " M.PRCITEM4,"
        Comando &= " M.PERCPRC1,"
        Comando &= " M.PERCPRC2,"
        Comando &= " M.PERCPRC3,"
        Comando &= " M.CLASABCVOL,"
        Comando &= " M.TPDIST,"
        Comando &= " M.STTR,"
        Comando &= " M.DTVAL,"
        Comando &= " M.DTATMAT,"
        Comando &= " M.CUSTOCTB,"
        Comando &= " M.TEMAUTLD,"
        Comando &= " M.CODRETICMS,"
        Comando &= " M.NBM,"
        Comando &= " M.PISTRIB,"
        Comando &= " M.COFINSTRIB,"
        Comando &= " M.DTINC,"
        Comando &= " M.HRINC,"
        Comando &= " M.DTATU,"
        Comando &= " M.HRATU,"
        Comando &= " M.REDICMSENT,"
        Comando &= " M.NATOPER,"
        Comando &= " M.INCLUIJUROS,"
        Comando &= " M.CCUSTO,"
        Comando &= " M.REDCREDICMS,"
        Comando &= " M.PERCPRODEPE,"
        Comando &= " M.LIBERACAO,"
        Comando &= " M.FLAGGRP,"
        Comando &= " M.META,"
        Comando &= " M.CODTABELA,"
        Comando &= " M.SEQCONV,"
        Comando &= " M.PRODSOFT,"
        Comando &= " M.NATUREZAPROD,"
        Comando &= " M.OBRIGALOTE,"
        Comando &= " M.LEIINFO,"
        Comando &= " M.CODTICKET,"
        Comando &= " M.CHAVEREG,"
        Comando &= " M.CSTENTRADAPIS,"
        Comando &= " M.CSTSAIDAPIS,"
        Comando &= " M.ALIQUOTAPIS,"
        Comando &= " M.MULTBASEPIS,"
        Comando &= " M.MULTSUBPIS,"
        Comando &= " M.CSTENTRADACOFINS,"
        Comando &= " M.CSTSAIDACOFINS,"
        Comando &= " M.ALIQUOTACOFINS,"
        Comando &= " M.MULTBASECOFINS,"
        Comando &= " M.MULTSUBCOFINS,"
        Comando &= " M.MARCA,"
        Comando &= " M.OBSERVACAO,"
        ' These four columns carry no M. prefix and resolve only while TBMATEQ has no columns of
        ' the same names. Adding such a column there would make the query fail as ambiguous.
        Comando &= " AliquotaPisSaida,"
        Comando &= " AliquotaCofinsSaida,"
        Comando &= " StatusCalces,"
        Comando &= " StatusVertis,"
        Comando &= " M.CSTIPIENTRADA,"
        Comando &= " M.CSTIPISAIDA,"
        Comando &= " M.CEST"
        Comando &= " From"
        ' The NOLOCK hint applies only to TBMAT. TBMATEQ is read with default locking.
        Comando &= " TBMAT M WITH(NOLOCK)"
        ' The join matches on company as well as item code, so equivalence rows of other companies
        ' never attach to these products.
        Comando &= " INNER JOIN TBMATEQ E ON"
        Comando &= " E.EMPRESA = M.EMPRESA"
        Comando &= " AND E.CODITEM = M.CODITEM"
        Comando &= " Where"
        Comando &= " M.Empresa = " & p_intEmpresa
        ' The filter is on the equivalence table's code, while the company filter is on TBMAT's
        ' column. Both are equal for joined rows.
        Comando &= " And E.CodEquiv = '" & Replace(p_strCodequiv, "'", "''") & "'"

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

        Return Retorno
    End Function

    'Buscar aliquota padrao da tabela de estado
    Public Function fnConsultaPercIcms(percIsen As String, empresa As String) As String Implements IProduto.fnConsultaPercIcms
        ' Looks up PercICMS in tbicm for the given code and company and returns it as text.
        Try
            Dim strPercIcms = ""
            ' Here the company is a String and is compared as a quoted literal. For example,
            ' percIsen "07" and empresa "1" produce codigo = '07' and empresa = '1'.
            Comando = "select PercICMS from tbicm WITH(NOLOCK) where codigo = '" & Replace(percIsen, "'", "''") & "' and empresa = '" & Replace(empresa, "'", "''") & "'"
            Dim dsRetorno = objDados.fnExecutaComando(Comando)
            ' When several rows match, each pass overwrites the variable, so the last row's value
            ' is returned.
            For i As Integer = 0 To dsRetorno.Tables(0).Rows.Count - 1
                strPercIcms = dsRetorno.Tables(0).Rows(i)("PercICMS").ToString
            Next
            ' When the query returns no rows without raising an error, the result is the empty
            ' string set at the start.
            Return strPercIcms
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' The Integer 0 is converted to the String "0" by the return type. Callers can
                ' therefore get either "" or "0" for a missing code, depending on how the data
                ' layer reports it.
                Return 0
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' A bare Throw rethrows the exception with its original stack trace.
            Throw
        End Try
    End Function

    'Verificar se o produto existe na localidade informada
    Public Function fnProdutoExisteNaLocalidade(p_objEquiv As basEquivalencia, p_intIdLote As Integer) As Boolean Implements IProduto.fnProdutoExisteNaLocalidade
        ' Returns True when any item linked to the equivalence code through TBMATEQ has a positive
        ' quantity in the localidade whose ID is p_intIdLote, whether held directly or through one
        ' of its lots.
        Try
            ' The first branch covers localidade entries that hold the material itself: rows with
            ' LL.TIPO = 'MAT', whose CODIGO is the item code.
            Comando = "SELECT MAT.CodItem"
            Comando &= " FROM SATBEST_LOCALIDADE_MATERIAL AS LL"
            Comando &= " INNER JOIN SATBEST_LOCALIDADE AS LOC ON LL.IDLOCALIDADE = LOC.ID"
            Comando &= " INNER JOIN SATBEST_ESTOQUE AS EST ON LOC.IDESTOQUE = EST.ID"
            Comando &= " INNER JOIN TBMAT AS MAT ON MAT.Empresa = EST.EMPRESA AND MAT.CodItem = LL.CODIGO AND LL.TIPO = 'MAT'"
            Comando &= " LEFT JOIN SATBGLD_MATLOTE AS LOTE ON EST.EMPRESA = LOTE.EMPRESA AND LOTE.ID = LL.CODIGO AND LL.TIPO = 'LOTE'"
            Comando &= " INNER JOIN TBMATEQ AS EQ ON EST.EMPRESA = EQ.EMPRESA AND MAT.CodItem = EQ.CODITEM"
            Comando &= " WHERE"
            Comando &= " EST.EMPRESA = " & p_objEquiv.Empresa
            ' p_intIdLote is compared with the localidade ID. With a single integer, IN (...) is
            ' the same as equality.
            Comando &= " AND LOC.ID IN (" & p_intIdLote & ")"
            ' Codequiv is trimmed before quoting, so it must not be Nothing. Trailing or leading
            ' spaces typed by the caller do not prevent a match.
            Comando &= " AND EQ.CodEquiv = '" & Replace(p_objEquiv.Codequiv.Trim, "'", "''") & "'"
            ' Entries with zero or negative quantity do not count as presence.
            Comando &= " AND LL.QUANTIDADE > 0"

            ' UNION ALL keeps duplicates, which is harmless because only whether any row exists is
            ' checked.
            Comando &= " UNION ALL"

            ' The second branch covers entries that hold a lot (LL.TIPO = 'LOTE'). The lot's ID is
            ' LL.CODIGO, and the item is reached through the lot's own CODITEM.
            Comando &= " SELECT MAT.CodItem"
            Comando &= " FROM SATBEST_LOCALIDADE_MATERIAL AS LL"
            Comando &= " INNER JOIN SATBEST_LOCALIDADE AS LOC ON LL.IDLOCALIDADE = LOC.ID"
            Comando &= " INNER JOIN SATBEST_ESTOQUE AS EST ON LOC.IDESTOQUE = EST.ID"
            Comando &= " INNER JOIN SATBGLD_MATLOTE AS LOTE ON EST.EMPRESA = LOTE.EMPRESA AND LOTE.ID = LL.CODIGO AND LL.TIPO = 'LOTE'"
            ' The join goes through LOTE.CODITEM, not LL.CODIGO, because a lot entry's code
            ' identifies the lot rather than the item.
            Comando &= " INNER JOIN TBMAT AS MAT ON MAT.Empresa = EST.EMPRESA AND MAT.CodItem = LOTE.CODITEM AND LL.TIPO = 'LOTE'"
            Comando &= " INNER JOIN TBMATEQ AS EQ ON EST.EMPRESA = EQ.EMPRESA AND MAT.CodItem = EQ.CODITEM"
            Comando &= " WHERE"
            Comando &= " EST.EMPRESA = " & p_objEquiv.Empresa
            Comando &= " AND LOC.ID IN (" & p_intIdLote & ")"
            Comando &= " AND EQ.CodEquiv = '" & Replace(p_objEquiv.Codequiv.Trim, "'", "''") & "'"
            Comando &= " AND LL.QUANTIDADE > 0"



            ' For example, an item with quantity 0 held directly in localidade 5, and one lot of
            ' it with quantity 3 there, gives no rows from the first branch and one from the
            ' second, so the result is True.
            If objDados.fnExecutaComando(Comando).Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' No matching rows reported as an error is treated the same as an empty result.
                Return False
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    'Verificar se o produto é Serializado
    Public Function fnProdutoSerializa(p_objEquiv As basEquivalencia, p_intIdLote As Integer) As Boolean Implements IProduto.fnProdutoSerializa
        ' Returns True when at least one item of the company linked to the equivalence code
        ' through TBMATEQ has ObrigaLote = 1.
        Try
            Comando = "select t1.empresa,t1.coditem,t1.DscItem from TBMAT t1 inner join TBMATEQ t2"
            Comando &= " on t1.Empresa = t2.EMPRESA and t1.CodItem = t2.CODITEM"
            Comando &= " where t2.EMPRESA = " & p_objEquiv.Empresa
            Comando &= " and t2.CODEQUIV = '" & Replace(p_objEquiv.Codequiv.Trim, "'", "''") & "'"
            ' Only items flagged as requiring lots are kept. Any single flagged item makes the
            ' whole code count as serialized.
            Comando &= " and t1.ObrigaLote = 1"
            ' GROUP BY collapses items that appear under the code through more than one TBMATEQ
            ' row. Only whether a row exists decides the result.
            Comando &= " group by t1.empresa,t1.coditem,t1.DscItem"

            ' The count is compared with zero, so two flagged items give the same True as one.
            If objDados.fnExecutaComando(Comando).Tables(0).Rows.Count > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found report from the data layer means no flagged item, so the answer is
                ' False rather than an error.
                Return False
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

End Class
