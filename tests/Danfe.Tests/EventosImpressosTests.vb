Imports BancoDados
Imports Danfe

''' <summary>
''' The CC-e (from the DANFE screen's entry, answered No to the e-mail) and the cancellation (DanfeNFe.fnCancelamento)
''' printed on the CUPS PDF printer, for a company whose CEP begins with 0, on the database of DanfeBancoTests.
''' </summary>
Public Class EventosImpressosTests

    Private Const CHAVE As String = "35261211222333000181550010000007821000007829"

    Shared Sub New()
        Call GetType(DanfeBancoTests).TypeInitializer.Invoke(Nothing, Nothing)
    End Sub

    <Fact>
    Public Sub CartaDeCorrecaoECancelamentoTrazemOCepComOZeroInicial()
        Dim strRetorno As String = "<retEnvEvento xmlns=""http://www.portalfiscal.inf.br/nfe"" versao=""1.00""><retEvento versao=""1.00""><infEvento><tpAmb>2</tpAmb><cOrgao>35</cOrgao>" &
            "<cStat>135</cStat><xMotivo>Evento registrado e vinculado a NF-e</xMotivo><chNFe>" & CHAVE & "</chNFe><dhRegEvento>2026-12-14T11:00:05-03:00</dhRegEvento><nProt>135260000000782</nProt></infEvento></retEvento></retEnvEvento>"
        Dim objDados As New Dados
        For Each strComando In {"Update TBPAR Set CEP = '01001000', DDD1 = '11', TELEFONE1 = '33330000', CGC = '11222333000181', INSCESTAD = '0960012345' Where EMPRESA = 1",
                                "Insert Into TBDOC (EMPRESA, SEQ, CODFC, TIPOFC, NUMNF, SERIENF, STATUS, TPMOV, DTEMDOC) Values (1, 782, 78, '1', 782, '1', '4', 61, '20261214')",
                                "Insert Into TBDOCNF (EMPRESA, NUMNF, SEQ, SERIENF, TPMOV, DTEMISSAO) Values (1, 782, 782, '1', 61, '20261214')"}
            objDados.sbExecutaComando(strComando, False)
        Next
        objDados.sbExecutaComando("Insert Into SATBGLD_FIS_CARTA_CORR (Empresa, Seq, IDSeqCorr, Correcao, XMLCorrecao, chNFe, Nprot, XMLRetorno) Values (1, 782, 1, 'PESO BRUTO 12 KG', @ENVIO, @CHAVE, '135260000000782', @RETORNO)",
                                  New Dictionary(Of String, Object) From {{"@ENVIO", "<envEvento xmlns=""http://www.portalfiscal.inf.br/nfe""><evento><infEvento><dhEvento>2026-12-14T11:00:00-03:00</dhEvento>" &
                                                                           "<detEvento><xCorrecao>PESO BRUTO 12 KG</xCorrecao></detEvento></infEvento></evento></envEvento>"}, {"@CHAVE", CHAVE}, {"@RETORNO", strRetorno}})
        objDados.sbFazCommit()

        ' The question to send it by e-mail is answered No; the print dialogs are accepted.
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         Dim btnNao As Button = frmTela.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                                         If btnNao IsNot Nothing Then btnNao.PerformClick() Else If frmTela.AcceptButton IsNot Nothing Then CType(frmTela.AcceptButton, Button).PerformClick()
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            Call New negEventoCartaDeCorrecao().sbImprimeCartaDeCorrecao(1, 782)
            Assert.Contains("<SITUACAO>00</SITUACAO>", New DanfeNFe().fnCancelamento("<ENTRADA><DADOS><REG><NFE><NUMDOC>782</NUMDOC><DATAEMISSAO>20261214</DATAEMISSAO><XMLENVIO><envEvento><evento><infEvento>" &
                "<dhEvento>2026-12-14T15:00:00-03:00</dhEvento><detEvento><xJust>PEDIDO CANCELADO PELO CLIENTE</xJust></detEvento></infEvento></evento></envEvento></XMLENVIO>" &
                "<RETORNOSEFAZ>" & strRetorno & "</RETORNOSEFAZ></NFE></REG></DADOS></ENTRADA>"))
        Finally
            tmrTela.Stop()
            tmrTela.Dispose()
        End Try

        Assert.Contains("01001-000", DanfeTests.fnPdfImpresso(dtmInicio, "CARTA DE CORREÇÃO ELETRÔNICA"))
        Assert.Contains("01001-000", DanfeTests.fnPdfImpresso(dtmInicio, "CANCELAMENTO NF ELETRÔNICA"))
    End Sub

End Class
