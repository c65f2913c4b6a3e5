Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_fin_Boleto

''' <summary>Boletos, remessa e retorno do Bradesco (237) pelo negFinBoleto, sobre o SQL Server stand-in.</summary>
Public Class negFinBoletoTests

    Private Shared ReadOnly strPasta As String = Path.Combine(Path.GetTempPath, "sa_fin_Boleto.Tests", Guid.NewGuid.ToString("N"))

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(strPasta, "banco"))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        ' As tabelas de motivos de ocorrência ficam em \Elroro\Config, na raiz do drive de onde o programa parte.
        Dim strConfig As String = Path.Combine(Path.GetPathRoot(Application.StartupPath), "Elroro", "Config")
        Directory.CreateDirectory(strConfig)
        For Each strArquivo As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Config"), "*.ret")
            File.Copy(strArquivo, Path.Combine(strConfig, Path.GetFileName(strArquivo)), True)
        Next
        ' As tabelas SATBFIN_* e as colunas de boleto da TBBAN vêm das atualizações do 015, como na partida.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '237', '1234', '56789', 'BRADESCO', 'CENTRO', '1', '5', 'DM', '9', '41', '09', '4455667', '7', 'NAO RECEBER APOS 30 DIAS;;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, 10, 'F', 'CLIENTE DE TESTE', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '12345678909')", False)
        objDados.sbExecutaComando("Insert Into TBDUPTP (EMPRESA, CODIGO, DESCRICAO) Values (1, '1', 'DUPLICATA')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, " &
                                  "VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '000123', 1, 1, 55, '10', '20261231', '', 55, '0', 150.75, 150.75, 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnValor(ByVal p_strSQL As String) As String
        Return New Dados().fnExecutaComando(p_strSQL).Tables(0).Rows(0)(0).ToString.Trim
    End Function

    Private Shared Function fnNovaPasta(ByVal p_strNome As String) As String
        Dim strCaminho As String = Path.Combine(strPasta, p_strNome)
        Directory.CreateDirectory(strCaminho)
        Return strCaminho
    End Function

    ''' <summary>Os três serviços em sequência, como o usuário os usa: boleto, remessa e retorno do mesmo título.</summary>
    <Fact>
    Public Sub Boleto_remessa_e_retorno_do_titulo()
        Dim objNegocio As New negFinBoleto(1, "TESTE")

        ' Boleto: o título sem boleto aparece na pesquisa, ganha o nosso número seguinte e vira PDF na pasta.
        Dim lstTitulos As List(Of clsDuplicata) = objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "10"}, False)
        Assert.Equal("000123", Assert.Single(lstTitulos).NumeroDuplicata)
        Dim strPastaPdf As String = fnNovaPasta("pdf")
        objNegocio.sbGerarBoleto("237", "1234", "56789", lstTitulos, True, strPastaPdf)

        Assert.Equal("42", fnValor("Select NOSSONUM From TBBAN Where EMPRESA = 1 And CODBCO = '237'"))
        Assert.Equal("00000000042", fnValor("Select NossoNum From SATBFIN_BOLETO Where Empresa = 1 And NumDup = '000123'"))
        Assert.Equal("85", fnValor("Select TIPOREG From TBDUPEX Where EMPRESA = 1 And NUMDUP = '000123'"))
        ' Código de barras de 44 dígitos: banco, moeda, DV, fator de vencimento (31/12/2026 dá 1677, depois de 9999 o fator
        ' recomeça em 1000), valor e o campo livre: agência, carteira, nosso número, a conta com zeros à esquerda e zero.
        Assert.Equal("23791167700000150751234090000000004200567890", fnValor("Select CodBarra From SATBFIN_BOLETO Where Empresa = 1 And NumDup = '000123'"))
        Assert.Equal("23791234059000000000142005678901116770000015075", fnValor("Select LinhaDig From SATBFIN_BOLETO Where Empresa = 1 And NumDup = '000123'"))
        Dim strPdf As String = Assert.Single(Directory.GetFiles(strPastaPdf, "*.pdf"))
        Assert.StartsWith("000123_CLIENTE DE TESTE_", Path.GetFileName(strPdf))
        Assert.Empty(objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "10"}, False))

        ' Remessa: o boleto impresso vai para o arquivo CNAB 400 do lote seguinte.
        Dim lstBoletos As List(Of clsBoletoRemessa) = objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.CodigoBanco = "237", .Situacoes = New List(Of Integer) From {0}})
        Assert.Equal(0, Assert.Single(lstBoletos).Lote)
        Dim strPastaRemessa As String = fnNovaPasta("remessa")
        objNegocio.sbGerarRemessa("237", "1234", "56789", lstBoletos, strPastaRemessa)

        Dim strArquivo As String = Assert.Single(Directory.GetFiles(strPastaRemessa, "237_*.txt"))
        Dim strLinhas() As String = File.ReadAllText(strArquivo, Text.Encoding.Default).Split(New String() {Environment.NewLine}, StringSplitOptions.None)
        Assert.Equal(3, strLinhas.Length)
        Assert.All(strLinhas, Sub(l) Assert.Equal(400, l.Length))
        Assert.StartsWith("01REMESSA01COBRANCA       00000000000004455667", strLinhas(0))
        Assert.Equal("237BRADESCO", strLinhas(0).Substring(76, 11))
        Assert.Equal("MX0000008", strLinhas(0).Substring(108, 9))
        Assert.StartsWith("1", strLinhas(1))
        Assert.Equal("0090123400567895", strLinhas(1).Substring(21, 16))
        Assert.Equal("00000000042", strLinhas(1).Substring(70, 11))
        Assert.Equal("000123", strLinhas(1).Substring(110, 6))
        Assert.Equal("311226", strLinhas(1).Substring(120, 6))
        Assert.Equal("0000000015075", strLinhas(1).Substring(126, 13))
        Assert.Equal("0100012345678909CLIENTE DE TESTE", strLinhas(1).Substring(218, 32))
        Assert.Equal("000002", strLinhas(1).Substring(394, 6))
        Assert.Equal("9", strLinhas(2).Substring(0, 1))
        Assert.Equal("000003", strLinhas(2).Substring(394, 6))

        Assert.Equal("8", fnValor("Select LOTE From TBBAN Where EMPRESA = 1 And CODBCO = '237'"))
        Assert.Equal("8", fnValor("Select Lote From SATBFIN_REMESSA Where Empresa = 1 And NossoNum = '00000000042'"))

        ' Retorno: a liquidação do título (ocorrência 06) baixa a duplicata pelo valor pago.
        Dim strRetorno As String = Path.Combine(strPasta, "CB000001.RET")
        Dim strHeader As String = ("02RETORNO01COBRANCA       00000000000004455667EMPRESA EXEMPLO LTDA          237BRADESCO").PadRight(394) & "000001"
        Dim strDetalhe As String = "1" & New String("0"c, 20) & "009" & "01234" & "0056789" & "5" & New String(" "c, 33) &
                                   "00000000042" & New String(" "c, 27) & "06" & "150125" & "000123    " & New String(" "c, 26)
        strDetalhe = strDetalhe.PadRight(152) & "0000000015075" & New String("0"c, 88) & "0000000015075" & New String("0"c, 29) & "150125"
        strDetalhe = strDetalhe.PadRight(318) & "0000000000"
        strDetalhe = strDetalhe.PadRight(394) & "000002"
        File.WriteAllText(strRetorno, strHeader & vbCrLf & strDetalhe & vbCrLf & "9".PadRight(394) & "000003" & vbCrLf)

        Dim lstRetorno As List(Of clsDadosRetorno) = objNegocio.fnTratarRetorno("237", "1234", "56789", strRetorno)

        Dim objDetalhe As clsDadosRetorno = Assert.Single(lstRetorno)
        Assert.Equal("000123", objDetalhe.NumeroDuplicata)
        Assert.Equal("CLIENTE DE TESTE", objDetalhe.RazaoSocialCliente)
        Assert.Equal(150.75, CDbl(objDetalhe.ValorPago))
        Assert.Equal("2", fnValor("Select SITDUP From TBDUP Where EMPRESA = 1 And NUMDUP = '000123'"))
        Assert.Equal("20250115", fnValor("Select DTPGTO From TBDUP Where EMPRESA = 1 And NUMDUP = '000123'"))
        Assert.Equal(150.75, CDbl(fnValor("Select VALTOTAL From TBDUP Where EMPRESA = 1 And NUMDUP = '000123'")))
        Assert.Equal(150.75, CDbl(fnValor("Select VALORREG From TBDUPEX Where EMPRESA = 1 And NUMDUP = '000123' And TIPOREG = 2")))
        Assert.StartsWith("06-", fnValor("Select OcorrenciaRetorno From SATBFIN_REMESSA Where Empresa = 1 And NossoNum = '00000000042'"))
    End Sub

    ''' <summary>A conta do banco (agência 1234-1, conta 56789-5), o cliente e os títulos (número e valor) a vencer em 31/12/2026.</summary>
    Private Shared Sub sbCadastrar(ByVal p_strBanco As String, ByVal p_strNome As String, ByVal p_strCarteira As String, ByVal p_strCodigoRemessa As String, ByVal p_intCliente As Integer, ByVal ParamArray p_strTitulos() As String)
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '" & p_strBanco & "', '1234', '56789', '" & p_strNome & "', 'CENTRO', '1', '5', 'DM', '9', '200', '" & p_strCarteira & "', '" & p_strCodigoRemessa & "', '3', ';;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, " & p_intCliente & ", 'J', 'CLIENTE " & p_strNome & "', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '11444777000161')", False)
        For Each strTitulo As String In p_strTitulos
            objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, " &
                                      "VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                      "Values (1, '20241101', '" & strTitulo.Split(":"c)(0) & "', 1, 1, 55, '" & p_intCliente & "', '20261231', '', 55, '0', " & strTitulo.Split(":"c)(1) & ", " & strTitulo.Split(":"c)(1) & ", 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        Next
        objDados.sbFechaBanco()
    End Sub

    ''' <summary>As linhas do arquivo de remessa que sbGerarRemessa grava na pasta.</summary>
    Private Shared Function fnLinhasRemessa(ByVal p_strPasta As String) As String()
        Return File.ReadAllText(Assert.Single(Directory.GetFiles(p_strPasta)), Text.Encoding.Default).Split(New String() {Environment.NewLine}, StringSplitOptions.None)
    End Function

    ''' <summary>Remessa do Itaú (341): o nosso número gravado com o boleto volta no detalhe, nas posições do layout CNAB 400.</summary>
    <Fact>
    Public Sub Remessa_do_Itau_traz_o_nosso_numero_do_boleto()
        sbCadastrar("341", "ITAU", "109", "4455667", 30, "000201:99.90")
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto("341", "1234", "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "30"}, False), True, fnNovaPasta("pdf341"))

        Dim strPasta As String = fnNovaPasta("remessa341")
        objNegocio.sbGerarRemessa("341", "1234", "56789", objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.CodigoBanco = "341", .Situacoes = New List(Of Integer) From {0}}), strPasta)

        Dim strLinhas() As String = fnLinhasRemessa(strPasta)
        Assert.Equal(3, strLinhas.Length)
        Assert.All(strLinhas, Sub(l) Assert.Equal(400, l.Length))
        ' Header: agência, conta e o seu DAC (5), como no detalhe.
        Assert.Equal("01REMESSA01COBRANCA       123400567895", strLinhas(0).Substring(0, 38))
        ' Detalhe: CNPJ da empresa, agência, conta e DAC, o título, o nosso número (201), carteira, vencimento, valor e o pagador.
        Assert.Equal("0211222333000181123400567895", strLinhas(1).Substring(1, 28))
        Assert.Equal("000201".PadLeft(25, "0"c) & "00000201", strLinhas(1).Substring(37, 33))
        Assert.Equal("109", strLinhas(1).Substring(83, 3))
        Assert.Equal("3112260000000009990", strLinhas(1).Substring(120, 19))
        Assert.Equal("0211444777000161CLIENTE ITAU", strLinhas(1).Substring(218, 28))
        Assert.Equal("000002", strLinhas(1).Substring(394, 6))
    End Sub

    ''' <summary>Remessa do Banco do Brasil (001) pela tela: o filtro pelo banco 001 acha os dois boletos, "Selecionar todos" os
    ''' marca e soma os centavos; o arquivo dos marcados tem header e detalhes de 400 posições, com agência (4) e conta (8).</summary>
    <Fact>
    Public Sub Remessa_do_Banco_do_Brasil_pela_tela()
        sbCadastrar("001", "BANCO DO BRASIL", "17", "1234567", 20, "000301:150.75", "000302:1234.50")
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto("001", "1234", "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = "20"}, False), True, fnNovaPasta("pdf001"))

        ' Uma mensagem que a tela abra ("Sem dados.") é fechada e guardada.
        Dim frmTela As New frmRemessa(1, "TESTE")
        Dim lstMensagens As New List(Of String)
        Dim tmrMensagens As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrMensagens.Tick, Sub()
                                          For Each frmAberta As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f IsNot frmTela AndAlso f.Modal).ToList
                                              lstMensagens.Add(frmAberta.Text)
                                              frmAberta.Close()
                                          Next
                                      End Sub
        tmrMensagens.Start()
        frmTela.Show()
        Application.DoEvents()
        Dim cbxBanco As ComboBox = CType(frmTela.Controls.Find("cbxBanco", True).Single, ComboBox)
        cbxBanco.SelectedIndex = cbxBanco.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString.StartsWith("001-"))
        CType(frmTela.Controls.Find("btnPesquisar", True).Single, Button).PerformClick()
        CType(frmTela.Controls.Find("chkSelecionaTodos", True).Single, CheckBox).Checked = True
        Application.DoEvents()
        tmrMensagens.Stop()
        Assert.Empty(lstMensagens)
        Assert.Equal("Valor Total Encontrados:  1385,25", frmTela.Controls.Find("lblValorTotalEncontrados", True).Single.Text)
        Assert.Equal("Valor Total Selecionados:  1385,25", frmTela.Controls.Find("lblValorTotalSelecionados", True).Single.Text)

        ' Os marcados na grade vão para a remessa, como no botão Gerar.
        Dim grdBoletos As DataGridView = CType(frmTela.Controls.Find("grdBoletos", True).Single, DataGridView)
        Dim lstMarcados As List(Of clsBoletoRemessa) = CType(CType(grdBoletos.DataSource, BindingSource).DataSource, List(Of clsBoletoRemessaResumo)).Where(Function(b) b.Selecao).Select(Function(b) New clsBoletoRemessa(b)).ToList
        frmTela.Close()
        Assert.Equal(2, lstMarcados.Count)
        Dim strPasta As String = fnNovaPasta("remessa001")
        objNegocio.sbGerarRemessa("001", "1234", "56789", lstMarcados, strPasta)

        Dim strLinhas() As String = fnLinhasRemessa(strPasta)
        Assert.Equal(4, strLinhas.Length)
        Assert.All(strLinhas, Sub(l) Assert.Equal(400, l.Length))
        ' Header: agência 1234, DV 1, conta 00056789, DV 5, o lote e o convênio líder.
        Assert.Equal("01REMESSA01COBRANCA       12341000567895000000", strLinhas(0).Substring(0, 46))
        Assert.Equal("0000004", strLinhas(0).Substring(100, 7))
        Assert.Equal("1234567", strLinhas(0).Substring(129, 7))
        ' Detalhes: a mesma agência e conta, o convênio e o nosso número de 17 posições (convênio e número).
        Assert.Equal("1234100056789512345670000000000000000000000301", strLinhas(1).Substring(17, 46))
        Assert.Equal("12345670000000201", strLinhas(1).Substring(63, 17))
        Assert.Equal("12345670000000202", strLinhas(2).Substring(63, 17))
    End Sub

    ''' <summary>Banco do Brasil com convênio de 4 ou de 6 dígitos (agência 5601 ou 5602): o nosso número de 11 posições é o
    ''' convênio e o contador da conta (200 dá 201) em 7 ou em 5 dígitos, não só os seus dois últimos; o campo livre do código de
    ''' barras (de 20 a 44) é o nosso número, a agência, a conta 56789 em 8 dígitos e a carteira.</summary>
    <Theory>
    <InlineData("1234", "5601", 81, "12340000201")>
    <InlineData("123456", "5602", 82, "12345600201")>
    Public Sub Boleto_do_Banco_do_Brasil_traz_o_contador_no_nosso_numero(ByVal p_strConvenio As String, ByVal p_strAgencia As String, ByVal p_intCliente As Integer, ByVal p_strNossoNumero As String)
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBBAN (EMPRESA, CODBCO, CODAGE, CODCTA, NOMBCO, NOMAGE, DIGAGE, DIGCTA, ESPECIE, MOEDA, NOSSONUM, CARTEIRA, CODUSUREM, LOTE, MENSAGEM, TPMORA, MORA, MULTA, INSTRUCAO, TIPOREMESSA, IDCOBR, PRAZOPROT) " &
                                  "Values (1, '001', '" & p_strAgencia & "', '56789', 'BANCO DO BRASIL', 'CENTRO', '1', '5', 'DM', '9', '200', '17', '" & p_strConvenio & "', '3', ';;;', '0', 0, 0, '0000', 1, '0', '0')", False)
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, " & p_intCliente & ", 'J', 'PAGADOR 001', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '11444777000161')", False)
        objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, TPDUP, ACCDOC, CODIGO, DTVENCTO, DTPRORR, NUMNF, SITDUP, VALDUP, VALTOTAL, VALDESCCOND, VALDESC, VALABATEM, VALOUTDED, VALMULTA, VALJUROS, VALMORADIA, VALPARCIAL, VALOUTACR) " &
                                  "Values (1, '20241101', '0" & p_intCliente & "001', 1, 1, 55, '" & p_intCliente & "', '20261231', '', 55, '0', 40, 40, 0, 0, 0, 0, 0, 0, 0, 0, 0)", False)
        objDados.sbFechaBanco()
        Dim objNegocio As New negFinBoleto(1, "TESTE")
        objNegocio.sbGerarBoleto("001", p_strAgencia, "56789", objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto With {.CodigoCliente = CStr(p_intCliente)}, False), True, fnNovaPasta("pdf" & p_strAgencia))
        ' O título fica liquidado, fora dos boletos do banco 001 que a remessa do Banco do Brasil pela tela soma.
        objDados.sbExecutaComando("Update TBDUP Set SITDUP = '2' Where EMPRESA = 1 And NUMDUP = '0" & p_intCliente & "001'", False)
        objDados.sbFechaBanco()

        Assert.Equal(p_strNossoNumero, fnValor("Select NossoNum From SATBFIN_BOLETO Where Empresa = 1 And CodBco = '001' And NumDup = '0" & p_intCliente & "001'"))
        Assert.Equal(p_strNossoNumero & p_strAgencia & "00056789" & "17", fnValor("Select CodBarra From SATBFIN_BOLETO Where Empresa = 1 And CodBco = '001' And NumDup = '0" & p_intCliente & "001'").Substring(19))
    End Sub

    ''' <summary>Boletos do corporativo (Boleto.fnImprimirBoletoCorporate): o título 7 vira PDF na pasta escolhida no diálogo,
    ''' e só vira arquivo, nenhum trabalho vai para a impressora padrão.</summary>
    <Fact>
    Public Sub Boleto_corporate_gravado_em_pdf()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into SATBCAD_UNICO (CODCADUNI, CNPJCPF, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CEP, CIDADE, UF) " &
                                  "Values ('901', '11444777000161', 'CLIENTE CORPORATIVO', 'RUA B', '20', 'CENTRO', '01001000', 'SAO PAULO', 'SP')", False)
        objDados.sbExecutaComando("Insert Into SATBCAD_BANCO (CODAGE, CODBCO, CODCTA, DIGAGE, DIGCTA, IDCONTABAN) Values ('1234', '237', '56789', '1', '5', '77')", False)
        objDados.sbExecutaComando("Insert Into SATBCAD_BANCO_COM (CARTEIRA, ESPECIE, IDCONTABAN, MENSAGEM, VALMORA) Values ('09', 'DM', '77', 'NAO RECEBER APOS 30 DIAS', 0)", False)
        objDados.sbExecutaComando("Insert Into SATBFIN_TITULO (CODCADUNI, DTEMISS, IDBANCO, IDTITULO, NUMTITULO, VALDESC, VALOUTACR) Values ('901', '20261101', '77', 7, 'CORP-7/1', 0, 0)", False)
        objDados.sbExecutaComando("Insert Into SATBFIN_BOLETO (Empresa, CodBco, CodAge, CodCta, TpCodigo, NumDup, DtEmiss, DtVenc, Valor, ValorLiquido, SitBoleto, Usuario, DtImpressao, HrImpressao, NossoNum, LinhaDig, CodBarra, IDTITULO) " &
                                  "Values (1, '237', '1234', '56789', 1, 'CORP7', '20261101', '20261231', 150.75, 150.75, 'E', 'TESTE', '20261101', '120000', '00000000042', " &
                                  "'23791234059000000000142005678901116770000015075', '23791167700000150751234090000000004200567890', 7)", False)
        objDados.sbFechaBanco()

        ' O diálogo de arquivo pede a pasta: o nome digitado nela é aceito sem existir.
        Dim strPastaPdf As String = fnNovaPasta("corporate")
        Dim tmrDialogo As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrDialogo.Tick, Sub()
                                        For Each frmDialogo As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.AcceptButton IsNot Nothing).ToList
                                            tmrDialogo.Stop()
                                            Dim cbxNome As ComboBox = frmDialogo.Controls.OfType(Of ComboBox).First(Function(c) c.Text = "Selecione o Caminho")
                                            cbxNome.Text = Path.Combine(strPastaPdf, "Selecione o Caminho")
                                            frmDialogo.AcceptButton.PerformClick()
                                        Next
                                    End Sub
        Dim dtmInicio As Date = Now
        tmrDialogo.Start()
        Dim strRetorno As String = New Boleto().fnImprimirBoletoCorporate("<ENTRADA><DADOS><REG><idtitulo>7</idtitulo><empresa>1</empresa></REG></DADOS></ENTRADA>")
        tmrDialogo.Stop()

        Assert.Equal("00", strRetorno)
        Dim strPdf As String = Assert.Single(Directory.GetFiles(strPastaPdf, "*.pdf"))
        Assert.Equal("BOLETO_CORP-7_1CLIENTE CORPORATIVO  11444777000161.pdf", Path.GetFileName(strPdf))
        Assert.Contains("23791.23405 90000.000001 42005.678901 1 16770000015075", fnTextoDoPdf(strPdf))
        ' A impressora PDF (.ci/printers.sh) grava cada trabalho que recebe: nenhum traz este boleto.
        Thread.Sleep(5000)
        Assert.DoesNotContain(Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= dtmInicio), Function(f) fnTextoDoPdf(f).Contains("CLIENTE CORPORATIVO"))
    End Sub

    Private Shared Function fnTextoDoPdf(ByVal p_strPdf As String) As String
        Dim strTexto As String = Path.GetTempFileName()
        Process.Start("pdftotext", """" & p_strPdf & """ """ & strTexto & """").WaitForExit()
        Return File.ReadAllText(strTexto)
    End Function

    ''' <summary>As três telas do menu (negTelas) abrem com as contas da empresa no combo de bancos.</summary>
    <Fact>
    Public Sub Telas_abrem_com_as_contas_da_empresa()
        For Each frmTela As Form In New Form() {New frmBoleto(1, "TESTE"), New frmRemessa(1, "TESTE"), New frmRetorno(1, "TESTE")}
            frmTela.Show()
            Application.DoEvents()
            Dim cbxBanco As ComboBox = CType(frmTela.Controls.Find("cbxBanco", True).Single, ComboBox)
            Assert.Contains(cbxBanco.Items.Cast(Of Object), Function(i) i.ToString.StartsWith("237-BRADESCO - ag. 1234"))
            Assert.True(frmTela.Visible)
            frmTela.Close()
        Next
    End Sub

End Class
