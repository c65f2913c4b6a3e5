Imports System.IO
Imports BancoDados
Imports Configuracao
Imports sa_pdv_Recebimento

''' <summary>
''' The point of sale's jobs that run without its WPF screens, on the SQL Server stand-in: the till's balance that the
''' supply and withdrawal screens work from, the terminal a machine takes, and a sale as the sale screen rings it up
''' (items by code, discount, cancelled item, payment with change).
''' </summary>
Public Class CaixaNFCETests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "calnoTec.Tests", Guid.NewGuid.ToString("N")))
        ' The provider is given as an assembly-qualified type name: the type
        ' SqlServer.SqlServerFactory in the assembly SqlServer.
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "PDV"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>
    ''' Builds one till movement with everything but terminal, code, type, operation and value
    ''' fixed: company 1, sequence 1, turn 1, day 20261215 at 100000, and a description of "MOV "
    ''' followed by the code. All movements of a test therefore fall on the same day and turn.
    ''' </summary>
    Private Shared Function fnMovimento(ByVal p_intPdv As Integer, ByVal p_intCodigo As Integer, ByVal p_strTipo As String, ByVal p_strOperacao As String, ByVal p_dblValor As Double) As basCaixa
        Return New basCaixa With {.Empresa = 1, .Numeropdv = p_intPdv, .Sequencial = 1, .Turno = 1, .Descricao = "MOV " & p_intCodigo, .Codigotransacao = p_intCodigo,
                                  .Tipotransacao = p_strTipo, .Operacao = p_strOperacao, .Valortransacao = p_dblValor, .Data = "20261215", .Hora = "100000"}
    End Function

    <Fact>
    Public Sub Saldo_do_caixa_soma_entradas_e_desconta_sangrias_do_mesmo_tipo()
        Dim objNegCaixa As New negCAIXA(1, "TESTE")
        Dim intSuprimento As Integer = objNegCaixa.fnInserir(fnMovimento(7, 800, "5", "D", 100))
        ' Two entries under code 800, for 100 and 50, must not get the same value back from
        ' fnInserir.
        Assert.NotEqual(objNegCaixa.fnInserir(fnMovimento(7, 800, "5", "D", 50)), intSuprimento)
        ' A separate entry of 30 under code 4, which keeps a balance of its own.
        objNegCaixa.fnInserir(fnMovimento(7, 4, "4", "D", 30))
        ' A withdrawal is written as "9" and the code it takes from (frmSangria).
        objNegCaixa.fnPersistir(fnMovimento(7, 9800, "5", "C", 120))

        ' Queried with the values fnMovimento writes (1, terminal 7, 20261215, 1); one balance
        ' comes back per code that had entries.
        Dim lstSaldos = objNegCaixa.fnConsultaValorAtualCaixa(1, 7, "20261215", 1)
        Assert.Equal(2, lstSaldos.Count)
        ' The two entries of 100 and 50, less the 120 withdrawn under 9800, give 150 − 120 = 30.
        Assert.Equal(30.0, lstSaldos.Find(Function(Saldo) Saldo.Codigotransacao = 800).Valortransacao)
        ' The withdrawal does not touch code 4, so its balance is its single entry of 30.
        Assert.Equal(30.0, lstSaldos.Find(Function(Saldo) Saldo.Codigotransacao = 4).Valortransacao)
        ' Another day holds nothing.
        Assert.Empty(objNegCaixa.fnConsultaValorAtualCaixa(1, 7, "20261216", 1))
    End Sub

    <Fact>
    Public Sub Venda_no_pdv_inclui_itens_por_codigo_da_desconto_cancela_item_e_e_paga_com_troco()
        Dim objDados As New Dados
        ' Terminal 3 is seeded with an open turn 2, which the note and the till movements are
        ' expected to take.
        objDados.sbExecutaComando("Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO)" &
                                  " Values (1, 3, 'PDV 3', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 2, 'ABERTO')", False)
        ' Two products, each with stock 50 and price 2,5, and an equivalence under the same
        ' six-digit code; fnBuscaEquivalencia finds the product through this equivalence row.
        For Each strCodigo As String In {"000077", "000078"}
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, QTDITATU, PRCITEM, SITTRIB, NATUREZAPROD) Values (1, '" & strCodigo & "', 'PRODUTO " & strCodigo & "', 'UN', 50, 2.5, '0', 0)", False)
            objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, TIPO, UNDITEM, QTDUND, VALOR, DSCITEM, DISPON, DTIPROM, DTFPROM, PRCPROM, QTDATACADO, PERCVALATACADO)" &
                                      " Values (1, '" & strCodigo & "', '" & strCodigo & "', 1, 'UN', 1, 2.5, 'PRODUTO " & strCodigo & "', 0, '', '', 0, 0, 0)", False)
        Next

        ' As the sale screen does: the product of the code typed (padded to the code size), the note opened for the
        ' first item, each item added as it is rung up (sbIncluirProduto), then a discount and a cancelled item.
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        ' Expected to open a stored note for terminal 3, with a nonzero Id and the terminal's turn
        ' 2.
        Dim objNota As calnoTec.basNFCEExtendida = objNegocio.fnIniciaNota(3)
        Assert.NotEqual(0, objNota.Id)
        Assert.Equal(2, objNota.Turno)
        ' The short codes must be padded to 000077 and 000078 for the lookup to reach the seeded
        ' rows.
        For Each strCodigo As String In {"77", "78"}
            Dim objProduto = objNegocio.fnBuscaEquivalencia(strCodigo)
            ' Each item is 4 × 2,5 = 10, and Sequencia is the list count plus one, so the items
            ' are numbered 1 and 2. The item goes into the list first, because sbAdicionaItem is
            ' then handed Itens.Last.
            objNota.Itens.Add(New calnoTec.basNFCEITEM With {.Empresa = 1, .Id_nfce = objNota.Id, .Numeropdv = 3, .Sequencia = objNota.Itens.Count + 1, .Status = "OK",
                                                             .Codmat = objProduto.Equivalencias.First.Coditem, .Codequiv = objProduto.Equivalencias.First.Codequiv,
                                                             .Descricao = objProduto.Equivalencias.First.Dscitem, .Unidade = objProduto.Equivalencias.First.Unditem,
                                                             .Quantidade = 4, .Valorunitario = objProduto.Equivalencias.First.Valor, .Valortotal = 10, .Valorfinal = 10,
                                                             .CFOP = objNegocio.fnVerificaCFOPItem(objProduto)})
            objNegocio.sbAdicionaItem(objNota.Itens.Last)
        Next
        ' Taking 1,5 off the first item leaves its final value at 10 − 1,5 = 8,5; sbAtualizaItem
        ' writes the change.
        objNota.Itens(0).Valordesconto = 1.5
        objNota.Itens(0).Valorfinal = 8.5
        objNegocio.sbAtualizaItem(objNota.Itens(0))
        ' The second item is cancelled by its status, not removed, so it is still read back as
        ' CANC.
        objNota.Itens(1).Status = "CANC"
        objNegocio.sbAtualizaItem(objNota.Itens(1))
        ' The totals count only the first item: products 10, discount 1,5, total 8,5.
        objNota.Valorprodutos = 10
        objNota.Valordesconto = 1.5
        objNota.Valortotal = 8.5
        objNegocio.sbAlterar(objNota)

        ' Paid with 20 in cash: the payment screen writes it to the till under a cash of its own, and the change comes back.
        Dim objRetorno As clsRecebimentoRetorno = New negRecebimento(1).fnReceber(3, objNota.Id, 8.5, True,
            New List(Of basCaixa) From {New basCaixa With {.Tipotransacao = "5", .Descricao = "DINHEIRO", .Valortransacao = 20}})
        ' Paying 20 of type "5" against 8,5 gives 20 − 8,5 = 11,5 of change.
        Assert.Equal(11.5, objRetorno.Troco)
        ' The cash that the payment opened, and its movements, are carried onto the note before it
        ' is stored.
        objNota.Id_caixa = objRetorno.IdCaixa
        objNota.Transacoes = objRetorno.Transacoes
        objNota.Status = calnoTec.enm_StatusNFCE.PagamentoConfirmado
        Dim objCaixa As New negCAIXA(1, "TESTE")
        ' The change movement joins the same cash (Id = Id_caixa) on turn 2. It takes the sequence
        ' after the last payment movement and is a credit of 11,5.
        objNota.Transacoes.Add(New basCaixa With {.Empresa = 1, .Numeropdv = 3, .Turno = 2, .Sequencial = objNota.Transacoes.Last.Sequencial + 1, .Id = objNota.Id_caixa,
                                                  .Tipotransacao = basCaixa.enmTipoTransacao.Troco, .Valortransacao = objRetorno.Troco, .Descricao = "TROCO", .Operacao = "C",
                                                  .Data = "20261215", .Hora = "100000"})
        objCaixa.fnPersistir(objNota.Transacoes.Last)
        objNegocio.fnPersistir(objNota)

        ' Read back from the database, so the checks below see what was actually stored rather
        ' than the object in memory.
        Dim objLida As calnoTec.basNFCEExtendida = objNegocio.fnConsultaExtendido(1, objNota.Id, 3)
        Assert.Equal(calnoTec.enm_StatusNFCE.PagamentoConfirmado, objLida.Status)
        Assert.Equal(8.5, objLida.Valortotal)
        ' Both items come back, in sequence order; Trim allows for padded status values.
        Assert.Equal({"OK", "CANC"}, objLida.Itens.OrderBy(Function(Item) Item.Sequencia).Select(Function(Item) Item.Status.Trim))
        Assert.Equal(8.5, objLida.Itens.Find(Function(Item) Item.Sequencia = 1).Valorfinal)
        ' With the cash Id, fnConsulta01 returns the movements of that cash on terminal 3.
        Dim lstMovimentos = objCaixa.fnConsulta01(1, objNota.Id_caixa, 3)
        ' Expects the payment debit of type 5 for 20, then the change credit, read back as type 3,
        ' for 11,5. InvariantCulture keeps a decimal point whatever the machine's culture.
        Assert.Equal({"D|5|20", "C|3|11.5"}, lstMovimentos.OrderBy(Function(Movimento) Movimento.Sequencial).Select(Function(Movimento) Movimento.Operacao & "|" & Movimento.Tipotransacao.Trim & "|" & Movimento.Valortransacao.ToString(Globalization.CultureInfo.InvariantCulture)))
        ' The payment movement was handed no turn, yet it must land on turn 2 like the change.
        Assert.All(lstMovimentos, Sub(Movimento) Assert.Equal(2, Movimento.Turno))
    End Sub

    <Fact>
    Public Sub Pagamento_que_nao_cobre_a_nota_ou_da_troco_sem_dinheiro_e_recusado_e_nada_vai_ao_caixa()
        Dim objDados As New Dados
        ' Terminal 6 has an open turn 1. The note ids passed to fnReceber below are never stored
        ' as notes.
        objDados.sbExecutaComando("Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO)" &
                                  " Values (1, 6, 'PDV 6', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 1, 'ABERTO')", False)
        Dim objRecebimento As New negRecebimento(1)
        ' Builds a payment of one movement with the given type and value.
        Dim fnPagamento = Function(p_strTipo As String, p_dblValor As Double) New List(Of basCaixa) From {New basCaixa With {.Tipotransacao = p_strTipo, .Descricao = "PAGAMENTO", .Valortransacao = p_dblValor}}

        ' 29,99 does not cover the 30 due. Assert.Throws needs exactly Exception, so any derived
        ' exception type would fail these checks.
        Assert.Throws(Of Exception)(Function() objRecebimento.fnReceber(6, 901, 30, True, fnPagamento("5", 29.99)))
        ' 40 of type "4" would leave 10 of change on a payment not of type "5", and is refused.
        Assert.Throws(Of Exception)(Function() objRecebimento.fnReceber(6, 902, 30, True, fnPagamento("4", 40)))
        ' With the fourth argument False, even an overpayment of 40 in type "5" is refused.
        Assert.Throws(Of Exception)(Function() objRecebimento.fnReceber(6, 903, 30, False, fnPagamento("5", 40)))
        ' None of the refused payments may leave a movement in today's turn 1 for terminal 6.
        Assert.Empty(New negCAIXA(1, "TESTE").fnConsultaValorAtualCaixa(1, 6, sa_glo_FuncoesGlobais.Globais.fnConverterData(Now), 1))
        ' Paid exactly by card: no change.
        Assert.Equal(0.0, objRecebimento.fnReceber(6, 904, 30, False, fnPagamento("4", 30)).Troco)
    End Sub

    <Fact>
    Public Sub Pdv_tomado_por_uma_maquina_sai_da_lista_dos_livres_e_e_recusado_depois()
        Dim objDados As New Dados
        ' Terminal 5 starts as INATIVO, so it is offered as free.
        objDados.sbExecutaComando("Insert Into SATBPDV_PDV (EMPRESA, NUMEROPDV, DESCRICAO, STATUS, ULTIMAATIVIDADE, MENSAGEM, DATAINCLUSAO, HORAINCLUSAO, OPERADOR, TURNO, STATUS_TURNO)" &
                                  " Values (1, 5, 'PDV 5', 'INATIVO', GETDATE(), '', '20261215', '100000', 'TESTE', 1, 'ABERTO')", False)

        Dim objNegPdv As New sa_pdv_PDV.negPDV(1, "TESTE")
        Assert.Contains(objNegPdv.fnBuscaPDVSInativos(), Function(Pdv) Pdv.Numeropdv = 5)
        ' fnDefinePDV takes the terminal for this object and reports success.
        Assert.True(objNegPdv.fnDefinePDV(5))
        Assert.Equal(5, objNegPdv.PdvSelecionado.Numeropdv)
        ' Once taken, the terminal drops out of the free list.
        Assert.DoesNotContain(objNegPdv.fnBuscaPDVSInativos(), Function(Pdv) Pdv.Numeropdv = 5)
        ' A second object, for another operator, is refused the same terminal.
        Assert.False(New sa_pdv_PDV.negPDV(1, "OUTRO").fnDefinePDV(5))
    End Sub

    <Fact>
    Public Sub Pendentes_de_contingencia_sao_as_notas_em_contingencia_ainda_nao_autorizadas_do_pdv()
        Dim objDados As New Dados
        ' Movement type 650 with NFEMISS 65 is used as every note's Tipomovimento below.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, NFEMISS) Values (1, 650, '65')", False)

        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        ' Stores a bare note on the given terminal with the given status and contingency flag, and
        ' returns its Id as an Integer.
        Dim fnNota = Function(p_intPdv As Integer, p_enmStatus As calnoTec.enm_StatusNFCE, p_strContingencia As String) _
                         CInt(objNegocio.fnInserir(New calnoTec.basNFCE With {.Empresa = 1, .Numeropdv = p_intPdv, .Turno = 1, .Status = p_enmStatus, .Tipomovimento = 650,
                                                                                .Contingencia = p_strContingencia, .Datainicio = "20261215", .Horainicio = "100000",
                                                                                .Data = "20261215", .Hora = "100000", .Operador = "TESTE"}))
        ' Of these five notes only the first two are pending for terminal 9: contingency status
        ' and error status, both flagged SIM. The authorised note, the error without contingency
        ' and terminal 8's note must be left out.
        Dim intPendente As Integer = fnNota(9, calnoTec.enm_StatusNFCE.Contingencia, "SIM")
        Dim intErro As Integer = fnNota(9, calnoTec.enm_StatusNFCE.Erro, "SIM")
        fnNota(9, calnoTec.enm_StatusNFCE.Ok, "SIM")
        fnNota(9, calnoTec.enm_StatusNFCE.Erro, "NAO")
        fnNota(8, calnoTec.enm_StatusNFCE.Contingencia, "SIM")

        Dim lstPendentes = objNegocio.fnConsultaPendencias(1, 9)
        Assert.Equal({intPendente, intErro}.OrderBy(Function(Id) Id), lstPendentes.Select(Function(Nota) Nota.Id).OrderBy(Function(Id) Id))
        Assert.True(objNegocio.fnVerificaExisteNotasContingencia(1, 9))
        ' With terminal 0 the count here is 3: the two notes of terminal 9 and the contingency
        ' note of terminal 8.
        Assert.Equal(3, objNegocio.fnConsultaPendencias(1, 0).Count)
    End Sub

    <Fact>
    Public Sub Tela_de_contingencia_lista_as_notas_pendentes_na_grade()
        ' The screen fills its grid row by row, at the row Rows.Add gives (a note with no client and no CPF/CNPJ is left out).
        Dim objDados As New Dados
        ' Movement type 651 for the one pending note below, which has a note number and a CPF so
        ' the screen lists it.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, NFEMISS) Values (1, 651, '65')", False)
        Config.Empresa = 1
        Call New calnoTec.negNFCE(1, "TESTE").fnInserir(New calnoTec.basNFCE With {.Empresa = 1, .Numeropdv = 7, .Turno = 1, .Status = calnoTec.enm_StatusNFCE.Contingencia,
                                                                                 .Tipomovimento = 651, .Contingencia = "SIM", .Numnfce = 777, .CPFCNPJ = "12345678909",
                                                                                 .Datainicio = "20261215", .Horainicio = "100000", .Data = "20261215", .Hora = "100000", .Operador = "TESTE"})
        Dim lstNotas As New List(Of String)
        ' Every 300 ms the handler reads the grid of each open form and closes the form. The
        ' screen call below has returned only after that, so lstNotas is filled when the assertion
        ' runs.
        Dim tmrTela As New Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Find searches nested controls too. First throws on any
                                         ' open form that has no grdContingencia grid.
                                         For Each objLinha As DataGridViewRow In CType(frmTela.Controls.Find("grdContingencia", True).First, DataGridView).Rows
                                             ' Each row becomes "pdv/nota", so the seeded note
                                             ' reads 7/777.
                                             lstNotas.Add(objLinha.Cells("pdv").Value & "/" & objLinha.Cells("nota").Value)
                                         Next
                                         frmTela.Close()
                                     Next
                                 End Sub
        tmrTela.Start()
        calnoTec.negNFCE.sbAbreTelaContingencia(1, "TESTE")
        ' Stopped so the handler does not close forms opened by later tests.
        tmrTela.Stop()
        Assert.Equal({"7/777"}, lstNotas.ToArray)
    End Sub

    <Fact>
    Public Sub Consulta_de_nfce_por_pedido_com_comanda_colada_nao_numerica_mostra_o_erro_e_segue_aberta()
        ' Text pasted into the order pad box passes the digits-only key filter; the periodic search that fails on it shows
        ' the error on the screen, and the screen stays open until the operator leaves it.
        Config.Empresa = 1
        ' Collects the titles of forms other than the consultation screen; an error form is
        ' expected to be the only one.
        Dim lstTelas As New List(Of String)
        ' A 20-second limit closes the screen even if no error form appears, so the test fails
        ' instead of hanging.
        Dim dtmLimite As Date = Date.Now.AddSeconds(20)
        Dim tmrTela As New Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If TypeOf frmTela Is calnoTec.frmConsultaNFCEPedido Then
                                             ' Tag marks the screen as already filled. The first
                                             ' tick sets 12A straight into txtComanda, so no key
                                             ' filter sees it.
                                             If frmTela.Tag Is Nothing Then
                                                 frmTela.Tag = "colado"
                                                 frmTela.Controls.Find("txtComanda", True).First.Text = "12A"
                                             ElseIf lstTelas.Count > 0 OrElse Date.Now > dtmLimite Then
                                                 frmTela.Close()
                                             End If
                                         Else
                                             ' Any other form is recorded by its title and closed;
                                             ' the test expects exactly one, titled Erro.
                                             lstTelas.Add(frmTela.Text)
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        calnoTec.negNFCE.sbAbreTelaConsultaNFCEContaCliente(1, "TESTE")
        tmrTela.Stop()
        Assert.Equal({"Erro"}, lstTelas.ToArray)
    End Sub

    <Fact>
    Public Sub Configuracao_da_nfce_salva_como_carregada_guarda_a_confirmacao_e_mantem_o_cliente_obrigatorio()
        ' The settings screen saved as it loads: the new-receipt confirmation is stored as SIM and the "customer required
        ' from 500" flag, which the screen shows no box for, stays as it was.
        Dim objDados As New Dados
        ' Movement types 653 (NFEMISS 65) and 551 (NFEMISS 55), which the settings below point at.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, RECEMISS, TIPODOC) Values (1, 653, '2', '65', '1', '5')", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, RECEMISS, TIPODOC) Values (1, 551, '2', '55', '1', '1')", False)
        Config.Empresa = 1
        Config.IN_TpMovNFCE = "653" : Config.IN_TpMovDevolucaoNFCE = "653" : Config.IN_TipoMovimentoNFE = "551"
        Config.IN_ClienteAvulsoNFCE = "500" : Config.IN_TipoMovimentoRecebimentosDiversos = "653" : Config.IN_UtilizaWebServiceNFCE = False
        ' The confirmation is set in lower case, so the test can see the save store it as SIM.
        Config.IN_ConfirmacaoNovoCupom = "sim" : Config.IN_ExigeCliente500NFCE = True
        ' Makes sure Save is clicked only once. On later ticks the settings form, like any other
        ' form, is closed.
        Dim blnSalvo As Boolean = False
        Dim tmrTela As New Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If TypeOf frmTela Is calnoTec.frmConfiguracaoNFCE AndAlso Not blnSalvo Then
                                             blnSalvo = True
                                             ' PerformClick runs the Save handler as a real click
                                             ' would.
                                             CType(frmTela.Controls.Find("btnSalvar", True).First, Button).PerformClick()
                                         Else
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        calnoTec.negNFCE.sbAbreTelaConfiguracao(1, "TESTE")
        tmrTela.Stop()
        Assert.Equal("SIM", Config.IN_ConfirmacaoNovoCupom)
        Assert.True(Config.IN_ExigeCliente500NFCE)
    End Sub

    <Fact>
    Public Sub Comprovante_de_sangria_impresso_dentro_da_pagina_uma_linha_por_valor()
        ' On the default printer (the CUPS PDF printer of .ci/printers.sh): the header set at 1 mm and the rows stand whole
        ' inside the receipt's width, one row per withdrawal (the PDF's text beyond the page is not read).
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        ' Set one second back, so a PDF stamped in the same second as the call is not missed.
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Call New calnoTec.negImpNFCE().sbImprimirSangria({New basCaixa With {.Descricao = "SANGRIA DINHEIRO", .Valortransacao = 30.4},
                                                          New basCaixa With {.Descricao = "SANGRIA CHEQUE", .Valortransacao = 12.5}}.ToList, 3, 1)
        ' Waits for the PDF that holds the last row's text.
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "SANGRIA CHEQUE")
        Assert.Contains("EMPRESA EXEMPLO LTDA", strTexto)
        ' Multiline pattern: the line may hold only the description, spaces and the value with a
        ' decimal comma (30.4 shown as 30,40), so a row cut off at the page edge fails.
        Assert.Matches("(?m)^\s*SANGRIA DINHEIRO\s+30,40\s*$", strTexto)
        Assert.Matches("(?m)^\s*SANGRIA CHEQUE\s+12,50\s*$", strTexto)
    End Sub

End Class
