' Drives the order screen in workshop mode from a Windows Forms timer to check that Gerar Doc
' refuses an order whose only service item is marked as not used. The test seeds one service,
' stores an order with one equipment and that unused service, and then opens the screen. Each tick
' acts on the topmost visible form. Any unexpected screen has its string fields gathered as its
' message and is then closed.
Imports Configuracao
Imports sa_log_OrdemServico

Partial Public Class negordemServicoTests

    ''' <summary>Oficina: a ordem pendente passa na tela a FINALIZADA COM PENDENCIA com o seu único serviço deixado para
    ''' depois (não utilizado); Gerar Doc avisa então que é preciso ao menos um item de serviço, e nada é gerado.</summary>
    <Fact>
    Public Sub Ordem_com_pendencia_sem_servico_utilizado_pede_um_servico()
        Dim objDados As New BancoDados.Dados
        ' Service 000400 is seeded in both catalogue tables with a value of 60, and the connection
        ' is closed before the business classes run.
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS) Values (1, '000400', 'AJUSTE', 'UN', '01', '4', 0, 0, 0)", False)
        objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '000400', '000400', 'AJUSTE', 'UN', '01', 1, 1, 60, 0, '')", False)
        objDados.sbFechaBanco()
        Dim objOrdem As basordemServico = fnNovaOrdem("AJUSTAR")
        objOrdem.Categoria = "CORRETIVA"
        objOrdem.CodAtendente = 7
        objOrdem.CodVendedor = 7
        Dim intId As Integer = CInt(New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-P")}))
        ' Utilizado is NAO, so the order holds a service item but no used one, which is the case
        ' the expected message covers.
        Call New negordemServicoItm(1, "TESTE").sbPersistir(New basordemServicoItm With {.Idordemservico = intId, .Coditem = "000400", .Descricao = "AJUSTE",
                                                        .Numeroserie = "", .Situacaolacre = "SEM LACRE", .Situacaoserie = "", .Quantidade = 1, .Dtinc = "20261201",
                                                        .Hrinc = "080000", .Utilizado = "NAO", .Usuario = "TESTE"})
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        ' Ticks arrive through this thread's message loop, so they only act while the screen
        ' opened below is running.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     ' Tag marks a form as already handled so that later ticks
                                     ' skip it. The order screen clears its mark, so every tick
                                     ' that finds it on top counts as a new step.
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     frmTela.Tag = "visto"
                                     If frmTela.GetType.Name = "frmOrdemServico" Then
                                         frmTela.Tag = Nothing
                                         intPasso += 1
                                         ' Step 1 sets the pending status and saves with Alterar,
                                         ' and step 2 presses Gerar Doc. Any later tick with the
                                         ' order screen on top closes it, which ends the call
                                         ' below.
                                         If intPasso = 1 Then
                                             CType(frmTela.Controls.Find("cmbStatus", True)(0), ComboBox).SelectedItem = "FINALIZADA COM PENDENCIA"
                                             ' The click is queued with BeginInvoke so the tick
                                             ' handler returns first, and a click that opens
                                             ' another screen does not keep the handler waiting.
                                             frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnAlterar", True)(0), Button).PerformClick))
                                         ElseIf intPasso = 2 Then
                                             frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnGeraDoc", True)(0), Button).PerformClick))
                                         Else
                                             frmTela.Close()
                                         End If
                                     ElseIf frmTela.GetType.Name = "frmInfoAtu" Then
                                         frmTela.Controls.Find("txtInfAtu", True)(0).Text = "AJUSTE FICA PARA DEPOIS"
                                         frmTela.BeginInvoke(New Action(Sub() CType(frmTela, frmInfoAtu).sbRetorno("OK")))
                                     Else
                                         ' Any other screen is read through reflection: the values
                                         ' of its private instance String fields are joined with
                                         ' spaces and kept as one message.
                                         lstMensagens.Add(String.Join(" ", frmTela.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                             Where(Function(c) c.FieldType Is GetType(String)).Select(Function(c) CStr(c.GetValue(frmTela)))))
                                         frmTela.Close()
                                     End If
                                 End Sub
        ' The global workshop flag is set only around the screen call and put back to NAO in
        ' Finally, so later tests see it unset even when this one fails.
        Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM"
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaCadastro(1, "TESTE", CStr(intId))
        Finally
            tmrTela.Stop()
            Config.GLO_ConfiguracaoOS.OficinaSelecionada = "NAO"
        End Try

        ' If the assertion fails, its message shows every gathered text, joined by " | ".
        Assert.True(lstMensagens.Any(Function(m) m.Contains("É necessario informar ao menos um item de serviço")), String.Join(" | ", lstMensagens))
        Assert.DoesNotContain(lstMensagens, Function(m) m.Contains("Erro"))
    End Sub

End Class
