Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_fis_Sintegra

''' <summary>
''' The Sintegra file of 012 (negSintegra.sbGerarArquivo, as frmGerarSintegra calls it) on the SQL Server stand-in:
''' a database created from database/ (company 1 in TBPAR) and brought up to date by 015's update, with the notes
''' of March 2024 of company 1 in TBDOC/TBDOCIT. The program runs in a Brazilian culture (comma decimals).
''' </summary>
Public Class negSintegraTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_fis_Sintegra.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Sintegra"
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        Dim objDados As New Dados
        ' Movement types: 1 an entry, 2 an exit, both NF-e (model 55); 3 an entry of a freight bill (model 57).
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC) Values (1, '1', '1', '55', '1')")
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC) Values (1, '3', '1', '57', '1')")
        objDados.sbExecutaComando("Insert Into TBTRA (EMPRESA, CODTRANSP, CGCCPF) Values (1, 30, '11111111000191')")
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC) Values (1, '2', '2', '55', '1')")
        objDados.sbExecutaComando("Insert Into TBFOR (EMPRESA, CODFORN, RAZSOCIAL, CGCCPF, INSCESTAD, UF) Values (1, 10, 'FORNECEDOR', '98765432000110', '123456789', 'MG')")
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, RAZSOCIAL, CGCCPF, INSCESTAD, UF) Values (1, 20, 'CLIENTE', '12.345.678/0001-95', '', 'SP')")
        ' Products: P1 with NCM, P2 without; P3 only in stock.
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, CLASFISCAL, QTDITATU, PRCITEM) Values (1, 'P1', 'NOTEBOOK', 'UN', '84713012', 15, 2000)")
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, QTDITATU, PRCITEM) Values (1, 'P2', 'CABO', 'PC', 2, 50)")
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, CLASFISCAL, QTDITATU, PRCITEM) Values (1, 'P3', 'MOUSE', 'UN', '84716053', 7, 3)")
        ' Documents: (seq, movement, TIPOFC, participant, note, issue date, entry/exit date, status).
        For Each objDoc In {New Object() {1, 1, "0", 10, 1234567, "20240305", "20240306", "1"},
                            New Object() {2, 2, "1", 20, 55, "20240310", "", "2"},
                            New Object() {3, 2, "1", 20, 56, "20240401", "", "1"},
                            New Object() {4, 3, "2", 30, 789, "20240315", "", "1"}}
            objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, TPMOV, TIPOFC, CODFC, NUMNF, SERIENF, DTEMDOC, DTESDOC, STATUS, UF, RESFRETE) " &
                                      "Values (1, @Seq, @TpMov, @TipoFC, @CodFC, @NumNF, '1', @Emissao, @EntSai, @Status, 'SP', '0')",
                                      New Dictionary(Of String, Object) From {{"@Seq", objDoc(0)}, {"@TpMov", objDoc(1)}, {"@TipoFC", objDoc(2)}, {"@CodFC", objDoc(3)},
                                                                              {"@NumNF", objDoc(4)}, {"@Emissao", objDoc(5)}, {"@EntSai", objDoc(6)}, {"@Status", objDoc(7)}})
        Next
        ' Items: (seq, item, product, CFOP, ICMS rate, CST, quantity, value, ICMS base, ICMS, ST base, ST).
        For Each objItem In {New Object() {1, 1, "P1", 1102, 18, "000", 10, 1000, 1000, 180, 1200, 36},
                             New Object() {1, 2, "P2", 1102, 0, "040", 2, 234.5, 0, 0, 0, 0},
                             New Object() {2, 1, "P1", 5102, 18, "000", 1, 100, 100, 18, 0, 0},
                             New Object() {3, 1, "P1", 5102, 18, "000", 1, 100, 100, 18, 0, 0},
                             New Object() {4, 1, "FRETE", 1352, 12, "000", 1, 50, 50, 6, 0, 0}}
            objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, NATOPER, PERCICMS, SITTRIB, QTDMAT, VALTOTAL, BASEICMS, VALICMS, BASEICMSS, VALICMSS) " &
                                      "Values (1, @Seq, @Item, @Mat, @Mat, @CFOP, @Aliq, @CST, @Qtd, @Valor, @Base, @ICMS, @BaseST, @ST)",
                                      New Dictionary(Of String, Object) From {{"@Seq", objItem(0)}, {"@Item", objItem(1)}, {"@Mat", objItem(2)}, {"@CFOP", objItem(3)},
                                                                              {"@Aliq", objItem(4)}, {"@CST", objItem(5)}, {"@Qtd", objItem(6)}, {"@Valor", objItem(7)},
                                                                              {"@Base", objItem(8)}, {"@ICMS", objItem(9)}, {"@BaseST", objItem(10)}, {"@ST", objItem(11)}})
        Next
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnGerar(ByVal p_blnInventario As Boolean) As String()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Dim strArquivo As String = Path.Combine(Path.GetTempPath, "sa_fis_Sintegra.Tests", Guid.NewGuid.ToString("N") & ".txt")
        Dim objNegocio As New negSintegra(1, "ADMIN")
        objNegocio.sbGerarArquivo(New Date(2024, 3, 1), New Date(2024, 3, 31), strArquivo, True, p_blnInventario, False)
        Return File.ReadAllLines(strArquivo)
    End Function

    <Fact>
    Public Sub Gera_o_arquivo_do_periodo_com_os_registros_de_126_posicoes()
        Dim strLinhas As String() = fnGerar(False)

        Assert.Equal({"10", "11", "50", "50", "50", "53", "53", "54", "54", "70", "75", "75", "90"}, strLinhas.Select(Function(l) l.Substring(0, 2)))
        Assert.All(strLinhas, Sub(l) Assert.Equal(126, l.Length))
        ' 10: company, period, original file; 11: address and the user as contact.
        Assert.Equal("1011222333000181ISENTO        EMPRESA EXEMPLO LTDA               SAO PAULO                     SP00000000002024030120240331331", strLinhas(0))
        Assert.Equal("11RUA EXEMPLO                       00000                      CENTRO         01001000ADMINISTRADOR               001130000000", strLinhas(1))
        ' 50: the entry (entry/exit date, supplier's UF, one line per CFOP and rate), then the cancelled exit
        ' (client's CNPJ in digits, no state registration).
        Assert.Equal("5098765432000110123456789     20240306MG551  2345671102T000000010000000000001000000000000018000000000000000000000000000001800N", strLinhas(2))
        Assert.Equal("5098765432000110123456789     20240306MG551  2345671102T000000002345000000000000000000000000000000000002345000000000000000000N", strLinhas(3))
        Assert.Equal("5012345678000195ISENTO        20240310SP551  0000555102P000000001000000000000100000000000001800000000000000000000000000001800S", strLinhas(4))
        ' 53 only for the note with tax substitution (note's UF); 54 only for the notes not cancelled.
        Assert.Equal("5398765432000110123456789     20240306SP551  2345671102T000000012000000000000036000000000000000N" & Space(30), strLinhas(5))
        Assert.Equal("5498765432000110551  2345671102000001000000000000P1000000100000000001000000000000000000000001000000000001200000000000000001800", strLinhas(7))
        Assert.Equal("5498765432000110551  2345671102040002000000000000P2000000020000000000234500000000000000000000000000000000000000000000000000000", strLinhas(8))
        ' 70: the freight bill from the carrier (CIF), with the note's totals.
        Assert.Equal("7011111111000191ISENTO        20240315SP571  00078913520000000005000000000000050000000000000060000000000000000000000000000001N", strLinhas(9))
        ' 75: one per product over the period; 90: the counts (99 counts every line, itself included).
        Assert.Equal("752024030120240331000000000000P184713012NOTEBOOK                                             UN    000001800000000000000000000", strLinhas(10))
        Assert.Equal("9011222333000181ISENTO        10000000011100000001500000000353000000025400000002700000000175000000029900000013".PadRight(125) & "1", strLinhas(12))
    End Sub

    <Fact>
    Public Sub Com_inventario_lista_o_estoque_de_31_de_dezembro_anterior()
        Dim strLinhas As String() = fnGerar(True)

        ' P1: 15 today, less the 10 entered in March, plus the 1 that left in April (the cancelled exit does not
        ' count) = 6, at the product price 2000; P2 has none left; P3 has 7 and no movement.
        Assert.Equal({"7420231231I00000000000P1000000000600000000012000001" & "00000000000000" & Space(61),
                      "7420231231I00000000000P3000000000700000000000021001" & "00000000000000" & Space(61)},
                     strLinhas.Where(Function(l) l.StartsWith("74")))
        Assert.Equal("752024030120240331I00000000000P384716053MOUSE", strLinhas.Last(Function(l) l.StartsWith("75")).Substring(0, 45))
        Assert.Contains("7400000002", strLinhas.Last)
    End Sub

    <Fact>
    Public Sub Participante_nao_cadastrado_impede_a_escrituracao()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBDOC (EMPRESA, SEQ, TPMOV, TIPOFC, CODFC, NUMNF, SERIENF, DTEMDOC, DTESDOC, STATUS, UF) Values (1, 9, 1, '0', 99, 999, '1', '20230505', '', '1', 'SP')")
        objDados.sbExecutaComando("Insert Into TBDOCIT (EMPRESA, SEQ, ITEM, CODMAT, CODMAT2, NATOPER, QTDMAT, VALTOTAL) Values (1, 9, 1, 'P2', 'P2', 1102, 1, 10)")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()

        Dim objMaio As New sa_fis_Escrituracao.negEscrituracao(1, "ADMIN", New Date(2023, 5, 1), New Date(2023, 5, 31), True)
        Assert.Null(objMaio.HeaderEscrituracao)
        Assert.Contains("Nota 999 série 1: participante não cadastrado.", objMaio.Criticas)
        ' A product without NCM is only a critic: March is booked.
        Dim objMarco As New sa_fis_Escrituracao.negEscrituracao(1, "ADMIN", New Date(2024, 3, 1), New Date(2024, 3, 31), False)
        Assert.NotNull(objMarco.HeaderEscrituracao)
        Assert.Contains("Nota 1234567: produto P2 sem NCM.", objMarco.Criticas)
    End Sub

    <Fact>
    Public Sub Menu_fiscal_abre_a_tela_do_Sintegra()
        ' The menu's MNULOG_FISCAL_ESCRITURACAO creates negEscrituracao with no arguments and calls this; a timer
        ' closes the modal screen (or the error message shown instead).
        Dim lstTelas As New List(Of String)
        Dim tmrFecha As New Windows.Forms.Timer With {.Interval = 500}
        AddHandler tmrFecha.Tick, Sub()
                                      For Each frmTela As Windows.Forms.Form In Windows.Forms.Application.OpenForms.Cast(Of Windows.Forms.Form).ToList
                                          lstTelas.Add(frmTela.GetType.FullName)
                                          frmTela.Close()
                                      Next
                                  End Sub
        tmrFecha.Start()
        Call New sa_fis_Escrituracao.negEscrituracao().sbChamaTelaEscrituracao(1, "ADMIN")
        tmrFecha.Stop()

        Assert.Equal({"sa_fis_Sintegra.frmGerarSintegra"}, lstTelas)
    End Sub

End Class
