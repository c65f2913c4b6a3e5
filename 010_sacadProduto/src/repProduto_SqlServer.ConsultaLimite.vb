' Reads product data from the TBMAT table in SQL Server for the IProduto contract. Each method
' builds SQL text in the Comando member, runs it through objDados.fnExecutaComando and maps the
' returned DataSet. Full product rows are mapped by fnMontaRetorno, per-company stock rows by
' fnMontaRetornoEstoqueFilial, and single values are read from the first cell of the first table.
' Each query method treats a BancoDados.ExcecaoBancoDados carrying RegistroNaoEncontrado as an
' empty or zero result, and rewraps other database codes as a plain Exception with the text "code
' - message". Option Strict Off lets those Object cells convert implicitly to the declared return
' types.
Option Strict Off
Option Explicit On

Partial Friend Class repProduto_SqlServer
    Implements IProduto

#Region "Produto: Consulta"
    ''' <summary>
    ''' Returns the first p_intLimite products of company p_intEmpresa in ascending CODITEM order.
    ''' This is the first page of the keyset paging that the overload taking p_strCoditemInicial
    ''' continues.
    ''' </summary>
    Public Function fnConsultaLimite(ByVal p_intEmpresa As Integer, ByVal p_intLimite As Integer) As List(Of basProduto) Implements IProduto.fnConsultaLimite
        ' Comando is assigned here, not appended to, so text left by an earlier call on this
        ' instance is discarded. p_intLimite is an Integer, so it goes in as plain digits, and a
        ' limit of 0 asks SQL Server for no rows.
        Comando = "Select top " & p_intLimite
        ' This column list is repeated word for word in the overload below, so a column added here
        ' must also be added there to keep both pages the same shape.
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " CODITEM,"
        Comando = Comando & " DSCITEM,"
        Comando = Comando & " GRPITEM,"
        Comando = Comando & " GRPITEM2,"
        Comando = Comando & " GRPITEM3,"
        Comando = Comando & " GRPITEM4,"
        Comando = Comando & " DISPON,"
        Comando = Comando & " DTULTVEND,"
        Comando = Comando & " HORAULTVEND,"
        Comando = Comando & " ULTNFVEND,"
        Comando = Comando & " VALULTVEND,"
        Comando = Comando & " DTBA,"
        Comando = Comando & " QTDITANT,"
        Comando = Comando & " QTDITENTR,"
        Comando = Comando & " QTDITSAIDA,"
        Comando = Comando & " QTDITATU,"
        Comando = Comando & " QTDITBLOQ,"
        Comando = Comando & " QTDITDAN,"
        Comando = Comando & " PRCITEM,"
        Comando = Comando & " PRCPROM,"
        Comando = Comando & " DTIPROM,"
        Comando = Comando & " DTFPROM,"
        Comando = Comando & " ULTCDATA,"
        Comando = Comando & " ULTCFORN,"
        Comando = Comando & " RAZFORNEC,"
        Comando = Comando & " ULTCQTD,"
        Comando = Comando & " ULTCVALOR,"
        Comando = Comando & " CUSTMED,"
        Comando = Comando & " CUSTPADR,"
        Comando = Comando & " UNDITEM,"
        Comando = Comando & " EMBAL,"
        Comando = Comando & " QTDEMBAL,"
        Comando = Comando & " ESTRESERVA,"
        Comando = Comando & " ESTMIN,"
        Comando = Comando & " ESTMAX,"
        Comando = Comando & " IPI,"
        Comando = Comando & " CLASABC,"
        Comando = Comando & " CLASFISCAL,"
        Comando = Comando & " SITTRIB,"
        Comando = Comando & " PERCISEN,"
        Comando = Comando & " CODICMSS,"
        Comando = Comando & " REDICMS,"
        Comando = Comando & " LOTEECON,"
        Comando = Comando & " PERCOMIS,"
        Comando = Comando & " PERDESC,"
        Comando = Comando & " MARGVEND,"
        Comando = Comando & " GIROIDEAL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " SEQMAT,"
        Comando = Comando & " NUMDOCCOMP,"
        Comando = Comando & " NUMDOCVEND,"
        Comando = Comando & " ULTNFCOMP,"
        Comando = Comando & " QTDULTVEND,"
        Comando = Comando & " MULTVENDA,"
        Comando = Comando & " GONDOLA,"
        Comando = Comando & " CODEQUIV,"
        Comando = Comando & " PRCITEM2,"
        Comando = Comando & " PRCITEM3,"
        Comando = Comando & " PRCITEM4,"
        Comando = Comando & " PERCPRC1,"
        Comando = Comando & " PERCPRC2,"
        Comando = Comando & " PERCPRC3,"
        Comando = Comando & " CLASABCVOL,"
        Comando = Comando & " TPDIST,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTVAL,"
        Comando = Comando & " DTATMAT,"
        Comando = Comando & " CUSTOCTB,"
        Comando = Comando & " TEMAUTLD,"
        Comando = Comando & " CODRETICMS,"
        Comando = Comando & " NBM,"
        Comando = Comando & " PISTRIB,"
        Comando = Comando & " COFINSTRIB,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " REDICMSENT,"
        Comando = Comando & " NATOPER,"
        Comando = Comando & " INCLUIJUROS,"
        Comando = Comando & " CCUSTO,"
        Comando = Comando & " REDCREDICMS,"
        Comando = Comando & " PERCPRODEPE,"
        Comando = Comando & " LIBERACAO,"
        Comando = Comando & " FLAGGRP,"
        Comando = Comando & " META,"
        Comando = Comando & " CODTABELA,"
        Comando = Comando & " SEQCONV,"
        Comando = Comando & " PRODSOFT,"
        Comando = Comando & " NATUREZAPROD,"
        Comando = Comando & " OBRIGALOTE,"
        Comando = Comando & " LEIINFO,"
        Comando = Comando & " CODTICKET,"
        Comando = Comando & " CHAVEREG,"
        Comando = Comando & " CSTENTRADAPIS,"
        Comando = Comando & " CSTSAIDAPIS,"
        Comando = Comando & " ALIQUOTAPIS,"
        Comando = Comando & " MULTBASEPIS,"
        Comando = Comando & " MULTSUBPIS,"
        Comando = Comando & " CSTENTRADACOFINS,"
        Comando = Comando & " CSTSAIDACOFINS,"
        Comando = Comando & " ALIQUOTACOFINS,"
        Comando = Comando & " MULTBASECOFINS,"
        Comando = Comando & " MULTSUBCOFINS,"
        Comando = Comando & " MARCA,"
        Comando = Comando & " OBSERVACAO,"
        Comando = Comando & " AliquotaPisSaida,"
        Comando = Comando & " AliquotaCofinsSaida,"
        Comando = Comando & " StatusCalces,"
        Comando = Comando & " StatusVertis,"
        Comando = Comando & " CSTIPIENTRADA,"
        Comando = Comando & " CSTIPISAIDA,"
        ' CEST is the last column and has no trailing comma, so any column appended after it needs
        ' a comma added here.
        Comando = Comando & " CEST"
        Comando = Comando & " From"
        ' WITH(NOLOCK) is a SQL Server table hint that reads without taking shared locks, so rows
        ' from uncommitted transactions may be returned and the read does not wait on writers.
        Comando = Comando & " TBMAT WITH(NOLOCK)"
        Comando = Comando & " Where"
        ' p_intEmpresa is an Integer, so it is concatenated as digits without quotes.
        Comando = Comando & " Empresa = " & p_intEmpresa
        ' Ordering by CODITEM makes TOP return a stable first slice, and the next-page overload
        ' relies on this order when it filters for codes greater than the last one seen.
        Comando = Comando & " Order By CODITEM Asc"

        Try
            ' The mapped list is stored in the Retorno member, which is the value returned below.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A not-found code from the database layer means no product matched, so the caller
            ' gets an empty list instead of an error.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basProduto)
            Else
                ' Other database codes are rethrown as a plain Exception whose message is the
                ' code, " - ", then the database message, so callers cannot catch
                ' ExcecaoBancoDados from this method.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Any other exception is rethrown with its type unchanged.
            Throw ex
        End Try

        Return Retorno
    End Function

    ''' <summary>
    ''' Returns the next page of the same listing: up to p_intLimite products of the company whose
    ''' CODITEM comes after p_strCoditemInicial. For example, with a limit of 50, passing the last
    ''' code of the previous page (say 'A0049') yields the following 50 codes, and once no greater
    ''' code exists the list comes back empty. If CODITEM is a character column, the comparison
    ''' follows its collation, so '10' sorts before '9'.
    ''' </summary>
    Public Function fnConsultaLimite(ByVal p_intEmpresa As Integer, ByVal p_strCoditemInicial As String, ByVal p_intLimite As Integer) As List(Of basProduto) Implements IProduto.fnConsultaLimite
        Comando = "Select top " & p_intLimite
        Comando = Comando & " EMPRESA,"
        Comando = Comando & " CODITEM,"
        Comando = Comando & " DSCITEM,"
        Comando = Comando & " GRPITEM,"
        Comando = Comando & " GRPITEM2,"
        Comando = Comando & " GRPITEM3,"
        Comando = Comando & " GRPITEM4,"
        Comando = Comando & " DISPON,"
        Comando = Comando & " DTULTVEND,"
        Comando = Comando & " HORAULTVEND,"
        Comando = Comando & " ULTNFVEND,"
        Comando = Comando & " VALULTVEND,"
        Comando = Comando & " DTBA,"
        Comando = Comando & " QTDITANT,"
        Comando = Comando & " QTDITENTR,"
        Comando = Comando & " QTDITSAIDA,"
        Comando = Comando & " QTDITATU,"
        Comando = Comando & " QTDITBLOQ,"
        Comando = Comando & " QTDITDAN,"
        Comando = Comando & " PRCITEM,"
        Comando = Comando & " PRCPROM,"
        Comando = Comando & " DTIPROM,"
        Comando = Comando & " DTFPROM,"
        Comando = Comando & " ULTCDATA,"
        Comando = Comando & " ULTCFORN,"
        Comando = Comando & " RAZFORNEC,"
        Comando = Comando & " ULTCQTD,"
        Comando = Comando & " ULTCVALOR,"
        Comando = Comando & " CUSTMED,"
        Comando = Comando & " CUSTPADR,"
        Comando = Comando & " UNDITEM,"
        Comando = Comando & " EMBAL,"
        Comando = Comando & " QTDEMBAL,"
        Comando = Comando & " ESTRESERVA,"
        Comando = Comando & " ESTMIN,"
        Comando = Comando & " ESTMAX,"
        Comando = Comando & " IPI,"
        Comando = Comando & " CLASABC,"
        Comando = Comando & " CLASFISCAL,"
        Comando = Comando & " SITTRIB,"
        Comando = Comando & " PERCISEN,"
        Comando = Comando & " CODICMSS,"
        Comando = Comando & " REDICMS,"
        Comando = Comando & " LOTEECON,"
        Comando = Comando & " PERCOMIS,"
        Comando = Comando & " PERDESC,"
        Comando = Comando & " MARGVEND,"
        Comando = Comando & " GIROIDEAL,"
        Comando = Comando & " FOTO,"
        Comando = Comando & " MENSAGEM,"
        Comando = Comando & " SEQMAT,"
        Comando = Comando & " NUMDOCCOMP,"
        Comando = Comando & " NUMDOCVEND,"
        Comando = Comando & " ULTNFCOMP,"
        Comando = Comando & " QTDULTVEND,"
        Comando = Comando & " MULTVENDA,"
        Comando = Comando & " GONDOLA,"
        Comando = Comando & " CODEQUIV,"
        Comando = Comando & " PRCITEM2,"
        Comando = Comando & " PRCITEM3,"
        Comando = Comando & " PRCITEM4,"
        Comando = Comando & " PERCPRC1,"
        Comando = Comando & " PERCPRC2,"
        Comando = Comando & " PERCPRC3,"
        Comando = Comando & " CLASABCVOL,"
        Comando = Comando & " TPDIST,"
        Comando = Comando & " STTR,"
        Comando = Comando & " DTVAL,"
        Comando = Comando & " DTATMAT,"
        Comando = Comando & " CUSTOCTB,"
        Comando = Comando & " TEMAUTLD,"
        Comando = Comando & " CODRETICMS,"
        Comando = Comando & " NBM,"
        Comando = Comando & " PISTRIB,"
        Comando = Comando & " COFINSTRIB,"
        Comando = Comando & " DTINC,"
        Comando = Comando & " HRINC,"
        Comando = Comando & " DTATU,"
        Comando = Comando & " HRATU,"
        Comando = Comando & " REDICMSENT,"
        Comando = Comando & " NATOPER,"
        Comando = Comando & " INCLUIJUROS,"
        Comando = Comando & " CCUSTO,"
        Comando = Comando & " REDCREDICMS,"
        Comando = Comando & " PERCPRODEPE,"
        Comando = Comando & " LIBERACAO,"
        Comando = Comando & " FLAGGRP,"
        Comando = Comando & " META,"
        Comando = Comando & " CODTABELA,"
        Comando = Comando & " SEQCONV,"
        Comando = Comando & " PRODSOFT,"
        Comando = Comando & " NATUREZAPROD,"
        Comando = Comando & " OBRIGALOTE,"
        Comando = Comando & " LEIINFO,"
        Comando = Comando & " CODTICKET,"
        Comando = Comando & " CHAVEREG,"
        Comando = Comando & " CSTENTRADAPIS,"
        Comando = Comando & " CSTSAIDAPIS,"
        Comando = Comando & " ALIQUOTAPIS,"
        Comando = Comando & " MULTBASEPIS,"
        Comando = Comando & " MULTSUBPIS,"
        Comando = Comando & " CSTENTRADACOFINS,"
        Comando = Comando & " CSTSAIDACOFINS,"
        Comando = Comando & " ALIQUOTACOFINS,"
        Comando = Comando & " MULTBASECOFINS,"
        Comando = Comando & " MULTSUBCOFINS,"
        Comando = Comando & " MARCA,"
        Comando = Comando & " OBSERVACAO,"
        Comando = Comando & " AliquotaPisSaida,"
        Comando = Comando & " AliquotaCofinsSaida,"
        Comando = Comando & " StatusCalces,"
        Comando = Comando & " StatusVertis,"
        Comando = Comando & " CSTIPIENTRADA,"
        Comando = Comando & " CSTIPISAIDA,"
        Comando = Comando & " CEST"
        Comando = Comando & " From"
        Comando = Comando & " TBMAT WITH(NOLOCK)"
        Comando = Comando & " Where"
        Comando = Comando & " Empresa = " & p_intEmpresa
        ' Each single quote is doubled so the code stays inside the quoted literal, so O'X becomes
        ' 'O''X'. The strict greater-than leaves out the starting code itself, so a page does not
        ' repeat the last row of the previous one.
        Comando = Comando & " And CodItem > '" & Replace(p_strCoditemInicial, "'", "''") & "'"
        Comando = Comando & " Order By CODITEM Asc"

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
    ''' Counts the company's products in TBMAT with the same Empresa filter and NOLOCK hint as the
    ''' paged listing.
    ''' </summary>
    Public Function fnConsultaCount(ByVal p_intEmpresa As Integer) As Integer Implements IProduto.fnConsultaCount
        Try
            Comando = "Select Count(*)"
            Comando = Comando & " From"
            Comando = Comando & " TBMAT WITH(NOLOCK)"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa

            ' Count(*) always yields exactly one row, so Rows(0)(0) exists. The Object cell is
            ' narrowed to Integer implicitly, which Option Strict Off allows.
            Return objDados.fnExecutaComando(Comando).Tables(0).Rows(0)(0)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code is reported as a count of zero.
                Return 0
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Both cases read UltCForn, the supplier code TBMAT keeps (that of the last purchase, which the
    ''' supplier filter also reads). The value is returned converted to Integer.
    ''' </summary>
    Public Function fnConsultaCustoFornecedor(ByVal p_intEmpresa As Integer, ByVal p_strCodigoMat As String, ByVal p_blnUltimoFornecedor As Boolean) As Integer Implements IProduto.fnConsultaCustoFornecedor
        Try

            If p_blnUltimoFornecedor Then
                Comando = "Select UltCForn"
            Else
                Comando = "Select UltCForn"
            End If

            Comando = Comando & " From"
            Comando = Comando & " TBMAT"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            ' The product code goes in with its single quotes doubled.
            Comando = Comando & " And coditem = '" & Replace(p_strCodigoMat, "'", "''") & "'"


            ' Only the first cell of the first row is read, so any further matching rows are
            ' ignored. The cell is converted implicitly to the Integer return type.
            Return objDados.fnExecutaComando(Comando).Tables(0).Rows(0)(0)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A not-found code yields a supplier code of 0.
                Return 0
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Maps each DataRow of the first table to a basEstoqueFilial. Each column is read as text, and
    ''' an empty string, which is also what DBNull gives from ToString, is replaced by 0; a NULL
    ''' QTDITATU therefore becomes 0. IIf evaluates both branches before choosing, so every ToString
    ''' call runs for each field. Non-empty text is assigned as it is and converted to each
    ''' property's type implicitly under Option Strict Off.
    ''' </summary>
    Private Function fnMontaRetornoEstoqueFilial(ByVal p_Entrada As DataSet) As List(Of basEstoqueFilial)
        Try
            Return (From Registro As DataRow In p_Entrada.Tables(0).Rows
                    Select New basEstoqueFilial With {
                        .Empresa = IIf(Registro("EMPRESA").ToString <> "", Registro("EMPRESA").ToString, 0),
                        .RazaoSocial = IIf(Registro("RAZSOCIAL").ToString <> "", Registro("RAZSOCIAL").ToString, 0),
                        .Preco = IIf(Registro("PRCITEM").ToString <> "", Registro("PRCITEM").ToString, 0),
                        .QuantidadeEstoque = IIf(Registro("QTDITATU").ToString <> "", Registro("QTDITATU").ToString, 0)
                    }).ToList

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' For one product code, lists every company holding it: the company number, its razsocial from
    ''' tbpar, and the price and current quantity from tbmat. No Empresa value is filtered, so rows
    ''' from all companies come back, ordered by company number. The join in the Where clause pairs
    ''' each tbmat row with the tbpar row of the same empresa, so a company with no tbpar row drops
    ''' out.
    ''' </summary>
    Public Function fnConsultaEstoqueFilial(p_strCodigoProduto As String) As List(Of basEstoqueFilial) Implements IProduto.fnConsultaEstoqueFilial
        Comando = "Select"
        Comando = Comando & " m.Empresa,"
        Comando = Comando & " p.razsocial,"
        Comando = Comando & " prcitem,"
        Comando = Comando & " Qtditatu "
        Comando = Comando & " From"
        Comando = Comando & " tbmat m, "
        Comando = Comando & " tbpar p "
        Comando = Comando & " Where "
        Comando = Comando & " p.empresa = m.empresa"
        ' The product code goes in with its single quotes doubled, matching the other lookups.
        Comando = Comando & " And coditem = '" & Replace(p_strCodigoProduto, "'", "''") & "'"
        Comando = Comando & " Order By m.empresa"

        Try
            Return fnMontaRetornoEstoqueFilial(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' When nothing matches, the caller gets an empty list instead of an error.
                Return New List(Of basEstoqueFilial)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns the IPI column of one product for one company as a Double, read from the first cell
    ''' of the first row.
    ''' </summary>
    Public Function fnConsultaIPIProduto(ByVal p_intEmpresa As Integer, ByVal p_strCodigoProduto As String) As Double Implements IProduto.fnConsultaIPIProduto
        Try
            Comando = "Select  IPI"
            Comando = Comando & " From"
            Comando = Comando & " TBMAT"
            Comando = Comando & " Where"
            Comando = Comando & " Empresa = " & p_intEmpresa
            Comando = Comando & " And Coditem = '" & Replace(p_strCodigoProduto, "'", "''") & "'"

            ' The Object cell is converted implicitly to Double under Option Strict Off.
            Return objDados.fnExecutaComando(Comando).Tables(0).Rows(0)(0)

        Catch ex As BancoDados.ExcecaoBancoDados
            ' On the not-found code, the Catch block ends without a Return, so the function exits
            ' through End Function with the Double default of 0. This matches the zero that the
            ' other single-value lookups return explicitly.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Exposes the same objDados instance that the queries above run through, so a caller can reach
    ''' the connection these reads use.
    ''' </summary>
    Public ReadOnly Property Conexao As BancoDados.Dados Implements IProduto.Conexao
        Get
            Conexao = objDados
        End Get
    End Property

End Class
