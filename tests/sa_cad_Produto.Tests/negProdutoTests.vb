Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_cad_Produto

''' <summary>
''' The product register of 010 on the SQL Server stand-in, in a database of its own created from database/ and
''' brought to the last version by the 015 update, as at the program's start. Screens open under Xvfb.
''' </summary>
Public Class negProdutoTests

    Shared Sub New()
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Produto.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    Private Shared Sub sbExecuta(ByVal p_strComando As String)
        Dim objDados As New Dados
        objDados.sbExecutaComando(p_strComando, False)
        objDados.sbFechaBanco()
    End Sub

    Private Shared Function fnValor(ByVal p_strComando As String) As String
        Dim objDados As New Dados
        Try
            Return objDados.fnExecutaComando(p_strComando, False).Tables(0).Rows(0)(0).ToString.Trim
        Finally
            objDados.sbFechaBanco()
        End Try
    End Function

    ''' <summary>A product saved as the register saves it (every column of TBMAT written).</summary>
    Private Shared Sub sbProduto(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String, ByVal p_dblEstoque As Double, ByVal p_dblVenda As Double, ByVal p_dblCusto As Double)
        Dim objNegocio As New negProduto(p_intEmpresa, "TESTE")
        objNegocio.fnPersistir(New basProduto With {.Empresa = p_intEmpresa, .Coditem = p_strCodigo, .Dscitem = "PRODUTO " & p_strCodigo, .Unditem = "UN",
                                                    .Qtditatu = p_dblEstoque, .Prcitem = p_dblVenda, .Prcitem4 = p_dblCusto,
                                                    .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"})
        objNegocio.Dispose()
    End Sub

    ''' <summary>An equivalence of the sale price type saved as the equivalence screen saves it.</summary>
    Private Shared Sub sbEquivalencia(ByVal p_intEmpresa As Integer, ByVal p_strCodigo As String, ByVal p_strCodEquiv As String,
                                      ByVal p_strUnidade As String, ByVal p_dblQtdUnd As Double, ByVal p_dblValor As Double)
        Dim objNegocio As New negEquivalencia(p_intEmpresa, "TESTE")
        objNegocio.sbPersistir(New basEquivalencia With {.Empresa = p_intEmpresa, .Codequiv = p_strCodEquiv, .Tipo = 1, .Coditem = p_strCodigo,
                                                         .Unditem = p_strUnidade, .Qtdund = p_dblQtdUnd, .Valor = p_dblValor})
        objNegocio.Dispose()
    End Sub

    ''' <summary>Runs p_sbPasso on each tick of a timer of the screen's own message loop while p_sbAbre shows it.</summary>
    Private Shared Sub sbNaTela(ByVal p_sbAbre As Action, ByVal p_sbPasso As Action(Of Windows.Forms.Timer))
        Dim objTimer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub() p_sbPasso(objTimer)
        objTimer.Start()
        Try
            p_sbAbre()
        Finally
            objTimer.Dispose()
            ' The screen's business objects keep the transaction their reads began; the stand-in's connections share
            ' one SQLite transaction, so it is ended here, before another test's rollback could take this test's rows.
            Dim objDados As New Dados
            objDados.fnExecutaComando("Select 1")
            objDados.sbFazCommit()
        End Try
    End Sub

    ''' <summary>The screen of the name, once it shows.</summary>
    Private Shared Function fnTela(ByVal p_strNome As String) As Form
        Return Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f.Name = p_strNome AndAlso f.Visible)
    End Function

    Private Shared Function fnControle(ByVal p_frmTela As Form, ByVal p_strNome As String) As Control
        Return p_frmTela.Controls.Find(p_strNome, True).Single
    End Function

    ''' <summary>
    ''' Opens a screen with p_sbAbre and, on the ticks of a timer of its own message loop, answers each message box with
    ''' Yes or OK and otherwise runs the next step on the screen shown last (the screens it opens, too); after the last
    ''' step it closes the screens. Returns the texts of the message boxes in order.
    ''' </summary>
    Private Shared Function fnPercorreTelas(ByVal p_sbAbre As Action, ByVal ParamArray p_sbPassos() As Action(Of Form)) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim intPasso As Integer = 0
        sbNaTela(p_sbAbre,
                 Sub(objTimer)
                     Dim lstTelas As List(Of Form) = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToList
                     If lstTelas.Count = 0 Then Exit Sub
                     Dim frmTela As Form = lstTelas.Last
                     ' Mono's message box draws its text itself, from the field msgbox_text.
                     Dim objTexto As Reflection.FieldInfo = frmTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                     If objTexto IsNot Nothing Then
                         lstMensagens.Add(CStr(objTexto.GetValue(frmTela)))
                         Dim btnResposta As Button = frmTela.Controls.OfType(Of Button).First(Function(b) {"YES", "SIM", "OK"}.Contains(b.Text.Replace("&", "").ToUpper))
                         frmTela.BeginInvoke(New Action(Sub() btnResposta.PerformClick()))
                     ElseIf intPasso < p_sbPassos.Length Then
                         intPasso += 1
                         p_sbPassos(intPasso - 1)(frmTela)
                     Else
                         objTimer.Stop()
                         lstTelas.Reverse()
                         lstTelas.ForEach(Sub(f) f.Close())
                     End If
                 End Sub)
        Return lstMensagens
    End Function

    ''' <summary>A click on the screen's button, after the tick, so that the next ticks answer what it opens.</summary>
    Private Shared Sub sbClica(ByVal p_frmTela As Form, ByVal p_strBotao As String)
        p_frmTela.BeginInvoke(New Action(Sub() CType(fnControle(p_frmTela, p_strBotao), Button).PerformClick()))
    End Sub

    ''' <summary>Types the text in the box and leaves it, so that its binding takes the value.</summary>
    Private Shared Sub sbDigita(ByVal p_frmTela As Form, ByVal p_strCaixa As String, ByVal p_strTexto As String)
        fnControle(p_frmTela, p_strCaixa).Text = p_strTexto
        p_frmTela.ValidateChildren()
    End Sub

    ''' <summary>
    ''' Menu Gerencial > Produtos sem movimentação: the screen lists the products of the company with stock and no
    ''' document item in the period, with stock, sale price, cost (PRCITEM4) and the stock valued at each, and saves
    ''' them as a ';'-separated text file where the user picks.
    ''' </summary>
    <Fact>
    Public Sub Tela_do_menu_lista_os_produtos_com_estoque_sem_movimento_no_periodo_e_gera_o_txt()
        sbProduto(1, "100", 5, 10, 4)
        sbProduto(1, "101", 2, 8, 3)
        sbProduto(1, "102", 0, 7, 2)
        sbExecuta("Insert Into TBDOCIT (EMPRESA, CODMAT, CODMAT2, ITEM, SEQ, STATUS, DTEMDOC) Values (1, '101', '101', 1, 1, '1', '20240510')")
        sbExecuta("Insert Into TBDOCIT (EMPRESA, CODMAT, CODMAT2, ITEM, SEQ, STATUS, DTEMDOC) Values (1, '100', '100', 1, 2, '9', '20240510')")
        Config.Empresa = 1
        Dim strArquivo As String = Path.Combine(Path.GetTempPath, "sa_cad_Produto.Tests", Guid.NewGuid.ToString("N") & ".txt")

        Dim lstLinhas As New List(Of String)
        Dim intPasso As Integer = 0
        sbNaTela(Sub() negProduto.sbChamarTelaConsultarRelatorioSemMovimento(1, "TESTE"),
                 Sub(objTimer)
                     Dim frmTela As Form = fnTela("frmRelatorioProdutosSemMovimento")
                     If frmTela Is Nothing Then Exit Sub
                     Dim frmDialogo As Form = Application.OpenForms.OfType(Of Form).FirstOrDefault(Function(f) f IsNot frmTela AndAlso f.Visible)
                     If frmDialogo IsNot Nothing Then
                         ' The save dialog: its file name box holds the name the screen proposes; a message box: OK.
                         Dim cmbArquivo As ComboBox = frmDialogo.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.Text = "ArquivoTxt")
                         If cmbArquivo IsNot Nothing Then cmbArquivo.Text = strArquivo
                         Dim strBotao As String = If(cmbArquivo IsNot Nothing, "Save", "OK")
                         Dim btnBotao As Button = frmDialogo.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strBotao)
                         frmDialogo.BeginInvoke(New Action(Sub() btnBotao.PerformClick()))
                         Exit Sub
                     End If
                     intPasso += 1
                     Select Case intPasso
                         Case 1
                             CType(fnControle(frmTela, "dtpInicial"), DateTimePicker).Value = New Date(2024, 5, 1)
                             CType(fnControle(frmTela, "dtpFinal"), DateTimePicker).Value = New Date(2024, 5, 31)
                             CType(fnControle(frmTela, "btnConsultar"), Button).PerformClick()
                             For Each objLinha As DataGridViewRow In CType(fnControle(frmTela, "grdProdutosRelatorio"), DataGridView).Rows
                                 lstLinhas.Add(String.Join("|", objLinha.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value).Trim)))
                             Next
                             frmTela.BeginInvoke(New Action(Sub() CType(fnControle(frmTela, "bntGerarTxt"), Button).PerformClick()))
                         Case Else
                             objTimer.Stop()
                             frmTela.Close()
                     End Select
                 End Sub)

        Assert.Equal({"100|PRODUTO 100|5|10|4|20|50"}, lstLinhas.ToArray)
        Assert.Equal({"Coditem2;Dscitem2;DEstoque;DVenda;DCusto;DValorCusto;DValorVenda", "100;PRODUTO 100;5;10;4;20;50"},
                     File.ReadAllLines(strArquivo, Text.Encoding.Unicode).Select(Function(l) l.Trim).ToArray)
    End Sub

    ''' <summary>
    ''' Saving a new product gives it the next code of the company, padded to IN_TamCodigoItem, and counts it in
    ''' SATBGLO_QTDREGTABELAS; saving it again changes it in place; deleting it removes it and its equivalences
    ''' and queues both codes in TBMATEX for the integrations.
    ''' </summary>
    <Fact>
    Public Sub Produto_novo_recebe_o_proximo_codigo_altera_e_exclui_com_as_equivalencias()
        sbProduto(4, "000041", 1, 1, 1)
        Dim intContagem As Integer = CInt(fnValor("Select QTDREG From SATBGLO_QTDREGTABELAS Where TABELA = 'TBMAT'"))
        Dim objNegocio As New negProduto(4, "TESTE")
        Dim objProduto As New basProduto With {.Empresa = 4, .Coditem = "", .Dscitem = "PARAFUSO", .Unditem = "UN", .Prcitem = 2.5,
                                               .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"}

        Assert.Equal("000042", objNegocio.fnPersistir(objProduto))
        Assert.Equal("PARAFUSO", fnValor("Select DSCITEM From TBMAT Where EMPRESA = 4 And CODITEM = '000042'"))
        Assert.Equal(intContagem + 1, CInt(fnValor("Select QTDREG From SATBGLO_QTDREGTABELAS Where TABELA = 'TBMAT'")))

        objProduto.Dscitem = "PARAFUSO SEXTAVADO"
        Assert.Equal("000042", objNegocio.fnPersistir(objProduto))
        Assert.Equal("PARAFUSO SEXTAVADO", objNegocio.fnConsulta01(4, "000042").Single.Dscitem.Trim)

        sbEquivalencia(4, "000042", "420001", "UN", 1, 2.5)
        Assert.Equal("000042", New negEquivalencia(4, "TESTE").fnConsultaCodEquiv(4, "420001", 1).Coditem.Trim)

        objNegocio.sbExcluir(4, "000042")
        Assert.Equal("0", fnValor("Select Count(*) From TBMAT Where EMPRESA = 4 And CODITEM = '000042'"))
        Assert.Equal("0", fnValor("Select Count(*) From TBMATEQ Where EMPRESA = 4 And CODITEM = '000042'"))
        Assert.Equal("2", fnValor("Select Count(*) From TBMATEX Where EMPRESA = 4 And CODITEM = '000042' And STATUSCALCES = 'PENDENTE'"))
    End Sub

    ''' <summary>
    ''' Codes of different widths ("9" and "10") are compared as numbers: the next code of the company is 11.
    ''' </summary>
    <Fact>
    Public Sub Produto_novo_recebe_o_codigo_seguinte_ao_maior_numero()
        sbProduto(7, "9", 1, 1, 1)
        sbProduto(7, "10", 1, 1, 1)
        Dim objProduto As New basProduto With {.Empresa = 7, .Coditem = "", .Dscitem = "ARRUELA", .Unditem = "UN", .Dtinc = "20240101", .Dtatu = "20240101", .Hratu = "120000"}

        Assert.Equal("000011", New negProduto(7, "TESTE").fnPersistir(objProduto))
    End Sub

    ''' <summary>
    ''' The product lookup the other parts open (negProduto.fnChamarTelaCaptura) lists the company's equivalences and
    ''' hands back the one the user captures.
    ''' </summary>
    <Fact>
    Public Sub Pesquisa_de_produto_devolve_a_equivalencia_capturada()
        sbProduto(5, "000501", 3, 9.9, 5)
        sbProduto(5, "000502", 0, 4.5, 2)
        sbEquivalencia(5, "000501", "000501", "UN", 1, 9.9)
        sbEquivalencia(5, "000502", "000502", "CX", 12, 4.5)
        Config.Empresa = 5

        Dim lstCodigos As New List(Of String)
        Dim objCapturada As basEquivalencia = Nothing
        sbNaTela(Sub() objCapturada = negProduto.fnChamarTelaCaptura(5, "TESTE"),
                 Sub(objTimer)
                     Dim frmTela As Form = fnTela("frmConsulta")
                     If frmTela Is Nothing Then Exit Sub
                     objTimer.Stop()
                     Dim grdProdutos As DataGridView = CType(fnControle(frmTela, "grdProdutos"), DataGridView)
                     For Each objLinha As DataGridViewRow In grdProdutos.Rows
                         lstCodigos.Add(objLinha.Cells("Equivalencia").Value.ToString.Trim)
                     Next
                     ' The first row is the current one when the screen opens.
                     frmTela.BeginInvoke(New Action(Sub() CType(fnControle(frmTela, "btnCapturar"), Button).PerformClick()))
                 End Sub)

        Assert.Equal({"000501", "000502"}, lstCodigos.ToArray)
        Assert.Equal("000501", objCapturada.Coditem.Trim)
    End Sub

    ''' <summary>
    ''' Lots and series of a product as production (009) and service orders (018) keep them: each serial is inserted,
    ''' found by product and by series, and deleted by series.
    ''' </summary>
    <Fact>
    Public Sub Lotes_do_produto_incluidos_consultados_e_excluidos_pela_serie()
        Dim objNegocio As New negMaterialLote(6, "TESTE")
        For Each strSerie As String In {"S1", "S2"}
            objNegocio.sbInserir(New basMaterialLote With {.Empresa = 6, .Coditem = "000601", .Numlote = "L1", .Serie = strSerie, .Datafab = "20240101",
                                                           .Dataval = "20251231", .Qtditatu = 1, .Qtditbloq = 0, .Usuario = "TESTE", .Data = "20240101",
                                                           .Hora = "120000", .Status = "A"})
        Next

        Assert.Equal({"L1 S1 1", "L1 S2 1"}, objNegocio.fnConsulta01(6, "000601").Select(Function(l) l.Numlote.Trim & " " & l.Serie.Trim & " " & l.Qtditatu).OrderBy(Function(l) l).ToArray)
        Assert.Equal("S2", objNegocio.fnConsulta01(6, "000601", "S2").Single.Serie.Trim)

        objNegocio.sbDelete(6, "000601", "S1")
        Assert.Equal("S2", objNegocio.fnConsulta01(6, "000601").Single.Serie.Trim)
    End Sub

    ''' <summary>
    ''' A lot with a fractional quantity (pt-BR writes 2,5) is inserted and changed with its quantities as given.
    ''' </summary>
    <Fact>
    Public Sub Lote_com_quantidade_fracionada_incluido_e_alterado()
        Dim objNegocio As New negMaterialLote(9, "TESTE")
        Dim objLote As New basMaterialLote With {.Empresa = 9, .Coditem = "000901", .Numlote = "L1", .Serie = "S1", .Datafab = "20240101", .Dataval = "20251231",
                                                 .Qtditatu = 2.5, .Qtditbloq = 0.5, .Usuario = "TESTE", .Data = "20240101", .Hora = "120000", .Status = "A"}
        objNegocio.sbInserir(objLote)
        Assert.Equal(2.5, objNegocio.fnConsulta01(9, "000901").Single.Qtditatu)

        objLote.Qtditatu = 1.75
        objNegocio.sbAlterar(objLote)
        Assert.Equal({1.75, 0.5}, objNegocio.fnConsulta01(9, "000901").Select(Function(l) {l.Qtditatu, l.Qtditbloq}).Single)
    End Sub

    ''' <summary>
    ''' The product register (opened from the lookup on a product) shows the product.
    ''' </summary>
    <Fact>
    Public Sub Cadastro_abre_o_produto_da_pesquisa()
        sbProduto(8, "000801", 4, 12.5, 6)
        sbEquivalencia(8, "000801", "000801", "UN", 1, 12.5)
        Config.Empresa = 8

        Dim lstCampos As New List(Of String)
        sbNaTela(Sub() negProduto.sbChamarTelaCadastro(8, "TESTE", "000801"),
                 Sub(objTimer)
                     Dim frmTela As Form = fnTela("frmCadastro")
                     If frmTela Is Nothing Then Exit Sub
                     objTimer.Stop()
                     lstCampos.Add(fnControle(frmTela, "txtCodigo").Text.Trim)
                     lstCampos.Add(fnControle(frmTela, "txtDescricao").Text.Trim)
                     frmTela.Close()
                 End Sub)

        Assert.Equal({"000801", "PRODUTO 000801"}, lstCampos.ToArray)
    End Sub

    ''' <summary>A key pressed on the control, as the keyboard gives it, after the tick.</summary>
    Private Shared Sub sbTecla(ByVal p_objControle As Control, ByVal p_enmTecla As Keys)
        p_objControle.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(p_objControle, {New KeyEventArgs(p_enmTecla)})))
    End Sub

    ''' <summary>
    ''' The product register on a company with no other to replicate to: a new product takes its group from 008's lookup
    ''' (the group button) and its NCM from the lookup of the taxation screen's NCM field, and is saved under a new code;
    ''' a product whose StatusCalces and StatusVertis are NULL (saved before update 06044301 added them) is altered and
    ''' deleted.
    ''' </summary>
    <Fact>
    Public Sub Cadastro_inclui_altera_e_exclui_produto_na_empresa_unica()
        Config.Empresa = 1
        Config.Usuario = "ADMIN"
        Call New sa_cad_Grupo.NegGrupo(1, "ADMIN").sbInserir(New sa_cad_Grupo.basGrupo With {.Empresa = 1, .Codigo = "91", .Dscgrp = "FERRAGENS", .Tipo = 1,
            .Tpnivel = "A", .Nivel = "1", .Mensagem = "", .Foto = "", .Etapas = "", .Dtatu = "20240101", .Hratu = "120000", .Dtinc = "20240101", .Hrinc = "120000"})
        Call New negNCM(1, "ADMIN").sbPersistir(New basNCM With {.Ncm = "73181500", .Descricao = "PARAFUSOS", .Classificacao = "73", .Unidade = "UN"})

        Dim strNCM As String = ""
        Dim lstInclusao As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN"),
            Sub(frmTela)
                sbDigita(frmTela, "txtDescricao", "PARAFUSO TELA")
                sbClica(frmTela, "btnGrupo")
            End Sub,
            Sub(frmGrupo)
                fnControle(frmGrupo, "txtGrupo1").Text = "91"
                sbClica(frmGrupo, "btnCapturar")
            End Sub,
            Sub(frmTela) sbClica(frmTela, "bntTributacoes"),
            Sub(frmTributacao) sbTecla(fnControle(frmTributacao, "txtNCM"), Keys.Right),
            Sub(frmNCM)
                fnControle(frmNCM, "txtPesquisa").Text = "73181500"
                sbClica(frmNCM, "btnPesquisar")
            End Sub,
            Sub(frmNCM) sbClica(frmNCM, "btnCapturar"),
            Sub(frmTributacao)
                strNCM = fnControle(frmTributacao, "txtNCM").Text
                frmTributacao.BeginInvoke(New Action(AddressOf frmTributacao.Close))
            End Sub,
            Sub(frmTela) sbClica(frmTela, "btnSalvar"))

        Assert.Equal("73181500", strNCM)
        Assert.Equal({"Código do produto não informado, deseja que o mesmo seja criado automaticamente?", "Não há empresas configuradas para replicação.",
                      "Produto salvo com sucesso."}, lstInclusao.ToArray)
        Dim strCodigo As String = fnValor("Select CODITEM From TBMAT Where EMPRESA = 1 And DSCITEM = 'PARAFUSO TELA'")
        Assert.Equal("91 73181500", fnValor("Select GRPITEM + ' ' + NBM From TBMAT Where EMPRESA = 1 And CODITEM = '" & strCodigo & "'"))

        sbExecuta("Update TBMAT Set StatusCalces = NULL, StatusVertis = NULL Where EMPRESA = 1 And CODITEM = '" & strCodigo & "'")
        Dim strAlterado As String = ""
        Dim lstAlteracao As List(Of String) = fnPercorreTelas(Sub() negProduto.sbChamarTelaCadastro(1, "ADMIN", strCodigo),
            Sub(frmTela)
                sbDigita(frmTela, "txtDescricao", "PARAFUSO SEXTAVADO")
                sbClica(frmTela, "btnSalvar")
            End Sub,
            Sub(frmTela)
                strAlterado = fnValor("Select DSCITEM + ' ' + StatusCalces From TBMAT Where EMPRESA = 1 And CODITEM = '" & strCodigo & "'")
                sbTecla(frmTela, Keys.Control Or Keys.E)
            End Sub)

        Assert.Equal("PARAFUSO SEXTAVADO PENDENTE", strAlterado)
        Assert.Equal({"Não há empresas configuradas para replicação.", "Produto salvo com sucesso.", "Deseja realmente excluir este produto?",
                      "Não há empresas configuradas para a exclusão.", "Produto excluido com sucesso."}, lstAlteracao.ToArray)
        Assert.Equal("0", fnValor("Select Count(*) From TBMAT Where EMPRESA = 1 And CODITEM = '" & strCodigo & "'"))
    End Sub

    ''' <summary>The NCM lookup (negNCM's capture, opened by the taxation screen's NCM field): an NCM registered from it is stored and found.</summary>
    <Fact>
    Public Sub Ncm_cadastrado_na_pesquisa_e_gravado_e_encontrado()
        Config.Empresa = 1
        Dim objNegocio As New negNCM(1, "ADMIN")
        Dim objCapturado As basNCM = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() objCapturado = objNegocio.fnChamaTelaNCMCaptura(),
            Sub(frmNCM) sbClica(frmNCM, "btnNovo"),
            Sub(frmCadastroNCM)
                fnControle(frmCadastroNCM, "txtNCM").Text = "84713012"
                fnControle(frmCadastroNCM, "txtDescricao").Text = "MAQUINAS PORTATEIS"
                sbClica(frmCadastroNCM, "btnSalvar")
            End Sub,
            Sub(frmCadastroNCM) frmCadastroNCM.Close(),
            Sub(frmNCM)
                fnControle(frmNCM, "txtPesquisa").Text = "84713012"
                sbClica(frmNCM, "btnPesquisar")
            End Sub,
            Sub(frmNCM) sbClica(frmNCM, "btnCapturar"))

        Assert.Equal({"NCM salvo com sucesso."}, lstMensagens.ToArray)
        Assert.Equal("MAQUINAS PORTATEIS 84", objCapturado.Descricao.Trim & " " & objCapturado.Classificacao.Trim)
        objNegocio.Dispose()
    End Sub

    ''' <summary>The product lookup of a company without products opens empty, with no error.</summary>
    <Fact>
    Public Sub Pesquisa_de_produto_em_empresa_sem_produtos_abre_vazia()
        Config.Empresa = 12
        Dim intLinhas As Integer = -1
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() negProduto.fnChamarTelaCaptura(12, "TESTE"),
            Sub(frmTela) intLinhas = CType(fnControle(frmTela, "grdProdutos"), DataGridView).Rows.Count)

        Assert.Empty(lstMensagens)
        Assert.Equal(0, intLinhas)
    End Sub

    ''' <summary>
    ''' The product picker with a stock locality (as 009 opens it) lists the products the locality holds, a product row
    ''' with NULL columns too, and hands back the one captured.
    ''' </summary>
    <Fact>
    Public Sub Pesquisa_de_produto_da_localidade_lista_os_produtos_que_ela_guarda()
        Config.Empresa = 11
        sbExecuta("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, QTDITATU) Values (11, '001101', 'PLACA MAE', 3)")
        sbProduto(11, "001102", 2, 5, 1)
        sbEquivalencia(11, "001101", "001101", "UN", 1, 300)
        sbEquivalencia(11, "001102", "001102", "UN", 1, 5)
        sbExecuta("Insert Into SATBEST_ESTOQUE (DESCRICAO, EMPRESA, STATUS) Values ('ESTOQUE 11', 11, 'ATIVO')")
        sbExecuta("Insert Into SATBEST_LOCALIDADE (IDESTOQUE, CODIGO, DESCRICAO, TIPO, STATUS) Select ID, 'MONT', 'MONTAGEM', 'ANALÍTICO', 'ATIVO' From SATBEST_ESTOQUE Where EMPRESA = 11")
        Dim strLocalidade As String = fnValor("Select L.ID From SATBEST_LOCALIDADE L Inner Join SATBEST_ESTOQUE E On E.ID = L.IDESTOQUE Where E.EMPRESA = 11")
        sbExecuta("Insert Into SATBEST_LOCALIDADE_MATERIAL (IDLOCALIDADE, CODIGO, QUANTIDADE, TIPO) Values (" & strLocalidade & ", '001101', 3, 'MAT')")

        Dim lstCodigos As New List(Of String)
        Dim objCapturada As basEquivalencia = Nothing
        Dim lstMensagens As List(Of String) = fnPercorreTelas(Sub() objCapturada = negProduto.fnChamarTelaCaptura(strLocalidade),
            Sub(frmTela)
                For Each objLinha As DataGridViewRow In CType(fnControle(frmTela, "grdProdutos"), DataGridView).Rows
                    lstCodigos.Add(objLinha.Cells("Equivalencia").Value.ToString.Trim)
                Next
                sbClica(frmTela, "btnCapturar")
            End Sub)

        Assert.Empty(lstMensagens)
        Assert.Equal({"001101"}, lstCodigos.ToArray)
        Assert.Equal("001101", objCapturada.Coditem.Trim)
    End Sub

End Class
