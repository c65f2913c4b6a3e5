' Checks that a Banco do Brasil remissão detail takes only the first 7 digits of an 8-digit
' agreement code. A boleto is made while the account holds 7 digits. The account is then changed
' to 8 digits before the remittance is built from the boletos awaiting it.
Imports sa_fin_Boleto

Partial Public Class negFinBoletoTests

    ''' <summary>Banco do Brasil (agência 3460 sem dígito): o boleto sai com o convênio 1234567, que depois passa a 12345678 na conta;
    ''' o detalhe da remessa leva as 7 primeiras posições do convênio de 32 a 38, e o título segue a partir da 39.</summary>
    <Fact>
    Public Sub Remessa_do_Banco_do_Brasil_com_convenio_de_oito_posicoes_leva_sete()
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '001', '3460', '12345', 'BANCO 001', 'CENTRO', '', '5', 'DM', '9', '500', '17', '1234567', '3', ';;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, 43, 'J', 'PAGADOR 001', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '11444777000161')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, " &
                                  "VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '000431', 1, 1, 55, '43', '20261231', '', 55, '0', 60, 60, 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        ' The setup connection is closed before negFinBoleto opens its own.
        objDados.sbFechaBanco()
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto("001", "3460", "12345", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "43"}, False), True, fnNovaPasta("pdf000431"))
        objDados = New BancoDados.Dados
        ' The agreement code is widened only after the boleto exists, so the remittance reads the
        ' 8-digit value.
        objDados.sbExecutaComando("Update TBBAN Set CODUSUREM = '12345678' Where EMPRESA = 1 And CODBCO = '001' And CODAGE = '3460'", False)
        objDados.sbFechaBanco()
        Dim strPastaRemessa As String = fnNovaPasta("remessa000431")
        objNegocio.sbGerarRemessa("001", "3460", "12345", objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.CodigoBanco = "001", .CodigoCliente = "43", .Situacoes = New List(Of Integer) From {0}}), strPastaRemessa)

        ' Index 1 is the first detail line, after the header.
        Dim strDetalhe As String = fnLinhasRemessa(strPastaRemessa)(1)
        ' Zero-based 31, length 32 covers positions 32 to 63: "1234567" (32–38) and then 000431
        ' padded to 25 (39–63); the trailing 8 is dropped.
        Assert.Equal("1234567" & "000431".PadLeft(25, "0"c), strDetalhe.Substring(31, 32))
        ' Each record is 400 characters.
        Assert.Equal(400, strDetalhe.Length)
    End Sub

End Class
