Imports BancoDados

Partial Public Class NfseCancelamentoTests

    ''' <summary>
    ''' A note of São Luís that the city has already cancelled, while the program still holds it as sent (the answer
    ''' to the first request was not recorded): the city's alert cancels it here too, with its verification code.
    ''' </summary>
    <Fact>
    Public Sub NotaDeSaoLuisJaCanceladaNaCidadeFicaCancelada()
        sbEmpresaEm(2111300, "SAO LUIS", "MA")
        sbDocumento(623)
        Dim xmlSeq As New XDocument(<ListaSeq><Seq>623</Seq></ListaSeq>)
        Using objCidade As New Nfse.ServidorIssDigital("https://*:443/WsNFe2/")
            Dim objNegocio As New NFE.NegNFSE_FrmNFSE(1)
            objNegocio.fcConsultarRPSExterno("SAO LUIS")
            objNegocio.fnEnviar(xmlSeq)
            objNegocio.sbRetorno(xmlSeq)
            ' The stand-in numbers each test's notes from 1; the city's numbers are unique.
            Dim strNumero As String = fnValor("Select NUMNFE From TBDOCNE Where EMPRESA = 1 And SEQ = 623")
            Dim objDados As New Dados
            objDados.sbExecutaComando("Update TBDOCNE Set NUMNFE = '0' Where EMPRESA = 1 And SEQ <> 623 And NUMNFE = '" & strNumero & "'", False)
            objDados.sbFazCommit()
            sbRespondendo(Sub() objNegocio.sbCancelar(xmlSeq))
            objDados.sbExecutaComando("Update TBDOCNE Set STTRNFE = 12 Where EMPRESA = 1 And SEQ = 623", False)
            objDados.sbExecutaComando("Update TBDOC Set STATUS = '0' Where EMPRESA = 1 And SEQ = 623", False)
            objDados.sbFazCommit()

            sbRespondendo(Sub() objNegocio.sbCancelar(xmlSeq))
        End Using

        Assert.Equal("3", fnValor("Select STTRNFE From TBDOCNE Where EMPRESA = 1 And SEQ = 623"))
        Assert.Equal("2", fnValor("Select STATUS From TBDOC Where EMPRESA = 1 And SEQ = 623"))
    End Sub

End Class
