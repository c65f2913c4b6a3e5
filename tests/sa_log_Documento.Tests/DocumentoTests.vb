' Integration tests for the document services. Each test builds neg* objects for company 1 and
' user TESTE and checks their effects with raw SQL through fnValor. The shared constructor sets up
' the database once for the whole partial class, so every test shares one database and keeps apart
' only by using distinct keys: movement types, SEQs and item codes. The screen tests open a modal
' screen and let a WinForms timer play the user. On each tick the timer finds the topmost visible
' form, acts on it and marks answered dialogs through Tag. The two sales-return tests rely on
' registrations that sbCadastrosDaDevolucao inserts only once.
Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_log_Documento

''' <summary>
''' The document services other parts call (NF number counters, lot rows, stored NF-e XML, NF-e rows of a document)
''' through their neg* classes on the SQL Server stand-in: a database created from database/ and brought up to date
''' by 015's update.
''' </summary>
Public Class DocumentoTests

    ''' <summary>
    ''' Runs once, before any test of the partial class, including the tests kept in the other files
    ''' of DocumentoTests. A new directory under the temp folder isolates this run. The provider and
    ''' database name must be set before the update runs against that directory.
    ''' </summary>
    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_log_Documento.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Documento"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row of the query. Rows(0) throws when there is no row,
    ''' so this is only used where a row must exist. The other files of the partial class use it
    ''' too.
    ''' </summary>
    Private Shared Function fnValor(ByVal p_strComando As String) As Object
        Return New Dados().fnExecutaComando(p_strComando).Tables(0).Rows(0)(0)
    End Function

    <Fact>
    Public Sub Numero_da_nota_e_entregue_em_sequencia_e_o_contador_fica_um_passo_a_frente()
        ' Each call returns the current number and advances the counter. Two calls give 1 and 2,
        ' leaving TBHNF at 3 for type 501, one ahead of the last number handed out.
        Dim objNegocio As New negHeaderNotaFiscal(1, "TESTE")
        Assert.Equal(1, CInt(objNegocio.sbAtualizaHeader(1, 501).Numnf))
        Assert.Equal(2, CInt(objNegocio.sbAtualizaHeader(1, 501).Numnf))
        Assert.Equal(3, CInt(fnValor("Select NUMNF From TBHNF Where EMPRESA = 1 And TPMOV = 501")))
    End Sub

    <Fact>
    Public Sub Numero_de_contingencia_comeca_em_1_na_serie_900_e_avanca()
        Dim objNegocio As New negHeaderNotaFiscal(1, "TESTE")
        ' The first contingency number for type 502 is 1, in series 900. The next call gives 2.
        Dim objPrimeiro = objNegocio.sbAtualizaContigencia(1, 502)
        Assert.Equal(1, CInt(objPrimeiro.Numnfscan))
        Assert.Equal("900", objPrimeiro.Serienfscan.Trim)
        Assert.Equal(2, CInt(objNegocio.sbAtualizaContigencia(1, 502).Numnfscan))
    End Sub

    <Fact>
    Public Sub Lote_do_documento_e_inserido_e_depois_alterado_no_lugar()
        ' Saving the same object twice updates the row instead of adding one. The read for company
        ' 1, type 2, order 77 therefore holds a single lot with quantity 5. Lote is trimmed
        ' because it may come back padded.
        Dim objNegocio As New negDocumentoLotes(1, "TESTE")
        Dim objLote As New basDocumentoLotes With {.Empresa = 1, .Tipoped = 2, .Numped = 77, .Item = 1, .Lote = "L1", .Serie = "S1", .Qtditem = 3}
        objNegocio.sbPersistir(objLote)
        objLote.Qtditem = 5
        objNegocio.sbPersistir(objLote)

        Dim lstLotes = objNegocio.fnConsulta01(1, 2, 77)
        Assert.Single(lstLotes)
        Assert.Equal(5.0, lstLotes(0).Qtditem)
        Assert.Equal("L1", lstLotes(0).Lote.Trim)

        ' Uma quantidade fracionada (com vírgula na cultura pt-BR) vai ao comando como número.
        objLote.Qtditem = 2.5
        objNegocio.sbPersistir(objLote)
        ' Reading back exactly 2.5 shows the fraction was kept. If "2,5" had gone into the
        ' command, the statement would fail or store another value.
        Assert.Equal(2.5, objNegocio.fnConsulta01(1, 2, 77).Single.Qtditem)
    End Sub

    <Fact>
    Public Sub Duplicata_achada_pelo_valor_com_centavos()
        ' The row is inserted by raw SQL. The lookup passes every key, the value 13.5 included, so
        ' if the decimal were sent wrongly, Single would fail on an empty result.
        Call New Dados().sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, CODIGO, DTVENCTO, VALDUP, SITDUP) Values (1, '20261201', '88/1', 1, 1, '88', '20261231', 13.5, '0')", False)
        ' O valor com vírgula na cultura pt-BR vai ao comando como número.
        Assert.Equal("88/1", New negDuplicata(1, "TESTE").fnConsulta01(1, 1, 1, 88, "20261231", 13.5, "0").Single.Numdup.Trim)
    End Sub

    <Fact>
    Public Sub Xml_da_nota_guardado_e_lido_pelo_seq_so_enquanto_ativo()
        Dim objNegocio As New negXmlNFE(1, "TESTE")
        Dim objXml As New basXmlNFE With {.Empresa = 1, .Chvnfe = "35261200000000000000550010000000011000000011", .Numped = 9, .Seq = 900,
                                          .Numnf = "1", .Serienf = "1", .Status = "0", .Tpmov = 501, .Tipofc = "1", .Codfc = 1,
                                          .Xmlnfe = XDocument.Parse("<nfeProc><NFe/></nfeProc>"), .Conciliacao = XDocument.Parse("<Conciliacao/>")}
        ' A record with status "0" is found by SEQ 900.
        objNegocio.sbPersistir(objXml)
        Assert.Equal("35261200000000000000550010000000011000000011", objNegocio.fnConsultaUnico(1, 900).Chvnfe.Trim)

        ' After the same object is saved again with status "1", fnConsultaUnico returns Nothing,
        ' so a status "1" record is not returned by SEQ.
        objXml.Status = "1"
        objNegocio.sbPersistir(objXml)
        Assert.Null(objNegocio.fnConsultaUnico(1, 900))
    End Sub

    <Fact>
    Public Sub Dados_da_NFe_do_documento_sao_gravados_alterados_e_lidos_pelo_seq()
        Dim objNegocio As New negNotaFiscalEletronicaDocumento(1, "TESTE")
        ' With no row for SEQ 910, Nothing comes back, so the first save below must insert.
        Assert.Null(objNegocio.fnConsultaUnico(1, 910))
        Dim objNFe As New basNotaFiscalEletronicaDocumento With {.Empresa = 1, .Seq = 910, .Tpmov = 501, .Serienf = "1", .Numnf = "15",
                                                                 .Numnfe = "35261200000000000000550010000000151000000151", .Sttrnfe = 1}
        ' The second save must update in place. The read gives 12, and TBDOCNE keeps one row for
        ' SEQ 910.
        objNegocio.sbPersistir(objNFe)
        objNFe.Sttrnfe = 12
        objNegocio.sbPersistir(objNFe)

        Dim objLido = objNegocio.fnConsultaUnico(1, 910)
        Assert.Equal(12, objLido.Sttrnfe)
        Assert.Equal("35261200000000000000550010000000151000000151", objLido.Numnfe.Trim)
        Assert.Equal(1, CInt(fnValor("Select Count(*) From TBDOCNE Where EMPRESA = 1 And SEQ = 910")))
    End Sub

    <Fact>
    Public Sub Documento_lancado_pelo_componente_de_estoque_baixa_o_estoque_e_cancelado_devolve()
        Dim objDados As New Dados
        ' Movement type 520 and material M1, with 10 in stock, must exist before fnInsereDoc runs.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES) Values (1, 520, '2')", False)
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, QTDITATU) Values (1, 'M1', 10)", False)
        Config.Empresa = 1 : Config.Usuario = "TESTE"

        Dim objDocumento As New basDocumentoExtendido With {.Empresa = 1, .Tpmov = 520, .Numnf = 33, .Serienf = "1", .Tipofc = "C", .Codfc = 1,
                                                            .Status = "4", .Dtemdoc = "20261215", .Valtotnota = 30, .Valtotprod = 30, .Valicms = 5.4}
        objDocumento.Itens.Add(New basItemDocumento With {.Empresa = 1, .Item = 1, .Codmat = "M1", .Codmat2 = "M1", .Dscmat = "MATERIAL 1", .Qtdmat = 3,
                                                          .Valunit = 10, .Valtotal = 30, .Tpmov = 520, .Codsittrib = "000", .Id_trib = 7})
        Dim objNegocio As New negDocumento(1, "TESTE")
        ' fnInsereDoc returns the new document's SEQ, checked to be non-zero. The header ICMS and
        ' the item's ID_TRIB are stored as given, and the 3 units leave stock: 10 - 3 = 7.
        Dim intSeq As Integer = objNegocio.fnInsereDoc(objDocumento)
        Assert.NotEqual(0, intSeq)
        Assert.Equal(5.4, CDbl(fnValor("Select VALICMS From TBDOC Where EMPRESA = 1 And SEQ = " & intSeq)))
        Assert.Equal(7, CInt(fnValor("Select ID_TRIB From TBDOCIT Where EMPRESA = 1 And SEQ = " & intSeq)))
        Assert.Equal(7.0, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = 'M1'")))

        ' Cancelling sets STATUS to '2' and puts the 3 units back: 7 + 3 = 10.
        Assert.True(objNegocio.fnCancelarDoc(intSeq))
        Assert.Equal("2", CStr(fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = " & intSeq)).Trim)
        Assert.Equal(10.0, CDbl(fnValor("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM = 'M1'")))
        ' A document cancelled already is refused.
        Assert.False(objNegocio.fnCancelarDoc(intSeq))
    End Sub

    ''' <summary>
    ''' Set on the first call, so the registrations go in once per class even though both return
    ''' tests call the helper. A second insert would repeat the same keys in the shared database.
    ''' </summary>
    Private Shared blnCadastrosDaDevolucao As Boolean

    ''' <summary>O cliente (também fornecedor pelo CPF), os tipos de movimento da venda (600) e da devolução (610), o CFOP de
    ''' devolução e o vendedor das vendas devolvidas pela tela.</summary>
    Private Shared Sub sbCadastrosDaDevolucao()
        If blnCadastrosDaDevolucao Then Return
        blnCadastrosDaDevolucao = True
        Dim objDados As New Dados
        ' Customer 10 and supplier 10 share one CPF, so the return, an entry, can be recorded for
        ' the supplier found by the customer's CPF.
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, UF, CGCCPF) Values (1, 10, 'F', 'CLIENTE DE TESTE', 'SP', '12345678909')", False)
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF, UF) Values (1, 10, 'CLIENTE DE TESTE', '12345678909', 'SP')", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, DEVOLUCAO) Values (1, 600, '2', '1', '1', 'NAO')", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, DEVOLUCAO) Values (1, 610, '1', '1', '1', 'SIM')", False)
        objDados.sbExecutaComando("Insert Into TBNOP (EMPRESA, CODIGO, DESCRICAO) Values (1, '1202', 'DEVOLUCAO DE VENDA')", False)
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 43, 'VENDEDOR DA VENDA')", False)
    End Sub

    ''' <summary>Abre a tela de devolução de saída, acha a venda pelo documento, devolve todos os seus itens com o CFOP 1202 e
    ''' o tipo de entrada que a lista oferece e confirma; dá as mensagens mostradas e quantos itens a pesquisa achou.</summary>
    Private Shared Function fnDevolvePelaTela(ByVal p_intVenda As Integer, ByRef p_intItensAchados As Integer) As List(Of String)
        ' A ByRef parameter cannot be used inside a lambda. The count is therefore kept in a local
        ' and copied out after the screen closes. It starts at -1, so a run that never reached the
        ' search step is told apart from an empty grid.
        Dim intVenda As Integer = p_intVenda
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        Dim intItensAchados As Integer = -1
        Dim intPerguntas As Integer = 0
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     Dim lstBotoes As List(Of Button) = frmTela.Controls.OfType(Of Button).ToList
                                     ' Steps on frmDevolucao advance once per tick while it is on
                                     ' top. Step 1 searches by the sale's SEQ, step 2 counts the
                                     ' grid rows and selects them all, step 3 opens the
                                     ' movement-type list, and step 4 confirms. Any later tick
                                     ' closes the screen.
                                     If TypeOf frmTela Is frmDevolucao Then
                                         intPasso += 1
                                         Select Case intPasso
                                             Case 1
                                                 ' O documento digitado vai ao filtro como na saída do campo (sem ele a pesquisa é só pela data).
                                                 Dim txtSEQ As Control = frmTela.Controls.Find("txtSEQ", True)(0)
                                                 txtSEQ.Text = CStr(intVenda)
                                                 txtSEQ.DataBindings(0).WriteValue()
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnPesquisar", True)(0), Button).PerformClick))
                                             Case 2
                                                 ' Counted on the tick after the search, once the
                                                 ' grid has been filled.
                                                 intItensAchados = CType(frmTela.Controls.Find("grdItens", True)(0), DataGridView).Rows.Count
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnSelecionarTodosItens", True)(0), Button).PerformClick))
                                             Case 3
                                                 ' Seta para a direita: a lista dos tipos de movimento de devolução.
                                                 Dim txtTpMov As Control = frmTela.Controls.Find("txtTpMovDevolucao", True)(0)
                                                 ' Queued with BeginInvoke, so the list screen runs
                                                 ' its own modal loop after this tick returns.
                                                 frmTela.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtTpMov, {New KeyEventArgs(Keys.Right)})))
                                             Case 4
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnConfirmar", True)(0), Button).PerformClick))
                                             Case Else
                                                 frmTela.Close()
                                         End Select
                                     ElseIf TypeOf frmTela Is sa_glo_Componentes.frmCapturaLista Then
                                         frmTela.Tag = "visto"
                                         frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                     ElseIf frmTela.Controls.OfType(Of TextBox).Any Then
                                         ' A pergunta do CFOP (sbMsgPrompt).
                                         frmTela.Tag = "visto"
                                         ' Só a primeira pergunta: um CFOP recusado volta a ser pedido, e a segunda sai vazia.
                                         intPerguntas += 1
                                         ' Setting DialogResult closes the modal prompt with OK.
                                         frmTela.Controls.OfType(Of TextBox).First.Text = If(intPerguntas = 1, "1202", "")
                                         frmTela.DialogResult = DialogResult.OK
                                     ElseIf lstBotoes.Count > 0 Then
                                         ' Caixas de mensagem: repete o CFOP para os outros itens e não põe observação.
                                         frmTela.Tag = "visto"
                                         Dim strTexto As String = String.Join(" ", frmTela.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                                 Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(frmTela))))
                                         lstMensagens.Add(strTexto)
                                         ' A text mentioning "repetir" is answered Yes and any
                                         ' other text No. When the box has neither button, its
                                         ' first button is used.
                                         Dim btnResposta As Button = lstBotoes.FirstOrDefault(Function(b) b.Text = If(strTexto.Contains("repetir"), "Yes", "No"))
                                         If btnResposta Is Nothing Then btnResposta = lstBotoes.First
                                         btnResposta.PerformClick()
                                     End If
                                 End Sub
        tmrTela.Start()
        Try
            ' Returns only after the timer has closed the return screen.
            negDocumento.sbAbreTelaDevolucao(1, "TESTE", False)
        Finally
            tmrTela.Stop()
        End Try
        ' Copied out only after the modal screen has returned and the timer has stopped.
        p_intItensAchados = intItensAchados
        Return lstMensagens
    End Function

    ''' <summary>Devolução de saída (a tela do menu MNUDOC_DEVOLUCAOSAI): a venda achada pelo documento traz os seus dois
    ''' itens; todos vão para a devolução com o CFOP de devolução de venda e o tipo de entrada que a lista oferece, e a
    ''' confirmação grava o documento de devolução ligado à venda, para o fornecedor do CPF do cliente: o estoque volta, e o
    ''' sell-out mostra a devolução, uma vez emitida a sua nota.</summary>
    <Fact>
    Public Sub Venda_devolvida_pela_tela_com_os_seus_itens()
        Dim objDados As New Dados
        sbCadastrosDaDevolucao()
        ' Both items start with 10 in stock and have supplier 10 as their last supplier.
        For Each strItem As String In {"000001", "000002"}
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, GRPITEM, ULTCFORN, QTDITATU) Values (1, '" & strItem & "', '01', 10, 10)", False)
        Next
        Config.Empresa = 1 : Config.Usuario = "TESTE"
        ' The sale is dated today, so the sell-out query over today finds it. Its item quantities,
        ' 3 and 4, are what the return must carry.
        Dim objVenda As New basDocumentoExtendido With {.Empresa = 1, .Tpmov = 600, .Numnf = "2001", .Serienf = "1", .Tipofc = "1", .Codfc = 10, .Uf = "SP", .Vendedor = 43,
                                                        .Status = "4", .Dtesdoc = Format(Now, "yyyyMMdd"), .Dtemdoc = Format(Now, "yyyyMMdd"), .Valtotnota = 50, .Valtotprod = 50, .Natoper = 5102}
        objVenda.Itens.Add(New basItemDocumento With {.Empresa = 1, .Item = 1, .Codmat = "000001", .Codmat2 = "000001", .Dscmat = "PARAFUSO", .Qtdmat = 3, .Valunit = 10, .Valtotal = 30, .Tpmov = 600, .Natoper = 5102})
        objVenda.Itens.Add(New basItemDocumento With {.Empresa = 1, .Item = 2, .Codmat = "000002", .Codmat2 = "000002", .Dscmat = "PORCA", .Qtdmat = 4, .Valunit = 5, .Valtotal = 20, .Tpmov = 600, .Natoper = 5102})
        ' The returned SEQ is what the screen searches by, and what the return's SEQRELACIONADO
        ' must hold.
        Dim intVenda As Integer = New negDocumento(1, "TESTE").fnInsereDoc(objVenda)

        Dim intItensAchados As Integer
        Dim lstMensagens As List(Of String) = fnDevolvePelaTela(intVenda, intItensAchados)

        ' The search found both items of the sale.
        Assert.Equal(2, intItensAchados)
        Assert.Contains(lstMensagens, Function(m) m.Contains("Devolução realizada com sucesso"))
        Dim objDevolucao As DataRow = New Dados().fnExecutaComando("Select SEQ, TPMOV, TIPOFC, CODFC From TBDOC Where EMPRESA = 1 And SEQRELACIONADO = " & intVenda).Tables(0).Rows(0)
        ' The return is saved under type 610 for TIPOFC 0, code 10: the supplier that shares the
        ' customer's CPF.
        Assert.Equal("610|0|10", CInt(objDevolucao("TPMOV")) & "|" & CStr(objDevolucao("TIPOFC")).Trim & "|" & CInt(objDevolucao("CODFC")))
        ' Each return item keeps the sale's item number, material and quantity, takes CFOP 1202
        ' and holds the sale's SEQ in ITEMRELACIONADO. Ordering by ITEM makes the comparison
        ' independent of insert order.
        Assert.Equal({"1|000001|3|1202|" & intVenda, "2|000002|4|1202|" & intVenda},
                     New Dados().fnExecutaComando("Select ITEM, CODMAT, QTDMAT, NATOPER, ITEMRELACIONADO From TBDOCIT Where EMPRESA = 1 And SEQ = " & CInt(objDevolucao("SEQ")) & " Order By ITEM").Tables(0).Rows.Cast(Of DataRow).
                         Select(Function(r) String.Join("|", r.ItemArray.Select(Function(v) CStr(v).Trim))).ToArray)
        ' The return puts back what the sale took, so both items end at 10.
        Assert.Equal({10.0, 10.0}, New Dados().fnExecutaComando("Select QTDITATU From TBMAT Where EMPRESA = 1 And CODITEM In ('000001', '000002') Order By CODITEM").Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
        ' A nota da devolução emitida: o sell-out a traz como devolução (DV).
        Call New Dados().sbExecutaComando("Update TBDOC Set STATUS = '4', NUMNF = '3001' Where EMPRESA = 1 And SEQ = " & CInt(objDevolucao("SEQ")), False)
        ' Only rows of transaction type DV are kept, in the order the query returns them. Both
        ' returned items must appear by their codes.
        Assert.Equal({"000001", "000002"}, New negDocumento(1, "TESTE").fnConsultaELTARIO("1", "", Format(Now, "yyyyMMdd"), Format(Now, "yyyyMMdd")).
                         Where(Function(r) r.TipoTransacao = "DV").Select(Function(r) r.NumCodBarra.Trim).ToArray)
    End Sub

    ''' <summary>Devolução de saída de uma venda cujo item já foi devolvido no PDV: a devolução anterior cancelada (documento de
    ''' status 2) não esconde a seguinte, ativa, e a tela recusa devolver o mesmo item outra vez.</summary>
    <Fact>
    Public Sub Item_ja_devolvido_no_PDV_apos_uma_devolucao_cancelada_e_recusado()
        Dim objDados As New Dados
        sbCadastrosDaDevolucao()
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, GRPITEM, ULTCFORN, QTDITATU) Values (1, '000031', '01', 10, 10)", False)
        Config.Empresa = 1 : Config.Usuario = "TESTE"
        Dim objVenda As New basDocumentoExtendido With {.Empresa = 1, .Tpmov = 600, .Numnf = "2101", .Serienf = "1", .Tipofc = "1", .Codfc = 10, .Uf = "SP", .Vendedor = 43,
                                                        .Status = "4", .Dtesdoc = Format(Now, "yyyyMMdd"), .Dtemdoc = Format(Now, "yyyyMMdd"), .Valtotnota = 30, .Valtotprod = 30, .Natoper = 5102}
        objVenda.Itens.Add(New basItemDocumento With {.Empresa = 1, .Item = 1, .Codmat = "000031", .Codmat2 = "000031", .Dscmat = "ARRUELA", .Qtdmat = 3, .Valunit = 10, .Valtotal = 30, .Tpmov = 600, .Natoper = 5102})
        Dim intVenda As Integer = New negDocumento(1, "TESTE").fnInsereDoc(objVenda)
        ' As devoluções da NFC-e 2101 no PDV, em ordem: a 931, cujo documento foi cancelado, e a 932, que devolveu o item.
        For Each strDevolucao As String In {"931, '2'", "932, '4'"}
            ' Each string holds an id and a status. The whole string fills the TBDOC SEQ and
            ' STATUS. The id alone becomes the NFC-e ID and number and the IDNFCEDEVOLUCAO of a
            ' PDV return of NFC-e 2101. Document 931 has status '2' and document 932 has status
            ' '4'.
            Dim strValores() As String = strDevolucao.Split(","c)
            objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, STATUS) Values (1, " & strDevolucao & ")", False)
            objDados.sbExecutaComando("Insert Into SATBPDV_NFCE (EMPRESA, ID, NUMEROPDV, TURNO, STATUS, TIPOMOVIMENTO, SEQDOC, SERIENFCE, NUMNFCE, CHAVENFCE, VENDEDOR, CLIENTE, DATA, HORA, DATAINICIO, HORAINICIO, VALORPRODUTOS, VALORDESCONTO, VALORACRESCIMO, VALORTOTAL, CARTAOFIDELIDADE, CARTAODESCONTO, ID_CAIXA, OPERADOR, STATUSVERTIS, STATUSCALCES)" &
                                      " Values (1, " & strValores(0) & ", 1, 1, 1, 0, " & strValores(0) & ", '1', '" & strValores(0) & "', '', 0, 0, '20261201', '100000', '20261201', '100000', 10, 0, 0, 10, '', '', 1, 'TESTE', '', '')", False)
            objDados.sbExecutaComando("Insert Into SATBPDV_DEVOLUCAO (EMPRESA, NUMEROPDV, STATUS, EMPRESA_NCFE, NUMEROPDV_NFCE, SERIENFCE, NUMERONFCE, DATA, HORA, VALOR, OPERADOR, STATUSCALCES, STATUSVERTIS, IDNFCEDEVOLUCAO)" &
                                      " Values (1, 1, '', 1, 1, '1', 2101, '20261201', '100000', 10, 'TESTE', '', '', " & strValores(0) & ")", False)
        Next
        ' Only NFC-e 932 gets an item, material 000031. The screen must reach it through the
        ' active return, even though the cancelled 931 is inserted first.
        objDados.sbExecutaComando("Insert Into SATBPDV_NFCE_ITEM (EMPRESA, ID_NFCE, NUMEROPDV, SEQUENCIA, STATUS, CFOP, CODEQUIV, CODMAT, DESCRICAO, UNIDADE, QTDUNIDADE, QUANTIDADE, VALORUNITARIO, VALORTOTAL, VALORACRESCIMOS, VALORDESCONTO, VALORFINAL, TIPOPRECO)" &
                                  " Values (1, 932, 1, 1, '', '1202', '000031', '000031', 'ARRUELA', 'UN', 1, 1, 10, 10, 0, 0, 10, 0)", False)

        Dim intItensAchados As Integer
        Dim lstMensagens As List(Of String) = fnDevolvePelaTela(intVenda, intItensAchados)

        ' The screen refuses the item, so no return document is linked to the sale.
        Assert.Contains(lstMensagens, Function(m) m.Contains("Devolução do Item ARRUELA já existente para Nota 2101"))
        Assert.Equal(0, CInt(New Dados().fnExecutaComando("Select Count(*) From TBDOC Where EMPRESA = 1 And SEQRELACIONADO = " & intVenda).Tables(0).Rows(0)(0)))
    End Sub

    ''' <summary>Digitação de documento (frmImportacao): o comprador digitado no documento novo, cujo departamento está
    ''' vazio, traz o seu departamento.</summary>
    <Fact>
    Public Sub Comprador_digitado_no_documento_novo_traz_o_seu_departamento()
        ' Buyer 44 belongs to department '12'. The screen must show this department once the code
        ' is typed.
        Call New Dados().sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME, DEPTO) Values (1, 44, 'COMPRADOR', '12')", False)
        Config.Empresa = 1 : Config.Usuario = "TESTE"
        Dim strDepartamento As String = Nothing
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     ' Every form is marked on first sight, so each is acted on
                                     ' only once.
                                     frmTela.Tag = "visto"
                                     If TypeOf frmTela Is frmImportacao Then
                                         frmTela.BeginInvoke(New Action(Sub()
                                                                            ' Novo (a pergunta é respondida pelo timer), o código digitado e a saída do campo.
                                                                            CType(frmTela.Controls.Find("btnNovo", True)(0), Button).PerformClick()
                                                                            ' OnValidating and then OnValidated are raised by
                                                                            ' reflection, in the order a real focus change
                                                                            ' raises them. The buyer's department is then read
                                                                            ' from its box before the form goes away.
                                                                            Dim txtComprador As Control = frmTela.Controls.Find("txtComprador", True)(0)
                                                                            txtComprador.Text = "44"
                                                                            GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtComprador, {New ComponentModel.CancelEventArgs})
                                                                            GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtComprador, {EventArgs.Empty})
                                                                            strDepartamento = frmTela.Controls.Find("txtDepartamentoDescricao", True)(0).Text
                                                                            ' Dispose, não Close: o Close valida as outras caixas da tela limpa.
                                                                            frmTela.Dispose()
                                                                        End Sub))
                                     Else
                                         ' O comprador 0 do documento novo não é achado; a tela é limpa (Yes).
                                         Dim lstBotoes As List(Of Button) = frmTela.Controls.OfType(Of Button).ToList
                                         ' If(a, b) falls back to the first button only when no
                                         ' Yes button exists. A form with no buttons is left
                                         ' alone.
                                         If lstBotoes.Count > 0 Then Call If(lstBotoes.FirstOrDefault(Function(b) b.Text = "Yes"), lstBotoes.First).PerformClick()
                                     End If
                                 End Sub
        tmrTela.Start()
        Try
            negDocumento.sbAbreTelaDigitacaoImportacao(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        ' Stays Nothing if the screen never reached the lookup, so the assertion fails then too.
        Assert.Equal("12", strDepartamento)
    End Sub

    ''' <summary>Relatório ELTARIO (sell-out) impresso pela sua tela: as quantidades e os valores das vendas saem como foram
    ''' vendidos (2 e 3 unidades, 100,00 e 90,00), não divididos por mil e por cem a mais.</summary>
    <Fact>
    Public Sub Relatorio_sellout_impresso_com_as_quantidades_e_valores_vendidos()
        Dim strHoje As String = Format(Now, "yyyyMMdd")
        Dim objDados As New Dados
        ' Registrations for one sale: customer 40, supplier 41 as the last supplier of both items,
        ' seller 42 and movement type 620.
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, CGCCPF, CEP) Values (1, 40, 'J', 'LOJA DO SELLOUT', '11222333000181', '01001-000')", False)
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF) Values (1, 41, 'FABRICANTE', '44555666000199')", False)
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 42, 'VENDEDOR SELLOUT')", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, RECEMISS, TIPODOC, DEVOLUCAO) Values (1, 620, '2', '0', '1', 'NAO')", False)
        For Each strItem As String In {"'000021', 'TINTA', 2, 100", "'000022', 'PINCEL', 3, 90"}
            Dim strValores() As String = strItem.Split(","c)
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, GRPITEM, ULTCFORN) Values (1, " & strValores(0) & ", " & strValores(1) & ", '01', 41)", False)
        Next
        ' The document and its items are written directly. CODMAT holds the barcode the report
        ' prints, and CODMAT2 holds the item code. DTESDOC is today, so a report over today
        ' includes the sale.
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, TPMOV, NUMNF, SERIENF, TIPOFC, CODFC, VENDEDOR, DTEMDOC, DTESDOC, STATUS) Values (1, 700, 620, '5001', '1', '1', 40, 42, '20261201', '" & strHoje & "', '4')", False)
        objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, QTDUND, QTDMAT, VALTOTAL, NATOPER) Values (1, 700, 1, '7891000000021', '000021', 1, 2, 100, 5102)", False)
        objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, QTDUND, QTDMAT, VALTOTAL, NATOPER) Values (1, 700, 2, '7891000000022', '000022', 1, 3, 90, 5102)", False)
        objDados.sbFechaBanco()
        Config.Empresa = 1 : Config.Usuario = "TESTE"

        ' One second before now, so a PDF written within the same second still counts as new.
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Dim lstMensagens As New List(Of String)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     ' Print, then close, in one queued action. The print dialog
                                     ' opened by the click is answered on a later tick.
                                     If TypeOf frmTela Is frmRelatorioEltario Then
                                         frmTela.Tag = "visto"
                                         frmTela.BeginInvoke(New Action(Sub()
                                                                            CType(frmTela.Controls.Find("btnImprimir", True)(0), Button).PerformClick()
                                                                            frmTela.Close()
                                                                        End Sub))
                                     ElseIf frmTela.AcceptButton IsNot Nothing Then
                                         ' O diálogo de impressão: a impressora padrão é a PDF.
                                         frmTela.Tag = "visto"
                                         frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                     ElseIf frmTela.GetType.Name.Contains("MessageBox") Then
                                         lstMensagens.Add(String.Join(" ", frmTela.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                             Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(frmTela)))))
                                         frmTela.Close()
                                     End If
                                 End Sub
        tmrTela.Start()
        Try
            negDocumento.sbAbreTelaRelatorioEltario(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        Dim strTexto As String = Nothing
        ' Polls up to 120 times at 500 ms, about a minute, because the PDF is written after the
        ' print call returns. The loop stops early once the text is found or a message was caught.
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            ' Every PDF written since the start is converted with pdftotext -layout, which keeps a
            ' report row on one line. The first PDF whose text holds the first barcode is taken.
            strTexto = Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= dtmInicio).
                Select(Function(f)
                           Dim strSaida As String = Path.GetTempFileName()
                           Process.Start("pdftotext", "-layout """ & f & """ """ & strSaida & """").WaitForExit()
                           Return File.ReadAllText(strSaida)
                       End Function).FirstOrDefault(Function(t) t.Contains("7891000000021"))
            If strTexto IsNot Nothing OrElse lstMensagens.Count > 0 Then Exit For
        Next
        Assert.Empty(lstMensagens)
        Assert.NotNull(strTexto)
        ' Each item must sit on one line with its quantity and value in Brazilian format: 2,00 and
        ' 100,00, then 3,00 and 90,00. The first line must also show the customer name.
        Dim lstLinhas As List(Of String) = strTexto.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).ToList
        Assert.Matches("7891000000021.*\b2,00\b.*\b100,00\b.*LOJA DO SELLOUT", lstLinhas.First(Function(l) l.Contains("7891000000021")))
        Assert.Matches("7891000000022.*\b3,00\b.*\b90,00\b", lstLinhas.First(Function(l) l.Contains("7891000000022")))
    End Sub

End Class
