' Runs the SQL Server side of the IDocumento contract for documents. Each method builds its SQL
' text in the class-level Comando field and runs it through objDados; document reads pass the
' returned DataSet to fnMontaRetorno to get basDocumento objects, kept in the shared Retorno
' field. The four document reads select one identical TBDOC column list, joined to TBPNF on
' company and movement type, and three of them also join TBDOCNE to filter on SttrNFE. Because
' Comando and Retorno are rewritten by every call, overlapping calls on one instance would
' overwrite each other's command text and result. fnConsultaSEQ and sbAlterarSEQ form a
' read-then-replace pair on the SEQ kept in TBDOCHD.
Partial Friend Class repDocumento_SqlServer
    Implements IDocumento

#Region " Atributos "

#End Region

    ''' <summary>
    ''' Returns the TBDOC documents of one company whose NUMNF lies in a range and whose date of the
    ''' chosen kind lies in a range, after the status, TBPNF and TBDOCNE filters below; the rows
    ''' come back in SEQ order, and a not-found result becomes an empty list instead of an error.
    ''' </summary>
    Public Function fnConsulta11(p_intEmpresa As Integer,
                                 p_strNumnfInicial As String,
                                 p_strNumnfFinal As String,
                                 p_strDataInicial As String,
                                 p_strDataFinal As String,
                                 p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento) Implements IDocumento.fnConsulta11

        ' The column list matches fnConsulta14 and fnConsulta15, so fnMontaRetorno gets the same
        ' columns in the same order from every document read here; add or remove a column in all
        ' four queries together.
        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"
        Comando += " From"
        Comando += " TBDOC T1"
        ' The inner join drops any document whose TPMOV has no TBPNF row for the same company, so
        ' the TBPNF filters below apply to every row returned.
        Comando += " inner join TBPNF t2"
        Comando += " on T1.empresa = t2.empresa"
        Comando += " And T1.tpmov = t2.codigo"
        ' Being an inner join, this also drops documents with no TBDOCNE row for the same EMPRESA
        ' and SEQ, whatever their other values.
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"
        Comando += " Where"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        ' fnLiteralNumeroNF runs while the text is being built, before the Try, so a non-numeric
        ' bound reaches the caller as the parse exception itself. BETWEEN includes both ends:
        ' bounds "10" and "20" match NUMNF 10 through 20.
        Comando += " And T1.NUMNF BETWEEN " & fnLiteralNumeroNF(p_strNumnfInicial)
        Comando += " And " & fnLiteralNumeroNF(p_strNumnfFinal)
        ' Only STATUS values outside this list pass, so a document with STATUS '4', '8' or '9' is
        ' kept and one with '0' is dropped.
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        ' ISNULL turns a missing Flag_NF_Complemento into '0', so movement types with no flag are
        ' kept, and those flagged '1', '2' or '3' are dropped.
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"

        ' If p_enmTipoData matches none of the three cases, no date condition is added and the
        ' date arguments are never read.
        Select Case p_enmTipoData
            Case enmTipoDataDocumento.EntradaSaida
                ' Doubling each single quote keeps a quote in the date text from ending the SQL
                ' literal early. The dates stay text, so SQL Server converts them to the column
                ' type. Trim runs first, which makes a Nothing date raise an exception here,
                ' before the Try.
                Comando += " AND T1.DTESDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
            Case enmTipoDataDocumento.Atualizacao
                Comando += " AND T1.DTATDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
            Case enmTipoDataDocumento.Emissao
                Comando += " AND T1.DTEMDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
        End Select

        ' Ordering by SEQ gives the caller a stable list order across calls.
        Comando += " Order by T1.SEQ"

        Try

            ' fnMontaRetorno turns every row of the DataSet into a basDocumento; the list becomes
            ' this call's result through the shared Retorno field.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch Excecao As BancoDados.ExcecaoBancoDados

            ' A not-found code from the data layer means an empty list, so callers can loop over
            ' the result without checking for Nothing.
            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                ' Any other database code is rethrown as a plain Exception whose message is the
                ' code and message joined by " - ".
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Same query as the overload above, with an added equality test on SEQ, so it yields at most
    ''' the rows of that single document that also pass the number, status, TBPNF, TBDOCNE and date
    ''' filters.
    ''' </summary>
    Public Function fnConsulta11(p_intEmpresa As Integer,
                                 p_intSeq As Integer,
                                 p_strNumnfInicial As String,
                                 p_strNumnfFinal As String,
                                 p_strDataInicial As String,
                                 p_strDataFinal As String,
                                 p_enmTipoData As enmTipoDataDocumento) As List(Of basDocumento) Implements IDocumento.fnConsulta11

        Comando = "Select"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ,"
        Comando += " T1.TPMOV,"
        Comando += " T1.SEQMOV,"
        Comando += " T1.NUMNF,"
        Comando += " T1.SERIENF,"
        Comando += " T1.TIPOFC,"
        Comando += " T1.CODFC,"
        Comando += " T1.NUMPED,"
        Comando += " T1.ENDERECO,"
        Comando += " T1.BAIRRO,"
        Comando += " T1.CIDADE,"
        Comando += " T1.UF,"
        Comando += " T1.PAIS,"
        Comando += " T1.CEP,"
        Comando += " T1.CXAPOSTAL,"
        Comando += " T1.CODTRANSP,"
        Comando += " T1.DEPTO,"
        Comando += " T1.VENDEDOR,"
        Comando += " T1.NATOPER,"
        Comando += " T1.RESFRETE,"
        Comando += " T1.VALFRETE,"
        Comando += " T1.VALSEGURO,"
        Comando += " T1.VALACRES,"
        Comando += " T1.VALDESC,"
        Comando += " T1.IR,"
        Comando += " T1.BASEICMS,"
        Comando += " T1.VALICMS,"
        Comando += " T1.BASEICMSSUB,"
        Comando += " T1.VALICMSSUB,"
        Comando += " T1.VALIPI,"
        Comando += " T1.VALTOTPROD,"
        Comando += " T1.VALTOTNOTA,"
        Comando += " T1.TOTITENS,"
        Comando += " T1.TOTDUP,"
        Comando += " T1.DTATDOC,"
        Comando += " T1.HRATDOC,"
        Comando += " T1.DTEMDOC,"
        Comando += " T1.DTESDOC,"
        Comando += " T1.STATUS,"
        Comando += " T1.NOMEFC,"
        Comando += " T1.NUMPEDFC,"
        Comando += " T1.OBS,"
        Comando += " T1.LOCALICMS,"
        Comando += " T1.CODREP,"
        Comando += " T1.VALISS,"
        Comando += " T1.CODTIPODUP,"
        Comando += " T1.STATUSIMP,"
        Comando += " T1.NOMENOP,"
        Comando += " T1.LANATU,"
        Comando += " T1.TIPOCRE,"
        Comando += " T1.DTCANC,"
        Comando += " T1.CODBCO,"
        Comando += " T1.CODAGE,"
        Comando += " T1.CODCTA,"
        Comando += " T1.STATU,"
        Comando += " T1.STIMP,"
        Comando += " T1.STFORMIMP,"
        Comando += " T1.STTR,"
        Comando += " T1.AUTORIZALD,"
        Comando += " T1.MOTCANCELA,"
        Comando += " T1.GERACOMISS,"
        Comando += " T1.NUMEMPENHO,"
        Comando += " T1.VALDESPACESS,"
        Comando += " T1.IMPIMPOSTO,"
        Comando += " T1.IMPPIS,"
        Comando += " T1.IMPCOFINS,"
        Comando += " T1.BASEIPI,"
        Comando += " T1.VALDESCZONA,"
        Comando += " T1.VALSUBSIDIO,"
        Comando += " T1.TIPOCONV,"
        Comando += " T1.VALDESCCONV,"
        Comando += " T1.TIPOSERVICO,"
        Comando += " T1.SEQCONV,"
        Comando += " T1.CODCIDADE,"
        Comando += " T1.SIMPLES,"
        Comando += " T1.SEQRELACIONADO,"
        Comando += " T1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"
        Comando += " From"
        Comando += " TBDOC T1"
        Comando += " inner join TBPNF T2"
        Comando += " on T1.empresa = T2.empresa"
        Comando += " And T1.tpmov = T2.codigo"
        Comando += " inner join TBDOCNE t3"
        Comando += " on t1.EMPRESA = t3.Empresa"
        Comando += " and t1.SEQ = t3.Seq"
        Comando += " Where"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        ' The SEQ value is written inside quotes, so SQL Server compares it against a string
        ' literal.
        Comando += " And T1.SEQ = '" & p_intSeq & "'"
        Comando += " And T1.NUMNF between " & fnLiteralNumeroNF(p_strNumnfInicial)
        Comando += " And " & fnLiteralNumeroNF(p_strNumnfFinal)
        Comando += " And T1.STATUS not in ('0','1','2','3','5','6','7')"
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') not in ('1','2','3')"
        Comando += " And t2.TipoDoc = '1'"
        Comando += " And t3.SttrNFE = '12'"

        Select Case p_enmTipoData
            Case enmTipoDataDocumento.EntradaSaida
                Comando += " AND T1.DTESDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
            Case enmTipoDataDocumento.Atualizacao
                Comando += " AND T1.DTATDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
            Case enmTipoDataDocumento.Emissao
                Comando += " AND T1.DTEMDOC Between '" & p_strDataInicial.Trim.Replace("'", "''") & "' and '" & p_strDataFinal.Trim.Replace("'", "''") & "'"
        End Select

        Comando += " Order by T1.SEQ"

        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch Excecao As BancoDados.ExcecaoBancoDados

            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Parses the text as a Long under the invariant culture and writes it back out, so only plain
    ''' digits reach the SQL. NumberStyles.Integer allows surrounding spaces and a leading sign: "
    ''' 0042 " becomes "42" and "-7" becomes "-7". Non-numeric text raises FormatException, a value
    ''' beyond the Long range raises OverflowException, and Nothing raises ArgumentNullException.
    ''' </summary>
    Private Shared Function fnLiteralNumeroNF(p_strNumero As String) As String
        Return Long.Parse(p_strNumero, System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture).ToString(System.Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Deletes the TBDOC row matching the document's EMPRESA and SEQ and commits at once; rows in
    ''' other tables are not touched here.
    ''' </summary>
    Public Sub sbExcluir(p_Documento As basDocumento) Implements IDocumento.sbExcluir

        Comando = "DELETE TBDOC WHERE"
        Comando += " EMPRESA = " & p_Documento.Empresa
        Comando += " And SEQ = " & p_Documento.Seq

        Try

            objDados.sbExecutaComando(Comando)

            ' The commit runs only when the delete raised no exception; on failure the catch
            ' blocks run and no rollback is issued from this method.
            objDados.sbFazCommit()

        Catch Excecao As BancoDados.ExcecaoBancoDados

            ' A not-found code is swallowed, so deleting a document that does not exist completes
            ' without error.
            If Excecao.Codigo <> BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

    End Sub

    ''' <summary>
    ''' Returns the lowest SEQ stored in TBDOCHD for the company: rows come back in ascending SEQ
    ''' and only the first is read. With stored values 5 and 9 the result is 5.
    ''' </summary>
    Public Function fnConsultaSEQ(p_intEmpresa As Integer) As Long Implements IDocumento.fnConsultaSEQ

        Comando = "SELECT"
        Comando += " T1.EMPRESA,"
        Comando += " T1.SEQ"
        Comando += " FROM TBDOCHD T1"
        Comando += " WHERE"
        Comando += " T1.EMPRESA = " & p_intEmpresa
        Comando += " ORDER BY"
        Comando += " T1.EMPRESA ASC,"
        Comando += " T1.SEQ ASC"

        Dim SEQ As Long

        Try

            Dim ds As DataSet = objDados.fnExecutaComando(Comando)

            ' A DBNull SEQ converts to an empty string, so the result becomes 0. Otherwise the
            ' text is converted implicitly to Long when assigned. Both IIf branches are evaluated,
            ' which reads the first row twice.
            SEQ = IIf(ds.Tables(0).Rows(0)("SEQ").ToString() <> "", ds.Tables(0).Rows(0)("SEQ").ToString(), 0)

        Catch Excecao As BancoDados.ExcecaoBancoDados

            ' Unlike the document reads, a not-found code is not special here; every database
            ' error is rethrown, with its code and the base Message joined by "/".
            Throw New Exception(Excecao.Codigo & "/" & Excecao.Message)

        Catch Excecao As Exception

            Throw Excecao

        End Try

        Return SEQ

    End Function

    ''' <summary>
    ''' Replaces the TBDOCHD SEQ for the company only where the stored value still equals p_lngSEQ,
    ''' so the caller passes the value it last read with fnConsultaSEQ. If SEQ has changed since
    ''' then, the WHERE matches no row and nothing is updated.
    ''' </summary>
    Public Sub sbAlterarSEQ(p_intEmpresa As Integer, p_lngSEQ As Long, p_lngNovoSEQ As Long) Implements IDocumento.sbAlterarSEQ

        Comando = "UPDATE TBDOCHD"
        Comando += " SET"
        Comando += " SEQ = " & p_lngNovoSEQ
        Comando += " WHERE"
        Comando += " EMPRESA = " & p_intEmpresa
        Comando += " AND SEQ = " & p_lngSEQ

        Try

            ' Execute and commit together make the new SEQ visible as soon as this method returns.
            objDados.sbExecutaComando(Comando)

            objDados.sbFazCommit()

        Catch Excecao As BancoDados.ExcecaoBancoDados

            ' The rollback is attempted on a best-effort basis: any error it raises is discarded
            ' so that the original database error is the one reported.
            Try
                objDados.sbFazRollback()
            Catch
            End Try

            Throw New Exception(Excecao.Codigo & "/" & Excecao.Message)

        Catch Excecao As Exception

            Throw Excecao

        End Try

    End Sub

    ''' <summary>
    ''' Looks up the TBPNF movement type whose Flag_NF_Complemento equals p_intTipoNota for the
    ''' company. It always returns a two-item list: index 0 holds Codigo and index 1 holds
    ''' CodOrigem.
    ''' </summary>
    Public Function fnConsultaTipoMov(p_intEmpresa As Integer, p_intTipoNota As Integer) As List(Of Integer) Implements IDocumento.fnConsultaTipoMov
        Comando = "Select Codigo,"
        Comando += " CodOrigem"
        Comando += " From TBPNF"
        Comando += " WHERE EMPRESA = " & p_intEmpresa
        ' Here the flag is compared as a bare number, without ISNULL, so rows with a null flag
        ' never match.
        Comando += " And Flag_NF_Complemento = " & p_intTipoNota

        Dim lstTipoMov As List(Of Integer)

        Try

            Dim ds As DataSet = objDados.fnExecutaComando(Comando)

            lstTipoMov = New List(Of Integer)

            ' Only the first row is read, and the query has no ORDER BY, so when several types
            ' share the flag the server decides which one is first. An empty or null value becomes
            ' 0: Codigo 12 with a null CodOrigem yields {12, 0}.
            lstTipoMov.Add(IIf(ds.Tables(0).Rows(0)("Codigo").ToString() <> "", ds.Tables(0).Rows(0)("Codigo").ToString(), 0))
            lstTipoMov.Add(IIf(ds.Tables(0).Rows(0)("CodOrigem").ToString() <> "", ds.Tables(0).Rows(0)("CodOrigem").ToString(), 0))

        Catch Excecao As BancoDados.ExcecaoBancoDados

            ' A not-found code yields {0, 0}, so callers can always index both positions. A Codigo
            ' of 0 then signals that no type was found.
            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                lstTipoMov = New List(Of Integer)
                lstTipoMov.Add(0)
                lstTipoMov.Add(0)
            Else
                Throw New Exception(Excecao.Codigo & "/" & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

        Return lstTipoMov
    End Function

    ''' <summary>
    ''' Finds a document that refers to p_basDocumento through SeqNFeReferenciada, has STATUS '0',
    ''' '3' or '7', and uses a movement type whose complement flag equals p_intTipoCom. It returns
    ''' the first match or Nothing.
    ''' </summary>
    Public Function fnConsulta14(p_basDocumento As basDocumento, p_intTipoCom As Integer) As basDocumento Implements IDocumento.fnConsulta14

        Comando = "Select"
        Comando += " t1.EMPRESA,"
        Comando += " t1.SEQ,"
        Comando += " t1.TPMOV,"
        Comando += " t1.SEQMOV,"
        Comando += " t1.NUMNF,"
        Comando += " t1.SERIENF,"
        Comando += " t1.TIPOFC,"
        Comando += " t1.CODFC,"
        Comando += " t1.NUMPED,"
        Comando += " t1.ENDERECO,"
        Comando += " t1.BAIRRO,"
        Comando += " t1.CIDADE,"
        Comando += " t1.UF,"
        Comando += " t1.PAIS,"
        Comando += " t1.CEP,"
        Comando += " t1.CXAPOSTAL,"
        Comando += " t1.CODTRANSP,"
        Comando += " t1.DEPTO,"
        Comando += " t1.VENDEDOR,"
        Comando += " t1.NATOPER,"
        Comando += " t1.RESFRETE,"
        Comando += " t1.VALFRETE,"
        Comando += " t1.VALSEGURO,"
        Comando += " t1.VALACRES,"
        Comando += " t1.VALDESC,"
        Comando += " t1.IR,"
        Comando += " t1.BASEICMS,"
        Comando += " t1.VALICMS,"
        Comando += " t1.BASEICMSSUB,"
        Comando += " t1.VALICMSSUB,"
        Comando += " t1.VALIPI,"
        Comando += " t1.VALTOTPROD,"
        Comando += " t1.VALTOTNOTA,"
        Comando += " t1.TOTITENS,"
        Comando += " t1.TOTDUP,"
        Comando += " t1.DTATDOC,"
        Comando += " t1.HRATDOC,"
        Comando += " t1.DTEMDOC,"
        Comando += " t1.DTESDOC,"
        Comando += " t1.STATUS,"
        Comando += " t1.NOMEFC,"
        Comando += " t1.NUMPEDFC,"
        Comando += " t1.OBS,"
        Comando += " t1.LOCALICMS,"
        Comando += " t1.CODREP,"
        Comando += " t1.VALISS,"
        Comando += " t1.CODTIPODUP,"
        Comando += " t1.STATUSIMP,"
        Comando += " t1.NOMENOP,"
        Comando += " t1.LANATU,"
        Comando += " t1.TIPOCRE,"
        Comando += " t1.DTCANC,"
        Comando += " t1.CODBCO,"
        Comando += " t1.CODAGE,"
        Comando += " t1.CODCTA,"
        Comando += " t1.STATU,"
        Comando += " t1.STIMP,"
        Comando += " t1.STFORMIMP,"
        Comando += " t1.STTR,"
        Comando += " t1.AUTORIZALD,"
        Comando += " t1.MOTCANCELA,"
        Comando += " t1.GERACOMISS,"
        Comando += " t1.NUMEMPENHO,"
        Comando += " t1.VALDESPACESS,"
        Comando += " t1.IMPIMPOSTO,"
        Comando += " t1.IMPPIS,"
        Comando += " t1.IMPCOFINS,"
        Comando += " t1.BASEIPI,"
        Comando += " t1.VALDESCZONA,"
        Comando += " t1.VALSUBSIDIO,"
        Comando += " t1.TIPOCONV,"
        Comando += " t1.VALDESCCONV,"
        Comando += " t1.TIPOSERVICO,"
        Comando += " t1.SEQCONV,"
        Comando += " t1.CODCIDADE,"
        Comando += " t1.SIMPLES,"
        Comando += " t1.SEQRELACIONADO,"
        Comando += " t1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"
        Comando += " From"
        Comando += " TBDOC t1"
        Comando += " inner join"
        Comando += " TBPNF t2"
        Comando += " on t1.empresa = t2.empresa and"
        Comando += " t1.tpmov = t2.codigo"
        Comando += " Where"
        Comando += " t1.EMPRESA = " & p_basDocumento.Empresa
        ' The link goes from the referring document to the given one: the given document's Seq is
        ' compared with the other rows' SeqNFeReferenciada, not with their SEQ.
        Comando += " And t1.SeqNFeReferenciada = " & p_basDocumento.Seq
        ' This STATUS list is the set of values that fnConsulta11 drops.
        Comando += " And t1.STATUS in ('0','3','7')"
        ' ISNULL counts a null flag as '0', so p_intTipoCom 0 matches both unflagged types and
        ' types flagged 0.
        Comando += " And ISNULL( t2.Flag_NF_Complemento,'0') = '" & p_intTipoCom & "'"

        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch Excecao As BancoDados.ExcecaoBancoDados

            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

        ' The query has no ORDER BY, so when several documents match, the one returned depends on
        ' the order the server returns rows in.
        If Retorno.ToArray.Length > 0 Then
            Return Retorno(0)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Re-reads one document by EMPRESA and SEQ, but only when its TBDOCNE row has SttrNFE '11';
    ''' any other value, or no TBDOCNE row, gives Nothing.
    ''' </summary>
    Public Function fnConsulta15(p_basDocumento As basDocumento) As basDocumento Implements IDocumento.fnConsulta15

        Comando = "Select"
        Comando += " t1.EMPRESA,"
        Comando += " t1.SEQ,"
        Comando += " t1.TPMOV,"
        Comando += " t1.SEQMOV,"
        Comando += " t1.NUMNF,"
        Comando += " t1.SERIENF,"
        Comando += " t1.TIPOFC,"
        Comando += " t1.CODFC,"
        Comando += " t1.NUMPED,"
        Comando += " t1.ENDERECO,"
        Comando += " t1.BAIRRO,"
        Comando += " t1.CIDADE,"
        Comando += " t1.UF,"
        Comando += " t1.PAIS,"
        Comando += " t1.CEP,"
        Comando += " t1.CXAPOSTAL,"
        Comando += " t1.CODTRANSP,"
        Comando += " t1.DEPTO,"
        Comando += " t1.VENDEDOR,"
        Comando += " t1.NATOPER,"
        Comando += " t1.RESFRETE,"
        Comando += " t1.VALFRETE,"
        Comando += " t1.VALSEGURO,"
        Comando += " t1.VALACRES,"
        Comando += " t1.VALDESC,"
        Comando += " t1.IR,"
        Comando += " t1.BASEICMS,"
        Comando += " t1.VALICMS,"
        Comando += " t1.BASEICMSSUB,"
        Comando += " t1.VALICMSSUB,"
        Comando += " t1.VALIPI,"
        Comando += " t1.VALTOTPROD,"
        Comando += " t1.VALTOTNOTA,"
        Comando += " t1.TOTITENS,"
        Comando += " t1.TOTDUP,"
        Comando += " t1.DTATDOC,"
        Comando += " t1.HRATDOC,"
        Comando += " t1.DTEMDOC,"
        Comando += " t1.DTESDOC,"
        Comando += " t1.STATUS,"
        Comando += " t1.NOMEFC,"
        Comando += " t1.NUMPEDFC,"
        Comando += " t1.OBS,"
        Comando += " t1.LOCALICMS,"
        Comando += " t1.CODREP,"
        Comando += " t1.VALISS,"
        Comando += " t1.CODTIPODUP,"
        Comando += " t1.STATUSIMP,"
        Comando += " t1.NOMENOP,"
        Comando += " t1.LANATU,"
        Comando += " t1.TIPOCRE,"
        Comando += " t1.DTCANC,"
        Comando += " t1.CODBCO,"
        Comando += " t1.CODAGE,"
        Comando += " t1.CODCTA,"
        Comando += " t1.STATU,"
        Comando += " t1.STIMP,"
        Comando += " t1.STFORMIMP,"
        Comando += " t1.STTR,"
        Comando += " t1.AUTORIZALD,"
        Comando += " t1.MOTCANCELA,"
        Comando += " t1.GERACOMISS,"
        Comando += " t1.NUMEMPENHO,"
        Comando += " t1.VALDESPACESS,"
        Comando += " t1.IMPIMPOSTO,"
        Comando += " t1.IMPPIS,"
        Comando += " t1.IMPCOFINS,"
        Comando += " t1.BASEIPI,"
        Comando += " t1.VALDESCZONA,"
        Comando += " t1.VALSUBSIDIO,"
        Comando += " t1.TIPOCONV,"
        Comando += " t1.VALDESCCONV,"
        Comando += " t1.TIPOSERVICO,"
        Comando += " t1.SEQCONV,"
        Comando += " t1.CODCIDADE,"
        Comando += " t1.SIMPLES,"
        Comando += " t1.SEQRELACIONADO,"
        Comando += " t1.SEQNFEREFERENCIADA,"
        Comando += " T1.NUMPDV,"
        Comando += " T1.NUMCUPOM,"
        Comando += " T1.STATUSVERTIS,"
        Comando += " T1.STATUSCALCES,"
        Comando += " T1.MENSAGEMVERTIS,"
        Comando += " T1.CODIGOVERTIS,"
        Comando += " T1.VALORICMSTOTAL"
        Comando += " From"
        Comando += " TBDOC t1"
        Comando += " inner join"
        Comando += " TBPNF t2"
        Comando += " on t1.empresa = t2.empresa"
        Comando += " and t1.tpmov = t2.codigo"
        Comando += " inner join"
        Comando += " TBDOCNE t3"
        Comando += " on t1.empresa = t3.empresa"
        Comando += " And t1.SEQ = t3.Seq"
        Comando += " Where"
        Comando += " t1.EMPRESA = " & p_basDocumento.Empresa
        Comando += " And t1.SEQ = " & p_basDocumento.Seq
        ' fnConsulta11 requires '12' for the same column, so a given document is found by only one
        ' of the two methods at a time.
        Comando += " And t3.SttrNFE = '11'"

        Try

            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))

        Catch Excecao As BancoDados.ExcecaoBancoDados

            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If

        Catch Excecao As Exception

            Throw Excecao

        End Try

        ' EMPRESA and SEQ select a single document here, so the list holds at most the rows for
        ' that pair. Nothing tells the caller that the document is missing or not at '11'.
        If Retorno.ToArray.Length > 0 Then
            Return Retorno(0)
        Else
            Return Nothing
        End If

    End Function

End Class
