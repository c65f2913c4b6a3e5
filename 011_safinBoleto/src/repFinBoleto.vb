' Reads and writes titles (TBDUP and its joins) and their payment slips (SATBFIN_BOLETO,
' SATBFIN_REMESSA, SATBFIN_TITULO), plus the bank account rows in TBBAN. The list queries start
' from a fixed WHERE clause, add one AND clause for each filter field the caller filled in, and
' map every row into a DTO whose amounts and dates are already display text. The fnCompletar and
' fnComplementar methods take the caller's object, write the fields they look up into it and
' return that same reference, so the caller's instance changes too. Each write method sends one
' UPDATE or INSERT. Database errors come back as a plain Exception that keeps the driver message
' and holds the original as InnerException. Caller text that goes into SQL without quotes is
' normalised by fnValorNumerico in the methods that call it.
Imports sa_glo_ImpressaoServer

''' <summary>
''' Data access for payment slips. Every method builds SQL text and runs it through its own
''' BancoDados.Dados instance. Queries turn RegistroNaoEncontrado into an empty or default result, except
''' where noted.
''' </summary>
Public Class repFinBoleto
    ''' <summary>
    ''' Created once in the constructor and used by every method, so all SQL from one repFinBoleto
    ''' instance goes through this single Dados object.
    ''' </summary>
    Private objDados As BancoDados.Dados

    ''' <summary>
    ''' Any failure while creating Dados propagates, so a repFinBoleto can only exist once its data
    ''' object has been built.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns the title types of one company in ascending code order. Every item has Selecao
    ''' False, so a caller that shows them as checkboxes starts with none ticked.
    ''' </summary>
    Public Function fnConsultarTiposDeTitulos(p_intEmpresa As Integer) As List(Of clsTipoDuplicata)
        Dim strSQL As String
        Dim objListaRetorno As List(Of clsTipoDuplicata)

        Try
            objListaRetorno = New List(Of clsTipoDuplicata)

            ' The company is an Integer, so concatenating it can only put digits and a sign into
            ' the SQL text.
            strSQL = "SELECT CODIGO, DESCRICAO " &
                     "FROM TBDUPTP " &
                     "WHERE EMPRESA = " & p_intEmpresa &
                     " ORDER BY CODIGO"

            ' The LINQ result replaces the empty list created above. When fnExecutaComando raises,
            ' the list created above stays assigned, and the Catch then decides what to return.
            objListaRetorno = (From Dado As DataRow In objDados.fnExecutaComando(strSQL).Tables(0).Rows
                           Select New clsTipoDuplicata With
                                           {.Codigo = CInt(Dado("CODIGO")),
                                               .Descricao = CStr(Dado("DESCRICAO")),
                                               .Selecao = False}).ToList()

        Catch ex As BancoDados.ExcecaoBancoDados
            ' fnExecutaComando signals an empty result with the RegistroNaoEncontrado exception. Here it
            ' becomes an empty list, and any other database error propagates.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objListaRetorno = New List(Of clsTipoDuplicata)
            Else
                Throw ex
            End If
        End Try

        Return objListaRetorno
    End Function
    ''' <summary>
    ''' Lists the titles of one company that have no digitable line yet, meaning no SATBFIN_BOLETO
    ''' row or one whose LINHADIG is NULL. Optional filters come from p_objFiltro, and the list is
    ''' ordered by emission date. p_objFiltro.DuplicataFim may be overwritten (see the NUMDUP range
    ''' below).
    ''' </summary>
    Public Function fnConsultarTitulos(p_intEmpresa As Integer, p_objFiltro As clsFiltrosBoleto) As List(Of clsDuplicata)
        Dim strSQL As String
        Dim strTipos As String
        Dim objListaRetorno As List(Of clsDuplicata)

        Try
            objListaRetorno = New List(Of clsDuplicata)

            ' The computed DTPRORR column holds the extended due date when it is not blank after
            ' trimming and DTVENCTO otherwise, so the mapping reads a single due-date column.
            ' Because T4 is a LEFT JOIN, the LINHADIG IS NULL test keeps both titles with no slip
            ' row and titles whose slip row has no line. Only rows with TPDUP = 1 and at least one
            ' non-empty date are kept.
            strSQL = "SELECT T1.ACCDOC, T1.TPCODIGO, T1.NUMDUP, T2.CODCLIENTE, T2.RAZSOCIAL," & vbCrLf &
                     " T3.Descricao, T1.VALDUP, T1.VALTOTAL, case when rtrim(ltrim(T1.DTPRORR)) <> '' then T1.DTPRORR else T1.DTVENCTO end as DTPRORR, T1.DTEMISS, T4.LINHADIG ,T4.NOSSONUM , T4.CODBARRA ,  " & vbCrLf &
                     " T1.VALDESCCOND, T1.VALDESC, T1.VALABATEM,  T1.VALOUTDED, T1.VALMULTA, T1.VALJUROS, T1.VALMORADIA, T1.VALPARCIAL, T1.VALOUTACR " & vbCrLf &
                     " FROM TBDUP T1" & vbTab & "INNER JOIN TBCLI T2 " & vbCrLf &
                     " ON T1.EMPRESA = T2.EMPRESA AND T1.CODIGO = T2.CODCLIENTE " & vbCrLf &
                     " INNER JOIN TBDUPTP T3 " & vbCrLf &
                     " ON T1.EMPRESA = T3.Empresa AND T1.TPCODIGO = T3.Codigo " & vbCrLf &
                     " LEFT JOIN SATBFIN_BOLETO T4 " & vbCrLf &
                     " ON T1.EMPRESA = T4.EMPRESA AND T1.TPCODIGO = T4.TPCODIGO AND T1.NUMDUP = T4.NUMDUP " & vbCrLf &
                     " WHERE " & vbCrLf &
                     " T1.EMPRESA = " & p_intEmpresa & vbCrLf &
                     " AND T4.LINHADIG IS NULL " & vbCrLf &
                     " AND T1.TPDUP = 1  " & vbCrLf &
                     " And (T1.DTVENCTO <> '' or T1.DTPRORR <> '')" & vbCrLf

            ' An empty code adds no clause. Any other text must convert with CDbl, or an
            ' InvalidCastException leaves this method uncaught. Zero or negative values also add
            ' no clause. The text is inserted as typed, so "15" produces AND T2.CODCLIENTE = 15.
            If p_objFiltro.CodigoCliente <> "" Then
                If CDbl(p_objFiltro.CodigoCliente) > 0 Then
                    strSQL &= " AND T2.CODCLIENTE = " & p_objFiltro.CodigoCliente & vbCrLf
                End If
            End If


            ' The codes are joined with a trailing comma, and Substring drops it. For selected
            ' types 1 and 3 the loop builds "1,3," and the clause becomes TPCODIGO IN (1,3). Count
            ' > 0 guarantees at least one character to drop.
            If p_objFiltro.TiposDuplicata.Count > 0 Then
                strTipos = ""

                For Each objTtd As clsTipoDuplicata In p_objFiltro.TiposDuplicata
                    strTipos &= objTtd.Codigo & ","
                Next

                strSQL &= " AND T1.TPCODIGO IN (" & strTipos.Substring(0, strTipos.Length - 1) & ")" & vbCrLf
            End If

            ' Only the start date decides whether the range is applied. The end date goes in
            ' whatever it holds, empty included, with single quotes doubled. The clause tests the
            ' stored T1.DTPRORR column, not the computed SELECT column of the same name.
            If p_objFiltro.DataVencimentoIni.Trim() <> "" Then
                strSQL &= " AND T1.DTPRORR BETWEEN '" & Replace(p_objFiltro.DataVencimentoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataVencimentoFim, "'", "''") & "' " & vbCrLf
            End If

            ' Same rule as the due-date range: the start value switches the clause on, and the end
            ' value is used as given.
            If p_objFiltro.DataEmissaoIni.Trim() <> "" Then
                strSQL &= " AND T1.DTEMISS BETWEEN '" & Replace(p_objFiltro.DataEmissaoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataEmissaoFim, "'", "''") & "' " & vbCrLf
            End If

            ' A blank end number becomes the start number, so "100" with an empty end gives NUMDUP
            ' BETWEEN '100' AND '100'. The assignment changes the caller's filter object, and the
            ' caller still sees it after the call. NUMDUP is compared as quoted text.
            If p_objFiltro.DuplicataIni.Trim() <> "" Then
                If p_objFiltro.DuplicataFim.Trim() = "" Then
                    p_objFiltro.DuplicataFim = p_objFiltro.DuplicataIni
                End If
                strSQL &= " AND T1.NUMDUP BETWEEN '" & Replace(p_objFiltro.DuplicataIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DuplicataFim, "'", "''") & "' " & vbCrLf
            End If

            ' Zero (for example "0" or "000") adds no clause. Non-numeric text raises from CDbl.
            ' T4 comes from the LEFT JOIN, so once this clause is present a title with no
            ' SATBFIN_BOLETO row has a NULL CodBco and drops out.
            If p_objFiltro.CodigoBanco <> "" Then
                If CDbl(p_objFiltro.CodigoBanco) <> 0 Then
                    strSQL &= " AND T4.CodBco = " & p_objFiltro.CodigoBanco & vbCrLf
                End If
            End If

            ' Always appended, after all optional clauses. Only titles whose SITDUP is one of
            ' these five codes are listed. fnConsultarTitulosImpressos has no such clause.
            strSQL &= " AND T1.SITDUP in ('0', '1', '4', '5', '8')" & vbCrLf

            strSQL &= " ORDER BY T1.DTEMISS" & vbCrLf

            ' Amounts are turned into text with two decimals by FormatNumber, in the current
            ' culture's format. Dates go through fnFormatarData. For these unprinted titles
            ' NOSSONUM, CODBARRA and LINHADIG are usually DBNull, and DBNull.ToString gives "".
            ' The deduction and addition columns are converted with CDbl, so they must hold
            ' numeric text.
            objListaRetorno = (From Dado As DataRow In objDados.fnExecutaComando(strSQL).Tables(0).Rows
                           Select New clsDuplicata With
                                           {.NumeroDocumento = CInt(Dado("ACCDOC").ToString()),
                                               .CodigoTipoDuplicata = CInt(Dado("TPCODIGO").ToString()),
                                               .NumeroDuplicata = Dado("NUMDUP").ToString().Trim(),
                                               .CodigoDoCliente = CInt(Dado("CODCLIENTE").ToString().Trim()),
                                               .RazSocialCliente = Dado("RAZSOCIAL").ToString().Trim(),
                                               .DescTipoDuplicata = Dado("Descricao").ToString().Trim(),
                                .ValorDaDuplicata = FormatNumber(Dado("VALDUP").ToString().Trim(), 2),
                                .ValorLiquido = FormatNumber(Dado("VALTOTAL").ToString().Trim(), 2),
                                .DataVencimento = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DTPRORR").ToString().Trim()),
                                .DataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DTEMISS").ToString().Trim()),
                                               .NossoNumero = Dado("NOSSONUM").ToString().Trim(),
                                               .CodigoDebarras = Dado("CODBARRA").ToString().Trim(),
                                               .LinhaDigitavel = Dado("LINHADIG").ToString().Trim(),
                                               .DescontoCondcional = CDbl(Dado("VALDESCCOND").ToString().Trim()),
                                               .Desconto = CDbl(Dado("VALDESC").ToString().Trim()),
                                               .Abatimento = CDbl(Dado("VALABATEM").ToString().Trim()),
                                               .OutrasDeducoes = CDbl(Dado("VALOUTDED").ToString().Trim()),
                                               .Multa = CDbl(Dado("VALMULTA").ToString().Trim()),
                                               .Juros = CDbl(Dado("VALJUROS").ToString().Trim()),
                                               .MoraDia = CDbl(Dado("VALMORADIA").ToString().Trim()),
                                               .ValorParcial = CDbl(Dado("VALPARCIAL").ToString().Trim()),
                                               .OutrosAcrecimos = CDbl(Dado("VALOUTACR").ToString().Trim())
                            }).ToList()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' No row from the query becomes an empty list. Every other database error propagates
            ' unchanged.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objListaRetorno = New List(Of clsDuplicata)
            Else
                Throw ex
            End If
        End Try

        Return objListaRetorno
    End Function
    ''' <summary>
    ''' Loads one title by company, type and number, whether its slip is printed or not. Returns
    ''' Nothing when the query raises RegistroNaoEncontrado. Only the first row is read.
    ''' </summary>
    Public Function fnBuscaDuplicata(ByVal p_intEmpresa As Integer, ByVal p_intTipoCodigo As Integer, ByVal p_strNumeroDuplicata As String) As clsDuplicata
        Dim strSQL As String
        Dim objDs As DataSet
        Dim objRetorno As clsDuplicata

        Try
            objRetorno = Nothing

            ' Selects the same columns as the list queries, except that the net value prefers the
            ' slip's own valorliquido. The WHERE clause has no LINHADIG test, so the title is
            ' found whether or not its slip was printed. The number is trimmed before its quotes
            ' are doubled, so " 100 " matches NUMDUP '100'.
            strSQL = "SELECT T1.ACCDOC, T1.TPCODIGO, T1.NUMDUP, T2.CODCLIENTE, T2.RAZSOCIAL," & vbCrLf &
                " T3.Descricao, T1.VALDUP, isnull(T4.valorliquido, T1.VALTOTAL) as valorliquido, case when rtrim(ltrim(T1.DTPRORR)) <> '' then T1.DTPRORR else T1.DTVENCTO end as DTPRORR, T1.DTEMISS, T4.LINHADIG ,T4.NOSSONUM , T4.CODBARRA ,  " & vbCrLf &
                " T1.VALDESCCOND, T1.VALDESC, T1.VALABATEM,  T1.VALOUTDED, T1.VALMULTA, T1.VALJUROS, T1.VALMORADIA, T1.VALPARCIAL, T1.VALOUTACR " & vbCrLf &
                " FROM TBDUP T1" & vbTab & "INNER JOIN TBCLI T2 " & vbCrLf &
                " ON T1.EMPRESA = T2.EMPRESA AND T1.CODIGO = T2.CODCLIENTE " & vbCrLf &
                " INNER JOIN TBDUPTP T3 " & vbCrLf &
                " ON T1.EMPRESA = T3.Empresa AND T1.TPCODIGO = T3.Codigo " & vbCrLf &
                " LEFT JOIN SATBFIN_BOLETO T4 " & vbCrLf &
                " ON T1.EMPRESA = T4.EMPRESA AND T1.TPCODIGO = T4.TPCODIGO AND T1.NUMDUP = T4.NUMDUP " & vbCrLf &
                " WHERE " & vbCrLf &
                " T1.EMPRESA = " & p_intEmpresa & vbCrLf &
                " AND T1.TpCodigo = " & p_intTipoCodigo & vbCrLf &
                " AND T1.NUMDUP = '" & Replace(p_strNumeroDuplicata.Trim(), "'", "''") & "'" & vbCrLf

            ' When the joins yield several rows, for example more than one slip row for the same
            ' company, type and number, the fields below come only from Rows(0).
            objDs = objDados.fnExecutaComando(strSQL)

            ' The net value comes from the SATBFIN_BOLETO row, not from TBDUP.VALTOTAL as in
            ' the list queries. A title without a boleto row falls back to TBDUP.VALTOTAL,
            ' the value the list queries show.
            objRetorno = (New clsDuplicata With
                        {.NumeroDocumento = CInt(objDs.Tables(0).Rows(0)("ACCDOC").ToString()),
                        .CodigoTipoDuplicata = CInt(objDs.Tables(0).Rows(0)("TPCODIGO").ToString()),
                        .NumeroDuplicata = objDs.Tables(0).Rows(0)("NUMDUP").ToString().Trim(),
                        .CodigoDoCliente = CInt(objDs.Tables(0).Rows(0)("CODCLIENTE").ToString().Trim()),
                        .RazSocialCliente = objDs.Tables(0).Rows(0)("RAZSOCIAL").ToString().Trim(),
                        .DescTipoDuplicata = objDs.Tables(0).Rows(0)("Descricao").ToString().Trim(),
                        .ValorDaDuplicata = FormatNumber(objDs.Tables(0).Rows(0)("VALDUP").ToString().Trim(), 2),
                        .ValorLiquido = FormatNumber(objDs.Tables(0).Rows(0)("valorliquido").ToString().Trim(), 2),
                            .DataVencimento = sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDs.Tables(0).Rows(0)("DTPRORR").ToString().Trim()),
                            .DataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDs.Tables(0).Rows(0)("DTEMISS").ToString().Trim()),
                        .NossoNumero = objDs.Tables(0).Rows(0)("NOSSONUM").ToString().Trim(),
                        .CodigoDebarras = objDs.Tables(0).Rows(0)("CODBARRA").ToString().Trim(),
                        .LinhaDigitavel = objDs.Tables(0).Rows(0)("LINHADIG").ToString().Trim(),
                        .DescontoCondcional = CDbl(objDs.Tables(0).Rows(0)("VALDESCCOND").ToString().Trim()),
                        .Desconto = CDbl(objDs.Tables(0).Rows(0)("VALDESC").ToString().Trim()),
                        .Abatimento = CDbl(objDs.Tables(0).Rows(0)("VALABATEM").ToString().Trim()),
                        .OutrasDeducoes = CDbl(objDs.Tables(0).Rows(0)("VALOUTDED").ToString().Trim()),
                        .Multa = CDbl(objDs.Tables(0).Rows(0)("VALMULTA").ToString().Trim()),
                        .Juros = CDbl(objDs.Tables(0).Rows(0)("VALJUROS").ToString().Trim()),
                        .MoraDia = CDbl(objDs.Tables(0).Rows(0)("VALMORADIA").ToString().Trim()),
                        .ValorParcial = CDbl(objDs.Tables(0).Rows(0)("VALPARCIAL").ToString().Trim()),
                        .OutrosAcrecimos = CDbl(objDs.Tables(0).Rows(0)("VALOUTACR").ToString().Trim())})

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Nothing is returned for a missing title. The caller must test for it before reading
            ' any field.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objRetorno = Nothing
            Else
                Throw ex
            End If
        End Try

        Return objRetorno
    End Function

    ''' <summary>
    ''' Same base query and optional filters as fnConsultarTitulos, with LINHADIG IS NOT NULL in
    ''' place of IS NULL, so only titles whose slip row already has a digitable line come back. This
    ''' method adds no SITDUP restriction, so titles in any situation are listed.
    ''' </summary>
    Public Function fnConsultarTitulosImpressos(p_intEmpresa As Integer, p_objFiltro As clsFiltrosBoleto) As List(Of clsDuplicata)
        Dim strSQL As String
        Dim strTipos As String
        Dim objListaRetorno As List(Of clsDuplicata)

        Try
            objListaRetorno = New List(Of clsDuplicata)

            ' The T4 condition is LINHADIG IS NOT NULL, which also means a SATBFIN_BOLETO row must
            ' exist. A later CodBco filter therefore never drops a row for lacking a slip.
            strSQL = "SELECT T1.ACCDOC, T1.TPCODIGO, T1.NUMDUP, T2.CODCLIENTE, T2.RAZSOCIAL," & vbCrLf &
                     " T3.Descricao, T1.VALDUP, T1.VALTOTAL, case when rtrim(ltrim(T1.DTPRORR)) <> '' then T1.DTPRORR else T1.DTVENCTO end as DTPRORR, T1.DTEMISS, T4.LINHADIG ,T4.NOSSONUM , T4.CODBARRA , " & vbCrLf &
                     " T1.VALDESCCOND, T1.VALDESC, T1.VALABATEM,  T1.VALOUTDED, T1.VALMULTA, T1.VALJUROS, T1.VALMORADIA, T1.VALPARCIAL, T1.VALOUTACR " & vbCrLf &
                     " FROM TBDUP T1" & vbTab & "INNER JOIN TBCLI T2 " & vbCrLf &
                     " ON T1.EMPRESA = T2.EMPRESA AND T1.CODIGO = T2.CODCLIENTE " & vbCrLf &
                     " INNER JOIN TBDUPTP T3 " & vbCrLf &
                     " ON T1.EMPRESA = T3.Empresa AND T1.TPCODIGO = T3.Codigo " & vbCrLf &
                     " LEFT JOIN SATBFIN_BOLETO T4 " & vbCrLf &
                     " ON T1.EMPRESA = T4.EMPRESA AND T1.TPCODIGO = T4.TPCODIGO AND T1.NUMDUP = T4.NUMDUP " & vbCrLf &
                     " WHERE " & vbCrLf &
                     " T1.EMPRESA = " & p_intEmpresa & vbCrLf &
                     " AND T4.LINHADIG IS NOT NULL " & vbCrLf &
                     " AND T1.TPDUP = 1  " & vbCrLf &
                     " And (T1.DTVENCTO <> '' or T1.DTPRORR <> '')" & vbCrLf

            ' Same handling as the client filter of fnConsultarTitulos: empty or non-positive adds
            ' nothing, and non-numeric text raises from CDbl.
            If p_objFiltro.CodigoCliente <> "" Then
                If CDbl(p_objFiltro.CodigoCliente) > 0 Then
                    strSQL &= " AND T2.CODCLIENTE = " & p_objFiltro.CodigoCliente & vbCrLf
                End If
            End If


            ' The trailing comma is removed after the loop. The types {2, 5, 9} give TPCODIGO IN
            ' (2,5,9).
            If p_objFiltro.TiposDuplicata.Count > 0 Then
                strTipos = ""

                For Each objTtd As clsTipoDuplicata In p_objFiltro.TiposDuplicata
                    strTipos &= objTtd.Codigo & ","
                Next

                strSQL &= " AND T1.TPCODIGO IN (" & strTipos.Substring(0, strTipos.Length - 1) & ")" & vbCrLf
            End If

            If p_objFiltro.DataVencimentoIni.Trim() <> "" Then
                strSQL &= " AND T1.DTPRORR BETWEEN '" & Replace(p_objFiltro.DataVencimentoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataVencimentoFim, "'", "''") & "' " & vbCrLf
            End If

            If p_objFiltro.DataEmissaoIni.Trim() <> "" Then
                strSQL &= " AND T1.DTEMISS BETWEEN '" & Replace(p_objFiltro.DataEmissaoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataEmissaoFim, "'", "''") & "' " & vbCrLf
            End If

            ' A blank end number becomes the start number here too. That change is written back
            ' into the caller's filter.
            If p_objFiltro.DuplicataIni.Trim() <> "" Then
                If p_objFiltro.DuplicataFim.Trim() = "" Then
                    p_objFiltro.DuplicataFim = p_objFiltro.DuplicataIni
                End If
                strSQL &= " AND T1.NUMDUP BETWEEN '" & Replace(p_objFiltro.DuplicataIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DuplicataFim, "'", "''") & "' " & vbCrLf
            End If

            If p_objFiltro.CodigoBanco <> "" Then
                If CDbl(p_objFiltro.CodigoBanco) <> 0 Then
                    strSQL &= " AND T4.CodBco = " & p_objFiltro.CodigoBanco & vbCrLf
                End If
            End If

            ' Only the ordering follows the filters. Unlike fnConsultarTitulos, no SITDUP list is
            ' appended before it.
            strSQL &= " ORDER BY T1.DTEMISS" & vbCrLf

            ' Maps the rows exactly as the unprinted list does. Here LINHADIG is never DBNull, but
            ' it can still be blank text, which trims to "".
            objListaRetorno = (From Dado As DataRow In objDados.fnExecutaComando(strSQL).Tables(0).Rows
                           Select New clsDuplicata With
                                           {.NumeroDocumento = CInt(Dado("ACCDOC").ToString()),
                                               .CodigoTipoDuplicata = CInt(Dado("TPCODIGO").ToString()),
                                               .NumeroDuplicata = Dado("NUMDUP").ToString().Trim(),
                                               .CodigoDoCliente = CInt(Dado("CODCLIENTE").ToString().Trim()),
                                               .RazSocialCliente = Dado("RAZSOCIAL").ToString().Trim(),
                                               .DescTipoDuplicata = Dado("Descricao").ToString().Trim(),
                                .ValorDaDuplicata = FormatNumber(Dado("VALDUP").ToString().Trim(), 2),
                                .ValorLiquido = FormatNumber(Dado("VALTOTAL").ToString().Trim(), 2),
                                .DataVencimento = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DTPRORR").ToString().Trim()),
                                .DataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DTEMISS").ToString().Trim()),
                                               .NossoNumero = Dado("NOSSONUM").ToString().Trim(),
                                               .CodigoDebarras = Dado("CODBARRA").ToString().Trim(),
                                               .LinhaDigitavel = Dado("LINHADIG").ToString().Trim(),
                                               .DescontoCondcional = CDbl(Dado("VALDESCCOND").ToString().Trim()),
                                               .Desconto = CDbl(Dado("VALDESC").ToString().Trim()),
                                               .Abatimento = CDbl(Dado("VALABATEM").ToString().Trim()),
                                               .OutrasDeducoes = CDbl(Dado("VALOUTDED").ToString().Trim()),
                                               .Multa = CDbl(Dado("VALMULTA").ToString().Trim()),
                                               .Juros = CDbl(Dado("VALJUROS").ToString().Trim()),
                                               .MoraDia = CDbl(Dado("VALMORADIA").ToString().Trim()),
                                               .ValorParcial = CDbl(Dado("VALPARCIAL").ToString().Trim()),
                                               .OutrosAcrecimos = CDbl(Dado("VALOUTACR").ToString().Trim())
                            }).ToList()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty match is an empty list. Any other database error is rethrown as is.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objListaRetorno = New List(Of clsDuplicata)
            Else
                Throw ex
            End If
        End Try

        Return objListaRetorno
    End Function

    ''' <summary>
    ''' Builds the print data for one title of the SATBFIN_TITULO tables. The id must pass
    ''' fnValorNumerico. Only the first row is read. When the query raises RegistroNaoEncontrado, an empty
    ''' basBoletoSimples with no Dados lines is returned.
    ''' </summary>
    Public Function fnConsultaTituloCorporate(p_intEmpresa As Integer, p_strIdTitulo As String) As basBoletoSimples
        ' The SQL builds both addresses with +. In SQL Server's default mode a NULL in any part
        ' makes the whole address NULL, and that reaches the print line as "". CODCEDENTE is
        ' agency-digit/account-digit: CodAge 1234, DigAge 5, CodCta 6789 and DigCta 0 give
        ' 1234-5/6789-0. The issuing company's record comes from a scalar subquery on
        ' SATBCAD_EMPRES, which raises an error if that table has more than one row for the
        ' company.
        Dim strSQL As String
        Dim lds As DataSet
        Dim objRetorno As basBoletoSimples
        Dim objLinha As basDadosBoletoSimples

        Try
            objRetorno = New basBoletoSimples

            strSQL = "SELECT " & vbCrLf &
                " T2.CNPJCPF AS 'CNPJ_EMPRESA'," & vbCrLf &
                " T2.RAZSOCIAL AS 'RAZSOCIAL_EMPRESA'," & vbCrLf &
                " RTRIM(LTRIM(T2.ENDERECO)) + ', ' + CONVERT(VARCHAR,T2.NUMERO) + ' - ' + RTRIM(LTRIM(T2.BAIRRO)) + ' - ' + 'CEP:' + '' + RTRIM(LTRIM(T2.CEP)) + ' - ' + RTRIM(LTRIM(T2.CIDADE)) + ' / ' + T2.UF AS 'ENDERECO_EMPRESA'," & vbCrLf &
                " T3.CNPJCPF AS 'CNPJCPF_CLIENTE'," & vbCrLf &
                " T3.RAZSOCIAL AS 'RAZSOCIAL_CLIENTE'," & vbCrLf &
                " RTRIM(LTRIM(T3.ENDERECO)) + ', ' + CONVERT(VARCHAR,T3.NUMERO) + ' - ' + RTRIM(LTRIM(T3.BAIRRO)) + ' - ' + 'CEP:' + '' + RTRIM(LTRIM(T3.CEP)) + ' - ' + RTRIM(LTRIM(T3.CIDADE)) + ' / ' + T3.UF AS 'ENDERECO_CLIENTE', " & vbCrLf &
                " T5.CODBCO, " & vbCrLf &
                " T4.LINHADIG," & vbCrLf &
                " T4.CODBARRA," & vbCrLf &
                " T4.DTVENC," & vbCrLf &
                " T5.CODAGE," & vbCrLf &
                " T5.DIGAGE," & vbCrLf &
                " T5.CODCTA," & vbCrLf &
                " T5.DIGCTA," & vbCrLf &
                " T4.NOSSONUM," & vbCrLf &
                " T4.VALORLIQUIDO AS 'VALOR_UNITARIO'," & vbCrLf &
                " T4.VALORLIQUIDO AS 'VALOR_DOCUMENTO'," & vbCrLf &
                " T1.VALDESC," & vbCrLf &
                " T6.VALMORA," & vbCrLf &
                " T1.DTEMISS AS 'DATA_DOCUMENTO'," & vbCrLf &
                " T1.VALOUTACR, " & vbCrLf &
                " T1.NUMTITULO AS 'NUMDOC'," & vbCrLf &
                " 'N' AS 'ACEITE'," & vbCrLf &
                " T4.DTEMISS AS 'DATA_PROCESSAMENTO'," & vbCrLf &
                " T6.CARTEIRA," & vbCrLf &
                " T6.MENSAGEM AS 'INSTRUCAO'," & vbCrLf &
                " t6.Especie," &
                " T5.CodAge + '-' + T5.DigAge + '/' + T5.CodCta +  '-' + T5.DigCta AS 'CODCEDENTE'" & vbCrLf &
                " FROM" & vbCrLf &
                " SATBFIN_TITULO T1 " & vbCrLf &
                " INNER JOIN SATBCAD_UNICO T2 ON T2.CODCADUNI = (SELECT CODCADUNI FROM SATBCAD_EMPRES WHERE EMPRESA = " & p_intEmpresa & ")" & vbCrLf &
                " INNER JOIN SATBCAD_UNICO T3 ON T3.CODCADUNI = T1.CODCADUNI" & vbCrLf &
                " INNER JOIN SATBFIN_BOLETO T4 ON T4.IDTITULO = T1.IDTITULO" & vbCrLf &
                " INNER JOIN SATBCAD_BANCO T5 ON T5.IDCONTABAN = T1.IDBANCO" & vbCrLf &
                " INNER JOIN SATBCAD_BANCO_COM T6 ON T6.IDCONTABAN = T1.IDBANCO" & vbCrLf &
                " WHERE T1.IDTITULO = " & fnValorNumerico(p_strIdTitulo)

            ' Only Rows(0) is read below. The id went through fnValorNumerico, so text that is not
            ' an integer raises ArgumentException before any SQL runs, and the Catch below does
            ' not handle it.
            lds = objDados.fnExecutaComando(strSQL)

            ' Exactly one detail line is built and added to Dados. The payer appears twice in the
            ' same form, for example "NAME - " followed by the document that fnFormataCPFouCNPJ
            ' formats.
            objLinha = New basDadosBoletoSimples
            'Pagador do titulo
            objLinha.PagadorSacador = lds.Tables(0).Rows(0)("RAZSOCIAL_CLIENTE").ToString.Trim & " - " & sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(lds.Tables(0).Rows(0)("CNPJCPF_CLIENTE").ToString.Trim)
            objLinha.PagadorPagador = lds.Tables(0).Rows(0)("RAZSOCIAL_CLIENTE").ToString.Trim & " - " & sa_glo_FuncoesGlobais.Globais.fnFormataCPFouCNPJ(lds.Tables(0).Rows(0)("CNPJCPF_CLIENTE").ToString.Trim)
            objLinha.EnderecoPagador = lds.Tables(0).Rows(0)("ENDERECO_CLIENTE").ToString.Trim
            'Dados bancarios e do documento
            objLinha.CodigoBanco = lds.Tables(0).Rows(0)("CODBCO").ToString.Trim
            objLinha.LinhaDigitavel = lds.Tables(0).Rows(0)("LINHADIG").ToString.Trim
            objLinha.CodigoDeBarras0 = lds.Tables(0).Rows(0)("CODBARRA").ToString.Trim
            ' Both due-date fields use the slip's DTVENC. The title's own dates are not used for
            ' them.
            objLinha.VencimentoRecibo = sa_glo_FuncoesGlobais.Globais.fnFormatarData(lds.Tables(0).Rows(0)("DTVENC").ToString.Trim)
            objLinha.VencimentoSacador = sa_glo_FuncoesGlobais.Globais.fnFormatarData(lds.Tables(0).Rows(0)("DTVENC").ToString.Trim)
            ' The receipt copy and the main copy get the same beneficiary code and the same nosso
            ' número, so the two parts of the printed slip always agree.
            objLinha.AgenciaCodigoBeneficiarioRecibo = lds.Tables(0).Rows(0)("CODCEDENTE").ToString.Trim
            objLinha.AgenciaCodigoBeneficiarioSacador = lds.Tables(0).Rows(0)("CODCEDENTE").ToString.Trim
            objLinha.NossoNumeroRecibo = lds.Tables(0).Rows(0)("NOSSONUM").ToString.Trim
            objLinha.NossoNumeroSacador = lds.Tables(0).Rows(0)("NOSSONUM").ToString.Trim
            objLinha.CarteiraSacador = lds.Tables(0).Rows(0)("CARTEIRA").ToString.Trim
            ' Species, quantity and unit value are fixed here and do not come from the query.
            objLinha.EspecieSacador = "R$"
            objLinha.QuantidadeSacador = ""
            objLinha.ValorUnitarioSacador = ""
            ' Both VALOR_UNITARIO and VALOR_DOCUMENTO are aliases of T4.VALORLIQUIDO. The receipt
            ' copy is formatted with fnFormataValor to two decimals. ValorDocumentoSacador and
            ' ValorCobradoSacador take the raw column text.
            objLinha.ValorDocumentoRecibo = sa_glo_FuncoesGlobais.Globais.fnFormataValor(lds.Tables(0).Rows(0)("VALOR_UNITARIO").ToString.Trim, 2)
            objLinha.ValorDocumentoSacador = lds.Tables(0).Rows(0)("VALOR_DOCUMENTO").ToString.Trim
            objLinha.ValorDescontoSacador = sa_glo_FuncoesGlobais.Globais.fnFormataValor(lds.Tables(0).Rows(0)("VALDESC").ToString.Trim, 2)
            ' The mora field always gets a formatted zero, whatever the query returned.
            objLinha.ValorMoraSacador = sa_glo_FuncoesGlobais.Globais.fnFormataValor(0, 2)
            objLinha.DataDocumentoSacador = sa_glo_FuncoesGlobais.Globais.fnFormatarData(lds.Tables(0).Rows(0)("DATA_DOCUMENTO").ToString.Trim)
            objLinha.ValorAcrescimoSacador = sa_glo_FuncoesGlobais.Globais.fnFormataValor(lds.Tables(0).Rows(0)("VALOUTACR").ToString.Trim, 2)
            ' ACEITE is the literal 'N' from the SELECT, so every slip built here prints the same
            ' value.
            objLinha.AceiteSacador = lds.Tables(0).Rows(0)("ACEITE").ToString.Trim
            objLinha.DataProcesamentoSacador = sa_glo_FuncoesGlobais.Globais.fnFormatarData(lds.Tables(0).Rows(0)("DATA_PROCESSAMENTO").ToString.Trim)
            ' CodigoBanco2 repeats CODBCO for the second place the bank code is printed.
            objLinha.CodigoBanco2 = lds.Tables(0).Rows(0)("CODBCO").ToString.Trim
            objLinha.NumeroDocumentoRecibo = lds.Tables(0).Rows(0)("NUMDOC").ToString.Trim
            objLinha.NumeroDocumentoSacador = lds.Tables(0).Rows(0)("NUMDOC").ToString.Trim
            objLinha.ValorCobradoSacador = lds.Tables(0).Rows(0)("VALOR_UNITARIO").ToString.Trim
            objLinha.EspecieDocumentoSacador = lds.Tables(0).Rows(0)("Especie").ToString.Trim
            'Instruções e Mensagens
            objLinha.InstrucoesSacador = lds.Tables(0).Rows(0)("INSTRUCAO").ToString.Trim
            ' Only the beneficiary-side instructions come from T6.MENSAGEM. The payer-side
            ' instructions stay empty.
            objLinha.InstrucoesPagador = ""
            objRetorno.Dados.Add(objLinha)

            ' The header identifies the issuing company from T2, the record found by the
            ' SATBCAD_EMPRES subquery, not the title's own customer.
            objRetorno.Cabecalho.SubsBeneficiarioCNPJ = lds.Tables(0).Rows(0)("CNPJ_EMPRESA").ToString.Trim
            objRetorno.Cabecalho.SubsBeneficiarioEndereco = lds.Tables(0).Rows(0)("ENDERECO_EMPRESA").ToString.Trim
            objRetorno.Cabecalho.SubsBeneficiarioNome = lds.Tables(0).Rows(0)("RAZSOCIAL_EMPRESA").ToString.Trim

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A new basBoletoSimples replaces the one that may already have been set up, so
                ' the caller gets no partly filled header when the title is missing.
                objRetorno = New basBoletoSimples
            Else
                Throw ex
            End If
        End Try

        Return objRetorno
    End Function

    ''' <summary>
    ''' Returns the highest SeqReg of the title's TBDUPEX rows with tiporeg 85, matched on company,
    ''' type code and number but not on TpDup. It returns 0 when there is none.
    ''' sbSalvarExtratoDaDuplicata numbers from 0, so a title whose only such row has SeqReg 0 also
    ''' returns 0.
    ''' </summary>
    Public Function fnBuscarSequencialDeRegistroExtrato(ByVal p_intEmpresa As Integer, ByVal p_intTipoCodigo As Integer, ByVal p_strNumeroDuplicata As String) As Integer
        Dim strSQL As String
        Dim objRetorno As Integer

        Try
            objRetorno = 0

            strSQL = "select SeqReg from tbdupex "
            strSQL &= " where"
            strSQL &= " empresa = " & p_intEmpresa
            strSQL &= " and TpCodigo = " & p_intTipoCodigo
            ' The number is used without trimming, so surrounding spaces must match the stored
            ' NumDup exactly.
            strSQL &= " and NumDup = '" & Replace(p_strNumeroDuplicata, "'", "''") & "'"
            strSQL &= " and tiporeg = 85 "
            ' The descending order puts the largest SeqReg in Rows(0), which is the only row read.
            strSQL &= " order by SeqReg Desc"

            ' CInt on the trimmed text. A non-numeric SeqReg raises InvalidCastException, which
            ' the Catch below does not handle.
            objRetorno = CInt(objDados.fnExecutaComando(strSQL).Tables(0).Rows(0)("SeqReg").ToString().Trim())

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objRetorno = 0
            Else
                Throw ex
            End If
        End Try

        Return objRetorno
    End Function
    ''' <summary>
    ''' Finds the slip that a bank record refers to, by bank code, agency number, optionally account
    ''' or remittance user, and nosso número. It copies that slip's title data into p_objDetalhes.
    ''' The object passed in is the one returned, so the caller's instance is changed either way.
    ''' </summary>
    Public Function fnCompletarInfoDetalhe(p_objDetalhes As clsDadosRetorno) As clsDadosRetorno
        Dim strSQL As String
        Dim objDs As DataSet
        Dim objRetorno As clsDadosRetorno

        Try

            objRetorno = p_objDetalhes

            strSQL = "select b.Empresa, b.TpCodigo, b.NumDup, b.DtEmiss, d.DTPRORR as DtVenc, c.razsocial, d.SitDup,"
            ' Remaining amount = slip ValorLiquido minus the sum of the title's TBDUPEX rows with
            ' tiporeg 1, 2 or 5. With ValorLiquido 100 and such rows of 30 and 20 it is 50. With
            ' no such rows, SUM gives NULL, isnull makes it 0, and the result stays 100.
            strSQL &= " b.ValorLiquido - isnull(sum(dx.valorreg),0) as 'ValorRestantePagar'"
            strSQL &= " from satbfin_boleto b inner join TBDUP d "
            strSQL &= " on b.empresa = d.empresa and b.tpcodigo = d.tpcodigo and b.NumDup = d.NumDup "
            strSQL &= " inner join TBCLI c"
            strSQL &= " on c.empresa = d.empresa and c.codcliente = d.codigo"
            ' The INNER JOIN requires a TBBAN row with exactly the slip's bank, agency and
            ' account, so a slip whose account is missing from TBBAN is never found.
            strSQL &= " inner join tbban BAN on BAN.Empresa = b.Empresa and BAN.CODBCO = b.codbco and BAN.codage = b.codage and BAN.codcta = b.codcta"
            strSQL &= " left join TBDUPEX dx"
            strSQL &= " on b.empresa = dx.empresa and b.tpcodigo = dx.tpcodigo and b.NumDup = dx.NumDup and dx.tiporeg in (1,2,5)"
            strSQL &= " where"
            ' Only these four SITDUP codes are matched. A title in any other situation is treated
            ' as not found.
            strSQL &= " d.SITDUP in ('0','1','5','2')"
            strSQL &= " and b.CodBco = '" & Replace(p_objDetalhes.Banco, "'", "''") & "' "
            ' Takes the part of CodAge before the first '-'. Appending '-' makes CHARINDEX always
            ' find one: '1234-5' gives '1234', and '1234' becomes '1234-' and also gives '1234'.
            ' The right side is an unquoted number, so SQL Server converts the substring to a
            ' number, and '0123' equals 123. An invalid Agencia raises ArgumentException from
            ' fnValorNumerico.
            strSQL &= " and SUBSTRING(b.CodAge, 1, CHARINDEX('-', b.CodAge + '-' , 1) - 1) = " & fnValorNumerico(p_objDetalhes.Agencia)
            ' A non-blank Conta is used first. Without it a non-blank CodigoUsuarioRemessa is
            ' used. With neither, the slip is matched on bank, agency and nosso número alone.
            If p_objDetalhes.Conta IsNot Nothing AndAlso p_objDetalhes.Conta.Trim <> "" Then
                strSQL &= " and SUBSTRING(b.CodCta, 1, CHARINDEX('-', b.CodCta + '-' , 1) - 1) = " & fnValorNumerico(p_objDetalhes.Conta)
            ElseIf p_objDetalhes.CodigoUsuarioRemessa IsNot Nothing AndAlso p_objDetalhes.CodigoUsuarioRemessa.Trim <> "" Then
                strSQL &= "AND  BAN.CODUSUREM = " & fnValorNumerico(p_objDetalhes.CodigoUsuarioRemessa)
                ' The prefix of BAN.CodCta before '-' equals the whole CODCTA only when the stored
                ' account has no '-', so this branch finds only such accounts.
                strSQL &= "AND SUBSTRING(BAN.CodCta, 1, CHARINDEX('-', BAN.CodCta + '-' , 1) - 1) = BAN.CODCTA"
            End If

            ' For bank 004 the stored NossoNum is the received one left-padded with zeros to 12
            ' characters, so "12345" is compared as '000000012345'. For every other bank the value
            ' must match exactly. sbAtualizarOcorrenciaRetorno pads the same way, so the two need
            ' to change together.
            If p_objDetalhes.Banco = "004" Then
                strSQL &= " and b.NossoNum = RIGHT('000000000000' + '" & Replace(p_objDetalhes.NossoNumero, "'", "''") & "', 12)"
            Else
                strSQL &= " and b.NossoNum = '" & Replace(p_objDetalhes.NossoNumero, "'", "''") & "'"
            End If

            ' The grouping collapses the TBDUPEX rows that the LEFT JOIN adds into one row per
            ' slip, so SUM can run over them.
            strSQL &= " group by b.Empresa, b.TpCodigo, b.NumDup, b.DtEmiss, d.DTPRORR, b.ValorLiquido, c.razsocial, d.SitDup"

            ' When several slips match, for example with no account restriction, only Rows(0) is
            ' copied into the detail.
            objDs = objDados.fnExecutaComando(strSQL)

            objRetorno.Empresa = CInt(objDs.Tables(0).Rows(0)("Empresa").ToString())
            objRetorno.SitDup = objDs.Tables(0).Rows(0)("SitDup").ToString().Trim()
            objRetorno.CodigoTipoDuplicata = CInt(objDs.Tables(0).Rows(0)("TpCodigo").ToString())
            objRetorno.NumeroDuplicata = objDs.Tables(0).Rows(0)("NumDup").ToString().Trim()
            objRetorno.DataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDs.Tables(0).Rows(0)("DtEmiss").ToString().Trim())
            objRetorno.DataVencimento = sa_glo_FuncoesGlobais.Globais.fnFormatarData(objDs.Tables(0).Rows(0)("DtVenc").ToString().Trim())
            ' Valor is overwritten with the remaining amount computed in SQL, not with the slip's
            ' full net value.
            objRetorno.Valor = CDbl(objDs.Tables(0).Rows(0)("ValorRestantePagar").ToString())
            objRetorno.RazaoSocialCliente = objDs.Tables(0).Rows(0)("razsocial").ToString().Trim()

        Catch ex As BancoDados.ExcecaoBancoDados
            ' A missing slip does not raise. The detail is returned with MotivoOcorrencia set to a
            ' not-found message and ValorPago set to 0. Every other field keeps what the caller
            ' put in.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objRetorno = p_objDetalhes
                objRetorno.MotivoOcorrencia = "Título não encontrado."
                objRetorno.ValorPago = 0
            Else
                Throw ex
            End If
        End Try

        Return objRetorno
    End Function
    ''' <summary>
    ''' Copies the title's invoice number and the customer's document, name and address from TBCLI
    ''' into p_objBoleto and returns that same object. This is the one query that turns a missing
    ''' row into an exception, with a message naming the title number, instead of a default value.
    ''' </summary>
    Public Function fncomplementarDadosBoleto(ByVal p_intEmpresa As Integer, ByVal p_objBoleto As clsDadosBoleto) As clsDadosBoleto
        Dim strSql As String
        Dim objDs As DataSet
        Dim objRetorno As clsDadosBoleto

        Try
            objRetorno = p_objBoleto

            strSql = "select d.NumNF, c.FisJurid, c.CGCCPF, c.RazSocial, c.Endereco, c.Numero, c.CEP, c.Bairro, c.UF, c.Cidade"
            strSql &= " from tbcli c "
            strSql &= " inner join tbdup d"
            strSql &= " on c.Empresa = d.EMPRESA and d.CODIGO = c.CODCLIENTE"
            strSql &= " where"
            strSql &= " d.Empresa = " & p_intEmpresa
            strSql &= " and d.TpCodigo = " & objRetorno.TipoCodigo
            ' The title is found by company, type code and number only, and Rows(0) is the only
            ' row read.
            strSql &= " and d.NumDup = '" & Replace(objRetorno.NumeroDuplicata, "'", "''") & "'"

            objDs = objDados.fnExecutaComando(strSql)

            objRetorno.NumeroNotaFiscal = objDs.Tables(0).Rows(0)("NumNF").ToString().Trim()
            ' The person type is trimmed and upper-cased, so "f " is returned as "F".
            objRetorno.TipoPessoa = objDs.Tables(0).Rows(0)("FisJurid").ToString.Trim.ToUpper
            objRetorno.CPFCNPJ = objDs.Tables(0).Rows(0)("CGCCPF").ToString.Trim
            objRetorno.RazaoSocialDoCliente = objDs.Tables(0).Rows(0)("RazSocial").ToString.Trim
            objRetorno.EnderecoDoCliente = objDs.Tables(0).Rows(0)("Endereco").ToString.Trim
            objRetorno.NumeroDoCliente = objDs.Tables(0).Rows(0)("Numero").ToString.Trim
            objRetorno.CEPDoCliente = objDs.Tables(0).Rows(0)("CEP").ToString.Trim
            objRetorno.BairroDoCliente = objDs.Tables(0).Rows(0)("BAIRRO").ToString.Trim
            objRetorno.UFDoCliente = objDs.Tables(0).Rows(0)("UF").ToString.Trim
            objRetorno.CidadeDoCliente = objDs.Tables(0).Rows(0)("CIDADE").ToString.Trim

            ' Name, address, city and neighbourhood are trimmed first and then passed through
            ' fnLimpaCaracteres. The invoice number, document, street number, CEP and UF are only
            ' trimmed.
            objRetorno.RazaoSocialDoCliente = sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(objRetorno.RazaoSocialDoCliente)
            objRetorno.EnderecoDoCliente = sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(objRetorno.EnderecoDoCliente)
            objRetorno.CidadeDoCliente = sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(objRetorno.CidadeDoCliente)
            objRetorno.BairroDoCliente = sa_glo_FuncoesGlobais.Globais.fnLimpaCaracteres(objRetorno.BairroDoCliente)

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Cliente não encontrado para a duplicata: " & p_objBoleto.NumeroDuplicata)
            Else
                Throw ex
            End If
        End Try

        Return objRetorno

    End Function
    ''' <summary>
    ''' Adds the company's CNPJ, one-line address and name from TBPAR to p_objBanco and returns it,
    ''' or Nothing when the company has no TBBAN row. The caller must test for Nothing.
    ''' </summary>
    Public Function fnComplementarDadosBanco(ByVal p_objBanco As clsDadosBanco) As clsDadosBanco
        Dim strSql As String
        Dim objDs As DataSet
        Dim objRetorno As clsDadosBanco

        Try
            objRetorno = p_objBanco

            ' The address is one concatenated string such as "street, number, district, city-UF,
            ' CEP: code". A NULL part makes the whole column NULL, which reaches the object as "".
            strSql = "SELECT E.CGC [CNPJ],LTRIM(rTRIM(E.ENDERECO))  + ', ' + E.Numero+', '+ LTRIM(RTRIM(E.Bairro))+', '+LTRIM(RTRIM(E.Cidade)) +'-'+E.UF + ', CEP: ' + E.CEP [ENDERECO], "
            strSql &= " b.EMPRESA, b.CODBCO, b.NOMBCO, b.CODAGE, b.NOMAGE, b.CODCTA, ISNULL(b.DIGCTA, '0') as 'DIGCTA', "
            strSql &= " ISNULL(b.NOSSONUM, 0) as 'NOSSONUM', b.MOEDA, b.Carteira, b.CodUsuRem,"
            strSql &= " ISNULL(b.Lote, 0) as 'LOTE', e.RAZSOCIAL , b.DigAge , b.ESPECIE , b.MENSAGEM, MORA, MULTA, TPMORA, IDCOBR,INSTRUCAO,b.TIPOREMESSA"
            strSql &= " FROM TBBAN b inner join TBPAR e"
            strSql &= " on b.EMPRESA = e.EMPRESA"
            ' TBBAN is filtered by company only, and the join to TBPAR is on EMPRESA alone. The
            ' three fields read all come from TBPAR, so the TBBAN row that lands first does not
            ' change them while TBPAR has one row for the company.
            strSql &= " WHERE b.EMPRESA = " & p_objBanco.Empresa

            objDs = objDados.fnExecutaComando(strSql)

            objRetorno.EnderecoDaEmpresa = objDs.Tables(0).Rows(0)("ENDERECO").ToString.Trim()
            objRetorno.CnpjDaEmpresa = objDs.Tables(0).Rows(0)("CNPJ").ToString.Trim()
            objRetorno.RazaoSocialDaEmpresa = objDs.Tables(0).Rows(0)("RAZSOCIAL").ToString.Trim()
            ' Lote is not read from the query. Only a blank Lote already on the input object is
            ' replaced with 0.
            If objRetorno.Lote = "" Then objRetorno.Lote = 0

        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' The return sits inside the Catch, so the caller's object is not returned, even
                ' though its fields may already have been changed.
                Return Nothing
            Else
                Throw ex
            End If
        End Try

        Return objRetorno
    End Function

    ''' <summary>
    ''' Lists a company's slips together with their remittance lot, using the situation, client,
    ''' type, date, number and bank filters of p_objFiltro. It differs from the title lists in that
    ''' every row comes from SATBFIN_BOLETO. p_objFiltro.DuplicataFim may be filled in by the
    ''' method.
    ''' </summary>
    Public Function fnConsultarBoletosRemessa(p_intEmpresa As Integer, p_objFiltro As clsFiltrosRemessa) As List(Of clsBoletoRemessa)
        Dim strSQL As String
        Dim strTipos As String
        Dim objListaRetorno As List(Of clsBoletoRemessa)

        Try
            objListaRetorno = New List(Of clsBoletoRemessa)

            ' The slip must match its title on emission date as well as company, type and number.
            ' The remittance row is optional and is matched on bank, agency, account and nosso
            ' número. With no remittance row, Lote is 0.
            strSQL = "select b.Empresa, b.TpCodigo, b.NossoNum, b.NumDup, c.RAZSOCIAL, tp.Descricao, " & vbCrLf &
                     " b.Valor, b.ValorLiquido, b.DtEmiss, d.DTPRORR as DtVenc, d.OBS, isnull(r.Lote, 0) as  Lote" & vbCrLf &
                     " from satbfin_boleto b inner join tbdup d" & vbCrLf &
                     " on b.Empresa = d.EMPRESA and b.TpCodigo = d.TPCODIGO" & vbCrLf &
                     " and b.NumDup = d.NUMDUP and b.DtEmiss = d.DTEMISS" & vbCrLf &
                     " inner join tbcli c " & vbCrLf &
                     " on b.Empresa = c.EMPRESA and d.CODIGO = c.CODCLIENTE" & vbCrLf &
                     " inner join tbduptp tp" & vbCrLf &
                     " on b.Empresa = tp.Empresa and b.TpCodigo = tp.Codigo" & vbCrLf &
                     " left join satbfin_remessa r" & vbCrLf &
                     " on b.Empresa = r.Empresa and b.CodBco = r.CodBco and b.CodAge = r.CodAge " & vbCrLf &
                     " and b.CodCta = r.CodCta and b.NossoNum = r.NossoNum" & vbCrLf &
                     " WHERE " & vbCrLf &
                     " b.EMPRESA = " & p_intEmpresa & vbCrLf

            If p_objFiltro.Situacoes.Count > 0 Then
                ' isnull turns "no remittance row" into situation 0, so including 0 in Situacoes
                ' brings back slips never sent. Situacoes {0, 2} give isnull(r.Situacao, 0) in (0,
                ' 2).
                strSQL &= " and isnull(r.Situacao, 0) in (" & String.Join(", ", p_objFiltro.Situacoes) & ")" & vbCrLf
            End If

            ' Filters on the title's client code d.CODIGO. Empty or non-positive text adds
            ' nothing, and non-numeric text raises from CDbl.
            If p_objFiltro.CodigoCliente.Trim() <> "" Then
                If CDbl(p_objFiltro.CodigoCliente) > 0 Then
                    strSQL &= " AND d.CODIGO = " & p_objFiltro.CodigoCliente
                End If
            End If


            ' The trailing comma is removed as in the other lists, so at least one selected type
            ' yields a valid IN list.
            If p_objFiltro.TiposDuplicatas.Count > 0 Then
                strTipos = ""

                For Each objTtd As clsTipoDuplicata In p_objFiltro.TiposDuplicatas
                    strTipos &= objTtd.Codigo & ","
                Next

                strSQL &= " AND d.TPCODIGO IN (" & strTipos.Substring(0, strTipos.Length - 1) & ")" & vbCrLf
            End If

            ' Unlike the title lists, each text filter here is tested for Nothing before Trim, so
            ' a filter with unset strings adds no clause.
            If p_objFiltro.DataVencimentoIni IsNot Nothing AndAlso p_objFiltro.DataVencimentoIni.Trim() <> "" Then
                strSQL &= " AND d.DTPRORR BETWEEN '" & Replace(p_objFiltro.DataVencimentoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataVencimentoFim, "'", "''") & "' " & vbCrLf
            End If

            If p_objFiltro.DataEmissaoIni IsNot Nothing AndAlso p_objFiltro.DataEmissaoIni.Trim() <> "" Then
                strSQL &= " AND b.DTEMISS BETWEEN '" & Replace(p_objFiltro.DataEmissaoIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DataEmissaoFim, "'", "''") & "' " & vbCrLf
            End If

            If p_objFiltro.DuplicataIni IsNot Nothing AndAlso p_objFiltro.DuplicataIni.Trim() <> "" Then
                ' A blank or Nothing end number becomes the start number, and the change stays on
                ' the caller's filter object.
                If p_objFiltro.DuplicataFim Is Nothing OrElse p_objFiltro.DuplicataFim.Trim() = "" Then
                    p_objFiltro.DuplicataFim = p_objFiltro.DuplicataIni
                End If
                strSQL &= " AND b.NUMDUP BETWEEN '" & Replace(p_objFiltro.DuplicataIni, "'", "''") & "' AND '" & Replace(p_objFiltro.DuplicataFim, "'", "''") & "' " & vbCrLf
            End If

            If p_objFiltro.CodigoBanco IsNot Nothing AndAlso p_objFiltro.CodigoBanco.Trim() <> "" Then
                ' The bank code passes through fnValorNumerico, so "001" is compared as 1 against
                ' b.CodBco. Text that is not an integer raises ArgumentException, which the Catch
                ' below does not handle.
                strSQL &= " AND b.CodBco = " & fnValorNumerico(p_objFiltro.CodigoBanco) & vbCrLf
            End If

            ' The same five SITDUP codes as fnConsultarTitulos, applied to the title joined to
            ' each slip.
            strSQL &= " AND d.SITDUP in ('0', '1', '4', '5', '8')" & vbCrLf

            strSQL &= " ORDER BY b.DTEMISS" & vbCrLf

            ' Amounts are shown with two decimals and dates go through fnFormatarData. Lote is
            ' never NULL here because of the isnull in the SELECT.
            objListaRetorno = (From Dado As DataRow In objDados.fnExecutaComando(strSQL).Tables(0).Rows
                           Select New clsBoletoRemessa With
                                           {.Empresa = CInt(Dado("Empresa").ToString().Trim()),
                                           .TipoCodigo = CInt(Dado("TpCodigo").ToString().Trim()),
                                           .NossoNumero = Dado("NossoNum").ToString().Trim(),
                                           .NumeroDuplicata = Dado("NumDup").ToString().Trim(),
                                           .RazaoSocial = Dado("RAZSOCIAL").ToString().Trim(),
                                           .Descricao = Dado("Descricao").ToString().Trim(),
                               .Valor = FormatNumber(Dado("Valor").ToString().Trim(), 2),
                               .ValorLiquido = FormatNumber(Dado("ValorLiquido").ToString().Trim(), 2),
                               .DataEmissao = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DtEmiss").ToString().Trim()),
                               .DataVencimento = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Dado("DtVenc").ToString().Trim()),
                                            .Observacao = Dado("OBS").ToString().Trim(),
                               .Lote = CInt(Dado("Lote").ToString().Trim())
                            }).ToList()
        Catch ex As BancoDados.ExcecaoBancoDados
            ' An empty result is an empty list. Any other database error propagates.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                objListaRetorno = New List(Of clsBoletoRemessa)
            Else
                Throw ex
            End If
        End Try

        Return objListaRetorno
    End Function

    ''' <summary>
    ''' Writes the print results to the slip: digitable line, barcode, due date and net value. The
    ''' print stamp uses the local clock as yyyyMMdd and HHmmss text. The row is chosen by company,
    ''' emission date and title number, not type code, so every slip sharing those three values is
    ''' updated.
    ''' </summary>
    Public Sub sbAtualizarBoleto(ByVal p_objBoleto As basBoleto)
        Try
            Dim strSql As String

            strSql = " UPDATE SATBFIN_BOLETO SET "
            strSql &= " LinhaDig = '" & Replace(p_objBoleto.Linhadig, "'", "''") & "' ,"
            strSql &= " CodBarra = '" & Replace(p_objBoleto.Codbarra, "'", "''") & "' ,"
            strSql &= " DtImpressao = '" & Now.ToString("yyyyMMdd") & "' ,"
            strSql &= " HrImpressao = '" & Now.ToString("HHmmss") & "' ,"
            strSql &= " Dtvenc = '" & Replace(p_objBoleto.Dtvenc, "'", "''") & "' ,"
            ' The net value goes in without quotes, with its comma turned into a dot, so "1234,56"
            ' is written as 1234.56.
            strSql &= " ValorLiquido = " & Replace(p_objBoleto.Valorliquido, ",", ".")
            strSql &= " WHERE EMPRESA = " & p_objBoleto.Empresa
            strSql &= " AND DtEmiss = '" & Replace(p_objBoleto.Dtemiss, "'", "''") & "'"
            strSql &= " AND NumDup = '" & Replace(p_objBoleto.Numdup, "'", "''") & "'"

            objDados.sbExecutaComando(strSql, False)

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are wrapped in an Exception with their Mensagem and kept as
            ' InnerException. Any other exception is rethrown by Throw with its stack trace
            ' intact.
            Throw New Exception(ex.Mensagem, ex)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Inserts one TBDUPEX row. Its SeqReg is computed inside the same INSERT, so the caller does
    ''' not supply a sequence number.
    ''' </summary>
    Public Sub sbSalvarExtratoDaDuplicata(ByVal p_objExtrato As clsExtratoDuplicata)
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO TBDUPEX"
            strSQL &= " ( Empresa,"
            strSQL &= " TpDup,"
            strSQL &= " TpCodigo,"
            strSQL &= " NumDup,"
            strSQL &= " DtEmiss,"
            strSQL &= " SeqReg,"
            strSQL &= " TipoReg,"
            strSQL &= " DtOcorr,"
            strSQL &= " HrOcorr,"
            strSQL &= " ValorReg,"
            strSQL &= " DataReg,"
            strSQL &= " NomeCampo,"
            strSQL &= " DescCampo,"
            strSQL &= " DadoAnt,"
            strSQL &= " DadoAtual,"
            strSQL &= " CodBco,"
            strSQL &= " CodAge,"
            strSQL &= " CodCta,"
            strSQL &= " Operador,"
            strSQL &= " LanAtu,"
            strSQL &= " Sttr,"
            strSQL &= " Status,"
            strSQL &= " Texto,"
            strSQL &= " Texto1,"
            strSQL &= " Valor,"
            strSQL &= " Valor1 )"
            strSQL &= " VALUES "
            strSQL &= " ( " & p_objExtrato.Empresa & ","
            strSQL &= p_objExtrato.TipoDuplicata & ","
            strSQL &= p_objExtrato.TipoCodigo & ","
            strSQL &= " '" & Replace(p_objExtrato.NumeroDuplicata.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.DataEmissao, "'", "''") & "',"
            ' SeqReg = largest existing SeqReg for the same company, TpDup, type code and number,
            ' plus one. Rows 0, 1 and 2 give 3. No rows give isnull(-1) + 1 = 0, so numbering
            ' starts at 0.
            strSQL &= "( select isnull(max(seqreg),-1) + 1 from tbdupex where Empresa = " & p_objExtrato.Empresa
            strSQL &= " and tpdup = " & p_objExtrato.TipoDuplicata & " and tpcodigo = " & p_objExtrato.TipoCodigo
            strSQL &= " and numdup = '" & Replace(p_objExtrato.NumeroDuplicata.Trim(), "'", "''") & "' ),"
            strSQL &= p_objExtrato.TipoRegistro & ","
            strSQL &= " '" & Replace(p_objExtrato.DataOcorrencia.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.horaOcorrencia.Trim(), "'", "''") & "',"
            ' Amounts are written unquoted, with a decimal comma replaced by a dot. The text
            ' fields are trimmed and quoted with their single quotes doubled.
            strSQL &= Replace(p_objExtrato.ValorRegistro, ",", ".") & ","
            strSQL &= " '" & Replace(p_objExtrato.DataRegistro.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.NomeCampo.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.DescricaoCampo.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.DadoAnterior.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.DadoAtual.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.CodigoBanco.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.CodigoAgencia.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.CodigoConta.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.Operador.Trim(), "'", "''") & "',"
            ' LanAtu, Sttr and Status are concatenated without quotes, so each must render as an
            ' SQL literal on its own.
            strSQL &= p_objExtrato.LanAtu & ","
            strSQL &= p_objExtrato.Sttr & ","
            strSQL &= p_objExtrato.Status & ","
            strSQL &= " '" & Replace(p_objExtrato.Texto.Trim(), "'", "''") & "',"
            strSQL &= " '" & Replace(p_objExtrato.Texto1.Trim(), "'", "''") & "',"
            strSQL &= Replace(p_objExtrato.Valor, ",", ".") & ","
            strSQL &= Replace(p_objExtrato.Valor1, ",", ".") & " )"
            objDados.sbExecutaComando(strSQL, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Mensagem, ex)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores the given nosso número, unquoted, on the TBBAN row identified by company, bank,
    ''' agency and account. All three are compared as exact quoted text, not by the prefix before
    ''' '-' used in fnCompletarInfoDetalhe.
    ''' </summary>
    Public Sub sbAtualizarNossoNumero(ByVal p_objBanco As clsDadosBanco)
        Try
            Dim strSql As String

            strSql = "update tbban set nossonum = " & p_objBanco.NossoNumero
            strSql &= " where "
            strSql &= " empresa = " & p_objBanco.Empresa
            strSql &= " and codbco = '" & Replace(p_objBanco.Codigo, "'", "''") & "' "
            strSql &= " and codage = '" & Replace(p_objBanco.Agencia, "'", "''") & "' "
            strSql &= " and codcta = '" & Replace(p_objBanco.Conta, "'", "''") & "'"

            objDados.sbExecutaComando(strSql, False)

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Mensagem, ex)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Stores the given lot number on the TBBAN row for the account. The company comes as a
    ''' separate parameter; bank, agency and account come from the basbanco object.
    ''' </summary>
    Public Sub sbAtualizarBancoLote(p_intEmpresa As Integer, ByVal p_objBanco As sa_cad_banco.basbanco)
        Try
            Dim strSQL As String

            strSQL = "update tbban set Lote = " & p_objBanco.Lote
            strSQL &= " where "
            strSQL &= " empresa = " & p_intEmpresa
            strSQL &= " and codbco = '" & Replace(p_objBanco.Codbco, "'", "''") & "' "
            strSQL &= " and codage = '" & Replace(p_objBanco.Codage, "'", "''") & "' "
            strSQL &= " and codcta = '" & Replace(p_objBanco.Codcta, "'", "''") & "'"

            objDados.sbExecutaComando(strSQL, False)

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Mensagem, ex)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Marks a title using the extract data. The register type becomes the new SITDUP, the payment
    ''' date becomes dtpgto, and the registered amount becomes valtotal. The row is matched by
    ''' company, TpDup, type code and number.
    ''' </summary>
    Public Sub sbAtualizarStatusDuplicata(extrato As clsExtratoDuplicata)
        Dim strSql As String
        Try
            strSql = "update tbdup "
            strSql &= " set sitdup = " & extrato.TipoRegistro
            ' CDate parses DataPagamento in the current culture, and text it cannot read raises
            ' InvalidCastException. That exception is rethrown by the second Catch, not wrapped.
            ' The eight-digit yyyyMMdd text goes into SQL without quotes.
            strSql &= " , dtpgto = " & CDate(extrato.DataPagamento).ToString("yyyyMMdd")
            ' The comma-to-dot replacement makes a value shown as "150,75" reach SQL as 150.75.
            strSql &= " , valtotal = " & extrato.ValorRegistro.ToString().Replace(",", ".")
            strSql &= " where "
            strSql &= " empresa = " & extrato.Empresa
            strSql &= " and TpDup = " & extrato.TipoDuplicata
            strSql &= " and TpCodigo = " & extrato.TipoCodigo
            strSql &= " and NumDup = '" & Replace(extrato.NumeroDuplicata, "'", "''") & "'"
            objDados.sbExecutaComando(strSql, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(ex.Mensagem, ex)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Records the bank's answer on the remittance row as "code-reason". A code of "06" with a
    ''' reason of "X" is stored as "06-X", with single quotes doubled. The row is matched by
    ''' company, type code, title number, bank and nosso número.
    ''' </summary>
    Public Sub sbAtualizarOcorrenciaRetorno(ByVal p_objDetalhe As clsDadosRetorno)
        Try
            Dim strSQL As String
            strSQL = "update satbfin_remessa set "
            strSQL &= " OcorrenciaRetorno = '" & Replace(p_objDetalhe.CodigoOcorrencia & "-" & p_objDetalhe.MotivoOcorrencia, "'", "''") & "'"
            strSQL &= " where "
            strSQL &= " Empresa = " & p_objDetalhe.Empresa
            strSQL &= " and TpCodigo = '" & Replace(p_objDetalhe.CodigoTipoDuplicata, "'", "''") & "'"
            strSQL &= " and NumDup = '" & Replace(p_objDetalhe.NumeroDuplicata, "'", "''") & "'"
            strSQL &= " and CodBco = '" & Replace(p_objDetalhe.Banco, "'", "''") & "'"
            ' Applies the same 12-character zero padding for bank 004 as fnCompletarInfoDetalhe.
            ' Right keeps the last 12 characters, so "12345" becomes "000000012345".
            strSQL &= " and NossoNum = '" & Replace(If(p_objDetalhe.Banco = "004", Right("000000000000" & p_objDetalhe.NossoNumero, 12), p_objDetalhe.NossoNumero), "'", "''") & "'"

            ' Executed without a row check, so an update that changes no row passes silently
            ' unless sbExecutaComando raises.
            objDados.sbExecutaComando(strSQL, False)
        Catch ex As BancoDados.ExcecaoBancoDados
            ' A RegistroNaoEncontrado result is ignored. Any other database error is rethrown as is, not
            ' wrapped like in the other update methods.
            If ex.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Checks that caller text is an integer and returns it in a canonical invariant form.
    ''' Surrounding spaces and a leading sign are allowed, but decimal points and thousands
    ''' separators are not. " 0042 " returns "42" and "-7" returns "-7". Nothing, "", "12.5" and
    ''' "1,000" raise ArgumentException with the raw value in the message. Parsing into Decimal
    ''' accepts integers far longer than Int64 allows.
    ''' </summary>
    Private Shared Function fnValorNumerico(ByVal p_strValor As String) As String
        Dim decValor As Decimal
        If p_strValor Is Nothing OrElse Not Decimal.TryParse(p_strValor.Trim(), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, decValor) Then
            Throw New ArgumentException("Valor numérico inválido: " & p_strValor)
        End If
        ' Leading zeros are lost here, so callers compare the result as a number and not as padded
        ' text.
        Return decValor.ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
