' Sets up one database for the whole test class and holds the helpers the tests share. The shared
' constructor runs once per process before any test of the class, including its partial files, so
' every test writes into the same database. That is why each test uses its own CNPJ and name,
' which its lookups with Single rely on. Screens open modally, so each test drives them from a
' WinForms timer whose ticks close or answer other windows. Printed reports are read back by
' fnTextoImpresso from the cups-pdf spool folder.
Imports System.IO
Imports Configuracao

''' <summary>
''' The client register on the SQL Server stand-in, in a database of its own created from database/ and
''' brought up to date by 015 (which creates the badge and financial-sheet views).
''' </summary>
Public Class negClienteTests

    Shared Sub New()
        ' Each run gets a GUID folder of its own, so no earlier run's data is found.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_Cliente.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' Runs after the variable and the provider and database settings are set, so it works on
        ' the database they name.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>A client as the maintenance screen builds it before saving.</summary>
    Private Shared Function fnNovoCliente(ByVal p_strCgccpf As String, ByVal p_strRazsocial As String) As basCliente
        ' Codcliente is left unset; sbPersistir fills it on insert, as the first test checks, and
        ' the tests then use it to read the client back.
        Return New basCliente With {.Empresa = 1, .Fisjurid = "J", .Cgccpf = p_strCgccpf, .Razsocial = p_strRazsocial,
                                    .Nomefant = p_strRazsocial, .Uf = "SP", .Cidade = "SAO PAULO", .Sitcli = "0",
                                    .STATUSCALCES = "PENDENTE", .STATUSVertis = "PENDENTE", .Dtatcli = sa_glo_FuncoesGlobais.Globais.fnConverterData(Date.Now)}
    End Function

    ''' <summary>The text of the PDF printed since p_dtmInicio on the CUPS PDF printer that holds p_strMarca.</summary>
    Private Shared Function fnTextoImpresso(ByVal p_dtmInicio As Date, ByVal p_strMarca As String) As String
        ' Up to 120 passes with a 500 ms sleep after each give the printer about a minute to write
        ' the file; the function returns an empty string if no matching PDF shows up.
        For intTentativa As Integer = 1 To 120
            ' Only PDFs written since p_dtmInicio are read, and only one containing p_strMarca is
            ' returned, so other tests' printouts in the same folder are skipped.
            For Each strPdf As String In Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio)
                Dim strArquivo As String = Path.GetTempFileName
                ' -layout keeps the page's columns on their lines, and WaitForExit makes sure the
                ' text file is complete before it is read.
                Process.Start("pdftotext", "-layout """ & strPdf & """ """ & strArquivo & """").WaitForExit()
                If File.ReadAllText(strArquivo).Contains(p_strMarca) Then Return File.ReadAllText(strArquivo)
            Next
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Opens a screen with p_sbAbre and, once the screen named p_strTela shows, runs p_sbAcao on it and closes it; each
    ''' print dialog is accepted and each other window (message, preview) closed. Returns the titles of those windows.
    ''' </summary>
    Private Shared Function fnImprimeDaTela(ByVal p_sbAbre As Action, ByVal p_strTela As String, ByVal p_sbAcao As Action(Of Form)) As List(Of String)
        Dim lstMensagens As New List(Of String)
        ' lstVistas makes each window get handled once, on the first tick that sees it, so a print
        ' dialog is accepted once and the action runs once even though the screen stays open
        ' across ticks.
        Dim lstVistas As New List(Of Form)
        Dim tmrTela As New Timer With {.Interval = 500}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If lstVistas.Contains(frmTela) Then Continue For
                                         lstVistas.Add(frmTela)
                                         If frmTela.GetType.Name = p_strTela Then
                                             Dim frmAberta As Form = frmTela
                                             ' Deferred until the tick returns. The action may
                                             ' open a print dialog, which later ticks accept while
                                             ' the action waits on it, and the screen is closed
                                             ' only after the action is done, which ends p_sbAbre.
                                             frmTela.BeginInvoke(Sub()
                                                                     p_sbAcao(frmAberta)
                                                                     frmAberta.Close()
                                                                 End Sub)
                                         ElseIf frmTela.AcceptButton IsNot Nothing Then
                                             ' A window with an accept button, such as a print
                                             ' dialog, is confirmed by clicking it; the cast
                                             ' assumes that button is a Button.
                                             CType(frmTela.AcceptButton, Button).PerformClick()
                                         Else
                                             ' The title is taken before Close, so the returned
                                             ' list keeps titles in the order the windows were
                                             ' met.
                                             lstMensagens.Add(frmTela.Text)
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        ' p_sbAbre blocks while its screen is open, so the timer is stopped only after everything
        ' has closed.
        p_sbAbre()
        tmrTela.Stop()
        Return lstMensagens
    End Function

    <Fact>
    Public Sub Cliente_gravado_com_complemento_e_cobranca_e_alterado()
        Dim objNegocio As New negCliente(1, "ADMIN")
        Dim objCliente As basCliente = fnNovoCliente("11222333000181", "MERCADO BOM PRECO")
        Dim objCAD As New basCAD With {.Empresa = 1, .Tipo = 1, .Email1 = "compras@bompreco.com.br"}
        Dim objCB As New basClienteCB With {.Empresa = 1, .Endereco = "RUA DAS FLORES, 10", .Cidade = "SAO PAULO", .Uf = "SP"}

        ' As the maintenance screen saves: no row to change, so the client is inserted with the next code,
        ' and its complement (TBCAD) and billing address (TBCLICB) with it.
        objNegocio.sbPersistir(objCliente, objCAD, objCB)
        Assert.NotEqual(0, objCliente.Codcliente)
        Assert.Equal("compras@bompreco.com.br", New negCAD(1, "ADMIN").fnConsulta01(1, 1, objCliente.Codcliente).Single.Email1.Trim)
        Assert.Equal("RUA DAS FLORES, 10", New negClienteCB(1, "ADMIN").fnConsulta01(1, objCliente.Codcliente).Single.Endereco.Trim)

        ' Saved again: the same rows change.
        objCliente.Razsocial = "MERCADO BOM PRECO LTDA"
        objCAD.Email1 = "financeiro@bompreco.com.br"
        ' The same objects are saved again, now holding a code, so the same rows are expected to
        ' change.
        objNegocio.sbPersistir(objCliente, objCAD, objCB)
        Assert.Equal("MERCADO BOM PRECO LTDA", objNegocio.fnConsultaUnico(1, objCliente.Codcliente.ToString).Razsocial.Trim)
        ' Single fails if the second save had inserted another row for the CNPJ.
        Assert.Single(objNegocio.fnConsultaCPFCNPJ(1, "11222333000181"))
        Assert.Equal("financeiro@bompreco.com.br", New negCAD(1, "ADMIN").fnConsulta01(1, 1, objCliente.Codcliente).Single.Email1.Trim)
    End Sub

    <Fact>
    Public Sub Limite_de_credito_com_centavos_gravado_e_lido()
        ' The decimal comma of pt-BR stays out of the SQL.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        Dim objNegocio As New negCliente(1, "ADMIN")
        Dim objCliente As basCliente = fnNovoCliente("33444555000166", "EMPORIO DOS CENTAVOS")
        ' In pt-BR these values format as 1500,5 and 2,5; reading back exactly 1500.5 and 2.5
        ' shows they reached the database as numbers.
        objCliente.Limcred = 1500.5
        objCliente.Percdesc = 2.5
        objNegocio.sbPersistir(objCliente)
        Dim objLido As basCliente = objNegocio.fnConsultaUnico(1, objCliente.Codcliente.ToString)
        Assert.Equal(1500.5, objLido.Limcred)
        Assert.Equal(2.5, objLido.Percdesc)
    End Sub

    <Fact>
    Public Sub Consulta_do_menu_lista_os_clientes()
        Dim objNegocio As New negCliente(1, "ADMIN")
        objNegocio.sbPersistir(fnNovoCliente("44555666000172", "PADARIA CENTRAL"))
        Config.IN_CodEmpresa = 1

        ' -1 marks that no grid has been read yet, and it lets only the first grid found be
        ' counted.
        Dim intLinhas As Integer = -1
        Dim tmrLe As New Timer With {.Interval = 500}
        AddHandler tmrLe.Tick, Sub()
                                   For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                       Dim grdClientes As DataGridView = frmTela.Controls.Find("grdClientes", True).OfType(Of DataGridView).FirstOrDefault
                                       If grdClientes IsNot Nothing AndAlso intLinhas = -1 Then
                                           ' Counts rows that have any cell whose formatted text
                                           ' contains the name, so 1 means the client is listed
                                           ' exactly once.
                                           intLinhas = grdClientes.Rows.Cast(Of DataGridViewRow).Count(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) c.FormattedValue IsNot Nothing AndAlso c.FormattedValue.ToString.Contains("PADARIA CENTRAL")))
                                       End If
                                       ' Every window is closed on each tick, the search screen
                                       ' included, which is what ends sbChamarTelaConsulta.
                                       frmTela.Close()
                                   Next
                               End Sub
        tmrLe.Start()
        negCliente.sbChamarTelaConsulta()
        tmrLe.Stop()
        Assert.Equal(1, intLinhas)
    End Sub

    ''' <summary>
    ''' Opens the maintenance screen with p_sbAbre, lets p_sbPreenche fill it (by control name) and saves; answers each
    ''' message and returns its title, marked " (Aguarde)" when the wait message is still on screen with it.
    ''' With p_blnCtrlS the save is Ctrl+S pressed where the focus stands, else a click on Salvar.
    ''' </summary>
    Private Shared Function fnSalvaNaTela(ByVal p_sbAbre As Action, ByVal p_sbPreenche As Action(Of Func(Of String, Control)), Optional ByVal p_blnCtrlS As Boolean = False) As List(Of String)
        Dim lstMensagens As New List(Of String)
        Dim blnSalvou As Boolean = False
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' The first tick that finds the screen fills it and
                                         ' starts the save; blnSalvou keeps later ticks from doing
                                         ' it again.
                                         If frmTela.GetType.Name = "frmManutencao" AndAlso Not blnSalvou Then
                                             blnSalvou = True
                                             Dim frmManutencao As Form = frmTela
                                             ' The function handed to p_sbPreenche finds a control
                                             ' by name at any depth of the screen, and First
                                             ' throws when the name is missing.
                                             p_sbPreenche(Function(strNome As String) frmManutencao.Controls.Find(strNome, True).First)
                                             ' Clicked as a user does: the focus goes to the button first.
                                             Dim btnSalvar As Button = CType(frmTela.Controls.Find("btnSalvar", True).First, Button)
                                             ' Deferred so the save runs after this tick returns;
                                             ' the messages it raises appear while it runs and are
                                             ' closed by later ticks.
                                             frmTela.BeginInvoke(Sub()
                                                                     If p_blnCtrlS Then
                                                                         ' Ctrl+S goes through the protected OnKeyDown by
                                                                         ' reflection, with the focus left where p_sbPreenche
                                                                         ' put it.
                                                                         frmManutencao.GetType.GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmManutencao, {New KeyEventArgs(Keys.Control Or Keys.S)})
                                                                         Return
                                                                     End If
                                                                     btnSalvar.Focus()
                                                                     btnSalvar.PerformClick()
                                                                 End Sub)
                                         ElseIf frmTela.GetType.Name = "frmManutencao" Then
                                             ' The screen is closed only after a message has been
                                             ' recorded, that is once the save has answered, and
                                             ' closing it ends p_sbAbre.
                                             If lstMensagens.Count > 0 Then frmTela.Close()
                                         ElseIf frmTela.Text <> "" Then
                                             lstMensagens.Add(frmTela.Text & If(Application.OpenForms.Cast(Of Form).Any(Function(f) f.Text = ""), " (Aguarde)", ""))
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        p_sbAbre()
        tmrTela.Stop()
        Return lstMensagens
    End Function

    ''' <summary>The user fills a company client on the screen the menu opens and saves it.</summary>
    Private Shared Function fnDigitaCliente(ByVal p_strCNPJ As String, ByVal p_strRazsocial As String, Optional ByVal p_blnCtrlS As Boolean = False) As List(Of String)
        Return fnSalvaNaTela(Sub() negCliente.sbChamarTelaManutencao(1, "ADMIN"),
                             Sub(fnControle)
                                 CType(fnControle("cmbPessoa"), ComboBox).SelectedIndex = 1
                                 fnControle("txtRazSocial").Text = p_strRazsocial
                                 ' The CNPJ box is focused before its text is set and keeps the
                                 ' focus, so it is left when the save moves the focus, or Ctrl+S
                                 ' is pressed in it.
                                 fnControle("txtCPFCNPJ").Focus()
                                 fnControle("txtCPFCNPJ").Text = p_strCNPJ
                                 fnControle("txtCEP").Text = "01001000"
                                 fnControle("txtLogradouro").Text = "PRACA DA SE"
                                 fnControle("txtNumero").Text = "100"
                                 fnControle("txtBairro").Text = "SE"
                                 fnControle("txtDDD1").Text = "11"
                                 fnControle("txtTelefone1").Text = "32223333"
                                 CType(fnControle("cmbTipo1"), ComboBox).SelectedItem = "Outros"
                                 ' Each of these lists gets its last entry, in the order country,
                                 ' state, city; an empty list would give index -1, which leaves it
                                 ' unselected.
                                 For Each strCombo As String In {"cmbPais", "cmbUF", "cmbCidade"}
                                     Dim cmbLista As ComboBox = CType(fnControle(strCombo), ComboBox)
                                     cmbLista.SelectedIndex = cmbLista.Items.Count - 1
                                 Next
                             End Sub, p_blnCtrlS)
    End Function

    <Fact>
    Public Sub Manutencao_do_menu_grava_o_cliente_digitado()
        Config.IN_CodEmpresa = 1

        ' The CNPJ is typed into its masked box; each message is answered.
        Dim lstMensagens As List(Of String) = fnDigitaCliente("11444777000161", "ATACADO DO NORTE")

        ' The result shows once the wait message is gone.
        Assert.Contains("Sucesso", lstMensagens)
        Assert.DoesNotContain("Atenção", lstMensagens)
        ' Stored as its digits, the client is found by its CNPJ.
        Dim objCliente As basCliente = New negCliente(1, "ADMIN").fnConsultaCPFCNPJ(1, "11444777000161").Single
        Assert.Equal("ATACADO DO NORTE", objCliente.Razsocial.Trim)
        Assert.Equal("SP", objCliente.Uf.Trim)
        ' The phone type is kept in the code the registers share (6 for "Outros").
        Assert.Equal("Outros", New negCliente(1, "ADMIN").fnRetornarTipoTelefone(CInt(objCliente.Tipo1)))
        ' A new client is saved as an inclusion, dated today.
        Assert.Equal(sa_glo_FuncoesGlobais.Globais.fnConverterData(Now.Date), objCliente.DtIncCli.Trim)
    End Sub

    <Fact>
    Public Sub CNPJ_digitado_carrega_o_cliente_gravado()
        Config.IN_CodEmpresa = 1
        Assert.Contains("Sucesso", fnDigitaCliente("22111333000120", "QUITANDA DO BAIRRO"))
        ' Typed again on a new screen, the CNPJ loads the stored client as its box is left, and the save changes it.
        Assert.Contains("Sucesso", fnDigitaCliente("22111333000120", "QUITANDA REPETIDA"))
        ' fnDigitaCliente types the name before the CNPJ, so when leaving the box loads the stored
        ' client, the second name typed is replaced and the save keeps the first one.
        Assert.Equal("QUITANDA DO BAIRRO", New negCliente(1, "ADMIN").fnConsultaCPFCNPJ(1, "22111333000120").Single.Razsocial.Trim)
    End Sub

    <Fact>
    Public Sub Salvar_por_CtrlS_no_CNPJ_grava_a_cobranca()
        Config.IN_CodEmpresa = 1
        ' The save's wait message takes the focus from the CNPJ box mid-save.
        Assert.Contains("Sucesso", fnDigitaCliente("77334455000178", "SACOLAO DO POVO", True))
        Dim objCliente As basCliente = New negCliente(1, "ADMIN").fnConsultaCPFCNPJ(1, "77334455000178").Single
        ' Single means exactly one billing row was written for the client.
        Assert.Single(New negClienteCB(1, "ADMIN").fnConsulta01(1, objCliente.Codcliente))
    End Sub

    <Fact>
    Public Sub Alteracao_do_cliente_mantem_o_banco_de_cobranca()
        Config.IN_CodEmpresa = 1
        Assert.Contains("Sucesso", fnDigitaCliente("11999000000163", "MERCEARIA COBRADA"))
        Dim objNegocio As New negCliente(1, "ADMIN")
        Dim objCliente As basCliente = objNegocio.fnConsultaCPFCNPJ(1, "11999000000163").Single
        ' The billing bank and agency, as the Cobrança screen stores them.
        Dim objNegocioCB As New negClienteCB(1, "ADMIN")
        ' The client was saved through the screen first, so it starts with the billing row that
        ' save created, which Single finds here.
        Dim objCB As basClienteCB = objNegocioCB.fnConsulta01(1, objCliente.Codcliente).Single
        objCB.Codbco = "341"
        objCB.Codage = "0001"
        objCB.Endereco = "CAIXA POSTAL DA COBRANCA"
        ' Nothing for the complement: only the client and its billing row are saved here.
        objNegocio.sbPersistir(objCliente, Nothing, objCB)

        ' Opened from the lookup (double click on its row) and saved again with a new name.
        Dim lstMensagens As List(Of String) = fnSalvaNaTela(Sub() objNegocio.sbChamarTelaManutencao(objCliente, New List(Of basClienteResumo), 0),
                                                            Sub(fnControle) fnControle("txtRazSocial").Text = "MERCEARIA COBRADA LTDA")
        Assert.Contains("Sucesso", lstMensagens)
        Assert.Equal("MERCEARIA COBRADA LTDA", objNegocio.fnConsultaUnico(1, objCliente.Codcliente.ToString).Razsocial.Trim)
        objCB = objNegocioCB.fnConsulta01(1, objCliente.Codcliente).Single
        ' The screen's save must leave the bank, agency and address that were set through
        ' sbPersistir untouched.
        Assert.Equal("341", objCB.Codbco.Trim)
        Assert.Equal("0001", objCB.Codage.Trim)
        Assert.Equal("CAIXA POSTAL DA COBRANCA", objCB.Endereco.Trim)
    End Sub

    <Fact>
    Public Sub Captura_devolve_o_cliente_escolhido()
        Dim objNegocio As New negCliente(1, "ADMIN")
        objNegocio.sbPersistir(fnNovoCliente("22333444000105", "LOJA DA ESQUINA"))

        ' The picker other parts open: the user picks the row and captures it.
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         Dim grdClientes As DataGridView = frmTela.Controls.Find("grdClientes", True).OfType(Of DataGridView).FirstOrDefault
                                         ' Windows without the client grid are skipped and left
                                         ' open.
                                         If grdClientes Is Nothing Then Continue For
                                         ' First throws if no row shows the name, which fails the
                                         ' test inside the tick.
                                         Dim drwLinha As DataGridViewRow = grdClientes.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) c.FormattedValue IsNot Nothing AndAlso c.FormattedValue.ToString.Contains("LOJA DA ESQUINA")))
                                         ' CurrentCell has to be a visible cell, so the row's
                                         ' first visible cell is used.
                                         grdClientes.CurrentCell = drwLinha.Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
                                         drwLinha.Selected = True
                                         ' The menu item is a private field of the screen, read
                                         ' through reflection.
                                         Dim mnuCapturar As ToolStripMenuItem = CType(frmTela.GetType.GetField("_CapturarToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmTela), ToolStripMenuItem)
                                         ' Stopped before the click so that no later tick acts on
                                         ' the picker again; the capture ends fnChamarTelaCaptura,
                                         ' which returns the picked client.
                                         tmrTela.Stop()
                                         mnuCapturar.PerformClick()
                                     Next
                                 End Sub
        tmrTela.Start()
        Dim objEscolhido As basCliente = negCliente.fnChamarTelaCaptura()
        Assert.Equal("LOJA DA ESQUINA", objEscolhido.Razsocial.Trim)
    End Sub

    <Fact>
    Public Sub Duplicatas_do_cliente_na_situacao_e_periodo_escolhidos()
        Dim objCliente As basCliente = fnNovoCliente("33444555000190", "EMPORIO SAO JOSE")
        Dim objNegocio As New negCliente(1, "ADMIN")
        objNegocio.sbPersistir(objCliente)
        Dim objDados As New BancoDados.Dados
        ' Each entry holds NUMDUP, TPDUP, SITDUP and DTVENCTO. The part before the first comma
        ' becomes NUMDUP, and the rest is placed after CODIGO, so D1 gets NUMDUP 'D1', TPDUP 1 and
        ' SITDUP '0'.
        For Each strDuplicata As String In {"'D1', 1, '0', '20260110'", "'D2', 1, '2', '20260115'", "'D3', 1, '0', '20270101'", "'D4', 2, '0', '20260110'"}
            objDados.sbExecutaComando("Insert Into TBDUP (EMPRESA, DTEMISS, NUMDUP, TPCODIGO, CODIGO, TPDUP, SITDUP, DTVENCTO, VALDUP, VALTOTAL) Values (1, '20260101', " &
                                      strDuplicata.Split(","c)(0) & ", 1, '" & objCliente.Codcliente & "'," & strDuplicata.Substring(strDuplicata.IndexOf(","c) + 1) & ", 100, 100)")
        Next
        ' Committed before the screen opens and queries.
        objDados.sbFazCommit()

        ' Open receivables due in January 2026: D1 only (D2 is settled, D3 due later, D4 a payable).
        Dim intLinhas As Integer = -1
        Dim blnConsultou As Boolean = False
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Only the first tick that finds the screen sets the
                                         ' filter and clicks. From then on every window, the
                                         ' screen included, is closed, and one whose direct
                                         ' children include a grid gives its row count.
                                         If frmTela.GetType.Name = "frmDuplicatas" AndAlso Not blnConsultou Then
                                             blnConsultou = True
                                             CType(frmTela.Controls.Find("dtpDataVencInicial", True).First, DateTimePicker).Value = New Date(2026, 1, 1)
                                             CType(frmTela.Controls.Find("dtpDataVencFinal", True).First, DateTimePicker).Value = New Date(2026, 1, 31)
                                             CType(frmTela.Controls.Find("chkAberta", True).First, CheckBox).Checked = True
                                             frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnConsulta", True).First, Button).PerformClick))
                                         ElseIf blnConsultou Then
                                             ' Controls.OfType looks only at the window's direct
                                             ' children, not at nested containers.
                                             Dim grdLista As DataGridView = frmTela.Controls.OfType(Of DataGridView).FirstOrDefault
                                             If grdLista IsNot Nothing Then intLinhas = grdLista.Rows.Count
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        ' ShowDialog blocks until the ticks close the screen.
        Call New frmDuplicatas(1, "ADMIN", objCliente).ShowDialog()
        tmrTela.Stop()
        Assert.Equal(1, intLinhas)
    End Sub

    <Fact>
    Public Sub Agenda_do_cliente_grava_o_compromisso()
        Dim objCliente As basCliente = fnNovoCliente("55666777000142", "FARMACIA POPULAR")
        Call New negCliente(1, "ADMIN").sbPersistir(objCliente)

        ' The user types an appointment on the client's agenda and saves; the grid shows it.
        Dim lstMensagens As New List(Of String)
        Dim intLinhas As Integer = -1
        ' intEtapa 0 means the form hasn't been filled yet; once it is 1, the grid is read only
        ' after some other window has been recorded.
        Dim intEtapa As Integer = 0
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If frmTela.GetType.Name <> "frmAgenda" Then
                                             lstMensagens.Add(frmTela.Text)
                                             frmTela.Close()
                                         ElseIf intEtapa = 0 Then
                                             intEtapa = 1
                                             ' Leaving each box writes it to the record bound to it.
                                             For Each strCampo As String() In {({"txtResponsavel", "JOAO"}), ({"txtAgenda", "VISITA PARA APRESENTAR A TABELA NOVA"})}
                                                 Dim txtCampo As Control = frmTela.Controls.Find(strCampo(0), True).First
                                                 txtCampo.Text = strCampo(1)
                                                 ' WriteValue makes that write explicitly, since
                                                 ' setting Text from code doesn't leave the box.
                                                 txtCampo.DataBindings("Text").WriteValue()
                                             Next
                                             ' Deferred so the save runs after the tick; its
                                             ' message is then recorded and closed by a later
                                             ' tick.
                                             frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnSalvar", True).First, Button).PerformClick))
                                         ElseIf lstMensagens.Count > 0 Then
                                             intLinhas = CType(frmTela.Controls.Find("grdAgenda", True).First, DataGridView).Rows.Count
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        negCliente.sbChamarTelaAgenda(1, "ADMIN", objCliente)
        tmrTela.Stop()

        ' The message is the only other window that appeared.
        Assert.Equal({"Cliente - Agenda"}, lstMensagens.ToArray)
        Assert.Equal(1, intLinhas)
        ' fnConsultaTodos returns every appointment, so Single narrows the result to this client's
        ' one.
        Assert.Equal("JOAO", New negAgenda(1, "ADMIN").fnConsultaTodos.Single(Function(a) a.Codcliente = objCliente.Codcliente).Nomeresp.Trim)
    End Sub

    <Fact>
    Public Sub Relacao_de_clientes_impressa_da_consulta()
        Dim objCliente As basCliente = fnNovoCliente("66777888000130", "DISTRIBUIDORA RELACAO")
        objCliente.Ddd1 = "11"
        ' Stored as bare digits, the DDD and number come out in the bracketed, hyphenated form
        ' that the assertion expects.
        objCliente.Telefone1 = "40041234"
        Call New negCliente(1, "ADMIN").sbPersistir(objCliente)
        Config.IN_CodEmpresa = 1

        ' Menu Imprimir > Todos os clientes of the search screen, printed on the CUPS PDF printer (.ci/printers.sh).
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        ' dtmInicio is taken a second early, so a printout written right away is not missed by the
        ' modification-time filter.
        fnImprimeDaTela(AddressOf negCliente.sbChamarTelaConsulta, "frmConsulta",
                        Sub(frmConsulta) CType(frmConsulta.GetType.GetField("_TodosOsClientesToolStripMenuItem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmConsulta), ToolStripMenuItem).PerformClick())

        Assert.Contains("(11) 4004-1234", fnTextoImpresso(dtmInicio, "DISTRIBUIDORA RELACAO"))
    End Sub

    <Fact>
    Public Sub Representante_escolhido_no_seletor_vai_para_o_cliente()
        Dim objDados As New BancoDados.Dados
        ' Representative 7 of company 1 is the row the picker is expected to offer.
        objDados.sbExecutaComando("Insert Into TBREP (CODREPCOM, EMPRESA, RAZSOCIAL) Values (7, 1, 'REPRESENTACOES PAULISTA')")
        objDados.sbFazCommit()
        Config.IN_CodEmpresa = 1

        ' Right arrow in the representative code opens the legacy picker (stubs/zolerep); the user takes the row.
        Dim strCodigo As String = Nothing
        Dim strNome As String = Nothing
        Dim blnAbriu As Boolean = False
        Dim tmrTela As New Timer With {.Interval = 700}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         If frmTela.GetType.Name = "frmManutencao" AndAlso Not blnAbriu Then
                                             blnAbriu = True
                                             Dim frmManutencao As Form = frmTela
                                             Dim txtCodigo As Control = frmTela.Controls.Find("txtCodRepresentanteCom", True).First
                                             frmTela.BeginInvoke(Sub()
                                                                     ' The protected KeyDown handler is invoked directly
                                                                     ' with the Right arrow; the picker it opens is
                                                                     ' accepted by a later tick, and the code and name
                                                                     ' are read once the handler returns.
                                                                     frmManutencao.GetType.GetMethod("txtCodRepresentanteCom_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                                                                         Invoke(frmManutencao, {txtCodigo, New KeyEventArgs(Keys.Right)})
                                                                     strCodigo = txtCodigo.Text
                                                                     strNome = frmManutencao.Controls.Find("txtNomeRepresentante", True).First.Text
                                                                     frmManutencao.Close()
                                                                 End Sub)
                                         ElseIf frmTela.GetType.Name = "frmCapturaLista" Then
                                             ' The picker's accept button takes its current row.
                                             CType(frmTela.AcceptButton, Button).PerformClick()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        negCliente.sbChamarTelaManutencao(1, "ADMIN")
        tmrTela.Stop()

        Assert.Equal("7", strCodigo)
        Assert.Equal("REPRESENTACOES PAULISTA", strNome)
    End Sub

    <Fact>
    Public Sub Relatorio_compactado_com_atividade_e_contato()
        Dim objCliente As basCliente = fnNovoCliente("77888999000150", "COMERCIAL COMPACTO")
        objCliente.Atividade = "3"
        ' The activity is saved as code 3 before its TBATV row exists, so the description has to
        ' be found by code when the report prints.
        Call New negCliente(1, "ADMIN").sbPersistir(objCliente)
        Dim objDados As New BancoDados.Dados
        objDados.sbExecutaComando("Insert Into TBATV (EMPRESA, CODIGO, DESCRICAO) Values (1, '3', 'VAREJO DE BAIRRO')")
        ' The contact row is linked to the client by CODIGO, which holds its code, with SEQ 1.
        objDados.sbExecutaComando("Insert Into TBCON (EMPRESA, CODIGO, SEQ, TIPO, NOME, DDD1, TELEFONE1) Values (1, '" & objCliente.Codcliente & "', 1, '1', 'MARIA COMPRADORA', '11', '33334444')")
        objDados.sbFazCommit()

        ' The compact report's filter screen (search screen, F5), printed on the CUPS PDF printer with no filter.
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        fnImprimeDaTela(Sub() negCliente.sbRelatorioCompactado(1, "ADMIN"), "frmRelatorioCompactado",
                        Sub(frmFiltro) CType(frmFiltro.Controls.Find("btnImprimir", True).First, Button).PerformClick())

        ' Waits for the PDF that holds the client's name, then checks the activity description and
        ' contact printed with it.
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "COMERCIAL COMPACTO")
        Assert.Contains("VAREJO DE BAIRRO", strTexto)
        Assert.Contains("MARIA COMPRADORA", strTexto)
    End Sub

    <Fact>
    Public Sub Relatorio_compactado_em_dinheiro_deixa_fora_o_boleto()
        Dim objNegocio As New negCliente(1, "ADMIN")
        objNegocio.sbPersistir(fnNovoCliente("55666777000144", "EMPORIO A VISTA"))
        Dim objBoleto As basCliente = fnNovoCliente("55666777000225", "EMPORIO A PRAZO")
        objBoleto.Formapgto = 12
        ' Saved second with Formapgto 12; the cash client keeps whatever default it gets, since
        ' fnNovoCliente sets no payment form.
        objNegocio.sbPersistir(objBoleto)
        Config.IN_CodEmpresa = 1

        ' The payment form "0 - Dinheiro" is chosen on the filter screen: clients paying by boleto stay out.
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        fnImprimeDaTela(Sub() negCliente.sbRelatorioCompactado(1, "ADMIN"), "frmRelatorioCompactado",
                        Sub(frmFiltro)
                            CType(frmFiltro.Controls.Find("cbFormaPag", True).First, ComboBox).SelectedIndex = 1
                            CType(frmFiltro.Controls.Find("btnImprimir", True).First, Button).PerformClick()
                        End Sub)

        ' The cash client's name picks the PDF, since only that client is expected in the
        ' printout.
        Dim strTexto As String = fnTextoImpresso(dtmInicio, "EMPORIO A VISTA")
        Assert.Contains("EMPORIO A VISTA", strTexto)
        ' The boleto client's name must not appear anywhere in that printout.
        Assert.DoesNotContain("EMPORIO A PRAZO", strTexto)
    End Sub

End Class
