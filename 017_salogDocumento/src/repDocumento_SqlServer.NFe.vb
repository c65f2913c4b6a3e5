' Reads document records from SQL Server for the IDocumento interface: one query lists the
' documents that point back to a given document through SEQNFEREFERENCIADA, and two lookups each
' read one column of TBDOCNE for a company and sequence. Each method writes its SQL into the
' shared Comando field, replacing whatever an earlier call left there, and passes it to
' objDados.fnExecutaComando, which returns a DataSet. fnConsulta16 hands that DataSet to
' fnMontaRetorno, which builds one basDocumento per row and calls VerificaNUMNFE for the optional
' NUMNFE column. All three public methods turn a RegistroNaoEncontrado database exception into an
' empty answer (an empty list, 0 or "0"). They wrap any other database exception in a plain
' Exception whose message joins the code and the text.
Partial Class repDocumento_SqlServer
    Implements IDocumento

    ''' <summary>
    ''' Returns the documents of the same company whose SEQNFEREFERENCIADA equals
    ''' p_basDocumento.Seq, keeping only those with STATUS '4' whose movement type is flagged 1, 2
    ''' or 3 in TBPNF. Only Empresa and Seq are read from the argument.
    ''' </summary>
    Function fnConsulta16(p_basDocumento As basDocumento) As List(Of basDocumento) Implements IDocumento.fnConsulta16
        ' The first assignment replaces the whole of Comando, so text from an earlier query never
        ' carries over. Every column named here must also be read by name in fnMontaRetorno, or
        ' building the object fails for that column.
        Comando = "Select"
        Comando = Comando + " t1.EMPRESA,"
        Comando = Comando + " t1.SEQ,"
        Comando = Comando + " t1.TPMOV,"
        Comando = Comando + " t1.SEQMOV,"
        Comando = Comando + " t1.NUMNF,"
        Comando = Comando + " t1.SERIENF,"
        Comando = Comando + " t1.TIPOFC,"
        Comando = Comando + " t1.CODFC,"
        Comando = Comando + " t1.NUMPED,"
        Comando = Comando + " t1.ENDERECO,"
        Comando = Comando + " t1.BAIRRO,"
        Comando = Comando + " t1.CIDADE,"
        Comando = Comando + " t1.UF,"
        Comando = Comando + " t1.PAIS,"
        Comando = Comando + " t1.CEP,"
        Comando = Comando + " t1.CXAPOSTAL,"
        Comando = Comando + " t1.CODTRANSP,"
        Comando = Comando + " t1.DEPTO,"
        Comando = Comando + " t1.VENDEDOR,"
        Comando = Comando + " t1.NATOPER,"
        Comando = Comando + " t1.RESFRETE,"
        Comando = Comando + " t1.VALFRETE,"
        Comando = Comando + " t1.VALSEGURO,"
        Comando = Comando + " t1.VALACRES,"
        Comando = Comando + " t1.VALDESC,"
        Comando = Comando + " t1.IR,"
        Comando = Comando + " t1.BASEICMS,"
        Comando = Comando + " t1.VALICMS,"
        Comando = Comando + " t1.BASEICMSSUB,"
        Comando = Comando + " t1.VALICMSSUB,"
        Comando = Comando + " t1.VALIPI,"
        Comando = Comando + " t1.VALTOTPROD,"
        Comando = Comando + " t1.VALTOTNOTA,"
        Comando = Comando + " t1.TOTITENS,"
        Comando = Comando + " t1.TOTDUP,"
        Comando = Comando + " t1.DTATDOC,"
        Comando = Comando + " t1.HRATDOC,"
        Comando = Comando + " t1.DTEMDOC,"
        Comando = Comando + " t1.DTESDOC,"
        Comando = Comando + " t1.STATUS,"
        Comando = Comando + " t1.NOMEFC,"
        Comando = Comando + " t1.NUMPEDFC,"
        Comando = Comando + " t1.OBS,"
        Comando = Comando + " t1.LOCALICMS,"
        Comando = Comando + " t1.CODREP,"
        Comando = Comando + " t1.VALISS,"
        Comando = Comando + " t1.CODTIPODUP,"
        Comando = Comando + " t1.STATUSIMP,"
        Comando = Comando + " t1.NOMENOP,"
        Comando = Comando + " t1.LANATU,"
        Comando = Comando + " t1.TIPOCRE,"
        Comando = Comando + " t1.DTCANC,"
        Comando = Comando + " t1.CODBCO,"
        Comando = Comando + " t1.CODAGE,"
        Comando = Comando + " t1.CODCTA,"
        Comando = Comando + " t1.STATU,"
        Comando = Comando + " t1.STIMP,"
        Comando = Comando + " t1.STFORMIMP,"
        Comando = Comando + " t1.STTR,"
        Comando = Comando + " t1.AUTORIZALD,"
        Comando = Comando + " t1.MOTCANCELA,"
        Comando = Comando + " t1.GERACOMISS,"
        Comando = Comando + " t1.NUMEMPENHO,"
        Comando = Comando + " t1.VALDESPACESS,"
        Comando = Comando + " t1.IMPIMPOSTO,"
        Comando = Comando + " t1.IMPPIS,"
        Comando = Comando + " t1.IMPCOFINS,"
        Comando = Comando + " t1.BASEIPI,"
        Comando = Comando + " t1.VALDESCZONA,"
        Comando = Comando + " t1.VALSUBSIDIO,"
        Comando = Comando + " t1.TIPOCONV,"
        Comando = Comando + " t1.VALDESCCONV,"
        Comando = Comando + " t1.TIPOSERVICO,"
        Comando = Comando + " t1.SEQCONV,"
        Comando = Comando + " t1.CODCIDADE,"
        Comando = Comando + " t1.SIMPLES,"
        Comando = Comando + " t1.SEQRELACIONADO,"
        Comando = Comando + " t1.SEQNFEREFERENCIADA,"
        Comando = Comando + " T1.NUMPDV,"
        Comando = Comando + " T1.NUMCUPOM,"
        Comando = Comando + " T1.STATUSVERTIS,"
        Comando = Comando + " T1.STATUSCALCES,"
        Comando = Comando + " T1.MENSAGEMVERTIS,"
        Comando = Comando + " T1.CODIGOVERTIS,"
        Comando = Comando + " T1.VALORICMSTOTAL"

        ' Because NUMNFE is not in this select list, VerificaNUMNFE finds no such column and
        ' DocneNUMNFE is "" on every document returned by this query.
        Comando = Comando + " From"
        Comando = Comando + " TBDOC t1"
        ' The join pairs the document's TPMOV with TBPNF.CODIGO for the same company, so that the
        ' flag test in the Where clause can be applied; a document whose movement type has no
        ' TBPNF row is dropped.
        Comando = Comando + " inner join"
        Comando = Comando + " TBPNF t2"
        Comando = Comando + " on t1.empresa = t2.empresa"
        Comando = Comando + " and t1.tpmov = t2.codigo"
        ' This inner join selects no TBDOCNE columns; it only removes documents that have no
        ' TBDOCNE row with the same company and SEQ.
        Comando = Comando + " inner join"
        Comando = Comando + " TBDOCNE t3"
        Comando = Comando + " on t1.empresa = t3.empresa"
        Comando = Comando + " And t1.SEQ = t3.Seq"

        Comando = Comando + " Where"
        ' Empresa and Seq are appended as bare text with no quotes, so the query compares them as
        ' numeric literals built from whatever their string form is.
        Comando = Comando + " t1.EMPRESA = " & p_basDocumento.Empresa
        Comando = Comando + " And t1.SEQNFEREFERENCIADA = " & p_basDocumento.Seq
        ' STATUS is compared as the quoted character '4', not as a number.
        Comando = Comando + " And t1.STATUS = '4'"
        ' ISNULL maps a missing flag to '0', which is outside the list. For example, a flag of
        ' NULL becomes '0' and the row is excluded, while a flag of '2' is kept.
        Comando = Comando + " And ISNULL( t2.Flag_NF_Complemento,'0') in ('1','2','3')"
        ' Ordering by SEQ makes the returned list come out in ascending sequence order.
        Comando = Comando + " Order by t1.SEQ"
        ' Retorno is the class-level field reused by this method; it is assigned on every path
        ' that does not throw, so the Return below never sees a value left from another call.
        Try
            Retorno = fnMontaRetorno(objDados.fnExecutaComando(Comando))
        Catch Excecao As BancoDados.ExcecaoBancoDados
            ' An empty result is reported by BancoDados as RegistroNaoEncontrado rather than as an empty
            ' table. That case is turned into an empty list, so callers never get Nothing for "no
            ' complements".
            If Excecao.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Retorno = New List(Of basDocumento)
            Else
                ' Any other database error code is rethrown as a plain Exception with the message
                ' "Codigo - Mensagem", so callers no longer see the ExcecaoBancoDados type. An
                ' exception thrown inside this Catch is not caught by the next Catch clause of the
                ' same Try.
                Throw New Exception(Excecao.Codigo & " - " & Excecao.Mensagem)
            End If
        Catch ExcecaoGenerica As Exception

            ' Only non-database exceptions reach here, such as a column conversion error raised
            ' inside fnMontaRetorno.
            Throw ExcecaoGenerica

        End Try
        Return Retorno
    End Function

    ''' <summary>
    ''' Returns TBDOCNE.SttrNFE for the document's company and sequence as an Integer. Both a NULL
    ''' value and a missing record give 0, so callers cannot tell these two cases apart by the
    ''' result.
    ''' </summary>
    Function fnConsultaSttrNFE(p_basDoc As basDocumento) As Integer Implements IDocumento.fnConsultaSttrNFE
        Dim Valor As Integer
        ' Comando is rebuilt from scratch here, replacing any text left by fnConsulta16 or another
        ' lookup.
        Comando = "Select t2.SttrNFE"
        Comando = Comando + " From TBDOCNE t2"
        Comando = Comando + " WHERE t2.EMPRESA = " & p_basDoc.Empresa
        Comando = Comando & " and t2.Seq = " & p_basDoc.Seq
        Try
            ' Only the first row of the first table is read below. If the key matches more than
            ' one row, the others are ignored.
            Dim ds As DataSet = objDados.fnExecutaComando(Comando)

            ' IIf evaluates both branches before choosing, which is harmless here because both are
            ' plain reads. For example, a NULL SttrNFE gives 0, and a stored 3 gives 3 after the
            ' Object is converted to Integer. Rows(0) is read without a row count check, so an
            ' empty table would raise an error that the generic Catch rethrows.
            Valor = IIf(Not IsDBNull(ds.Tables(0).Rows(0).Item("SttrNFE")), ds.Tables(0).Rows(0).Item("SttrNFE"), 0)
        Catch ExcSttrNFE As BancoDados.ExcecaoBancoDados
            ' A missing TBDOCNE record is reported through this exception code and mapped to the
            ' same 0 as a NULL column.
            If ExcSttrNFE.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Valor = 0
            Else
                ' The message format here is "Codigo/Message", using a slash and the exception's
                ' Message property, unlike the " - " and Mensagem used in fnConsulta16.
                Throw New Exception(ExcSttrNFE.Codigo & "/" & ExcSttrNFE.Message)
            End If
        Catch Excecao As Exception
            Throw Excecao
        End Try
        Return Valor
    End Function

    ''' <summary>
    ''' Returns TBDOCNE.NumNFE for the document's company and sequence as text. A NULL column and a
    ''' missing record both give the string "0", not an empty string.
    ''' </summary>
    Function fnConsultaChaveNFE(p_basDoc As basDocumento) As String Implements IDocumento.fnConsultaChaveNFE
        Dim NumNfe As String

        ' This reuses the same shared Comando field and the same TBDOCNE key (EMPRESA and Seq) as
        ' fnConsultaSttrNFE, reading a different column.
        Comando = "Select t2.NumNFE"
        Comando = Comando + " From TBDOCNE t2"
        Comando = Comando + " WHERE t2.EMPRESA = " & p_basDoc.Empresa
        Comando = Comando & " and t2.Seq = " & p_basDoc.Seq
        Try
            Dim ds As DataSet = objDados.fnExecutaComando(Comando)

            ' The "0" fallback is a string, so a caller testing for "no number" has to compare
            ' with "0". This differs from VerificaNUMNFE, which uses "" for the same column when
            ' it is empty.
            NumNfe = IIf(Not IsDBNull(ds.Tables(0).Rows(0).Item("NumNFE")), ds.Tables(0).Rows(0).Item("NumNFE"), "0")
        Catch ExcSttrNFE As BancoDados.ExcecaoBancoDados
            If ExcSttrNFE.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                ' A missing record gives the same "0" as a NULL NumNFE.
                NumNfe = "0"
            Else
                Throw New Exception(ExcSttrNFE.Codigo & "/" & ExcSttrNFE.Message)
            End If
        Catch Excecao As Exception
            Throw Excecao
        End Try
        Return NumNfe
    End Function

    ''' <summary>
    ''' Builds one basDocumento for each row of the DataSet's first table, keeping the row order of
    ''' the query. Every column named in the initializer must exist in that table, because
    ''' Item("NAME") throws for an unknown column; only NUMNFE is optional.
    ''' </summary>
    Private Function fnMontaRetorno(p_dtsEntrada As DataSet) As List(Of basDocumento)
        Try
            ' For numeric fields, a NULL column converts to "" through DBNull.ToString, and the
            ' IIf then substitutes 0. For example, a NULL VALFRETE becomes 0, while 12.5 is passed
            ' on as its text and converted on assignment. Fields assigned with a plain ToString
            ' get "" for NULL instead. ToList forces every row to be converted inside this Try, so
            ' one bad value fails the whole list.
            Return p_dtsEntrada.Tables(0).Rows.Cast(Of DataRow) _
                .Select(Function(Registro) New basDocumento With {.Empresa = IIf(Registro.Item("EMPRESA").ToString <> "", Registro.Item("EMPRESA").ToString, 0),
                                                                  .Seq = IIf(Registro.Item("SEQ").ToString <> "", Registro.Item("SEQ").ToString, 0),
                                                                  .Tpmov = IIf(Registro.Item("TPMOV").ToString <> "", Registro.Item("TPMOV").ToString, 0),
                                                                  .Seqmov = IIf(Registro.Item("SEQMOV").ToString <> "", Registro.Item("SEQMOV").ToString, 0),
                                                                  .Numnf = Registro.Item("NUMNF").ToString,
                                                                  .Serienf = Registro.Item("SERIENF").ToString,
                                                                  .Tipofc = Registro.Item("TIPOFC").ToString,
                                                                  .Codfc = IIf(Registro.Item("CODFC").ToString <> "", Registro.Item("CODFC").ToString, 0),
                                                                  .Numped = IIf(Registro.Item("NUMPED").ToString <> "", Registro.Item("NUMPED").ToString, 0),
                                                                  .Endereco = Registro.Item("ENDERECO").ToString,
                                                                  .Bairro = Registro.Item("BAIRRO").ToString,
                                                                  .Cidade = Registro.Item("CIDADE").ToString,
                                                                  .Uf = Registro.Item("UF").ToString,
                                                                  .Pais = Registro.Item("PAIS").ToString,
                                                                  .Cep = Registro.Item("CEP").ToString,
                                                                  .Cxapostal = Registro.Item("CXAPOSTAL").ToString,
                                                                  .Codtransp = IIf(Registro.Item("CODTRANSP").ToString <> "", Registro.Item("CODTRANSP").ToString, 0),
                                                                  .Depto = IIf(Registro.Item("DEPTO").ToString <> "", Registro.Item("DEPTO").ToString, 0),
                                                                  .Vendedor = IIf(Registro.Item("VENDEDOR").ToString <> "", Registro.Item("VENDEDOR").ToString, 0),
                                                                  .Natoper = IIf(Registro.Item("NATOPER").ToString <> "", Registro.Item("NATOPER").ToString, 0),
                                                                  .Resfrete = Registro.Item("RESFRETE").ToString,
                                                                  .Valfrete = IIf(Registro.Item("VALFRETE").ToString <> "", Registro.Item("VALFRETE").ToString, 0),
                                                                  .Valseguro = IIf(Registro.Item("VALSEGURO").ToString <> "", Registro.Item("VALSEGURO").ToString, 0),
                                                                  .Valacres = IIf(Registro.Item("VALACRES").ToString <> "", Registro.Item("VALACRES").ToString, 0),
                                                                  .Valdesc = IIf(Registro.Item("VALDESC").ToString <> "", Registro.Item("VALDESC").ToString, 0),
                                                                  .Ir = IIf(Registro.Item("IR").ToString <> "", Registro.Item("IR").ToString, 0),
                                                                  .Baseicms = IIf(Registro.Item("BASEICMS").ToString <> "", Registro.Item("BASEICMS").ToString, 0),
                                                                  .Valicms = IIf(Registro.Item("VALICMS").ToString <> "", Registro.Item("VALICMS").ToString, 0),
                                                                  .Baseicmssub = IIf(Registro.Item("BASEICMSSUB").ToString <> "", Registro.Item("BASEICMSSUB").ToString, 0),
                                                                  .Valicmssub = IIf(Registro.Item("VALICMSSUB").ToString <> "", Registro.Item("VALICMSSUB").ToString, 0),
                                                                  .Valipi = IIf(Registro.Item("VALIPI").ToString <> "", Registro.Item("VALIPI").ToString, 0),
                                                                  .Valtotprod = IIf(Registro.Item("VALTOTPROD").ToString <> "", Registro.Item("VALTOTPROD").ToString, 0),
                                                                  .Valtotnota = IIf(Registro.Item("VALTOTNOTA").ToString <> "", Registro.Item("VALTOTNOTA").ToString, 0),
                                                                  .Totitens = IIf(Registro.Item("TOTITENS").ToString <> "", Registro.Item("TOTITENS").ToString, 0),
                                                                  .Totdup = IIf(Registro.Item("TOTDUP").ToString <> "", Registro.Item("TOTDUP").ToString, 0),
                                                                  .Dtatdoc = Registro.Item("DTATDOC").ToString,
                                                                  .Hratdoc = Registro.Item("HRATDOC").ToString,
                                                                  .Dtemdoc = Registro.Item("DTEMDOC").ToString,
                                                                  .Dtesdoc = Registro.Item("DTESDOC").ToString,
                                                                  .Status = Registro.Item("STATUS").ToString,
                                                                  .Nomefc = Registro.Item("NOMEFC").ToString,
                                                                  .Numpedfc = Registro.Item("NUMPEDFC").ToString,
                                                                  .Obs = Registro.Item("OBS").ToString,
                                                                  .Localicms = Registro.Item("LOCALICMS").ToString,
                                                                  .Codrep = IIf(Registro.Item("CODREP").ToString <> "", Registro.Item("CODREP").ToString, 0),
                                                                  .Valiss = IIf(Registro.Item("VALISS").ToString <> "", Registro.Item("VALISS").ToString, 0),
                                                                  .Codtipodup = IIf(Registro.Item("CODTIPODUP").ToString <> "", Registro.Item("CODTIPODUP").ToString, 0),
                                                                  .Statusimp = IIf(Registro.Item("STATUSIMP").ToString <> "", Registro.Item("STATUSIMP").ToString, 0),
                                                                  .Nomenop = Registro.Item("NOMENOP").ToString,
                                                                  .Lanatu = IIf(Registro.Item("LANATU").ToString <> "", Registro.Item("LANATU").ToString, 0),
                                                                  .Tipocre = Registro.Item("TIPOCRE").ToString,
                                                                  .Dtcanc = Registro.Item("DTCANC").ToString,
                                                                  .Codbco = Registro.Item("CODBCO").ToString,
                                                                  .Codage = Registro.Item("CODAGE").ToString,
                                                                  .Codcta = Registro.Item("CODCTA").ToString,
                                                                  .Statu = IIf(Registro.Item("STATU").ToString <> "", Registro.Item("STATU").ToString, 0),
                                                                  .Stimp = IIf(Registro.Item("STIMP").ToString <> "", Registro.Item("STIMP").ToString, 0),
                                                                  .Stformimp = IIf(Registro.Item("STFORMIMP").ToString <> "", Registro.Item("STFORMIMP").ToString, 0),
                                                                  .Sttr = IIf(Registro.Item("STTR").ToString <> "", Registro.Item("STTR").ToString, 0),
                                                                  .Autorizald = Registro.Item("AUTORIZALD").ToString,
                                                                  .Motcancela = IIf(Registro.Item("MOTCANCELA").ToString <> "", Registro.Item("MOTCANCELA").ToString, 0),
                                                                  .Geracomiss = IIf(Registro.Item("GERACOMISS").ToString <> "", Registro.Item("GERACOMISS").ToString, 0),
                                                                  .Numempenho = Registro.Item("NUMEMPENHO").ToString,
                                                                  .Valdespacess = IIf(Registro.Item("VALDESPACESS").ToString <> "", Registro.Item("VALDESPACESS").ToString, 0),
                                                                  .Impimposto = IIf(Registro.Item("IMPIMPOSTO").ToString <> "", Registro.Item("IMPIMPOSTO").ToString, 0),
                                                                  .Imppis = IIf(Registro.Item("IMPPIS").ToString <> "", Registro.Item("IMPPIS").ToString, 0),
                                                                  .Impcofins = IIf(Registro.Item("IMPCOFINS").ToString <> "", Registro.Item("IMPCOFINS").ToString, 0),
                                                                  .Baseipi = IIf(Registro.Item("BASEIPI").ToString <> "", Registro.Item("BASEIPI").ToString, 0),
                                                                  .Valdesczona = IIf(Registro.Item("VALDESCZONA").ToString <> "", Registro.Item("VALDESCZONA").ToString, 0),
                                                                  .Valsubsidio = IIf(Registro.Item("VALSUBSIDIO").ToString <> "", Registro.Item("VALSUBSIDIO").ToString, 0),
                                                                  .Tipoconv = IIf(Registro.Item("TIPOCONV").ToString <> "", Registro.Item("TIPOCONV").ToString, 0),
                                                                  .Valdescconv = IIf(Registro.Item("VALDESCCONV").ToString <> "", Registro.Item("VALDESCCONV").ToString, 0),
                                                                  .Tiposervico = Registro.Item("TIPOSERVICO").ToString,
                                                                  .Seqconv = IIf(Registro.Item("SEQCONV").ToString <> "", Registro.Item("SEQCONV").ToString, 0),
                                                                  .Codcidade = IIf(Registro.Item("CODCIDADE").ToString <> "", Registro.Item("CODCIDADE").ToString, 0),
                                                                  .Simples = Registro.Item("SIMPLES").ToString,
                                                                  .Seqrelacionado = IIf(Registro.Item("SEQRELACIONADO").ToString <> "", Registro.Item("SEQRELACIONADO").ToString, 0),
                                                                  .Seqnfereferenciada = IIf(Registro.Item("SEQNFEREFERENCIADA").ToString <> "", Registro.Item("SEQNFEREFERENCIADA").ToString, 0),
                                                                  .Numpdv = IIf(Registro.Item("NUMPDV").ToString <> "", Registro.Item("NUMPDV").ToString, 0),
                                                                  .NumCupom = IIf(Registro.Item("NUMCUPOM").ToString <> "", Registro.Item("NUMCUPOM").ToString, 0),
                                                                  .Statuscalces = Registro.Item("STATUSCALCES").ToString,
                                                                  .Statusvertis = Registro.Item("STATUSVERTIS").ToString,
                                                                  .Mensagemvertis = Registro.Item("MENSAGEMVERTIS").ToString,
                                                                  .Codigovertis = IIf(Registro.Item("CODIGOVERTIS").ToString <> "", Registro.Item("CODIGOVERTIS").ToString, 0),
                                                                  .Valoricmstotal = IIf(Registro.Item("VALORICMSTOTAL").ToString <> "", Registro.Item("VALORICMSTOTAL").ToString, 0),
                                                                  .DocneNUMNFE = VerificaNUMNFE(Registro)
                                                                  }).ToList


        Catch ExcecaoGenerica As Exception
            ' Any failure while reading or converting a row surfaces here and is passed on to
            ' fnConsulta16's generic Catch.
            Throw ExcecaoGenerica
        End Try
    End Function
    ''' <summary>
    ''' Returns the row's NUMNFE as text, or "" when the table has no NUMNFE column or the value is
    ''' empty or NULL.
    ''' </summary>
    Private Function VerificaNUMNFE(dataRow As DataRow) As String
        ' AndAlso checks that the column exists before the row is indexed by it, because indexing
        ' a missing column would throw instead of returning a value.
        If dataRow.Table.Columns.Contains("NUMNFE") AndAlso dataRow("NUMNFE").ToString <> "" Then
            Return dataRow("NUMNFE")
        Else
            ' Both a missing column and a NULL value end here, because DBNull.ToString gives "".
            Return ""
        End If
    End Function
End Class
