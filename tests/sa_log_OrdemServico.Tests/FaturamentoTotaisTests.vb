' Bills an order with one service and one product through the order screen and checks that each of
' the two generated documents carries the total of its own part. The test seeds the catalogue and
' document types 510 and 511, then stores a finished order with both items. It calls
' sbGeraDocNaTela, which opens the screen and answers each dialog from a Windows Forms timer until
' Gerar Doc has run once. The two documents are then found through SEQDOCSERVICO and
' SEQDOCCOMERCIO on the order row.
Imports BancoDados
Imports sa_log_OrdemServico

''' <summary>Faturamento de uma ordem com um serviço e um produto: cada documento leva o total do seu pedido.</summary>
Partial Public Class negordemServicoTests

    ''' <summary>Gerar Doc na tela da ordem finalizada, à vista nos tipos de serviço (510) e de comércio (511) escolhidos:
    ''' os documentos do serviço de 80 e do produto de 50 têm esses totais. Os tipos saem no fim, pois o faturamento pela
    ''' tela de outro teste espera só o seu tipo na lista.</summary>
    <Fact>
    Public Sub Ordem_com_servico_e_produto_faturada_com_os_totais()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS) Values (1, '000300', 'AFERICAO', 'UN', '01', '4', 0, 0, 0)", False)
        objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '000300', '000300', 'AFERICAO', 'UN', '01', 1, 1, 80, 0, '')", False)
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS, QTDITATU) Values (1, '000301', 'LACRE', 'UN', '01', '0', 0, 0, 0, 10)", False)
        objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '000301', '000301', 'LACRE', 'UN', '01', 1, 1, 25, 0, '')", False)
        ' The two types differ only in RECEMISS and TPSERCOM, and the assertion below expects 510
        ' on the service document and 511 on the commerce one.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 510, '2', '1', '2', '00', '1', '2', '1', '1', '1')", False)
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 511, '2', '1', '2', '00', '1', '2', '0', '1', '2')", False)
        objDados.sbFechaBanco()
        Dim objOrdem As basordemServico = fnNovaOrdem("AFERIR")
        objOrdem.Status = "FINALIZADA"
        objOrdem.CodAtendente = 7
        objOrdem.CodVendedor = 7
        Dim intId As Integer = CInt(New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-T")}))
        ' Each entry is code:description:quantity, so AFERICAO gives 1 × 80 = 80 and LACRE gives 2
        ' × 25 = 50.
        For Each strItem As String In {"000300:AFERICAO:1", "000301:LACRE:2"}
            Call New negordemServicoItm(1, "TESTE").sbPersistir(New basordemServicoItm With {.Idordemservico = intId, .Coditem = strItem.Split(":"c)(0), .Descricao = strItem.Split(":"c)(1),
                                                            .Numeroserie = "", .Situacaolacre = "SEM LACRE", .Situacaoserie = "", .Quantidade = CInt(strItem.Split(":"c)(2)),
                                                            .Dtinc = "20261201", .Hrinc = "080000", .Utilizado = "SIM", .Usuario = "TESTE"})
        Next
        ' A new connection is opened because the seeding one was closed before the order was
        ' stored.
        objDados = New Dados
        Try
            sbGeraDocNaTela(intId)
            Dim objOrdemGravada As DataRow = objDados.fnExecutaComando("Select SEQDOCSERVICO, SEQDOCCOMERCIO From SATBLOG_ORDEMSERVICO Where IDORDEMSERVICO = " & intId).Tables(0).Rows(0)
            ' Each stored sequence is mapped to its TBDOC row and written as
            ' TPMOV|VALTOTPROD|VALTOTNOTA. CDbl turns a stored 80 into the text 80, so the service
            ' document must read "510|80|80".
            Assert.Equal({"510|80|80", "511|50|50"},
                         {objOrdemGravada("SEQDOCSERVICO"), objOrdemGravada("SEQDOCCOMERCIO")}.Select(Function(s) objDados.fnExecutaComando("Select TPMOV, VALTOTPROD, VALTOTNOTA From TBDOC Where EMPRESA = 1 And SEQ = " & CInt(s)).Tables(0).Rows(0)).
                             Select(Function(r) CDbl(r("TPMOV")) & "|" & CDbl(r("VALTOTPROD")) & "|" & CDbl(r("VALTOTNOTA"))).ToArray)
        Finally
            ' The types are removed in Finally because another test that bills through the screen
            ' expects only its own type in the list.
            objDados.sbExecutaComando("Delete From TBPNF Where EMPRESA = 1 And CODIGO In (510, 511)", False)
            objDados.sbFechaBanco()
        End Try
    End Sub

    ''' <summary>Abre a ordem na tela e aperta Gerar Doc uma vez: o tipo escolhido na lista, a condição de pagamento como
    ''' vem; as outras telas se fecham, e a da ordem depois do faturamento.</summary>
    Private Shared Sub sbGeraDocNaTela(ByVal p_intId As Integer)
        ' Captured by the tick handler so that Gerar Doc is pressed only on the first tick that
        ' finds the order screen. Later ticks close the screen, which lets the call below return.
        Dim blnGerado As Boolean = False
        ' Ticks arrive through this thread's message loop, so they act only while the screen
        ' opened below is running.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     ' Tag marks a form as already handled so that later ticks
                                     ' ignore it.
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     frmTela.Tag = "visto"
                                     Select Case frmTela.GetType.Name
                                         Case "frmCapturaLista"
                                             ' Setting DialogResult on a modally shown form closes
                                             ' it with OK, accepting the list's current choice.
                                             frmTela.DialogResult = DialogResult.OK
                                         Case "frmCondPag"
                                             ' The payment condition is accepted as it comes,
                                             ' through the screen's own OK button.
                                             frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnOk", True)(0), Button).PerformClick))
                                         Case "frmOrdemServico"
                                             ' The order screen's mark is cleared so that it is
                                             ' looked at again after the billing has run.
                                             frmTela.Tag = Nothing
                                             If Not blnGerado Then
                                                 blnGerado = True
                                                 ' The click is queued with BeginInvoke so the tick
                                                 ' handler returns before the billing opens its
                                                 ' dialogs.
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnGeraDoc", True)(0), Button).PerformClick))
                                             Else
                                                 frmTela.Close()
                                             End If
                                         Case Else
                                             ' Any other screen, such as a message, is closed
                                             ' without being read.
                                             frmTela.Close()
                                     End Select
                                 End Sub
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaCadastro(1, "TESTE", CStr(p_intId))
        Finally
            ' The timer is stopped even if the screen call throws, so no tick acts on forms after
            ' the test.
            tmrTela.Stop()
        End Try
    End Sub

End Class
