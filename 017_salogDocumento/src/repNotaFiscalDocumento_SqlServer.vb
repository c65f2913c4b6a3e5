''' <summary>
''' Reads and writes rows of the SQL Server table TBDOCNF by building SQL text and running it
''' through a BancoDados.Dados object created in the constructor. Both fnConsulta01 overloads send
''' the same column list and pass the resulting DataSet to fnMontaRetorno, which turns each row into
''' a basNotaFiscalDocumento. sbAlterar and sbInserir build UPDATE and INSERT text from one such
''' object, then commit, or roll back when the database layer reports an error. Text values pass
''' through fnTrataAspas before they are placed inside quotes, and numeric values have commas turned
''' into dots. The command text and the query result are kept in instance fields, so one instance
''' serves one call at a time, and Dispose closes the connection when the caller is done.
''' </summary>
Friend Class repNotaFiscalDocumento_SqlServer
    Implements INotaFiscalDocumento

    ''' <summary>
    ''' The single data-access object for this instance; every query, command, commit and rollback
    ''' here goes through it, and Conexao hands out this same object.
    ''' </summary>
    Private objDados As BancoDados.Dados
    ''' <summary>
    ''' SQL text for the current call; each public method rebuilds it from its first line, so its
    ''' content only matters during that call.
    ''' </summary>
    Private Comando As String
    ''' <summary>
    ''' Result list of the last query, kept as a field; fnConsulta01 sets and returns it, so a
    ''' second query on the same instance replaces it.
    ''' </summary>
    Private Retorno As List(Of basNotaFiscalDocumento)

    ''' <summary>
    ''' Builds the data object with BancoDados.Dados's own defaults; any exception from that
    ''' constructor reaches the caller.
    ''' </summary>
    Public Sub New()
        Try
            objDados = New BancoDados.Dados
        Catch ex As Exception
            'Falha na criação do banco de dados.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Like the parameterless constructor, but passes server, database, user, password, database
    ''' type and connection id straight to BancoDados.Dados, so the caller chooses the connection
    ''' details.
    ''' </summary>
    Public Sub New(ByVal p_strServidor As String, _
                   ByVal p_strBanco As String, _
                   ByVal p_strUsuario As String, _
                   ByVal p_strSenha As String, _
                   ByVal p_intTipoBanco As BancoDados.Dados.enmTipoBanco, _
                   ByVal p_intIdConexao As Integer)

        Try
            objDados = New BancoDados.Dados(p_strServidor, p_strBanco, p_strUsuario, p_strSenha, p_intTipoBanco, p_intIdConexao)
        Catch ex As Exception
            'Falha na criação do banco de dados.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Closes the database through the data object. Any exception while closing is caught and
    ''' dropped, so Dispose returns normally even when the close fails.
    ''' </summary>
    Public Sub Dispose() Implements INotaFiscalDocumento.Dispose
        Try
            Me.objDados.sbFechaBanco()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the value can sit between quotes in SQL text: O'Neil becomes
    ''' O''Neil, which SQL Server reads back as O'Neil. Nothing is returned as Nothing; joined with
    ''' the &amp; operator it yields an empty string, so the literal becomes ''.
    ''' </summary>
    Private Function fnTrataAspas(ByVal p_strValor As String) As String
        If p_strValor Is Nothing Then Return p_strValor
        Return p_strValor.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns the TBDOCNF rows that match company and sequence. Only these two columns are
    ''' filtered, so the list can hold several rows that differ in movement type, series or number.
    ''' When no row matches, the result is an empty list rather than an error.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, _
                                 p_intSeq As Integer) As List(Of basNotaFiscalDocumento) Implements INotaFiscalDocumento.fnConsulta01

        ' The column names here must match the names fnMontaRetorno reads by name; dropping one
        ' makes that lookup fail for every row.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " SEQ,"
        Comando += " TPMOV,"
        Comando += " SERIENF,"
        Comando += " NUMNF,"
        Comando += " DTEMISSAO,"
        Comando += " CODFC,"
        Comando += " NATOPER,"
        Comando += " NOMENOP,"
        Comando += " LOCALICMS,"
        Comando += " VALICMS,"
        Comando += " BASEICMS,"
        Comando += " ALIQICMS,"
        Comando += " VALICMSSUB,"
        Comando += " BASEICMSSUB,"
        Comando += " ALIQICMSSUB,"
        Comando += " BASEISENTO,"
        Comando += " VALIPI,"
        Comando += " BASEIPI,"
        Comando += " ALIQIPI,"
        Comando += " VALISS,"
        Comando += " BASEISS,"
        Comando += " ALIQISS,"
        Comando += " VALDESC,"
        Comando += " VALACRESC,"
        Comando += " VALPROD,"
        Comando += " VALSEGURO,"
        Comando += " VALFRETE,"
        Comando += " VALNOTA,"
        Comando += " STATUS,"
        Comando += " DTCANC,"
        Comando += " STTR,"
        Comando += " STATU,"
        Comando += " CONT1,"
        Comando += " CONT2,"
        Comando += " VALOR1,"
        Comando += " VALOR2,"
        Comando += " TEXTO1,"
        Comando += " TEXTO2,"
        Comando += " VALDESPACESS,"
        Comando += " IMPIMPOSTO,"
        Comando += " IMPPIS,"
        Comando += " IMPCOFINS,"
        Comando += " VALDESCZONA,"
        Comando += " VALRETPIS,"
        Comando += " PERRETPIS,"
        Comando += " VALRETCSLL,"
        Comando += " PERRETCSLL,"
        Comando += " VALRETCOFINS,"
        Comando += " PERRETCOFINS,"
        Comando += " VALRETIR,"
        Comando += " PERRETIR,"
        Comando += " VALRETINSS,"
        Comando += " PERRETINSS,"
        Comando += " VALRETISS,"
        Comando += " PERRETISS"
        Comando += " From"
        ' The (nolock) hint makes SQL Server read without shared locks, so rows that other
        ' transactions are still writing can appear before they are committed.
        Comando += " TBDOCNF (nolock)"
        Comando += " Where"
        ' The integer arguments are joined as plain digits: Empresa 3 and Seq 15 give Where
        ' Empresa = 3 And Seq = 15.
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And Seq = " & p_intSeq

        Try
            ' fnExecutaComando returns a DataSet, and fnMontaRetorno maps its first table into the
            ' list.
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            ' The data layer reports an empty result as RegistroNaoEncontrado. Turning that code
            ' into an empty list lets callers check Count instead of catching an exception.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNotaFiscalDocumento)
            Else
                ' Other database-layer errors are rethrown as a plain Exception whose message is
                ' the code, then " - ", then the layer's message.
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Narrows the lookup to one document by also matching movement type, series and number. Series
    ''' and number are compared as quoted text after fnTrataAspas, so a series A'1 is sent as
    ''' 'A''1'. Empty results and errors are handled as in the two-argument overload.
    ''' </summary>
    Public Function fnConsulta01(p_intEmpresa As Integer, _
                                 p_intSeq As Integer, _
                                 p_intTpmov As Integer, _
                                 p_strSerienf As String, _
                                 p_strNumnf As String) As List(Of basNotaFiscalDocumento) Implements INotaFiscalDocumento.fnConsulta01

        ' This column list repeats the one in the two-argument overload; both must match what
        ' fnMontaRetorno reads.
        Comando = "Select"
        Comando += " EMPRESA,"
        Comando += " SEQ,"
        Comando += " TPMOV,"
        Comando += " SERIENF,"
        Comando += " NUMNF,"
        Comando += " DTEMISSAO,"
        Comando += " CODFC,"
        Comando += " NATOPER,"
        Comando += " NOMENOP,"
        Comando += " LOCALICMS,"
        Comando += " VALICMS,"
        Comando += " BASEICMS,"
        Comando += " ALIQICMS,"
        Comando += " VALICMSSUB,"
        Comando += " BASEICMSSUB,"
        Comando += " ALIQICMSSUB,"
        Comando += " BASEISENTO,"
        Comando += " VALIPI,"
        Comando += " BASEIPI,"
        Comando += " ALIQIPI,"
        Comando += " VALISS,"
        Comando += " BASEISS,"
        Comando += " ALIQISS,"
        Comando += " VALDESC,"
        Comando += " VALACRESC,"
        Comando += " VALPROD,"
        Comando += " VALSEGURO,"
        Comando += " VALFRETE,"
        Comando += " VALNOTA,"
        Comando += " STATUS,"
        Comando += " DTCANC,"
        Comando += " STTR,"
        Comando += " STATU,"
        Comando += " CONT1,"
        Comando += " CONT2,"
        Comando += " VALOR1,"
        Comando += " VALOR2,"
        Comando += " TEXTO1,"
        Comando += " TEXTO2,"
        Comando += " VALDESPACESS,"
        Comando += " IMPIMPOSTO,"
        Comando += " IMPPIS,"
        Comando += " IMPCOFINS,"
        Comando += " VALDESCZONA,"
        Comando += " VALRETPIS,"
        Comando += " PERRETPIS,"
        Comando += " VALRETCSLL,"
        Comando += " PERRETCSLL,"
        Comando += " VALRETCOFINS,"
        Comando += " PERRETCOFINS,"
        Comando += " VALRETIR,"
        Comando += " PERRETIR,"
        Comando += " VALRETINSS,"
        Comando += " PERRETINSS,"
        Comando += " VALRETISS,"
        Comando += " PERRETISS"
        Comando += " From"
        Comando += " TBDOCNF (nolock)"
        Comando += " Where"
        Comando += " Empresa = " & p_intEmpresa
        Comando += " And Seq = " & p_intSeq
        Comando += " And TpMov = " & p_intTpmov
        Comando += " And SerieNF = '" & fnTrataAspas(p_strSerienf) & "'"
        Comando += " And NumNF = '" & fnTrataAspas(p_strNumnf) & "'"
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch ex As BancoDados.ExcecaoBancoDados
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basNotaFiscalDocumento)
            Else
                Throw New Exception(ex.Codigo & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            Throw ex
        End Try

        Return Retorno

    End Function

    ''' <summary>
    ''' Rewrites every column of the TBDOCNF row identified by the object's company, sequence,
    ''' movement type, series and number. The Where clause uses the same object values that the Set
    ''' clause writes to those key columns, so the key columns keep the values they already hold,
    ''' and this method cannot move a row to a new key. If no row matches, the statement changes
    ''' nothing.
    ''' </summary>
    Public Sub sbAlterar(p_NotaFiscalDocumento As basNotaFiscalDocumento) Implements INotaFiscalDocumento.sbAlterar

        'Ajusta PONTO por VÍRGULA quando valores numÉricos.

        Comando = "Update TBDOCNF SET"
        ' Numbers become text under the current culture, which in a comma-decimal culture gives
        ' 12,5; the Replace turns that into 12.5, the form SQL expects. Integer values contain no
        ' comma, so for them the Replace changes nothing.
        Comando += " EMPRESA = " & p_NotaFiscalDocumento.Empresa.ToString.Replace(",", ".") & ","
        Comando += " SEQ = " & p_NotaFiscalDocumento.Seq.ToString.Replace(",", ".") & ","
        Comando += " TPMOV = " & p_NotaFiscalDocumento.Tpmov.ToString.Replace(",", ".") & ","
        ' Text and date columns are written between single quotes after fnTrataAspas. The date
        ' text is sent exactly as the object holds it, so its format must be one SQL Server
        ' accepts.
        Comando += " SERIENF = '" & fnTrataAspas(p_NotaFiscalDocumento.Serienf) & "',"
        Comando += " NUMNF = '" & fnTrataAspas(p_NotaFiscalDocumento.Numnf) & "',"
        Comando += " DTEMISSAO = '" & fnTrataAspas(p_NotaFiscalDocumento.Dtemissao) & "',"
        Comando += " CODFC = " & p_NotaFiscalDocumento.Codfc.ToString.Replace(",", ".") & ","
        Comando += " NATOPER = " & p_NotaFiscalDocumento.Natoper.ToString.Replace(",", ".") & ","
        Comando += " NOMENOP = '" & fnTrataAspas(p_NotaFiscalDocumento.Nomenop) & "',"
        Comando += " LOCALICMS = '" & fnTrataAspas(p_NotaFiscalDocumento.Localicms) & "',"
        Comando += " VALICMS = " & p_NotaFiscalDocumento.Valicms.ToString.Replace(",", ".") & ","
        Comando += " BASEICMS = " & p_NotaFiscalDocumento.Baseicms.ToString.Replace(",", ".") & ","
        Comando += " ALIQICMS = " & p_NotaFiscalDocumento.Aliqicms.ToString.Replace(",", ".") & ","
        Comando += " VALICMSSUB = " & p_NotaFiscalDocumento.Valicmssub.ToString.Replace(",", ".") & ","
        Comando += " BASEICMSSUB = " & p_NotaFiscalDocumento.Baseicmssub.ToString.Replace(",", ".") & ","
        Comando += " ALIQICMSSUB = " & p_NotaFiscalDocumento.Aliqicmssub.ToString.Replace(",", ".") & ","
        Comando += " BASEISENTO = " & p_NotaFiscalDocumento.Baseisento.ToString.Replace(",", ".") & ","
        Comando += " VALIPI = " & p_NotaFiscalDocumento.Valipi.ToString.Replace(",", ".") & ","
        Comando += " BASEIPI = " & p_NotaFiscalDocumento.Baseipi.ToString.Replace(",", ".") & ","
        Comando += " ALIQIPI = " & p_NotaFiscalDocumento.Aliqipi.ToString.Replace(",", ".") & ","
        Comando += " VALISS = " & p_NotaFiscalDocumento.Valiss.ToString.Replace(",", ".") & ","
        Comando += " BASEISS = " & p_NotaFiscalDocumento.Baseiss.ToString.Replace(",", ".") & ","
        Comando += " ALIQISS = " & p_NotaFiscalDocumento.Aliqiss.ToString.Replace(",", ".") & ","
        Comando += " VALDESC = " & p_NotaFiscalDocumento.Valdesc.ToString.Replace(",", ".") & ","
        Comando += " VALACRESC = " & p_NotaFiscalDocumento.Valacresc.ToString.Replace(",", ".") & ","
        Comando += " VALPROD = " & p_NotaFiscalDocumento.Valprod.ToString.Replace(",", ".") & ","
        Comando += " VALSEGURO = " & p_NotaFiscalDocumento.Valseguro.ToString.Replace(",", ".") & ","
        Comando += " VALFRETE = " & p_NotaFiscalDocumento.Valfrete.ToString.Replace(",", ".") & ","
        Comando += " VALNOTA = " & p_NotaFiscalDocumento.Valnota.ToString.Replace(",", ".") & ","
        Comando += " STATUS = " & p_NotaFiscalDocumento.Status.ToString.Replace(",", ".") & ","
        Comando += " DTCANC = '" & fnTrataAspas(p_NotaFiscalDocumento.Dtcanc) & "',"
        Comando += " STTR = " & p_NotaFiscalDocumento.Sttr.ToString.Replace(",", ".") & ","
        Comando += " STATU = " & p_NotaFiscalDocumento.Statu.ToString.Replace(",", ".") & ","
        Comando += " CONT1 = " & p_NotaFiscalDocumento.Cont1.ToString.Replace(",", ".") & ","
        Comando += " CONT2 = " & p_NotaFiscalDocumento.Cont2.ToString.Replace(",", ".") & ","
        Comando += " VALOR1 = " & p_NotaFiscalDocumento.Valor1.ToString.Replace(",", ".") & ","
        Comando += " VALOR2 = " & p_NotaFiscalDocumento.Valor2.ToString.Replace(",", ".") & ","
        Comando += " TEXTO1 = '" & fnTrataAspas(p_NotaFiscalDocumento.Texto1) & "',"
        Comando += " TEXTO2 = '" & fnTrataAspas(p_NotaFiscalDocumento.Texto2) & "',"
        Comando += " VALDESPACESS = " & p_NotaFiscalDocumento.Valdespacess.ToString.Replace(",", ".") & ","
        Comando += " IMPIMPOSTO = " & p_NotaFiscalDocumento.Impimposto.ToString.Replace(",", ".") & ","
        Comando += " IMPPIS = " & p_NotaFiscalDocumento.Imppis.ToString.Replace(",", ".") & ","
        Comando += " IMPCOFINS = " & p_NotaFiscalDocumento.Impcofins.ToString.Replace(",", ".") & ","
        Comando += " VALDESCZONA = " & p_NotaFiscalDocumento.Valdesczona.ToString.Replace(",", ".") & ","
        Comando += " VALRETPIS = " & p_NotaFiscalDocumento.Valretpis.ToString.Replace(",", ".") & ","
        Comando += " PERRETPIS = " & p_NotaFiscalDocumento.Perretpis.ToString.Replace(",", ".") & ","
        Comando += " VALRETCSLL = " & p_NotaFiscalDocumento.Valretcsll.ToString.Replace(",", ".") & ","
        Comando += " PERRETCSLL = " & p_NotaFiscalDocumento.Perretcsll.ToString.Replace(",", ".") & ","
        Comando += " VALRETCOFINS = " & p_NotaFiscalDocumento.Valretcofins.ToString.Replace(",", ".") & ","
        Comando += " PERRETCOFINS = " & p_NotaFiscalDocumento.Perretcofins.ToString.Replace(",", ".") & ","
        Comando += " VALRETIR = " & p_NotaFiscalDocumento.Valretir.ToString.Replace(",", ".") & ","
        Comando += " PERRETIR = " & p_NotaFiscalDocumento.Perretir.ToString.Replace(",", ".") & ","
        Comando += " VALRETINSS = " & p_NotaFiscalDocumento.Valretinss.ToString.Replace(",", ".") & ","
        Comando += " PERRETINSS = " & p_NotaFiscalDocumento.Perretinss.ToString.Replace(",", ".") & ","
        Comando += " VALRETISS = " & p_NotaFiscalDocumento.Valretiss.ToString.Replace(",", ".") & ","
        Comando += " PERRETISS = " & p_NotaFiscalDocumento.Perretiss.ToString.Replace(",", ".") & ","
        ' Every Set item ends with a comma, so the last character is cut off before Where is
        ' appended: "... PERRETISS = 0," becomes "... PERRETISS = 0".
        Comando = Comando.Substring(0, Comando.Length - 1)

        Comando += " Where"
        Comando += " Empresa = " & p_NotaFiscalDocumento.Empresa
        Comando += " And Seq = " & p_NotaFiscalDocumento.Seq
        Comando += " And TpMov = " & p_NotaFiscalDocumento.Tpmov
        Comando += " And SerieNF = '" & fnTrataAspas(p_NotaFiscalDocumento.Serienf) & "'"
        Comando += " And NumNF = '" & fnTrataAspas(p_NotaFiscalDocumento.Numnf) & "'"

        Try
            ' The change is committed right after it runs, so each call is its own unit of work on
            ' this data object.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                ' On a database-layer error a rollback is attempted, and any failure of the
                ' rollback itself is ignored, so the original error is the one reported.
                objDados.sbFazRollback()
            Catch newEx As Exception

            End Try

            ' The message joins code and text with a slash, unlike the " - " the queries use.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            ' Exceptions that do not come from the database layer are rethrown without a rollback
            ' attempt.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Adds one TBDOCNF row with every column taken from the object, in the same column order as
    ''' the query list. Commit, rollback and error reporting follow the same path as sbAlterar.
    ''' </summary>
    Public Sub sbInserir(p_NotaFiscalDocumento As basNotaFiscalDocumento) Implements INotaFiscalDocumento.sbInserir

        'Ajusta PONTO por VÍRGULA quando valores numÉricos.

        Comando = "Insert Into TBDOCNF ("
        ' The column names here and the values below must keep the same order and count. A column
        ' added to one list and not the other shifts every later value into the wrong column or
        ' makes the statement fail.
        Comando += " EMPRESA,"
        Comando += " SEQ,"
        Comando += " TPMOV,"
        Comando += " SERIENF,"
        Comando += " NUMNF,"
        Comando += " DTEMISSAO,"
        Comando += " CODFC,"
        Comando += " NATOPER,"
        Comando += " NOMENOP,"
        Comando += " LOCALICMS,"
        Comando += " VALICMS,"
        Comando += " BASEICMS,"
        Comando += " ALIQICMS,"
        Comando += " VALICMSSUB,"
        Comando += " BASEICMSSUB,"
        Comando += " ALIQICMSSUB,"
        Comando += " BASEISENTO,"
        Comando += " VALIPI,"
        Comando += " BASEIPI,"
        Comando += " ALIQIPI,"
        Comando += " VALISS,"
        Comando += " BASEISS,"
        Comando += " ALIQISS,"
        Comando += " VALDESC,"
        Comando += " VALACRESC,"
        Comando += " VALPROD,"
        Comando += " VALSEGURO,"
        Comando += " VALFRETE,"
        Comando += " VALNOTA,"
        Comando += " STATUS,"
        Comando += " DTCANC,"
        Comando += " STTR,"
        Comando += " STATU,"
        Comando += " CONT1,"
        Comando += " CONT2,"
        Comando += " VALOR1,"
        Comando += " VALOR2,"
        Comando += " TEXTO1,"
        Comando += " TEXTO2,"
        Comando += " VALDESPACESS,"
        Comando += " IMPIMPOSTO,"
        Comando += " IMPPIS,"
        Comando += " IMPCOFINS,"
        Comando += " VALDESCZONA,"
        Comando += " VALRETPIS,"
        Comando += " PERRETPIS,"
        Comando += " VALRETCSLL,"
        Comando += " PERRETCSLL,"
        Comando += " VALRETCOFINS,"
        Comando += " PERRETCOFINS,"
        Comando += " VALRETIR,"
        Comando += " PERRETIR,"
        Comando += " VALRETINSS,"
        Comando += " PERRETINSS,"
        Comando += " VALRETISS,"
        Comando += " PERRETISS,"
        ' Replaces the trailing comma with the parenthesis that closes the column list.
        Comando = Comando.Substring(0, Comando.Length - 1) + ")"
        Comando += " Values ("
        ' Each value follows the same rule as in sbAlterar: numbers have their comma turned into a
        ' dot, and text and dates are quoted after fnTrataAspas.
        Comando += p_NotaFiscalDocumento.Empresa.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Seq.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Tpmov.ToString.Replace(",", ".") & ","
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Serienf) & "',"
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Numnf) & "',"
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Dtemissao) & "',"
        Comando += p_NotaFiscalDocumento.Codfc.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Natoper.ToString.Replace(",", ".") & ","
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Nomenop) & "',"
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Localicms) & "',"
        Comando += p_NotaFiscalDocumento.Valicms.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Baseicms.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Aliqicms.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valicmssub.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Baseicmssub.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Aliqicmssub.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Baseisento.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valipi.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Baseipi.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Aliqipi.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valiss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Baseiss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Aliqiss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valdesc.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valacresc.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valprod.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valseguro.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valfrete.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valnota.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Status.ToString.Replace(",", ".") & ","
        ' The cancellation date is quoted like any text, so a Nothing value is sent as '' and not
        ' as NULL.
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Dtcanc) & "',"
        Comando += p_NotaFiscalDocumento.Sttr.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Statu.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Cont1.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Cont2.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valor1.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valor2.ToString.Replace(",", ".") & ","
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Texto1) & "',"
        Comando += "'" & fnTrataAspas(p_NotaFiscalDocumento.Texto2) & "',"
        Comando += p_NotaFiscalDocumento.Valdespacess.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Impimposto.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Imppis.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Impcofins.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valdesczona.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretpis.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretpis.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretcsll.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretcsll.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretcofins.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretcofins.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretir.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretir.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretinss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretinss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Valretiss.ToString.Replace(",", ".") & ","
        Comando += p_NotaFiscalDocumento.Perretiss.ToString.Replace(",", ".") & ","
        ' Again replaces the last comma with a closing parenthesis, ending the Values list.
        Comando = Comando.Substring(0, Comando.Length - 1) + ")"

        Try
            ' Insert and commit run back to back on the same data object, as in sbAlterar.
            objDados.sbExecutaComando(Comando)
            objDados.sbFazCommit()
        Catch ex As BancoDados.ExcecaoBancoDados
            Try
                objDados.sbFazRollback()
            Catch newEx As Exception

            End Try

            ' Rethrown with the code and message joined by a slash, the same shape sbAlterar uses,
            ' so callers can handle both errors alike.
            Throw New Exception(ex.Codigo & "/" & ex.Mensagem)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Maps each row of the DataSet's first table to a new basNotaFiscalDocumento, keeping row
    ''' order; zero rows give an empty list. The local Retorno hides the field of the same name, so
    ''' this function builds a fresh list and leaves it to the caller to store.
    ''' </summary>
    Private Function fnMontaRetorno(ByVal p_Entrada As DataSet) As List(Of basNotaFiscalDocumento)

        Dim i As Integer
        Dim Retorno As List(Of basNotaFiscalDocumento)

        Try
            Retorno = New List(Of basNotaFiscalDocumento)

            ' Only Tables(0) is read; any further tables in the DataSet are ignored.
            For i = 0 To p_Entrada.Tables(0).Rows.Count - 1

                ' The new object is added before its fields are set, so Retorno(i) refers to the
                ' object made for row i.
                Retorno.Add(New basNotaFiscalDocumento)
                ' A database NULL becomes an empty string through ToString, so numeric columns
                ' fall back to 0 in that case; otherwise the column's text is assigned. IIf
                ' evaluates both arguments before it chooses, which here only costs a second
                ' ToString call.
                Retorno(i).Empresa = IIf(p_Entrada.Tables(0).Rows(i)("EMPRESA").ToString <> "", p_Entrada.Tables(0).Rows(i)("EMPRESA").ToString, 0)
                Retorno(i).Seq = IIf(p_Entrada.Tables(0).Rows(i)("SEQ").ToString <> "", p_Entrada.Tables(0).Rows(i)("SEQ").ToString, 0)
                Retorno(i).Tpmov = IIf(p_Entrada.Tables(0).Rows(i)("TPMOV").ToString <> "", p_Entrada.Tables(0).Rows(i)("TPMOV").ToString, 0)
                ' Text columns are copied with no fallback, so a NULL series becomes an empty
                ' string.
                Retorno(i).Serienf = p_Entrada.Tables(0).Rows(i)("SERIENF").ToString
                Retorno(i).Numnf = p_Entrada.Tables(0).Rows(i)("NUMNF").ToString
                ' The emission date arrives as the column's ToString text; if the column holds a
                ' date type, that text follows the current culture's date format.
                Retorno(i).Dtemissao = p_Entrada.Tables(0).Rows(i)("DTEMISSAO").ToString
                Retorno(i).Codfc = IIf(p_Entrada.Tables(0).Rows(i)("CODFC").ToString <> "", p_Entrada.Tables(0).Rows(i)("CODFC").ToString, 0)
                Retorno(i).Natoper = IIf(p_Entrada.Tables(0).Rows(i)("NATOPER").ToString <> "", p_Entrada.Tables(0).Rows(i)("NATOPER").ToString, 0)
                Retorno(i).Nomenop = p_Entrada.Tables(0).Rows(i)("NOMENOP").ToString
                Retorno(i).Localicms = p_Entrada.Tables(0).Rows(i)("LOCALICMS").ToString
                Retorno(i).Valicms = IIf(p_Entrada.Tables(0).Rows(i)("VALICMS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALICMS").ToString, 0)
                Retorno(i).Baseicms = IIf(p_Entrada.Tables(0).Rows(i)("BASEICMS").ToString <> "", p_Entrada.Tables(0).Rows(i)("BASEICMS").ToString, 0)
                Retorno(i).Aliqicms = IIf(p_Entrada.Tables(0).Rows(i)("ALIQICMS").ToString <> "", p_Entrada.Tables(0).Rows(i)("ALIQICMS").ToString, 0)
                Retorno(i).Valicmssub = IIf(p_Entrada.Tables(0).Rows(i)("VALICMSSUB").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALICMSSUB").ToString, 0)
                Retorno(i).Baseicmssub = IIf(p_Entrada.Tables(0).Rows(i)("BASEICMSSUB").ToString <> "", p_Entrada.Tables(0).Rows(i)("BASEICMSSUB").ToString, 0)
                Retorno(i).Aliqicmssub = IIf(p_Entrada.Tables(0).Rows(i)("ALIQICMSSUB").ToString <> "", p_Entrada.Tables(0).Rows(i)("ALIQICMSSUB").ToString, 0)
                Retorno(i).Baseisento = IIf(p_Entrada.Tables(0).Rows(i)("BASEISENTO").ToString <> "", p_Entrada.Tables(0).Rows(i)("BASEISENTO").ToString, 0)
                Retorno(i).Valipi = IIf(p_Entrada.Tables(0).Rows(i)("VALIPI").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALIPI").ToString, 0)
                Retorno(i).Baseipi = IIf(p_Entrada.Tables(0).Rows(i)("BASEIPI").ToString <> "", p_Entrada.Tables(0).Rows(i)("BASEIPI").ToString, 0)
                Retorno(i).Aliqipi = IIf(p_Entrada.Tables(0).Rows(i)("ALIQIPI").ToString <> "", p_Entrada.Tables(0).Rows(i)("ALIQIPI").ToString, 0)
                Retorno(i).Valiss = IIf(p_Entrada.Tables(0).Rows(i)("VALISS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALISS").ToString, 0)
                Retorno(i).Baseiss = IIf(p_Entrada.Tables(0).Rows(i)("BASEISS").ToString <> "", p_Entrada.Tables(0).Rows(i)("BASEISS").ToString, 0)
                Retorno(i).Aliqiss = IIf(p_Entrada.Tables(0).Rows(i)("ALIQISS").ToString <> "", p_Entrada.Tables(0).Rows(i)("ALIQISS").ToString, 0)
                Retorno(i).Valdesc = IIf(p_Entrada.Tables(0).Rows(i)("VALDESC").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALDESC").ToString, 0)
                Retorno(i).Valacresc = IIf(p_Entrada.Tables(0).Rows(i)("VALACRESC").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALACRESC").ToString, 0)
                Retorno(i).Valprod = IIf(p_Entrada.Tables(0).Rows(i)("VALPROD").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALPROD").ToString, 0)
                Retorno(i).Valseguro = IIf(p_Entrada.Tables(0).Rows(i)("VALSEGURO").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALSEGURO").ToString, 0)
                Retorno(i).Valfrete = IIf(p_Entrada.Tables(0).Rows(i)("VALFRETE").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALFRETE").ToString, 0)
                Retorno(i).Valnota = IIf(p_Entrada.Tables(0).Rows(i)("VALNOTA").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALNOTA").ToString, 0)
                Retorno(i).Status = IIf(p_Entrada.Tables(0).Rows(i)("STATUS").ToString <> "", p_Entrada.Tables(0).Rows(i)("STATUS").ToString, 0)
                ' A NULL cancellation date becomes an empty string, which matches the '' that
                ' sbAlterar and sbInserir write for an empty value.
                Retorno(i).Dtcanc = p_Entrada.Tables(0).Rows(i)("DTCANC").ToString
                Retorno(i).Sttr = IIf(p_Entrada.Tables(0).Rows(i)("STTR").ToString <> "", p_Entrada.Tables(0).Rows(i)("STTR").ToString, 0)
                Retorno(i).Statu = IIf(p_Entrada.Tables(0).Rows(i)("STATU").ToString <> "", p_Entrada.Tables(0).Rows(i)("STATU").ToString, 0)
                Retorno(i).Cont1 = IIf(p_Entrada.Tables(0).Rows(i)("CONT1").ToString <> "", p_Entrada.Tables(0).Rows(i)("CONT1").ToString, 0)
                Retorno(i).Cont2 = IIf(p_Entrada.Tables(0).Rows(i)("CONT2").ToString <> "", p_Entrada.Tables(0).Rows(i)("CONT2").ToString, 0)
                Retorno(i).Valor1 = IIf(p_Entrada.Tables(0).Rows(i)("VALOR1").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALOR1").ToString, 0)
                Retorno(i).Valor2 = IIf(p_Entrada.Tables(0).Rows(i)("VALOR2").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALOR2").ToString, 0)
                ' The free-text columns are also copied as plain strings, with NULL becoming an
                ' empty string.
                Retorno(i).Texto1 = p_Entrada.Tables(0).Rows(i)("TEXTO1").ToString
                Retorno(i).Texto2 = p_Entrada.Tables(0).Rows(i)("TEXTO2").ToString
                Retorno(i).Valdespacess = IIf(p_Entrada.Tables(0).Rows(i)("VALDESPACESS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALDESPACESS").ToString, 0)
                Retorno(i).Impimposto = IIf(p_Entrada.Tables(0).Rows(i)("IMPIMPOSTO").ToString <> "", p_Entrada.Tables(0).Rows(i)("IMPIMPOSTO").ToString, 0)
                Retorno(i).Imppis = IIf(p_Entrada.Tables(0).Rows(i)("IMPPIS").ToString <> "", p_Entrada.Tables(0).Rows(i)("IMPPIS").ToString, 0)
                Retorno(i).Impcofins = IIf(p_Entrada.Tables(0).Rows(i)("IMPCOFINS").ToString <> "", p_Entrada.Tables(0).Rows(i)("IMPCOFINS").ToString, 0)
                Retorno(i).Valdesczona = IIf(p_Entrada.Tables(0).Rows(i)("VALDESCZONA").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALDESCZONA").ToString, 0)
                Retorno(i).Valretpis = IIf(p_Entrada.Tables(0).Rows(i)("VALRETPIS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETPIS").ToString, 0)
                Retorno(i).Perretpis = IIf(p_Entrada.Tables(0).Rows(i)("PERRETPIS").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETPIS").ToString, 0)
                Retorno(i).Valretcsll = IIf(p_Entrada.Tables(0).Rows(i)("VALRETCSLL").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETCSLL").ToString, 0)
                Retorno(i).Perretcsll = IIf(p_Entrada.Tables(0).Rows(i)("PERRETCSLL").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETCSLL").ToString, 0)
                Retorno(i).Valretcofins = IIf(p_Entrada.Tables(0).Rows(i)("VALRETCOFINS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETCOFINS").ToString, 0)
                Retorno(i).Perretcofins = IIf(p_Entrada.Tables(0).Rows(i)("PERRETCOFINS").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETCOFINS").ToString, 0)
                Retorno(i).Valretir = IIf(p_Entrada.Tables(0).Rows(i)("VALRETIR").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETIR").ToString, 0)
                Retorno(i).Perretir = IIf(p_Entrada.Tables(0).Rows(i)("PERRETIR").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETIR").ToString, 0)
                Retorno(i).Valretinss = IIf(p_Entrada.Tables(0).Rows(i)("VALRETINSS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETINSS").ToString, 0)
                Retorno(i).Perretinss = IIf(p_Entrada.Tables(0).Rows(i)("PERRETINSS").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETINSS").ToString, 0)
                Retorno(i).Valretiss = IIf(p_Entrada.Tables(0).Rows(i)("VALRETISS").ToString <> "", p_Entrada.Tables(0).Rows(i)("VALRETISS").ToString, 0)
                Retorno(i).Perretiss = IIf(p_Entrada.Tables(0).Rows(i)("PERRETISS").ToString <> "", p_Entrada.Tables(0).Rows(i)("PERRETISS").ToString, 0)

            Next

        Catch ex As Exception
            ' Any failure while mapping, such as a column missing from the result, which makes the
            ' DataRow lookup throw, goes back to the query method, and that method rethrows it
            ' unchanged.
            Throw ex
        End Try

        ' Returns the list built here; the query methods store it in the field Retorno.
        Return Retorno

    End Function

    ''' <summary>
    ''' Exposes the instance's data object, the same one used by every query, commit and rollback
    ''' above, so closing it from outside also affects this instance.
    ''' </summary>
    Public ReadOnly Property Conexao As BancoDados.Dados Implements INotaFiscalDocumento.Conexao
        Get
            Return objDados
        End Get
    End Property
End Class
