Imports System.IO
Imports System.Text.RegularExpressions
Imports sa_fin_Boleto

''' <summary>Remessas da Caixa, do Nordeste, do Santander e do Safra, o retorno do Nordeste e a sua página de boleto.</summary>
Partial Public Class negFinBoletoTests

    ''' <summary>A conta (lote 3) e os títulos do cliente, com boletos gravados em PDF e a remessa gerada na pasta "remessa" e o banco.</summary>
    Private Shared Sub sbBoletoERemessa(ByVal p_strBanco As String, ByVal p_strCarteira As String, ByVal p_strCodigoRemessa As String, ByVal p_intCliente As Integer, ByVal ParamArray p_strTitulos() As String)
        sbCadastrar(p_strBanco, "BANCO " & p_strBanco, p_strCarteira, p_strCodigoRemessa, p_intCliente, p_strTitulos)
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto(p_strBanco, "1234", "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = CStr(p_intCliente)}, False), True, fnNovaPasta("pdf" & p_strBanco))
        objNegocio.sbGerarRemessa(p_strBanco, "1234", "56789", objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.CodigoBanco = p_strBanco, .CodigoCliente = CStr(p_intCliente), .Situacoes = New List(Of Integer) From {0}}), fnNovaPasta("remessa" & p_strBanco))
    End Sub

    ''' <summary>A remessa grava, na conta e em cada registro da remessa, o lote seguinte ao da conta (3 dá 4).</summary>
    <Theory>
    <InlineData("104", "1", "123456", 61)>
    <InlineData("004", "21", "123", 62)>
    <InlineData("033", "101", "1234567", 63)>
    Public Sub Remessa_grava_o_lote_seguinte(ByVal p_strBanco As String, ByVal p_strCarteira As String, ByVal p_strCodigoRemessa As String, ByVal p_intCliente As Integer)
        sbBoletoERemessa(p_strBanco, p_strCarteira, p_strCodigoRemessa, p_intCliente, "0" & p_intCliente & "001:75.50")

        Assert.Equal("4", fnValor("Select LOTE From TBBAN Where EMPRESA = 1 And CODBCO = '" & p_strBanco & "' And CODAGE = '1234'"))
        Assert.Equal("4", fnValor("Select Lote From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '" & p_strBanco & "' And NumDup = '0" & p_intCliente & "001'"))
    End Sub

    ''' <summary>Boleto de cliente S/A (conta 4321): a barra do nome não vira pasta, e o PDF fica na pasta escolhida.</summary>
    <Theory>
    <InlineData("104", "1", "123456", 71)>
    <InlineData("004", "21", "123", 72)>
    <InlineData("033", "101", "1234567", 73)>
    <InlineData("422", "1", "12345", 74)>
    Public Sub Boleto_de_cliente_S_A_gravado_em_pdf(ByVal p_strBanco As String, ByVal p_strCarteira As String, ByVal p_strCodigoRemessa As String, ByVal p_intCliente As Integer)
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '" & p_strBanco & "', '4321', '56789', 'BANCO " & p_strBanco & "', 'CENTRO', '1', '5', 'DM', '9', '800', '" & p_strCarteira & "', '" & p_strCodigoRemessa & "', '3', ';;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, " & p_intCliente & ", 'J', 'CLIENTE S/A', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '11444777000161')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '0" & p_intCliente & "001', 1, 1, 55, '" & p_intCliente & "', '20261231', '', 55, '0', 40, 40, 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        objDados.sbFechaBanco()
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        Dim strPastaPdf As String = fnNovaPasta("pdfSA" & p_strBanco)
        objNegocio.sbGerarBoleto(p_strBanco, "4321", "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = CStr(p_intCliente)}, False), True, strPastaPdf)

        Assert.StartsWith("0" & p_intCliente & "001_CLIENTE S_A_", Path.GetFileName(Assert.Single(Directory.GetFiles(strPastaPdf, "*.pdf"))))
    End Sub

    ''' <summary>Conta mais curta que o seu campo (Itaú: 6789 em 5; Safra: 56789 em 7): o código de barras a traz com zeros à esquerda, após
    ''' a agência, como a remessa (Itaú: agência, conta, DAC e 000 de 32 a 44; Safra: 7, agência em 5 e conta em 9 de 20 a 34).</summary>
    <Theory>
    <InlineData("341", "109", "6789", 48, 31, "3459067895000")>
    <InlineData("422", "1", "56789", 49, 19, "703459000056789")>
    Public Sub Boleto_traz_a_conta_com_zeros_a_esquerda(ByVal p_strBanco As String, ByVal p_strCarteira As String, ByVal p_strConta As String, ByVal p_intCliente As Integer, ByVal p_intPosicao As Integer, ByVal p_strCampo As String)
        fnRemessaDoTitulo(p_strBanco, p_strCarteira, "12345", p_intCliente, "0" & p_intCliente & "001", "80", "3459", p_strConta)

        Assert.Equal(p_strCampo, fnValor("Select CodBarra From SATBFIN_BOLETO Where Empresa = 1 And CodBco = '" & p_strBanco & "' And NumDup = '0" & p_intCliente & "001'").Substring(p_intPosicao, p_strCampo.Length))
    End Sub

    ''' <summary>Safra (422): cada detalhe traz a inscrição da empresa (CNPJ), não a do pagador, o nosso número do seu título e o
    ''' seu número de linha.</summary>
    <Fact>
    Public Sub Remessa_do_Safra_traz_o_numero_e_a_linha_de_cada_titulo()
        sbBoletoERemessa("422", "1", "12345", 64, "064001:10", "064002:20")

        Dim strLinhas() As String = fnLinhasRemessa(Path.Combine(strPasta, "remessa422"))
        Assert.Equal("0211222333000181", strLinhas(1).Substring(1, 16))
        Assert.Equal({"000000201", "000000202"}, {strLinhas(1).Substring(61, 9), strLinhas(2).Substring(61, 9)})
        Assert.Equal({"000002", "000003"}, {Right(strLinhas(1), 6), Right(strLinhas(2), 6)})
    End Sub

    ''' <summary>Banco do Brasil com multa de 2 na conta (agência 3458): o registro 5 da multa, logo após o seu detalhe, tem o número da
    ''' sua linha, e o trailer o da última (header 1, detalhe 2, multa 3, trailer 4); a multa vai em 11 a 22 com zeros à esquerda.</summary>
    <Fact>
    Public Sub Remessa_do_Banco_do_Brasil_com_multa_numera_o_registro_5()
        fnRemessaDoTitulo("001", "17", "1234567", 47, "000471", "80", "3458", "12345", "2")

        Dim strLinhas() As String = fnLinhasRemessa(Path.Combine(strPasta, "remessa000471"))
        Assert.Equal({"0", "7", "5", "9"}, strLinhas.Select(Function(l) l.Substring(0, 1)))
        Assert.Equal({"000001", "000002", "000003", "000004"}, strLinhas.Select(Function(l) Right(l, 6)))
        Assert.Equal("000000000200", strLinhas(2).Substring(10, 12))
    End Sub

    ''' <summary>Nordeste (004): o retorno traz o nosso número de 7 dígitos; a ocorrência vai para o registro da remessa.</summary>
    <Fact>
    Public Sub Retorno_do_Nordeste_grava_a_ocorrencia_na_remessa()
        fnRemessaDoTitulo("004", "21", "123", 65, "000651", "120")
        Dim strNossoNumero As String = fnValor("Select NossoNum From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '004' And NumDup = '000651'")
        Dim strDetalhe As String = "1".PadRight(17) & "3456" & "00" & "0012345" & New String(" "c, 32) & Right(strNossoNumero, 7)
        strDetalhe = strDetalhe.PadRight(107) & "4" & "06" & "150125" & New String(" "c, 30) & "311226" & "0000000012000" & "004"
        strDetalhe = strDetalhe.PadRight(253) & "0000000012000"

        Dim objLinha As clsDadosRetornoResumo = Assert.Single(fnImportarPelaTela("004", "BANCO DO NORDESTE", strDetalhe))

        Assert.Equal("000651", objLinha.NumeroDuplicata)
        Assert.StartsWith("06-", fnValor("Select OcorrenciaRetorno From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '004' And NumDup = '000651'"))
    End Sub

    ''' <summary>Página do Nordeste: o local de pagamento, de 110 letras, cabe inteiro na sua caixa, à esquerda da do vencimento.</summary>
    <Fact>
    Public Sub Boleto_do_Nordeste_traz_o_local_de_pagamento_na_caixa()
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '004', '7890', '56789', 'BANCO DO NORDESTE', 'CENTRO', '1', '5', 'DM', '9', '700', '21', '123', '3', ';;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, CIDADE, UF, CEP, CGCCPF) Values (1, 66, 'J', 'PAGADOR NORDESTE', 'FORTALEZA', 'CE', '60000000', '11444777000161')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '000661', 1, 1, 55, '66', '20261231', '', 55, '0', 80, 80, 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        objDados.sbFechaBanco()
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        Dim strPastaPdf As String = fnNovaPasta("pdf661")
        objNegocio.sbGerarBoleto("004", "7890", "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "66"}, False), True, strPastaPdf)

        Dim strTexto As String = Path.GetTempFileName()
        Process.Start("pdftotext", "-bbox """ & Assert.Single(Directory.GetFiles(strPastaPdf, "*.pdf")) & """ """ & strTexto & """").WaitForExit()
        ' As palavras da linha do local de pagamento e as suas posições em pontos na página; a caixa termina a 10 + 145 mm.
        Dim lstPalavras As List(Of Match) = Regex.Matches(File.ReadAllText(strTexto), "<word xMin=""[\d.]+"" yMin=""([\d.]+)"" xMax=""([\d.]+)""[^>]*>([^<]*)</word>").Cast(Of Match).ToList
        Dim dblLinha As Double = Val(lstPalavras.First(Function(m) m.Groups(3).Value = "PAGUE").Groups(1).Value)
        Dim lstLocal As List(Of Match) = lstPalavras.Where(Function(m) Math.Abs(Val(m.Groups(1).Value) - dblLinha) < 0.5).ToList
        Assert.Equal("ATÉ O VENCIMENTO PAGUE PREFERENCIALMENTE NO BANCO DO NORDESTE, APÓS O VENCIMENTO PAGUE SOMENTE NO BANCO DO NORDESTE", String.Join(" ", lstLocal.Select(Function(m) m.Groups(3).Value)))
        Assert.All(lstLocal, Sub(m) Assert.InRange(Val(m.Groups(2).Value), 0, 155 / 25.4 * 72))
    End Sub

End Class
