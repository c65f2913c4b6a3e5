' Inserts product rows into TBMAT for a company, generating the next numeric item code when none
' is given, and reports whether an item or equivalence code already appears in item, coupon, NFC-e
' or order tables. Every statement is built as text in the class member Comando and run through
' objDados, so each method overwrites whatever Comando held before. Text values go through
' fnTextoSql and numeric values have commas turned into dots before being spliced in. fnInserir
' commits the insert, re-reads the stored row to feed the inclusion log, updates a per-table row
' counter and clears matching TBMATEX rows. The check functions run count queries in turn and stop
' querying at the first hit.
Imports sa_glo_Componentes
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Partial Friend Class repProduto_SqlServer
    Implements IProduto

    '------------------------------------------------------------------------
    '   Inclui o registro na tabela Produto
    '------------------------------------------------------------------------
    Public Function fnInserir(ByVal p_Produto As basProduto, Optional ByVal p_strUsuarioLiberacao As String = "") As String Implements IProduto.fnInserir
        ' The outer Try splits failures in two: BancoDados.ExcecaoBancoDados is rolled back and
        ' either swallowed (duplicate record) or rewrapped, while any other exception is rethrown
        ' unchanged. The return value is the CODITEM read back from the table, not the value
        ' passed in.
        Try
            Dim _strCodigo As String
            Dim _daTabela As DataSet
            ' A blank code, or one that fnToDbl turns into 0 (such as "0"), makes the code be
            ' generated from the current highest numeric code for the same company.
            If p_Produto.Coditem.Trim() = "" OrElse sa_glo_FuncoesGlobais.Globais.fnToDbl(p_Produto.Coditem) = 0 Then 'itens com código automatico
                ' The setting is compared after Trim and ToUpper, so " sim " also selects the
                ' zero-padded form; any other value selects the plain numeric form.
                If Configuracao.Config.IN_ZeroCodigoItem.Trim().ToUpper() = "SIM" Then
                    ' Takes the highest CODITEM that ISNUMERIC accepts, casts it to bigint, adds 1
                    ' and left-pads it with zeros to IN_TamCodigoItem characters. With a size of 6
                    ' and a highest code of 41, len(42) is 2, so four zeros are added and the
                    ' result is "000042". When the company has no numeric codes, max is NULL, so
                    ' isnull falls back to size-1 zeros plus '1', giving "000001".
                    Comando = "Select " & _
                    "isnull((Select replicate('0', " & Configuracao.Config.IN_TamCodigoItem & " - len(max(cast(Coditem as bigint)) + 1)) + cast((max(cast(Coditem as bigint)) + 1) as varchar) " & _
                    "from TBMAT where Empresa = " & p_Produto.Empresa & " and ISNUMERIC(Coditem) = 1) , replicate('0', " & Configuracao.Config.IN_TamCodigoItem & " - 1) + '1')  " & _
                    "as Coditem"
                Else
                    ' Same next-code rule without padding: a highest numeric code of 41 yields 42,
                    ' and an empty set yields '1' through isnull.
                    Comando = " Select " & _
                        "isnull((Select max(cast(Coditem as bigint)) + 1 from TBMAT where Empresa = " & p_Produto.Empresa & " and ISNUMERIC(Coditem) = 1) , '1') " & _
                        "as Coditem"
                End If
                ' The query always returns one row with one column, because the outer select has
                ' no FROM and isnull never yields NULL.
                _daTabela = objDados.fnExecutaComando(Comando)

                ' The generated code is written back into p_Produto, so the caller's object
                ' carries the new code after the call, and the insert and the read-back below both
                ' use it.
                p_Produto.Coditem = _daTabela.Tables(0).Rows(0)(0).ToString.Trim
            End If

            ' Each column below pairs with the value at the same position in the Values list, so a
            ' column added, removed or moved here must be changed in the same place there.
            Comando = "Insert Into TBMAT ("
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

            ' Each column name is followed by a comma, including the last, so the list can grow
            ' without special-casing its end.
            Comando += " CSTIPIENTRADA,"
            Comando += " CSTIPISAIDA,"
            Comando += " CEST,"

            ' Drops the trailing comma left after CEST and closes the column list.
            Comando = Comando.Substring(0, Comando.Length - 1) + ")"

            Comando += " Values ("
            ' Numeric values are written unquoted; ToString follows the current culture, so under
            ' a comma-decimal culture 12,5 becomes "12,5" and the Replace turns it into the SQL
            ' literal 12.5.
            Comando += p_Produto.Empresa.ToString.Replace(",", ".") + ","
            ' Text and date/time fields are wrapped in single quotes after fnTextoSql doubles any
            ' apostrophe inside them; a Nothing value goes in as an empty string ''.
            Comando += "'" + fnTextoSql(p_Produto.Coditem.Trim()) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dscitem) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Grpitem) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Grpitem2) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Grpitem3) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Grpitem4) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dispon) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dtultvend) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Horaultvend) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Ultnfvend) + "',"
            Comando += p_Produto.Valultvend.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Dtba) + "',"
            Comando += p_Produto.Qtditant.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Qtditentr.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Qtditsaida.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Qtditatu.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Qtditbloq.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Qtditdan.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Prcitem.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Prcprom.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Dtiprom) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dtfprom) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Ultcdata) + "',"
            Comando += p_Produto.Ultcforn.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Razfornec) + "',"
            Comando += p_Produto.Ultcqtd.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Ultcvalor.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Custmed.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Custpadr.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Unditem) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Embal) + "',"
            Comando += p_Produto.Qtdembal.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Estreserva.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Estmin.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Estmax.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Ipi.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Clasabc) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Clasfiscal) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Sittrib) + "',"
            Comando += p_Produto.Percisen.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Codicmss.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Redicms.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Loteecon.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Percomis.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Perdesc.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Margvend.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Giroideal.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Foto) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Mensagem) + "',"
            Comando += p_Produto.Seqmat.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Numdoccomp.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Numdocvend.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Ultnfcomp) + "',"
            Comando += p_Produto.Qtdultvend.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Multvenda.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Gondola) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Codequiv) + "',"
            Comando += p_Produto.Prcitem2.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Prcitem3.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Prcitem4.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Percprc1.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Percprc2.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Percprc3.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Clasabcvol) + "',"
            Comando += p_Produto.Tpdist.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Sttr.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Dtval) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dtatmat) + "',"
            Comando += p_Produto.Custoctb.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Temautld.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Codreticms.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Nbm) + "',"
            Comando += p_Produto.Pistrib.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Cofinstrib.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Dtinc) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Hrinc) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Dtatu) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Hratu) + "',"
            Comando += p_Produto.Redicmsent.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Natoper.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Incluijuros) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Ccusto) + "',"
            Comando += p_Produto.Redcredicms.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Percprodepe.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Liberacao.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Flaggrp) + "',"
            Comando += p_Produto.Meta.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Codtabela.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Seqconv.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Prodsoft) + "',"
            Comando += p_Produto.Naturezaprod.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Obrigalote.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Leiinfo) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Codticket) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Chavereg) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Cstentradapis) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Cstsaidapis) + "',"
            Comando += p_Produto.Aliquotapis.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Multbasepis.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Multsubpis.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Cstentradacofins) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Cstsaidacofins) + "',"
            Comando += p_Produto.Aliquotacofins.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Multbasecofins.ToString.Replace(",", ".") + ","
            Comando += p_Produto.Multsubcofins.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.Marca) + "',"
            Comando += "'" + fnTextoSql(p_Produto.Observacao) + "',"
            Comando += p_Produto.AliquotaPisSaida.ToString.Replace(",", ".") + ","
            Comando += p_Produto.AliquotaCofinsSaida.ToString.Replace(",", ".") + ","
            Comando += "'" + fnTextoSql(p_Produto.StatusCalces) + "',"
            Comando += "'" + fnTextoSql(p_Produto.StatusVertis) + "',"

            Comando += "'" + fnTextoSql(p_Produto.CSTIPIENTRADA) + "',"
            Comando += "'" + fnTextoSql(p_Produto.CSTIPISAIDA) + "',"
            Comando += "'" + fnTextoSql(p_Produto.CEST) + "',"

            ' Drops the trailing comma after the CEST value and closes the Values list, mirroring
            ' the column list.
            Comando = Comando.Substring(0, Comando.Length - 1) + ")"

            ' A duplicate key here arrives as ExcecaoBancoDados and is handled by the Catch at the
            ' end of the function.
            objDados.sbExecutaComando(Comando)
            ' The insert is committed before the row is read back, logged and counted, so a
            ' failure in those later steps does not undo the insert.
            objDados.sbFazCommit()


            ' The row is re-read in full because the log call below takes the whole DataTable, and
            ' the returned code comes from what the database stored.
            Comando = "Select * From TBMAT WITH(NOLOCK) Where"
            Comando += " EMPRESA = " & p_Produto.Empresa
            Comando += " And CODITEM = '" + fnTextoSql(p_Produto.Coditem.Trim()) + "'"
            _daTabela = objDados.fnExecutaComando(Comando)
            ' Rows(0) assumes the just-committed row is found with the same EMPRESA and trimmed
            ' CODITEM.
            _strCodigo = _daTabela.Tables(0).Rows(0).Item("CODITEM").ToString()

            ' A failure while writing the inclusion log is only recorded through NegLog and does
            ' not stop the insert from completing.
            Try
                'Incluido o log
                negLogSistema.sbGravarLogInclusao(Configuracao.Config.Empresa, _
                                                  Configuracao.Config.Usuario, _
                                                  enmLogEntidade.ProdutoSaidas, _
                                                  _strCodigo, _
                                                  _daTabela.Tables(0), p_strUsuarioLiberacao)
            Catch ex As Exception
                ' Logs the exception under the configured user; the product row remains inserted.
                NegLog.sbGravaLog(Configuracao.Config.Usuario, ex)
            End Try

            ' Passes the table name and 1 to the row-count tracker; this runs only after a
            ' successful insert and read-back.
            objQtdREgTabelas.fnAtualizaQtdRegTabelas("TBMAT", 1)

            Try
                'Apaga EAN Antigo
                Comando = "Delete From TBMATEX Where"
                ' Only rows of this company and this item code are considered.
                Comando += " EMPRESA = " & p_Produto.Empresa
                Comando += " And CODITEM = '" + fnTextoSql(p_Produto.Coditem.Trim()) + "'"
                ' The delete is limited to rows with TIPO 0 and an empty CODEQUIV, so rows with
                ' any other TIPO or with a CODEQUIV value are kept.
                Comando += " And TIPO = 0"
                Comando += " And CODEQUIV = ''"
                objDados.sbExecutaComando(Comando)
                ' Any failure of this cleanup is silently ignored and the insert still returns its
                ' code.
                objDados.sbFazCommit()
            Catch ex As Exception

            End Try

            ' Reached only when the insert and read-back succeed; the log and cleanup steps cannot
            ' prevent it.
            Return _strCodigo
        Catch err As BancoDados.ExcecaoBancoDados
            ' The rollback is attempted for any database error, and an error raised by the
            ' rollback itself is discarded so the original error is what gets handled.
            Try
                objDados.sbFazRollback()
            Catch ex As Exception

            End Try
            ' A duplicate-record error is treated as a non-failure: the function exits without a
            ' Return, so the caller receives Nothing instead of a code.
            If err.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.ComandoInserirRegistroExistente Then
                Exit Function
            Else
                ' Every other database error becomes a plain Exception whose message is the
                ' numeric code and the text joined by " - ".
                Throw New Exception(CStr(err.Codigo) + " - " + CStr(err.Mensagem))
            End If
        Catch ex As Exception
            ' Exceptions that are not ExcecaoBancoDados, such as a missing row on read-back, reach
            ' the caller with no rollback attempt.
            Throw ex
        End Try
    End Function

