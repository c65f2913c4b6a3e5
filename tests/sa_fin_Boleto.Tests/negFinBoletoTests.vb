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
        Dim lstTitulos As List(Of clsDuplicata) = objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto, False)
        Assert.Equal("000123", Assert.Single(lstTitulos).NumeroDuplicata)
        Dim strPastaPdf As String = fnNovaPasta("pdf")
        objNegocio.sbGerarBoleto("237", "1234", "56789", lstTitulos, True, strPastaPdf)

        Assert.Equal("42", fnValor("Select NOSSONUM From TBBAN Where EMPRESA = 1 And CODBCO = '237'"))
        Assert.Equal("00000000042", fnValor("Select NossoNum From SATBFIN_BOLETO Where Empresa = 1 And NumDup = '000123'"))
        Assert.Equal("85", fnValor("Select TIPOREG From TBDUPEX Where EMPRESA = 1 And NUMDUP = '000123'"))
        ' Código de barras de 44 dígitos: banco, moeda, DV, fator de vencimento (31/12/2026 dá 1677, depois de 9999 o fator
        ' recomeça em 1000) e valor.
        Dim strCodigoBarras As String = fnValor("Select CodBarra From SATBFIN_BOLETO Where Empresa = 1 And NumDup = '000123'")
        Assert.Equal(44, strCodigoBarras.Length)
        Assert.Equal("16770000015075", strCodigoBarras.Substring(5, 14))
        Dim strPdf As String = Assert.Single(Directory.GetFiles(strPastaPdf, "*.pdf"))
        Assert.StartsWith("000123_CLIENTE DE TESTE_", Path.GetFileName(strPdf))
        Assert.Empty(objNegocio.fnConsultarDuplicatas(New clsFiltrosBoleto, False))

        ' Remessa: o boleto impresso vai para o arquivo CNAB 400 do lote seguinte.
        Dim lstBoletos As List(Of clsBoletoRemessa) = objNegocio.fnConsultarBoletosRemessas(New clsFiltrosRemessa With {.Situacoes = New List(Of Integer) From {0}})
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
