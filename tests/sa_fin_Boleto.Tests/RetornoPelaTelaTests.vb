Imports System.IO
Imports BancoDados
Imports sa_fin_Boleto

''' <summary>Retornos do Banco do Brasil, da Caixa e do Itaú pela tela de retorno: o arquivo que o banco devolve repete, no detalhe,
''' a agência, a conta e o nosso número da remessa do título, com a ocorrência 06 (liquidação).</summary>
Partial Public Class negFinBoletoTests

    ''' <summary>A conta 3456-1 / 12345-5 do banco (ou a agência e a conta dadas; lote 3, multa dada ou 0), o cliente e o título a
    ''' vencer em 31/12/2026, com boleto e remessa gerados; devolve o detalhe da remessa.</summary>
    Private Shared Function fnRemessaDoTitulo(ByVal p_strBanco As String, ByVal p_strCarteira As String, ByVal p_strCodigoRemessa As String,
                                              ByVal p_intCliente As Integer, ByVal p_strTitulo As String, ByVal p_strValor As String,
                                              Optional ByVal p_strAgencia As String = "3456", Optional ByVal p_strConta As String = "12345", Optional ByVal p_strMulta As String = "0") As String
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '" & p_strBanco & "', '" & p_strAgencia & "', '" & p_strConta & "', 'BANCO " & p_strBanco & "', 'CENTRO', '1', '5', 'DM', '9', '500', '" & p_strCarteira & "', '" & p_strCodigoRemessa & "', '3', ';;;', '0', 0, " & p_strMulta & ", '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, " & p_intCliente & ", 'J', 'PAGADOR " & p_strBanco & "', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '11444777000161')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, " &
                                  "VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '" & p_strTitulo & "', 1, 1, 55, '" & p_intCliente & "', '20261231', '', 55, '0', " & p_strValor & ", " & p_strValor & ", 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        objDados.sbFechaBanco()
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto(p_strBanco, p_strAgencia, p_strConta, objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = CStr(p_intCliente)}, False), True, fnNovaPasta("pdf" & p_strTitulo))
        Dim strPasta As String = fnNovaPasta("remessa" & p_strTitulo)
        objNegocio.sbGerarRemessa(p_strBanco, p_strAgencia, p_strConta, objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.CodigoBanco = p_strBanco, .CodigoCliente = CStr(p_intCliente), .Situacoes = New List(Of Integer) From {0}}), strPasta)
        Return fnLinhasRemessa(strPasta)(1)
    End Function

    ''' <summary>O arquivo de retorno (header do banco, o detalhe e o trailer) importado na tela de retorno, com a conta
    ''' 3456 (ou a agência dada) do banco escolhida no combo; devolve as linhas da grade. Uma mensagem que a tela abra falha o teste.</summary>
    Private Shared Function fnImportarPelaTela(ByVal p_strBanco As String, ByVal p_strNomeBanco As String, ByVal p_strDetalhe As String, Optional ByVal p_strAgencia As String = "3456") As List(Of clsDadosRetornoResumo)
        Dim strArquivo As String = Path.Combine(strPasta, "RET" & p_strBanco & ".RET")
        File.WriteAllText(strArquivo, ("02RETORNO01COBRANCA".PadRight(76) & p_strBanco & p_strNomeBanco).PadRight(394) & "000001" & vbCrLf &
                                      p_strDetalhe.PadRight(394) & "000002" & vbCrLf & "9".PadRight(394) & "000003" & vbCrLf)
        Dim frmTela As New frmRetorno(1, "TESTE")
        Dim lstMensagens As New List(Of String)
        Dim tmrMensagens As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrMensagens.Tick, Sub()
                                          For Each frmAberta As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frmTela AndAlso f.Modal).ToList
                                              lstMensagens.Add(String.Join(" ", frmAberta.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                                              frmAberta.Close()
                                          Next
                                      End Sub
        tmrMensagens.Start()
        frmTela.Show()
        Application.DoEvents()
        Dim cbxBanco As ComboBox = CType(frmTela.Controls.Find("cbxBanco", True).Single, ComboBox)
        cbxBanco.SelectedIndex = cbxBanco.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString.StartsWith(p_strBanco & "-") AndAlso i.ToString.Contains("ag. " & p_strAgencia))
        frmTela.Controls.Find("txtArquivo", True).Single.Text = strArquivo
        CType(frmTela.Controls.Find("btnImportar", True).Single, Button).PerformClick()
        Application.DoEvents()
        tmrMensagens.Stop()
        Assert.Empty(lstMensagens)
        Dim grdRetorno As DataGridView = CType(frmTela.Controls.Find("grdRetorno", True).Single, DataGridView)
        Dim lstLinhas As List(Of clsDadosRetornoResumo) = CType(CType(grdRetorno.DataSource, BindingSource).DataSource, List(Of clsDadosRetornoResumo))
        frmTela.Close()
        Return lstLinhas
    End Function

    ''' <summary>Banco do Brasil: o detalhe traz a agência de quatro dígitos antes da conta; o título pago é achado e baixado
    ''' pelo valor pago (em centavos).</summary>
    <Fact>
    Public Sub Retorno_do_Banco_do_Brasil_baixa_o_titulo_pago()
        Dim strRemessa As String = fnRemessaDoTitulo("001", "17", "7654321", 40, "000401", "80")
        Dim strDetalhe As String = strRemessa.Substring(0, 80).PadRight(106) & "17" & "06" & "150125"
        strDetalhe = strDetalhe.PadRight(152) & "0000000008000" & New String("0"c, 88) & "0000000008000"

        Dim objLinha As clsDadosRetornoResumo = Assert.Single(fnImportarPelaTela("001", "BANCODOBRASIL", strDetalhe))

        Assert.Equal({"000401", "PAGADOR 001", "Liquidação"}, {objLinha.NumeroDuplicata, objLinha.RazaoSocialCliente, objLinha.MotivoOcorrencia})
        Assert.Equal(80.0, CDbl(objLinha.ValorPago))
        Assert.Equal("2", fnValor("Select SITDUP From TBDUP Where EMPRESA = 1 And NUMDUP = '000401'"))
        Assert.Equal(80.0, CDbl(fnValor("Select VALORREG From TBDUPEX Where EMPRESA = 1 And NUMDUP = '000401' And TIPOREG = 2")))
    End Sub

    ''' <summary>Caixa: o retorno de 400 posições (header "02RETORNO" com o banco 104 em 77) traz a agência, o código do
    ''' beneficiário, o nosso número de 15 dígitos do boleto e a data do crédito (ddMMaa em 294); o título pago é achado e baixado pelo
    ''' valor pago, na data do crédito.</summary>
    <Fact>
    Public Sub Retorno_da_Caixa_baixa_o_titulo_pago()
        fnRemessaDoTitulo("104", "1", "123456", 45, "000451", "80")
        Dim strDetalhe As String = "102" & "11222333000181" & "3456" & "123456"
        strDetalhe = strDetalhe.PadRight(56) & "14" & fnValor("Select NossoNum From SATBFIN_BOLETO Where Empresa = 1 And CodBco = '104' And NumDup = '000451'")
        strDetalhe = strDetalhe.PadRight(152) & "0000000008000" & New String("0"c, 88) & "0000000008000" & New String("0"c, 27) & "150125"

        Dim objLinha As clsDadosRetornoResumo = Assert.Single(fnImportarPelaTela("104", "C ECON FEDERAL", strDetalhe))

        Assert.Equal({"000451", "PAGADOR 104"}, {objLinha.NumeroDuplicata, objLinha.RazaoSocialCliente})
        Assert.Equal(80.0, CDbl(objLinha.ValorPago))
        Assert.Equal("2", fnValor("Select SITDUP From TBDUP Where EMPRESA = 1 And NUMDUP = '000451'"))
        Assert.Equal("20250115", fnValor("Select DTPGTO From TBDUP Where EMPRESA = 1 And NUMDUP = '000451'"))
    End Sub

    ''' <summary>Caixa: a ocorrência vem em 109 a 110 e o código de rejeição, de três dígitos, em 80 a 82; a entrada rejeitada (03)
    ''' traz, na grade e na remessa, o seu texto (o código 008 não está na tabela de motivos).</summary>
    <Fact>
    Public Sub Retorno_da_Caixa_traz_a_ocorrencia_e_o_motivo()
        fnRemessaDoTitulo("104", "1", "123456", 46, "000461", "80", "3457")
        Dim strDetalhe As String = "102" & "11222333000181" & "3457" & "123456"
        strDetalhe = strDetalhe.PadRight(56) & "14" & fnValor("Select NossoNum From SATBFIN_BOLETO Where Empresa = 1 And CodBco = '104' And NumDup = '000461'")
        strDetalhe = strDetalhe.PadRight(79) & "008" & New String(" "c, 26) & "03" & "150125"
        strDetalhe = strDetalhe.PadRight(152) & "0000000008000" & New String("0"c, 88) & "0000000000000"

        Dim objLinha As clsDadosRetornoResumo = Assert.Single(fnImportarPelaTela("104", "C ECON FEDERAL", strDetalhe, "3457"))

        Assert.Equal({"000461", "03", "Entrada rejeitada|"}, {objLinha.NumeroDuplicata, objLinha.CodigoOcorrencia, objLinha.MotivoOcorrencia})
        Assert.Equal("03-Entrada rejeitada|", fnValor("Select OcorrenciaRetorno From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '104' And NumDup = '000461'"))
    End Sub

    ''' <summary>Itaú: a remessa grava o lote que a conta passa a ter, e o retorno mostra e grava o texto da ocorrência.</summary>
    <Fact>
    Public Sub Retorno_do_Itau_traz_o_texto_da_ocorrencia()
        Dim strRemessa As String = fnRemessaDoTitulo("341", "109", "4455667", 50, "000501", "99.90")
        Assert.Equal("4", fnValor("Select LOTE From TBBAN Where EMPRESA = 1 And CODBCO = '341' And CODAGE = '3456'"))
        Assert.Equal("4", fnValor("Select Lote From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '341' And NumDup = '000501'"))
        Dim strDetalhe As String = strRemessa.Substring(0, 70).PadRight(82) & "109".PadRight(26) & "06" & "150125"
        strDetalhe = strDetalhe.PadRight(152) & "0000000009990" & New String("0"c, 88) & "0000000009990" & New String(" "c, 29) & "150125"

        Dim objLinha As clsDadosRetornoResumo = Assert.Single(fnImportarPelaTela("341", "BANCO ITAU SA", strDetalhe))

        Assert.Equal({"000501", "06", "Liquidação"}, {objLinha.NumeroDuplicata, objLinha.CodigoOcorrencia, objLinha.MotivoOcorrencia})
        Assert.Equal("06-Liquidação", fnValor("Select OcorrenciaRetorno From SATBFIN_REMESSA Where Empresa = 1 And CodBco = '341' And NumDup = '000501'"))
    End Sub

End Class
