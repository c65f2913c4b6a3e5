' Checks that Gerar Doc, in workshop mode, bills only the used service of an order stored as
' FINALIZADA COM PENDENCIA. The test seeds two services and document type 520, then stores the
' order with one used and one unused item. It runs the shared screen driver sbGeraDocNaTela and
' reads the generated document back through the order's SEQDOCSERVICO.
Imports BancoDados
Imports Configuracao
Imports sa_log_OrdemServico

Partial Public Class negordemServicoTests

    ''' <summary>Oficina: a ordem gravada como FINALIZADA COM PENDENCIA, aberta de novo pelo código, fatura pelo Gerar Doc só o
    ''' serviço utilizado (80), não o deixado para depois (40). O tipo sai no fim, como no faturamento com os totais.</summary>
    <Fact>
    Public Sub Ordem_com_pendencia_reaberta_fatura_so_o_servico_utilizado()
        Dim objDados As New Dados
        ' Each entry is code:description:value, split on ':' to fill both catalogue tables:
        ' REGULAGEM is worth 80 and TROCA DE CELULA 40.
        For Each strServico As String In {"000600:REGULAGEM:80", "000601:TROCA DE CELULA:40"}
            Dim arrServico() As String = strServico.Split(":"c)
            objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS) Values (1, '" & arrServico(0) & "', '" & arrServico(1) & "', 'UN', '01', '4', 0, 0, 0)", False)
            objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '" & arrServico(0) & "', '" & arrServico(0) & "', '" & arrServico(1) & "', 'UN', '01', 1, 1, " & arrServico(2) & ", 0, '')", False)
        Next
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 520, '2', '1', '2', '00', '1', '2', '1', '1', '1')", False)
        objDados.sbFechaBanco()
        Dim objOrdem As basordemServico = fnNovaOrdem("REGULAR")
        ' The status is set before fnInserir, so the order is stored already pending instead of
        ' being changed on the screen.
        objOrdem.Status = "FINALIZADA COM PENDENCIA"
        objOrdem.Categoria = "CORRETIVA"
        objOrdem.CodAtendente = 7
        objOrdem.CodVendedor = 7
        Dim intId As Integer = CInt(New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-R")}))
        ' Each entry is code:description:Utilizado, and only 000600 is marked SIM.
        For Each strItem As String In {"000600:REGULAGEM:SIM", "000601:TROCA DE CELULA:NAO"}
            Call New negordemServicoItm(1, "TESTE").sbPersistir(New basordemServicoItm With {.Idordemservico = intId, .Coditem = strItem.Split(":"c)(0), .Descricao = strItem.Split(":"c)(1),
                                                            .Numeroserie = "", .Situacaolacre = "SEM LACRE", .Situacaoserie = "", .Quantidade = 1, .Dtinc = "20261201",
                                                            .Hrinc = "080000", .Utilizado = strItem.Split(":"c)(2), .Usuario = "TESTE"})
        Next
        Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM"
        ' A new Dados is opened because the earlier one was closed after seeding.
        objDados = New Dados
        Try
            sbGeraDocNaTela(intId)
            Dim intSeq As Integer = CInt(objDados.fnExecutaComando("Select SEQDOCSERVICO From SATBLOG_ORDEMSERVICO Where IDORDEMSERVICO = " & intId).Tables(0).Rows(0)(0))
            ' One unit of the used service gives 80; billing the unused one as well would give 80
            ' + 40 = 120.
            Assert.Equal(80.0, CDbl(objDados.fnExecutaComando("Select VALTOTNOTA From TBDOC Where EMPRESA = 1 And SEQ = " & intSeq).Tables(0).Rows(0)(0)))
            ' Codes are trimmed so that padding in CODMAT cannot break the comparison with the
            ' single expected code.
            Assert.Equal({"000600"}, objDados.fnExecutaComando("Select CODMAT From TBDOCIT Where EMPRESA = 1 And SEQ = " & intSeq).Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)).Trim).ToArray)
        Finally
            ' The flag and type 520 are reverted even when an assertion fails.
            Config.GLO_ConfiguracaoOS.OficinaSelecionada = "NAO"
            objDados.sbExecutaComando("Delete From TBPNF Where EMPRESA = 1 And CODIGO = 520", False)
            objDados.sbFechaBanco()
        End Try
    End Sub

End Class