#Region " fnVerificaMovimentacao "
    Public Function fnVerificaMovimentacao(ByVal p_intEmpresa As Integer, ByVal p_strCoditem As String) As Boolean Implements IProduto.fnVerificaMovimentacao
        ' Returns True when the item code appears in any of five item tables for the company; the
        ' tables are checked in order and each later query runs only while no earlier one has
        ' matched.
        Try
            Dim retorno As Boolean
            retorno = False

            ' retorno is still False at this point, so this first query always runs.
            If Not retorno Then
                ' TBDOCIT is matched on CODMAT2.
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBDOCIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                Comando += " " & vbTab & "and I.CODMAT2 = '" & fnTextoSql(p_strCoditem.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                ' Count returns exactly one row, so Rows(0)(0) is always present; any count above
                ' zero marks the item as moved.
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' TBCUP is matched on CODMAT.
            If Not retorno Then
                Comando = " Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBCUP I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                Comando += " " & vbTab & "and I.CODMAT = '" & fnTextoSql(p_strCoditem.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' SATBPDV_NFCE_ITEM is matched on CODMAT.
            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "SATBPDV_NFCE_ITEM I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                Comando += " " & vbTab & "and I.CODMAT = '" & fnTextoSql(p_strCoditem.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' TBPEVIT is matched on CODMAT2.
            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CodMat2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBPEVIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                Comando += " " & vbTab & "and I.CODMAT2 = '" & fnTextoSql(p_strCoditem.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' TBPECIT is matched on CODMAT2.
            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CodMat2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBPECIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                Comando += " " & vbTab & "and I.CODMAT2 = '" & fnTextoSql(p_strCoditem.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' False only when all five counts were zero.
            Return retorno

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are rewrapped as "code/message", with a slash instead of the " - "
            ' used by fnInserir.
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region " fnVerificaMovimentacaoEquivalencia "
    Public Function fnVerificaMovimentacaoEquivalencia(ByVal p_intEmpresa As Integer, ByVal p_strCodEquiv As String) As Boolean Implements IProduto.fnVerificaMovimentacaoEquivalencia
        ' Same short-circuit scan as fnVerificaMovimentacao over the same five tables, but each
        ' table is matched on a different column, so the two functions are not interchangeable.
        Try
            Dim retorno As Boolean
            retorno = False

            ' The first query always runs because retorno starts False.
            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBDOCIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                ' TBDOCIT is matched on CODMAT here, where fnVerificaMovimentacao uses CODMAT2.
                Comando += " " & vbTab & "and I.CODMAT = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            If Not retorno Then
                Comando = " Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBCUP I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                ' TBCUP is matched on CODITEM here, where fnVerificaMovimentacao uses CODMAT.
                Comando += " " & vbTab & "and I.CODITEM = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If
            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CODMAT)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "SATBPDV_NFCE_ITEM I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                ' SATBPDV_NFCE_ITEM is matched on CODEQUIV here, where fnVerificaMovimentacao uses
                ' CODMAT.
                Comando += " " & vbTab & "and I.CODEQUIV = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CodMat2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBPEVIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                ' TBPEVIT is matched on CodMat here, where fnVerificaMovimentacao uses CODMAT2.
                Comando += " " & vbTab & "and I.CodMat = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            If Not retorno Then
                Comando = "Select " & vbCrLf
                Comando += " " & vbTab & "Count(I.CodMat2)" & vbCrLf
                Comando += " From" & vbCrLf
                Comando += " " & vbTab & "TBPECIT I WITH(NOLOCK)" & vbCrLf
                Comando += " where " & vbCrLf
                Comando += " " & vbTab & "I.EMPRESA = " & p_intEmpresa & vbCrLf
                ' TBPECIT is matched on CODMAT here, where fnVerificaMovimentacao uses CODMAT2.
                Comando += " " & vbTab & "and I.CODMAT = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf

                Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
                If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                    retorno = True
                End If
            End If

            ' True as soon as any table held at least one matching row; the remaining queries were
            ' skipped.
            Return retorno
        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are rewrapped as "code/message".
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    Public Function fnVerificaEquivalencia(ByVal p_intEmpresa As Integer, ByVal p_strCodEquiv As String, ByVal p_intTipo As Integer) As Boolean Implements IProduto.fnVerificaEquivalencia
        ' Runs a single count on TBMATEQ and returns True when at least one row has this company,
        ' equivalence code and type.
        Try
            Dim retorno As Boolean

            retorno = False

            ' The code is trimmed before it is quoted, so surrounding spaces in p_strCodEquiv do
            ' not affect the match.
            Comando = "Select " & vbCrLf
            Comando += " " & vbTab & "Count(E.CodEquiv)" & vbCrLf
            Comando += " From" & vbCrLf
            Comando += " " & vbTab & "TBMATEQ E WITH(NOLOCK)" & vbCrLf
            Comando += " where " & vbCrLf
            Comando += " " & vbTab & "E.EMPRESA = " & p_intEmpresa & vbCrLf
            Comando += " " & vbTab & "and E.CodEquiv = '" & fnTextoSql(p_strCodEquiv.Trim) & "'" & vbCrLf
            ' p_intTipo is an Integer and is concatenated directly as a number, without quotes.
            Comando += " " & vbTab & "and E.Tipo = " & p_intTipo

            Dim _dsQuantidade As DataSet = objDados.fnExecutaComando(Comando)
            ' A count of zero, including for an unknown code, gives False.
            If CInt(_dsQuantidade.Tables(0).Rows(0)(0).ToString) > 0 Then
                retorno = True
            End If

            Return retorno
        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception(CInt(ex.Codigo) & "/" & ex.Mensagem)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Prepares a string for use inside a single-quoted SQL literal built by this class.
    ''' </summary>
    Private Shared Function fnTextoSql(ByVal p_strValor As String) As String
        ' Nothing becomes an empty string, so the callers write '' into the statement instead of
        ' failing on Replace.
        If p_strValor Is Nothing Then
            Return ""
        End If
        ' Each apostrophe is doubled so that it stays inside the literal: D'AGUA becomes D''AGUA,
        ' which SQL Server reads back as D'AGUA.
        Return p_strValor.Replace("'", "''")
    End Function

End Class
