Imports sa_pdv_Recebimento

Partial Public Class PagamentoContingenciaNFCETests

    ''' <summary>A contingency note given a customer on the billing analysis (Ctrl+Shift+Y: the CPF typed, under the walk-in
    ''' customer, written on the note) is sent later from the pending notes with that customer.</summary>
    <Fact>
    Public Sub Nota_em_contingencia_enviada_com_o_cliente_informado()
        Dim xmlRetorno As XDocument = Nothing
        Dim objNota As calnoTec.basNFCEExtendida = fnEmitir(15, CStr(basCaixa.enmTipoTransacao.rcvMoneyDinheiro), "SIM", xmlRetorno)
        Dim objNegocio As New calnoTec.negNFCE(1, "TESTE")
        Dim objPendente As calnoTec.basNFCE = objNegocio.fnConsultaPendencias(1, 12).Single(Function(Nota) Nota.Id = objNota.Id)
        objPendente.CPFCNPJ = "11144477735"
        objPendente.Cliente = 500
        objNegocio.sbAlterar(objPendente)

        Using objSefaz As Sefaz.ServidorSefaz = EmissaoNFCETests.fnSefaz()
            Dim xmlEnvio As XDocument = objNegocio.fnEnviaContingencia(objPendente.Seqdoc, objNegocio.fnConsultaExtendido(1, objNota.Id, 12), False, True, "", "")
            Assert.Equal("00", xmlEnvio.<RETORNO>.<SITUACAO>.Value)
            Dim ns As XNamespace = "http://www.portalfiscal.inf.br/nfe"
            Assert.Equal("11144477735", xmlEnvio.Descendants(ns + "dest").Single.Element(ns + "CPF").Value)
        End Using
    End Sub

End Class
