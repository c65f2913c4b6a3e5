Imports Configuracao

Partial Public Class negClienteTests

    ''' <summary>
    ''' The search screen's reports by seller and by representative (F6) and by activity (F9), printed on the CUPS PDF
    ''' printer: each comes whole on a landscape sheet, as it is drawn, with the title and the client's telephone (from 260 mm).
    ''' </summary>
    <Fact>
    Public Sub Relatorios_por_vendedor_representante_e_atividade_impressos_inteiros()
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 17, 'VENDEDOR DEZESSETE')")
        objDados.sbExecutaComando("Insert Into TBREP (CODREPCOM, EMPRESA, RAZSOCIAL) Values (18, 1, 'REPRESENTANTE DEZOITO')")
        objDados.sbExecutaComando("Insert Into TBATV (EMPRESA, CODIGO, DESCRICAO) Values (1, '19', 'ATACADO')")
        objDados.sbFazCommit()
        Dim objCliente As basCliente = fnNovoCliente("88999000000191", "LOJA DEITADA")
        objCliente.Codvend = 17 : objCliente.Codrepcom = 18 : objCliente.Atividade = "19" : objCliente.Ddd1 = "11" : objCliente.Telefone1 = "43211234"
        Call New negCliente(1, "ADMIN").sbPersistir(objCliente)
        Config.IN_CodEmpresa = 1

        ' Searched, then F6 with the seller and with the representative checked (menu Imprimir > Por Vendedor / Rep.
        ' Comercial), then F9 (Por Atividade); each print dialog is accepted and each preview closed.
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        fnImprimeDaTela(AddressOf negCliente.sbChamarTelaConsulta, "frmConsulta",
                        Sub(frmConsulta)
                            Dim sbMenu = Sub(p_strItem As String) CType(frmConsulta.GetType.GetField("_" & p_strItem, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmConsulta), ToolStripMenuItem).PerformClick()
                            CType(frmConsulta.Controls.Find("btnPesquisar", True).First, Button).PerformClick()
                            CType(frmConsulta.Controls.Find("rbVendedor", True).First, RadioButton).Checked = True
                            sbMenu("PorVendedorRepComercialToolStripMenuItem")
                            CType(frmConsulta.Controls.Find("rbRepresentante", True).First, RadioButton).Checked = True
                            sbMenu("PorVendedorRepComercialToolStripMenuItem")
                            sbMenu("PorAtividadeToolStripMenuItem")
                        End Sub)

        For Each strTitulo In {"VENDEDOR", "REP. COMERCIAL", "ATIVIDADE"}
            Dim strTexto As String = fnTextoImpresso(dtmInicio, "RELATÓRIO DE CLIENTE POR " & strTitulo)
            Assert.Matches("LOJA DEITADA.*SAO PAULO.*\(11\) 4321-1234", strTexto.Split(CChar(vbLf)).FirstOrDefault(Function(l) l.Contains("LOJA DEITADA")))
        Next
    End Sub

End Class
