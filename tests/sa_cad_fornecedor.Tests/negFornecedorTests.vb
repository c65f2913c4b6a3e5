Imports System.IO
Imports Configuracao
Imports sa_cad_fornecedor

''' <summary>
''' The supplier register of 007 on the SQL Server stand-in, in a database of its own created from database/ and
''' brought to the last version by the 015 update, as at the program's start. Screens open under Xvfb.
''' </summary>
Public Class negFornecedorTests

    Shared Sub New()
        ' A new GUID-named folder under the temp path for each run, set before the update below
        ' first touches the database.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(Path.GetTempPath, "sa_cad_fornecedor.Tests", Guid.NewGuid.ToString("N")))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' The default culture covers threads started later; the next line covers the thread
        ' running this constructor, which the tests' screens and SQL may already use.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("pt-BR")
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("pt-BR")
        ' A shared constructor runs once, before the class is first used, so every test sees a
        ' schema already brought up to date.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
    End Sub

    ''' <summary>
    ''' A legal-person supplier of company 1 with every address field filled, so persisting and
    ''' printing have no empty required values.
    ''' </summary>
    Private Shared Function fnFornecedor(ByVal p_strCNPJ As String, ByVal p_strRazaoSocial As String) As basTBFORExtendido
        Dim objFornecedor As New basTBFORExtendido With {.Empresa = 1, .Fisjurid = "J", .Razsocial = p_strRazaoSocial, .Nomefant = p_strRazaoSocial,
                                                         .Cgccpf = p_strCNPJ, .Endereco = "RUA A", .Numero = "10", .Bairro = "CENTRO",
                                                         .Cidade = "SAO PAULO", .Uf = "SP", .Pais = "BRASIL", .Cep = "01001000"}
        objFornecedor.DadosComplementares.Email1 = "compras@" & p_strCNPJ & ".com.br"
        Return objFornecedor
    End Function

    ''' <summary>
    ''' Runs p_sbPasso on each tick of a timer of the screen's own message loop while p_sbAbre shows it.
    ''' </summary>
    Private Shared Sub sbNaTela(ByVal p_sbAbre As Action, ByVal p_sbPasso As Action)
        ' A Windows Forms timer ticks on the thread's message loop, which the screen keeps running
        ' while p_sbAbre is blocked. The step therefore repeats every 300 ms until the screen
        ' closes, so each step must guard itself with flags or close the screen.
        Dim objTimer As New Timer With {.Interval = 300}
        AddHandler objTimer.Tick, Sub() p_sbPasso()
        objTimer.Start()
        Try
            p_sbAbre()
        Finally
            ' Disposing in Finally stops the ticks even when opening throws, so a step never fires
            ' into the screens of a later test.
            objTimer.Dispose()
        End Try
    End Sub

    Private Shared Function fnControle(Of T As Control)(ByVal p_frmTela As Form, ByVal p_strNome As String) As T
        ' The search includes nested children. Single throws when the name is missing or matches
        ' more than one control, and the cast throws on a control of another type.
        Return CType(p_frmTela.Controls.Find(p_strNome, True).Single, T)
    End Function

    ''' <summary>Closes an open message box with its OK button and returns its text ("" when none is open).</summary>
    Private Shared Function fnFechaMensagem() As String
        ' A snapshot of OpenForms, because clicking OK closes a form and changes the collection
        ' during the loop.
        For Each objTela As Form In Application.OpenForms.Cast(Of Form).ToList
            ' Any open form with a button reading "OK" after the ampersand is removed and the text
            ' is upper-cased ("&Ok" becomes "OK") is taken as a message box. Only the first such
            ' form is handled on each call.
            Dim btnOk As Button = objTela.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "").ToUpper = "OK")
            If btnOk Is Nothing Then Continue For
            ' Mono's message box draws its text itself, from the field msgbox_text.
            Dim objCampo As Reflection.FieldInfo = objTela.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Falls back to the form's caption when the field is absent.
            Dim strTexto As String = If(objCampo Is Nothing, objTela.Text, CStr(objCampo.GetValue(objTela)))
            btnOk.PerformClick()
            Return strTexto
        Next
        Return ""
    End Function

    <Fact>
    Public Sub Manutencao_do_menu_inclui_o_fornecedor_digitado()
        ' Exactly one message, the success one: any validation message would be an extra entry in
        ' the list.
        Assert.Equal({"Informações Salvas com sucesso!"}, fnSalvaPeloCNPJ("88999000000198", "EPSILON DIGITADO"))
        Dim objGravado As basTBFOR = New negFornecedor(1, "ADMIN").fnConsultarFornecedor(1, "88999000000198")
        Assert.Equal("EPSILON DIGITADO", objGravado.Razsocial.Trim)
        Assert.Equal("RJ", objGravado.Uf.Trim)
        ' The registration type chosen (ISENTO) is kept through the record's XML copies.
        Assert.Equal("2", objGravado.TipoInscricao.Trim)
    End Sub

    <Fact>
    Public Sub Comprador_escolhido_na_tela_de_vendedores_vai_para_o_fornecedor()
        Dim objDados As New BancoDados.Dados
        ' Committed and closed before the screen opens, so the vendor list the screen shows can
        ' find code 7.
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 7, 'COMPRADOR SETE')")
        objDados.sbFazCommit()
        objDados.sbFechaBanco()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        ' Inserted first so the maintenance screen opens on a supplier that already exists.
        Dim intCodigo As Integer = objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("22333444000181", "ZETA COMPRADOR")))
        Dim blnPediu As Boolean = False
        Dim blnEscolheu As Boolean = False
        Dim strComprador As String = Nothing
        sbNaTela(Sub() negFornecedor.sbChamaTelaManutencao(1, "ADMIN", objNegocio.fnConsultarFornecedor(1, intCodigo)),
                 Sub()
                     ' The vendor list is tested first because the maintenance screen stays open
                     ' behind it; otherwise a later branch would act on the wrong form.
                     Dim frmVendedores As Form = Application.OpenForms.OfType(Of sa_glo_Componentes.frmCapturaLista).FirstOrDefault
                     Dim frmTela As Form = Application.OpenForms.OfType(Of fnChamaTelaCapturaUnico).FirstOrDefault
                     If frmVendedores IsNot Nothing Then
                         Dim grdVendedores As DataGridView = frmVendedores.Controls.OfType(Of DataGridView).Single
                         ' Making a cell of the row with code 7 current is how the row is chosen
                         ' before OK.
                         grdVendedores.CurrentCell = grdVendedores.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, sa_cad_Vendedor.basVendedor).Codvend = 7).Cells(0)
                         blnEscolheu = True
                         frmVendedores.Controls.OfType(Of Panel).SelectMany(Function(p) p.Controls.OfType(Of Button)).First(Function(b) b.Text = "OK").PerformClick()
                     ElseIf frmTela IsNot Nothing AndAlso Not blnPediu Then
                         blnPediu = True
                         Dim txtComprador As Control = fnControle(Of Control)(frmTela, "txtCodigoComprador")
                         ' OnKeyDown is protected and is reached by reflection. BeginInvoke runs
                         ' it after this tick returns, so whatever the Right key opens does not
                         ' block inside the timer handler.
                         frmTela.BeginInvoke(New Action(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtComprador, {New KeyEventArgs(Keys.Right)})))
                     ElseIf frmTela IsNot Nothing AndAlso blnEscolheu Then
                         strComprador = fnControle(Of Control)(frmTela, "txtCodigoComprador").Text & " " & fnControle(Of Control)(frmTela, "txtNomeComprador").Text
                         frmTela.Close()
                     End If
                 End Sub)
        ' Code and name joined by a space, so both boxes must have been filled from the chosen
        ' vendor.
        Assert.Equal("7 COMPRADOR SETE", strComprador)
    End Sub

    <Fact>
    Public Sub Cadastro_rapido_traz_os_dados_do_cliente()
        Dim objCliente As New sa_cad_Cliente.basCliente With {.Empresa = 1, .Fisjurid = "J", .Razsocial = "CLIENTE QUE VENDE", .Nomefant = "CLIENTE",
                                                               .Cgccpf = "11444777000161", .Cidade = "MESQUITA", .Uf = "RJ", .Pais = "BRASIL"}
        Dim strRazaoSocial As String = Nothing
        Dim strCNPJ As String = Nothing
        ' The screen is opened with a client record rather than a supplier, and the step only
        ' reads what it filled in.
        sbNaTela(Sub() negFornecedor.sbChamaTelaManutencao(1, "ADMIN", objCliente),
                 Sub()
                     Dim frmTela As Form = Application.OpenForms.OfType(Of fnChamaTelaCapturaUnico).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     strRazaoSocial = fnControle(Of Control)(frmTela, "txtRazaoSocial").Text
                     ' The box shows the CNPJ masked, so the mask is removed before comparing
                     ' digits.
                     strCNPJ = sa_glo_FuncoesGlobais.Globais.fnRetiraMascara(fnControle(Of Control)(frmTela, "txtCNPJCPF").Text)
                     frmTela.Close()
                 End Sub)
        Assert.Equal("CLIENTE QUE VENDE", strRazaoSocial.Trim)
        Assert.Equal("11444777000161", strCNPJ)
    End Sub

    <Fact>
    Public Sub Grava_o_fornecedor_com_codigo_novo_e_complemento_e_o_acha_pelo_CNPJ()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim objFornecedor As basTBFORExtendido = fnFornecedor("11444777000161", "FORNECEDOR GRAVADO")
        ' The code is taken before saving; sbPersistir then finds no supplier with it and inserts.
        objFornecedor.Codforn = objNegocio.fnPegaCodFor()
        objNegocio.sbPersistir(objFornecedor)

        ' Looked up by the masked form of the CNPJ that was saved unmasked.
        Dim objLido As basTBFOR = objNegocio.fnConsultarFornecedor(1, "11.444.777/0001-61")
        Assert.Equal(objFornecedor.Codforn, objLido.Codforn)
        Assert.Equal("FORNECEDOR GRAVADO", objLido.Razsocial.Trim)
        Assert.Equal("compras@11444777000161.com.br", objNegocio.fnConsultaCPFCNPJ("11444777000161").DadosComplementares.Email1)

        ' Saved again, the same code is updated: no second supplier.
        objFornecedor.Razsocial = "FORNECEDOR ALTERADO"
        objFornecedor.DadosComplementares.Email1 = "novo@fornecedor.com.br"
        objNegocio.sbPersistir(objFornecedor)
        ' Single over all of the company's suppliers with this CNPJ: a second save that inserted
        ' would make two.
        Assert.Single(objNegocio.fnConsultarTodos(1).Where(Function(f) f.Cgccpf.Trim = "11444777000161"))
        Assert.Equal("FORNECEDOR ALTERADO", objNegocio.fnConsultarFornecedor(1, objFornecedor.Codforn).Razsocial.Trim)
        Assert.Equal("novo@fornecedor.com.br", objNegocio.fnConsultaCPFCNPJ("11444777000161").DadosComplementares.Email1)
    End Sub

    <Fact>
    Public Sub Limite_de_credito_com_centavos_volta_como_foi_gravado()
        ' Under pt-BR the decimal separator is a comma; the limit goes into the SQL and through the record's XML copies.
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim objFornecedor As basTBFORExtendido = fnFornecedor("12345678000195", "LIMITE COM CENTAVOS")
        ' Checked with exact equality after the read, so any rounding or a lost fraction fails the
        ' test.
        objFornecedor.Limcred = 1500.5
        objFornecedor.Codforn = objNegocio.fnPegaCodFor()
        objNegocio.sbPersistir(objFornecedor)
        Assert.Equal(1500.5, objNegocio.fnConsultarFornecedor(1, objFornecedor.Codforn).Limcred)
    End Sub

    <Fact>
    Public Sub Inserir_fornecedor_de_outra_parte_toma_o_codigo_seguinte_da_empresa()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim intPrimeiro As Integer = objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("22333444000102", "FORNECEDOR DA NOTA")))
        Dim intSegundo As Integer = objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("33444555000103", "OUTRO DA NOTA")))
        ' Only the step between the two is checked; for example, codes 5 and 6. Other tests add
        ' suppliers too, so the first code is not fixed.
        Assert.Equal(intPrimeiro + 1, intSegundo)
        Assert.Equal("OUTRO DA NOTA", objNegocio.fnConsultarFornecedor(1, intSegundo).Razsocial.Trim)
    End Sub

    <Fact>
    Public Sub Consulta_do_menu_lista_e_filtra_os_fornecedores_da_empresa()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("44555666000104", "ALFA CONSULTA")))
        objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("55666777000105", "BETA CONSULTA")))
        Dim intTodos As Integer = -1
        Dim lstFiltrados As New List(Of String)
        sbNaTela(Sub() negFornecedor.sbChamaTelaConsulta(1, "ADMIN"),
                 Sub()
                     Dim frmTela As Form = Application.OpenForms.OfType(Of frmConsultaFornecedor).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     Dim grdFornecedores As DataGridView = fnControle(Of DataGridView)(frmTela, "grdFornecedores")
                     ' intTodos < 0 marks the first tick: it records the unfiltered count and
                     ' searches for "beta" in lower case. The next tick reads the result, which
                     ' must still match "BETA CONSULTA".
                     If intTodos < 0 Then
                         intTodos = grdFornecedores.Rows.Count
                         fnControle(Of TextBox)(frmTela, "txtRazaoSocial").Text = "beta"
                         fnControle(Of Button)(frmTela, "btnPesquisar").PerformClick()
                     Else
                         lstFiltrados = grdFornecedores.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, basTBFOR).Razsocial.Trim).ToList
                         frmTela.Close()
                     End If
                 End Sub)
        ' At least two, not exactly two, because other tests' suppliers also appear in the list.
        Assert.True(intTodos >= 2)
        Assert.Equal({"BETA CONSULTA"}, lstFiltrados)
    End Sub

    <Fact>
    Public Sub Captura_unica_devolve_o_fornecedor_escolhido()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim intCodigo As Integer = objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("66777888000106", "GAMA CAPTURA")))
        Dim objEscolhido As basTBFOR = Nothing
        ' The result is assigned inside the opening action, so it is set only when the capture
        ' call returns.
        sbNaTela(Sub() objEscolhido = negFornecedor.fnChamaTelaCapturaUnica(1, "ADMIN"),
                 Sub()
                     Dim frmTela As Form = Application.OpenForms.OfType(Of frmConsultaFornecedor).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     Dim grdFornecedores As DataGridView = fnControle(Of DataGridView)(frmTela, "grdFornecedores")
                     Dim objLinha As DataGridViewRow = grdFornecedores.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, basTBFOR).Codforn = intCodigo)
                     grdFornecedores.CurrentCell = objLinha.Cells(0)
                     ' The step does not close the screen: the capture call returns once
                     ' Selecionar has taken the current row.
                     fnControle(Of Button)(frmTela, "btnSelecionar").PerformClick()
                 End Sub)
        Assert.Equal(intCodigo, objEscolhido.Codforn)
        Assert.Equal("GAMA CAPTURA", objEscolhido.Razsocial.Trim)
    End Sub

    <Fact>
    Public Sub Manutencao_abre_o_fornecedor_e_navega_ate_o_ultimo()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim intCodigo As Integer = objNegocio.fnInserirFornecedor(New basTBFOR(fnFornecedor("77888999000107", "DELTA MANUTENCAO")))
        Dim strRazaoSocial As String = Nothing
        sbNaTela(Sub() negFornecedor.sbChamaTelaManutencao(1, "ADMIN", objNegocio.fnConsultarFornecedor(1, intCodigo)),
                 Sub()
                     Dim frmTela As Form = Application.OpenForms.OfType(Of fnChamaTelaCapturaUnico).FirstOrDefault
                     If frmTela Is Nothing Then Exit Sub
                     strRazaoSocial = fnControle(Of TextBox)(frmTela, "txtRazaoSocial").Text
                     frmTela.Close()
                 End Sub)
        Assert.Equal("DELTA MANUTENCAO", strRazaoSocial.Trim)
        ' The last record is the one with the highest code across all of the company's suppliers.
        Assert.Equal(objNegocio.fnConsultarTodos(1).Max(Function(f) f.Codforn), objNegocio.fnConsultaUltimoRegistro(1).Codforn)
    End Sub

    ''' <summary>The text of the PDF printed since p_dtmInicio on the CUPS PDF printer that holds p_strMarca.</summary>
    Private Shared Function fnTextoImpresso(ByVal p_dtmInicio As Date, ByVal p_strMarca As String) As String
        ' Up to 120 tries 500 ms apart, about a minute, before giving up with "".
        For intTentativa As Integer = 1 To 120
            ' Only PDFs written since p_dtmInicio, so output from earlier runs is ignored.
            For Each strPdf As String In Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio)
                Dim strArquivo As String = Path.GetTempFileName
                ' pdftotext with -layout writes the text to a temp file; the first PDF whose text
                ' holds the marker is returned.
                Process.Start("pdftotext", "-layout """ & strPdf & """ """ & strArquivo & """").WaitForExit()
                If File.ReadAllText(strArquivo).Contains(p_strMarca) Then Return File.ReadAllText(strArquivo)
            Next
            Threading.Thread.Sleep(500)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub Consulta_imprime_o_fornecedor_selecionado_e_o_relatorio_compactado()
        Dim objNegocio As New negFornecedor(1, "ADMIN")
        Dim intCodigo As Integer = 0
        ' Two suppliers; only the first one's code (OMEGA) is kept, to choose its row.
        For Each strFornecedor As String() In {({"99000111000109", "OMEGA IMPRESSO"}), ({"99000222000108", "SIGMA IMPRESSO"})}
            Dim objFornecedor As basTBFORExtendido = fnFornecedor(strFornecedor(0), strFornecedor(1))
            objFornecedor.Codforn = objNegocio.fnPegaCodFor()
            objNegocio.sbPersistir(objFornecedor)
            If intCodigo = 0 Then intCodigo = objFornecedor.Codforn
        Next

        ' The lookup the menu opens: the row of OMEGA, then each entry of its Imprimir menu, printed on the CUPS PDF printer.
        Dim dtmInicio As Date = Now.AddSeconds(-1)
        Dim lstVistas As New List(Of Form)
        sbNaTela(Sub() negFornecedor.sbChamaTelaConsulta(1, "ADMIN"),
                 Sub()
                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                         ' Each form is handled only once, since forms stay open across ticks and
                         ' would otherwise be clicked again.
                         If lstVistas.Contains(frmTela) Then Continue For
                         lstVistas.Add(frmTela)
                         If TypeOf frmTela Is frmConsultaFornecedor Then
                             Dim frmConsulta As Form = frmTela
                             Dim grdFornecedores As DataGridView = fnControle(Of DataGridView)(frmTela, "grdFornecedores")
                             grdFornecedores.CurrentCell = grdFornecedores.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.DataBoundItem, basTBFOR).Codforn = intCodigo).Cells(0)
                             Dim mnuImprimir As ToolStripMenuItem = CType(frmTela.Controls.OfType(Of MenuStrip).Single.Items(0), ToolStripMenuItem)
                             ' Deferred past the tick. The menu entries are clicked in their
                             ' order, and closing the lookup afterwards lets sbChamaTelaConsulta
                             ' return.
                             frmTela.BeginInvoke(Sub()
                                                     For Each mnuItem As ToolStripItem In mnuImprimir.DropDownItems
                                                         mnuItem.PerformClick()
                                                     Next
                                                     frmConsulta.Close()
                                                 End Sub)
                         ElseIf frmTela.AcceptButton IsNot Nothing Then
                             CType(frmTela.AcceptButton, Button).PerformClick()
                         Else
                             frmTela.Close()
                         End If
                     Next
                 End Sub)

        ' The data sheet of OMEGA, with its complement; the compact report of the rows listed.
        Assert.Contains("99.000.111/0001-09", fnTextoImpresso(dtmInicio, "compras@99000111000109.com.br"))
        ' The compact report is found by SIGMA's name and must also list OMEGA, so it holds both
        ' rows.
        Dim strCompactado As String = fnTextoImpresso(dtmInicio, "SIGMA IMPRESSO")
        Assert.Contains("OMEGA IMPRESSO", strCompactado)
        Assert.Contains("99.000.222/0001-08", strCompactado)
    End Sub

End Class
