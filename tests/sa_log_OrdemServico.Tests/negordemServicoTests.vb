' Exercises the service-order business class and its screens against a database created under a
' fresh temporary folder. A shared constructor seeds one client and one seller, two builders
' produce an order and an equipment item, and each test inserts the orders it needs. Tests that
' open screens start a Windows Forms timer whose ticks find the open forms and fill, click or
' close them, so the blocking calls can return. Printing tests confirm the print dialog, poll the
' PDF printer's output folder for the file holding the equipment serial, and check its text as
' read by pdftotext.
Imports System.IO
Imports System.Globalization
Imports System.Threading
Imports BancoDados
Imports Configuracao
Imports sa_log_OrdemServico

''' <summary>Ordens de serviço pelo negordemServico e seus itens e histórico, sobre o SQL Server stand-in.</summary>
Public Class negordemServicoTests

    ''' <summary>
    ''' A new GUID in "N" form (32 hex digits, no hyphens) gives each run its own folder, so the
    ''' database of one run never carries rows from an earlier one.
    ''' </summary>
    Private Shared ReadOnly strPasta As String = Path.Combine(Path.GetTempPath, "sa_log_OrdemServico.Tests", Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' Runs once, before the first test of the class in either partial file, so every test starts
    ''' with this configuration, the order tables and the seeded client and seller.
    ''' </summary>
    Shared Sub New()
        ' The database files go into a subfolder of the per-run folder, so they are created empty
        ' for each run.
        Environment.SetEnvironmentVariable("SQLSERVER_STANDIN_DIR", Path.Combine(strPasta, "banco"))
        Config.IN_ProvedorBanco = "SqlServer.SqlServerFactory, SqlServer"
        Config.IN_Banco = "Elroro"
        ' Both the default culture and the current thread's culture are set to pt-BR, so dates
        ' such as the dd/MM/yyyy due dates and decimal values are formatted the way the assertions
        ' expect.
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("pt-BR")
        Thread.CurrentThread.CurrentCulture = New CultureInfo("pt-BR")
        Config.Empresa = 1
        Config.Usuario = "TESTE"
        ' Workshop mode starts off; the configuration test saves it as "SIM" and restores it
        ' afterwards, so the other tests see "NAO".
        Config.GLO_ConfiguracaoOS.OficinaSelecionada = "NAO"
        ' As tabelas da ordem de serviço vêm das atualizações do 015, como na partida.
        Call New allaZo.negPririLio().fnExecutaUpdate(False, True)
        ' Client 10 matches Codcli in fnNovaOrdem, and the receipt tests look for its name,
        ' street, district and city in the printed text.
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBCLI (EMPRESA, CODCLIENTE, FISJURID, RAZSOCIAL, ENDERECO, NUMERO, BAIRRO, CIDADE, UF, CEP, CGCCPF) " &
                                  "Values (1, 10, 'F', 'CLIENTE DE TESTE', 'RUA DAS FLORES', 100, 'CENTRO', 'SAO PAULO', 'SP', '01001000', '12345678909')", False)
        ' Seller 7 is the one the receipt and invoicing tests put in CodAtendente, so "ATENDENTE
        ' SETE" can appear on the receipts.
        objDados.sbExecutaComando("Insert Into TBVEN (EMPRESA, CODVEND, NOME) Values (1, 7, 'ATENDENTE SETE')", False)
        ' The connection is closed before the tests open their own business objects.
        objDados.sbFechaBanco()
    End Sub

    ''' <summary>
    ''' Opening date and time are strings in yyyyMMdd and HHmmss form. CodVendedor is 2, and the
    ''' first test reads that value back through the query.
    ''' </summary>
    Private Shared Function fnNovaOrdem(ByVal p_strProblema As String) As basordemServico
        Return New basordemServico With {.Empresa = 1, .Codcli = 10, .Retorno = "NAO", .Categoria = "AVULSO", .Problema = p_strProblema,
                                         .Material = "CABO", .Status = "PENDENTE", .Dtabertura = "20261201", .Hrabertura = "080000",
                                         .Dtatu = "", .Hratu = "", .PrevisaoEntrega = 48, .CodAtendente = 1, .CodVendedor = 2}
    End Function

    ''' <summary>
    ''' Coditem is empty because the equipment is not a stock item. The serial number doubles as the
    ''' marker fnImprimeNoPdf uses to find the PDF of a given order.
    ''' </summary>
    Private Shared Function fnEquipamento(ByVal p_strSerie As String) As basordemServicoItm
        Return New basordemServicoItm With {.Coditem = "", .Descricao = "BALANCA", .Numeroserie = p_strSerie, .Situacaolacre = "REGULAR",
                                            .Situacaoserie = "REGULAR", .Quantidade = 1, .Dtatu = "", .Hratu = "", .Utilizado = "NAO"}
    End Function

    ''' <summary>Abertura (Incluir): cabeçalho e equipamento com o número seguinte; a consulta da tela os acha pelo cliente e pela série.</summary>
    <Fact>
    Public Sub Ordem_incluida_e_achada_pela_consulta()
        ' The order and history classes are all built with company 1 and user "TESTE", and the
        ' history entry later keeps "TESTE" as its user.
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim intPrimeira As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("NAO LIGA"), New List(Of basordemServicoItm) From {fnEquipamento("SER-1")}))
        Dim intSegunda As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("VISOR APAGADO"), New List(Of basordemServicoItm) From {fnEquipamento("SER-2")}))
        ' The two inserts come one after the other, so the second order number must be the first
        ' plus one.
        Assert.Equal(intPrimeira + 1, intSegunda)

        ' The 13-argument query searches by serial "SER-2", client "10" and status "PENDENTE".
        ' Only the second order has that serial, so exactly one row comes back.
        Dim lstAchadas As List(Of basOrdemServicoCompleta) = objNegocio.fnConsultaOS("", "SER-2", "", "10", "", "PENDENTE", "GERAL", "GERAL", "", "", "", "", "")
        Dim objOrdem As basOrdemServicoCompleta = Assert.Single(lstAchadas)
        Assert.Equal(intSegunda, objOrdem.Idordemservico)
        Assert.Equal("VISOR APAGADO", objOrdem.Problema.Trim)
        Assert.Equal("CLIENTE DE TESTE", objOrdem.RazSocial.Trim)
        Assert.Equal(2, objOrdem.CodVendedor)
        ' The items of the order are read through the item class, not the order query, to show
        ' that fnInserir also wrote the equipment row.
        Assert.Equal("SER-2", New negordemServicoItm(1, "TESTE").fnConsultaItemOs(intSegunda).Single.Numeroserie.Trim)
    End Sub

    ''' <summary>Alterar: o novo status fica na ordem e a informação vira histórico; um item gravado pela tela de itens entra
    ''' na primeira vez (a alteração não acha a linha: 23) e muda a quantidade na segunda.</summary>
    <Fact>
    Public Sub Ordem_alterada_com_historico_e_itens()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("BALANCA SEM PESO")
        Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-9")}))

        ' The same object used for the insert is changed and passed to sbAlterar with an empty
        ' item list, so only the header is changed.
        objOrdem.Status = "EM AVALIACAO"
        objNegocio.sbAlterar(objOrdem, New List(Of basordemServicoItm))
        Dim objHistorico As New negordemServicoHistorico(1, "TESTE")
        objHistorico.sbInserir(New basordemServicoHistorico With {.Idordemservico = intId, .Status = "EM AVALIACAO", .Descricao = "CELULA TROCADA",
                                                                  .Dtatu = "", .Hratu = ""})
        ' sbCarergarOrdemServico reloads the order from the database into objOrdemServico, so the
        ' status checked is the stored one, not the one still in objOrdem.
        objNegocio.sbCarergarOrdemServico(intId)
        Assert.Equal("EM AVALIACAO", objNegocio.objOrdemServico.Status.Trim)
        Dim objEntrada As basordemServicoHistorico = Assert.Single(objHistorico.fnConsultaHistorico(intId))
        Assert.Equal("CELULA TROCADA", objEntrada.Descricao.Trim)
        ' The user comes from the business object's constructor, not from the history object
        ' passed to sbInserir, which does not set Usuario.
        Assert.Equal("TESTE", objEntrada.Usuario.Trim)

        Dim objItens As New negordemServicoItm(1, "TESTE")
        Dim objPeca As New basordemServicoItm With {.Idordemservico = intId, .Coditem = "000123", .Descricao = "CELULA DE CARGA", .Numeroserie = "",
                                                    .Situacaolacre = "REGULAR", .Situacaoserie = "", .Quantidade = 1, .Dtinc = "20261201",
                                                    .Hrinc = "090000", .Dtatu = "", .Hratu = "", .Usuario = "TESTE", .Utilizado = "NAO"}
        ' The first call inserts the part. The second call, after the quantity changes from 1 to
        ' 3, must update the same row rather than add a new one.
        objItens.sbPersistir(objPeca)
        objPeca.Quantidade = 3
        objItens.sbPersistir(objPeca)
        Dim objGravado As basordemServicoItm = objItens.fnConsultaItem(intId).Single(Function(i) i.Coditem.Trim = "000123")
        Assert.Equal(3, objGravado.Quantidade)
        ' Two rows are expected: the equipment written by fnInserir and the single part row. A
        ' third row would mean the second sbPersistir inserted a duplicate.
        Assert.Equal(2, objItens.fnConsultaItem(intId).Count)
    End Sub

    ''' <summary>Item sem UTILIZADO: lido e gravado de volta pela alteração, continua vazio e na consulta dos itens da ordem.</summary>
    <Fact>
    Public Sub Item_sem_utilizado_lido_e_gravado_continua_na_consulta()
        ' Empty Utilizado is the case under test. The other item tests store "NAO" or "SIM".
        Dim intId As Integer = CInt(New negordemServico(1, "TESTE").fnInserir(fnNovaOrdem("SEM USO"), New List(Of basordemServicoItm) From {fnEquipamento("SER-U")}))
        Dim objItens As New negordemServicoItm(1, "TESTE")
        objItens.sbPersistir(New basordemServicoItm With {.Idordemservico = intId, .Coditem = "000321", .Descricao = "PARAFUSO", .Numeroserie = "",
                                                          .Situacaolacre = "SEM LACRE", .Situacaoserie = "", .Quantidade = 2, .Dtinc = "20261201",
                                                          .Hrinc = "090000", .Dtatu = "", .Hratu = "", .Usuario = "TESTE", .Utilizado = ""})
        Dim objLido As basordemServicoItm = objItens.fnConsultaItem(intId).Single(Function(i) i.Coditem.Trim = "000321")
        ' The item is written back exactly as it was read, so any change to Utilizado or to the
        ' item's presence in the query comes from the read-and-write round trip itself.
        objItens.sbAlterar(objLido)
        Assert.Equal("", objItens.fnConsultaItem(intId).Single(Function(i) i.Coditem.Trim = "000321").Utilizado.Trim)
    End Sub

    ''' <summary>Consulta de nove filtros (sem datas, origem e centro de custo): acha a ordem pela série com o centro de custo e a
    ''' ordem de origem dela.</summary>
    <Fact>
    Public Sub Consulta_de_nove_filtros_traz_centro_de_custo_e_origem()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("NOVE FILTROS")
        objOrdem.CCusto = 202
        objOrdem.OSorigem = 5
        Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-N9")}))
        ' The nine-argument query has no date, origin or cost-center filters, yet the row it
        ' returns must still carry the cost center 202 and origin 5 set before the insert.
        Dim objAchada As basOrdemServicoCompleta = Assert.Single(objNegocio.fnConsultaOS("", "SER-N9", "", "10", "", "PENDENTE", "GERAL", "GERAL", ""))
        Assert.Equal(intId, objAchada.Idordemservico)
        Assert.Equal(202, objAchada.CCusto)
        Assert.Equal(5, objAchada.OSorigem)
    End Sub

    ''' <summary>Oficina: a ordem finalizada com pendência dá a nova ordem com os dados dela, não os da última ordem gravada.</summary>
    <Fact>
    Public Sub Finalizada_com_pendencia_copia_a_propria_ordem()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim intId As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("PENDENCIA"), New List(Of basordemServicoItm) From {fnEquipamento("SER-5")}))
        ' A second order is written after the first, so it is the last order saved; the copy must
        ' still come from intId.
        objNegocio.fnInserir(fnNovaOrdem("OUTRA"), New List(Of basordemServicoItm) From {fnEquipamento("SER-6")})

        Dim objOrigem As basordemServico = objNegocio.fnFinalizadoComPendencia(intId).First
        Assert.Equal(intId, objOrigem.Idordemservico)
        Assert.Equal("PENDENCIA", objOrigem.Problema.Trim)
    End Sub

    ''' <summary>Menu Configuração: a tela grava a oficina e a declaração de entrega nas configurações.</summary>
    <Fact>
    Public Sub Menu_configuracao_grava_oficina_e_declaracao()
        ' Both settings are captured first and written back in the Finally below, so the values
        ' this test saves do not reach later tests.
        Dim strOficina As String = Config.GLO_ConfiguracaoOS.OficinaSelecionada
        Dim strDeclaracao As String = Config.GLO_ConfiguracaoOS.DeclaracaoEntrega
        Dim lstTelas As New List(Of String)
        ' A Windows Forms timer ticks on the thread's message loop, which keeps running while the
        ' configuration screen is open, so its handler can act on the screen while the call below
        ' waits.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' The screen is filled only the first time it is seen. On
                                         ' a later tick, after the save, its name is already in
                                         ' the list, so it falls to the Else branch and is closed.
                                         If frmTela.GetType.Name = "frmConfiguracaoOS" AndAlso Not lstTelas.Contains(frmTela.GetType.Name) Then
                                             lstTelas.Add(frmTela.GetType.Name)
                                             CType(frmTela.Controls.Find("cbxOficina", True)(0), CheckBox).Checked = True
                                             frmTela.Controls.Find("txtDeclaracaoEntrega", True)(0).Text = "Recebi o equipamento em ordem."
                                             Dim btnSalvar As Button = CType(frmTela.Controls.Find("btnSalvar", True)(0), Button)
                                             ' PerformClick is posted with BeginInvoke, so the
                                             ' save runs after the tick handler returns and not
                                             ' inside the loop over OpenForms.
                                             frmTela.BeginInvoke(New Action(AddressOf btnSalvar.PerformClick))
                                         Else
                                             ' Any other form, and the configuration screen once
                                             ' handled, is closed so the blocking call can return.
                                             lstTelas.Add(frmTela.GetType.Name)
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        ' The timer is started before the call and stopped in Finally, so it cannot act on forms
        ' opened by later tests.
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaConfiguracao(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try
        Try
            ' Checks that the screen was seen at all. Without it, values left unchanged by a
            ' screen that never opened would only fail further down.
            Assert.Contains("frmConfiguracaoOS", lstTelas)
            Assert.Equal("SIM", Config.GLO_ConfiguracaoOS.OficinaSelecionada)
            Assert.Equal("Recebi o equipamento em ordem.", Config.GLO_ConfiguracaoOS.DeclaracaoEntrega)
        Finally
            ' Restored whatever the assertions found, so a failure here does not leave workshop
            ' mode on for the other tests.
            Config.GLO_ConfiguracaoOS.OficinaSelecionada = strOficina
            Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = strDeclaracao
        End Try
    End Sub

    ''' <summary>Impressão de entrada: o recibo da ordem vai à impressora escolhida no diálogo (a PDF do CUPS) com o cliente,
    ''' o atendente e o defeito.</summary>
    <Fact>
    Public Sub Recibo_de_entrada_impresso()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("DISPLAY QUEIMADO")
        ' Attendant 7 is the seeded seller, whose name "ATENDENTE SETE" must appear on the
        ' receipt.
        objOrdem.CodAtendente = 7
        Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-77")}))
        ' The two-argument query looks up the order by its number, and Single requires exactly one
        ' row.
        Dim objCompleta As basOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", CStr(intId)).Single
        ' The serial "SER-77" is unique to this test, so the PDF found is this receipt's and not
        ' one printed by another test.
        Dim strTexto As String = fnImprimeNoPdf(Sub() objNegocio.sbImprimirOsEntrada(objCompleta, ""), "SER-77")
        ' Nothing here means no PDF holding the serial appeared within the minute fnPdfImpresso
        ' waits.
        Assert.NotNull(strTexto)
        Assert.Contains("CLIENTE DE TESTE", strTexto)
        Assert.Contains("ATENDENTE SETE", strTexto)
        Assert.Contains("QUEIMADO", strTexto)
        Assert.Contains("Nº de Série", strTexto)
    End Sub

    ''' <summary>Runs the printout, confirming the print dialog (the PDF printer is the default), and returns the text of the
    ''' PDF that holds p_strMarca.</summary>
    Private Shared Function fnImprimeNoPdf(p_acao As Action, p_strMarca As String) As String
        ' The start time is pushed back one second, so a PDF written in the same second the
        ' printing began is not dropped by the last-write-time filter.
        Dim dtmInicio As Date = Date.Now.AddSeconds(-1)
        Dim lstTelas As New List(Of Form)
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Each form is pressed only once, and only if it has an
                                         ' AcceptButton, which is how the print dialog gets
                                         ' confirmed with the printer it already has selected.
                                         If Not lstTelas.Contains(frmTela) AndAlso frmTela.AcceptButton IsNot Nothing Then
                                             lstTelas.Add(frmTela)
                                             ' The click is posted with BeginInvoke, so it runs
                                             ' after the tick handler returns and not while
                                             ' OpenForms is being walked.
                                             frmTela.BeginInvoke(New Action(AddressOf frmTela.AcceptButton.PerformClick))
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            ' The printing action runs while the timer is live, so a dialog it opens is confirmed
            ' on a later tick.
            p_acao()
        Finally
            tmrTela.Stop()
        End Try
        ' The PDF is searched for only after the action returns, and the search itself waits for
        ' the printer to write the file.
        Return fnTextoImpresso(dtmInicio, p_strMarca)
    End Function

    ''' <summary>The text of the PDF printed since p_dtmInicio that holds p_strMarca (Nothing when none comes).</summary>
    Private Shared Function fnTextoImpresso(p_dtmInicio As Date, p_strMarca As String) As String
        ' Nothing is passed straight through, so callers can tell a missing PDF apart from an
        ' empty text.
        Dim strPdf As String = fnPdfImpresso(p_dtmInicio, p_strMarca)
        Return If(strPdf Is Nothing, Nothing, fnTextoDoPdf(strPdf))
    End Function

    ''' <summary>The PDF printed since p_dtmInicio that holds p_strMarca, waited for up to a minute (Nothing when none comes).</summary>
    Private Shared Function fnPdfImpresso(p_dtmInicio As Date, p_strMarca As String) As String
        Dim strPdf As String = Nothing
        ' 120 rounds of 500 ms give the one-minute wait. The loop stops at the first match.
        For i = 1 To 120
            Threading.Thread.Sleep(500)
            ' Only PDFs written since the start are considered, and among those the first whose
            ' text holds the marker wins, so older files and files from other orders in the folder
            ' are skipped.
            strPdf = Directory.GetFiles("/var/spool/cups-pdf/ANONYMOUS", "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= p_dtmInicio).
                FirstOrDefault(Function(f) fnTextoDoPdf(f).Contains(p_strMarca))
            If strPdf IsNot Nothing Then Exit For
        Next
        Return strPdf
    End Function

    ''' <summary>
    ''' pdftotext with -layout keeps the horizontal spacing of the page, so a label and its value
    ''' stay on one line separated by spaces, which the "Label: +value" patterns of the
    ''' entry-receipt tests rely on.
    ''' </summary>
    Private Shared Function fnTextoDoPdf(p_strPdf As String) As String
        Dim strTexto As String = Path.GetTempFileName()
        ' WaitForExit makes sure the text file is complete before it is read.
        Process.Start("pdftotext", "-layout """ & p_strPdf & """ """ & strTexto & """").WaitForExit()
        Return File.ReadAllText(strTexto)
    End Function

    ''' <summary>Menu Digitação e Consulta: as telas abrem, e a consulta já traz as ordens abertas nos últimos 7 dias.</summary>
    <Fact>
    Public Sub Menu_abre_digitacao_e_consulta_com_as_ordens_da_semana()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim objOrdem As basordemServico = fnNovaOrdem("ABERTA HOJE")
        ' The opening date is set to today, so the order falls inside the seven-day window the
        ' query screen loads on opening.
        objOrdem.Dtabertura = Format(Now, "yyyyMMdd")
        Dim strId As String = objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-H")})

        Dim lstTelas As New List(Of String)
        Dim lstLinhas As New List(Of String)
        ' This handler records every open form on every tick, reads the query grid if it is that
        ' screen, and then closes each form, so each call below returns after its screen has been
        ' seen.
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 500}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         lstTelas.Add(frmTela.GetType.Name)
                                         If frmTela.GetType.Name = "frmConsultarOrdemServico" Then
                                             ' Each grid row becomes its cell values, trimmed and
                                             ' joined with "|", so the assertion can look for the
                                             ' order number as a whole cell.
                                             For Each objLinha As DataGridViewRow In CType(frmTela.Controls.Find("grdConsulta", True)(0), DataGridView).Rows
                                                 lstLinhas.Add(String.Join("|", objLinha.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value).Trim)))
                                             Next
                                         End If
                                         frmTela.Close()
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            ' The query screen is opened before the entry screen, and the first assertion expects
            ' the names in this order.
            negordemServico.fnChamarTelaConsulta(1, "TESTE")
            negordemServico.fnChamarTelaCadastro(1, "TESTE")
        Finally
            tmrTela.Stop()
        End Try

        ' Only names starting with "frm" are kept. Exactly these two entries are expected, so each
        ' screen must be seen on exactly one tick, in call order.
        Assert.Equal({"frmConsultarOrdemServico", "frmOrdemServico"}, lstTelas.Where(Function(t) t.StartsWith("frm")).ToArray)
        ' A row matches only if one of its cells equals the new order number and the row also
        ' holds the problem text.
        Assert.Contains(lstLinhas, Function(l) l.Split("|"c).Contains(strId) AndAlso l.Contains("ABERTA HOJE"))
    End Sub

    ''' <summary>Centro de custo (integrado, seta para a direita na caixa da ordem): a lista dos analíticos da empresa com o
    ''' sintético pai; Ctrl+C põe o escolhido na caixa, e a tela da ordem volta a receber o teclado e o mouse.</summary>
    <Fact>
    Public Sub Centro_de_custo_capturado_na_lista()
        Dim objDados As New Dados
        ' Cost center "1" is TIPO 1 and "101" is TIPO 2 with "1" as its parent. Both are linked to
        ' company 1 through the relation table. The list is expected to show only "101", with its
        ' parent's description.
        objDados.sbExecutaComando("Insert Into SATBCTB_CCUSTO (CCUSTO, GRPEMPRESA, DESCRICAO, TIPO, CCUSTOPAI, NIVEL, STATUS) Values ('1', 1, 'PRODUCAO', 1, '', '1', '1')", False)
        objDados.sbExecutaComando("Insert Into SATBCTB_CCUSTO (CCUSTO, GRPEMPRESA, DESCRICAO, TIPO, CCUSTOPAI, NIVEL, STATUS) Values ('101', 1, 'OFICINA', 2, '1', '2', '1')", False)
        objDados.sbExecutaComando("Insert Into SATBCTB_CCUSTO_REL (CCUSTO, EMPRESA) Values ('1', 1)", False)
        objDados.sbExecutaComando("Insert Into SATBCTB_CCUSTO_REL (CCUSTO, EMPRESA) Values ('101', 1)", False)
        objDados.sbFechaBanco()

        Dim lstLinhas As New List(Of String)
        Dim strEscolhido As String = Nothing
        Dim blnUsavel As Boolean = False
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 500}
        AddHandler tmrTela.Tick, Sub()
                                     ' The Tag marks a form as handled, so each form is acted on
                                     ' only the first time a tick sees it, even though the order
                                     ' screen stays open while the list is shown.
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.Tag Is Nothing).ToList
                                         frmTela.Tag = "visto"
                                         Dim frmAberta As Form = frmTela
                                         If frmTela.GetType.Name = "frmOrdemServico" Then
                                             Dim txtCCusto As Control = frmTela.Controls.Find("txtCCusto", True)(0)
                                             frmTela.BeginInvoke(New Action(Sub()
                                                                                ' The protected OnKeyDown is called through
                                                                                ' reflection with the Right key, as if pressed in
                                                                                ' the cost-center box. While the list it opens stays
                                                                                ' up, this posted call waits inside OnKeyDown and
                                                                                ' later ticks deal with the list.
                                                                                GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(txtCCusto, {New KeyEventArgs(Keys.Right)})
                                                                                strEscolhido = txtCCusto.Text
                                                                                ' Read after the list has closed, this shows whether
                                                                                ' the order screen was left enabled. That is the
                                                                                ' value the test asserts.
                                                                                blnUsavel = frmAberta.Enabled
                                                                                ' Left disabled, the screen would not close, and the test would not end.
                                                                                frmAberta.Enabled = True
                                                                                frmAberta.Close()
                                                                            End Sub))
                                         ElseIf frmTela.GetType.Name = "frmCentrodeCusto" Then
                                             For Each objLinha As DataGridViewRow In CType(frmTela.Controls.Find("grdAnalitica", True)(0), DataGridView).Rows
                                                 ' Cells are joined without Trim, so padded values
                                                 ' would make the expected "101|OFICINA|PRODUCAO"
                                                 ' fail.
                                                 lstLinhas.Add(String.Join("|", objLinha.Cells.Cast(Of DataGridViewCell).Select(Function(c) Convert.ToString(c.Value))))
                                             Next
                                             Dim objTecla As New KeyEventArgs(Keys.Control Or Keys.C)
                                             ' Ctrl+C goes to the list form's own OnKeyDown
                                             ' through reflection. Per the test's summary, that
                                             ' places the chosen code in the box and closes the
                                             ' list.
                                             frmTela.BeginInvoke(New Action(Sub() GetType(Form).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frmAberta, {objTecla})))
                                         Else
                                             ' Any other form is closed so the entry screen's call
                                             ' can return.
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        ' The integrated flag is written to the registry before the screen opens, and
        ' Config.sbLimparConfig(1) follows it, so the screen runs with the flag set.
        Using objChave = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
            objChave.SetValue("ElroroIntegrado", "SIM")
        End Using
        Config.sbLimparConfig(1)
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaCadastro(1, "TESTE")
        Finally
            tmrTela.Stop()
            ' The flag is removed and sbLimparConfig runs again even on failure, so later tests
            ' run without integration.
            Using objChave = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(Config.CHAVE_INI)
                objChave.DeleteValue("ElroroIntegrado")
            End Using
            Config.sbLimparConfig(1)
        End Try

        ' One row only: the analytical center "101" with its description and the description of
        ' its parent "1". The synthetic parent has no row of its own.
        Assert.Equal({"101|OFICINA|PRODUCAO"}, lstLinhas.ToArray)
        Assert.Equal("101", strEscolhido)
        Assert.True(blnUsavel)
    End Sub

    ''' <summary>Impressão de saída: o recibo de entrega traz a solução (a última alteração para FINALIZADA) e a declaração de
    ''' entrega da configuração.</summary>
    <Fact>
    Public Sub Recibo_de_saida_com_solucao_e_declaracao()
        Dim strDeclaracao As String = Config.GLO_ConfiguracaoOS.DeclaracaoEntrega
        ' The declaration is set before printing and restored in Finally, so the "NAO"-mode
        ' default and other tests keep their own value.
        Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = "DECLARO TER RECEBIDO O EQUIPAMENTO"
        Try
            Dim objNegocio As New negordemServico(1, "TESTE")
            Dim objOrdem As basordemServico = fnNovaOrdem("NAO PESA")
            objOrdem.CodAtendente = 7
            Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-88")}))
            ' The status goes to FINALIZADA through sbAlterar, and a history entry with that
            ' status holds the solution text the exit receipt must print.
            objOrdem.Status = "FINALIZADA"
            objNegocio.sbAlterar(objOrdem, New List(Of basordemServicoItm))
            Call New negordemServicoHistorico(1, "TESTE").sbInserir(New basordemServicoHistorico With {.Idordemservico = intId, .Status = "FINALIZADA",
                                                                     .Descricao = "TROCADA A CELULA DE CARGA", .Dtatu = "", .Hratu = ""})
            Dim objCompleta As basOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", CStr(intId)).Single

            ' The exit receipt is located by the serial "SER-88", which only this test uses.
            Dim strTexto As String = fnImprimeNoPdf(Sub() objNegocio.sbImprimirOsSaida(objCompleta, ""), "SER-88")
            Assert.NotNull(strTexto)
            Assert.Contains("TROCADA A CELULA DE CARGA", strTexto)
            Assert.Contains("DECLARO TER RECEBIDO O EQUIPAMENTO", strTexto)
        Finally
            Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = strDeclaracao
        End Try
    End Sub

    ''' <summary>Impressão de saída: uma declaração de entrega longa, sem espaço depois da posição 104 (termina num e-mail), sai
    ''' inteira em duas linhas.</summary>
    <Fact>
    Public Sub Recibo_de_saida_com_declaracao_longa_sem_espaco_no_fim()
        Dim strDeclaracao As String = Config.GLO_ConfiguracaoOS.DeclaracaoEntrega
        ' The text is longer than 104 characters and has no space after that position, so it
        ' cannot be wrapped at a space near the end.
        Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = "Declaro ter recebido o equipamento em perfeitas condições, conforme o serviço descrito. Contato: suporte.tecnico@assistencia-exemplo.com.br"
        Try
            Dim objNegocio As New negordemServico(1, "TESTE")
            Dim objOrdem As basordemServico = fnNovaOrdem("NAO LIGA")
            objOrdem.CodAtendente = 7
            Dim intId As Integer = CInt(objNegocio.fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-89")}))
            Dim objCompleta As basOrdemServicoCompleta = objNegocio.fnConsultaOS("Codigo da O.S.", CStr(intId)).Single

            Dim strTexto As String = fnImprimeNoPdf(Sub() objNegocio.sbImprimirOsSaida(objCompleta, ""), "SER-89")
            Assert.NotNull(strTexto)
            Assert.Contains("Declaro ter recebido o equipamento", strTexto)
            ' Both the opening words and the final characters are asserted, so a cut at either end
            ' of the two lines fails.
            Assert.Contains("ncia-exemplo.com.br", strTexto)
        Finally
            Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = strDeclaracao
        End Try
    End Sub

    ''' <summary>Histórico: a lista da ordem, e o duplo clique numa linha abre a entrada com a descrição inteira.</summary>
    <Fact>
    Public Sub Historico_abre_a_entrada_escolhida()
        Dim objNegocio As New negordemServico(1, "TESTE")
        Dim intId As Integer = CInt(objNegocio.fnInserir(fnNovaOrdem("SEM DISPLAY"), New List(Of basordemServicoItm) From {fnEquipamento("SER-H2")}))
        ' One history entry with status EM AVALIACAO gives the history grid exactly one row to
        ' open.
        Call New negordemServicoHistorico(1, "TESTE").sbInserir(New basordemServicoHistorico With {.Idordemservico = intId, .Status = "EM AVALIACAO",
                                                                 .Descricao = "AGUARDANDO A PECA DO FORNECEDOR", .Dtatu = "", .Hratu = ""})

        Dim strDetalhe As String = Nothing
        Dim blnPedido As Boolean = False
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Once the detail screen appears, the text of its direct
                                         ' controls is joined with "|" and the screen is closed,
                                         ' which returns control to the history screen.
                                         If TypeOf frmTela Is frmInfoHistorico Then
                                             strDetalhe = String.Join("|", frmTela.Controls.Cast(Of Control).Select(Function(c) c.Text))
                                             frmTela.Close()
                                         ElseIf TypeOf frmTela Is frmHistorico AndAlso strDetalhe Is Nothing Then
                                             Dim grdHistorico As DataGridView = CType(frmTela.Controls.Find("grdHistorico", True)(0), DataGridView)
                                             ' The request waits until the grid holds its one row,
                                             ' and blnPedido makes sure it is sent only once, even
                                             ' if the history screen is seen again before the
                                             ' detail opens.
                                             If grdHistorico.Rows.Count = 1 AndAlso Not blnPedido Then
                                                 blnPedido = True
                                                 ' Row 0 is passed straight to
                                                 ' sbChamaTelaInfoHistorico, the method the double
                                                 ' click on a row leads to.
                                                 frmTela.BeginInvoke(New Action(Sub() CType(frmTela, frmHistorico).sbChamaTelaInfoHistorico(0)))
                                             End If
                                         ElseIf TypeOf frmTela Is frmHistorico Then
                                             ' After the detail has been captured, the history
                                             ' screen is closed so ShowDialog returns.
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            ' The history screen is opened modally for the new order, and the timer drives it from
            ' inside that modal loop.
            Call New frmHistorico(CStr(intId)).ShowDialog()
        Finally
            tmrTela.Stop()
        End Try

        Assert.NotNull(strDetalhe)
        Assert.Contains("AGUARDANDO A PECA DO FORNECEDOR", strDetalhe)
        Assert.Contains("EM AVALIACAO", strDetalhe)
    End Sub

    ''' <summary>Condição de pagamento: 100,00 em 3 parcelas; o valor é dividido por igual com a diferença de arredondamento
    ''' numa parcela, e cada parcela guarda seus dias e seu vencimento.</summary>
    <Fact>
    Public Sub Condicao_de_pagamento_em_tres_parcelas()
        ' Declared As Object, so TpSelecionado, QtdParc, ValParc, ListGuardaQtdDias and
        ' GuardaDatas are read through late binding after the screen has closed.
        Dim frmCondicao As Object = Nothing
        ' Prazos de dia útil a partir de 30, 60 e 90 dias, com três dígitos como a máscara da tela.
        Dim lstDias As List(Of Integer) = {30, 60, 90}.Select(Function(d) Enumerable.Range(d, 3).First(Function(n) Date.Today.AddDays(n).DayOfWeek <> DayOfWeek.Saturday AndAlso Date.Today.AddDays(n).DayOfWeek <> DayOfWeek.Sunday)).ToList
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     For Each frmTela As Form In Application.OpenForms.Cast(Of Form).ToList
                                         ' Only the first frmCondPag seen is driven. It stays open
                                         ' until btnOk closes it, and later ticks leave it alone.
                                         If frmTela.GetType.Name = "frmCondPag" AndAlso frmCondicao Is Nothing Then
                                             frmCondicao = frmTela
                                             frmTela.BeginInvoke(New Action(Sub()
                                                                                Dim cbxVista As Control = frmTela.Controls.Find("cbxVista", True)(0)
                                                                                ' The protected OnClick of the cash check box is
                                                                                ' called through reflection, then index 2 picks
                                                                                ' three installments, which the assertions read back
                                                                                ' as "Parcelado" and 3.
                                                                                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbxVista, {EventArgs.Empty})
                                                                                CType(frmTela.Controls.Find("CbmQtdParc", True)(0), ComboBox).SelectedIndex = 2
                                                                                ' The days are written as three digits, as the
                                                                                ' masked boxes expect: 30 becomes "030".
                                                                                frmTela.Controls.Find("mtbQtdDias", True)(0).Text = lstDias(0).ToString("000")
                                                                                frmTela.Controls.Find("mtbQtdDias2", True)(0).Text = lstDias(1).ToString("000")
                                                                                frmTela.Controls.Find("mtbQtdDias3", True)(0).Text = lstDias(2).ToString("000")
                                                                                CType(frmTela.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                                                            End Sub))
                                         ElseIf frmTela.GetType.Name <> "frmCondPag" Then
                                             frmTela.Close()
                                         End If
                                     Next
                                 End Sub
        tmrTela.Start()
        Try
            ' The total of 100 gets split into three parts: 100 / 3 is 33.333…, so the first
            ' installment is 33.33 and the parts still add up to 100.00 after rounding to two
            ' places.
            Call New negordemServico(1, "TESTE").sbChamaTelaCondPag(100, "Serviço", False, 0)
        Finally
            tmrTela.Stop()
        End Try

        Assert.Equal("Parcelado", CStr(frmCondicao.TpSelecionado))
        Assert.Equal(3, CInt(frmCondicao.QtdParc))
        ' The sum is rounded to two places before comparing, so a rounding difference of 0.01 has
        ' to sit in one of the installments for the total to come to exactly 100.
        Assert.Equal(100.0, Math.Round(frmCondicao.ValParc(0) + frmCondicao.ValParc(1) + frmCondicao.ValParc(2), 2))
        Assert.Equal(33.33, CDbl(frmCondicao.ValParc(0)))
        For i = 0 To 2
            ' Each installment must keep the days typed for it and the due date today plus those
            ' days, in dd/MM/yyyy.
            Assert.Equal(lstDias(i), CInt(frmCondicao.ListGuardaQtdDias(i)))
            Assert.Equal(Date.Today.AddDays(lstDias(i)).ToString("dd/MM/yyyy"), CStr(frmCondicao.GuardaDatas(i)))
        Next
    End Sub

    ''' <summary>Faturamento pela tela: a ordem passa pelos status que a tela oferece (ORCAMENTO APROVADO incluído) até
    ''' FINALIZADA, e Gerar Doc grava o pedido, o documento do tipo de serviço escolhido e as duas parcelas, com os dias
    ''' digitados como o usuário os digita (vencimento no fim de semana vai para a segunda-feira).</summary>
    <Fact>
    Public Sub Ordem_faturada_pela_tela_com_pedido_documento_e_parcelas()
        Dim objDados As New Dados
        objDados.sbExecutaComando("Insert Into TBMAT (EMPRESA, CODITEM, DSCITEM, UNDITEM, GRPITEM, SITTRIB, PERCPRC2, PERCISEN, CODICMSS) Values (1, '000100', 'CALIBRACAO', 'UN', '01', '4', 0, 0, 0)", False)
        ' The equivalence row gives item 000100 the value 150. With one unit, the order, the
        ' document line and the two installments of 75 are all derived from it.
        objDados.sbExecutaComando("Insert Into TBMATEQ (EMPRESA, CODEQUIV, CODITEM, DSCITEM, UNDITEM, GRPITEM, QTDUND, TIPO, VALOR, DISPON, CODREF) Values (1, '000100', '000100', 'CALIBRACAO', 'UN', '01', 1, 1, 150, 0, '')", False)
        ' Um tipo de serviço (TPSERCOM 1) e um de comércio (2): a tela de serviço só oferece o primeiro.
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 500, '2', '1', '2', '00', '1', '2', '1', '1', '1')", False)
        ' Type 501 differs from 500 in TPSERCOM and RECEMISS. The list the screen offers must
        ' contain only "500".
        objDados.sbExecutaComando("Insert Into TBPNF (EMPRESA, CODIGO, FLGES, NFEMISS, TIPODOC, EMITE, FLGDUP, FLGFC, RECEMISS, TIPOPEDIDO, TPSERCOM) Values (1, 501, '2', '1', '2', '00', '1', '2', '0', '1', '2')", False)
        objDados.sbFechaBanco()
        Dim objOrdem As basordemServico = fnNovaOrdem("NAO CALIBRA")
        objOrdem.CodAtendente = 7
        ' Seller 7 is both attendant and salesperson, so the order has a seeded seller for the
        ' order and document it generates.
        objOrdem.CodVendedor = 7
        Dim intId As Integer = CInt(New negordemServico(1, "TESTE").fnInserir(objOrdem, New List(Of basordemServicoItm) From {fnEquipamento("SER-F")}))
        Call New negordemServicoItm(1, "TESTE").sbPersistir(New basordemServicoItm With {.Idordemservico = intId, .Coditem = "000100", .Descricao = "CALIBRACAO",
                                                        .Numeroserie = "", .Situacaolacre = "SEM LACRE", .Situacaoserie = "", .Quantidade = 1, .Dtinc = "20261201",
                                                        .Hrinc = "080000", .Utilizado = "SIM", .Usuario = "TESTE"})
        ' A primeira parcela vence num sábado, a segunda num domingo.
        Dim intSabado As Integer = Enumerable.Range(1, 7).First(Function(n) Date.Today.AddDays(n).DayOfWeek = DayOfWeek.Saturday)
        ' The statuses are taken in this order, one per return to the order screen. Each is
        ' applied only if the status combo offers it at that moment.
        Dim lstStatus As New Queue(Of String)({"EM AVALIACAO", "ENVIAR ORCAMENTO", "AGUARDANDO APROVACAO", "ORCAMENTO APROVADO", "EM ANDAMENTO", "FINALIZADA"})
        Dim lstTipos As New List(Of String)
        Dim blnGerado As Boolean = False
        Dim tmrTela As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler tmrTela.Tick, Sub()
                                     ' Only the topmost visible form is handled on each tick, so a
                                     ' dialog opened over the order screen is dealt with before
                                     ' the order screen is handled again.
                                     Dim frmTela As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Visible)
                                     If frmTela Is Nothing OrElse frmTela.Tag IsNot Nothing Then Return
                                     frmTela.Tag = "visto"
                                     Select Case frmTela.GetType.Name
                                         Case "frmInfoAtu"
                                             frmTela.Controls.Find("txtInfAtu", True)(0).Text = "MUDANCA DE STATUS"
                                             ' The text typed here is the information asked for on
                                             ' each status change. sbRetorno("OK") is posted so it
                                             ' runs after the tick returns.
                                             frmTela.BeginInvoke(New Action(Sub() CType(frmTela, frmInfoAtu).sbRetorno("OK")))
                                         Case "frmCapturaLista"
                                             Dim grdLista As DataGridView = frmTela.Controls.OfType(Of DataGridView).First
                                             lstTipos.AddRange(grdLista.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
                                             ' The offered document types are recorded from the
                                             ' first cell of each row, and setting DialogResult on
                                             ' the modal list closes it with the row already
                                             ' selected.
                                             frmTela.DialogResult = DialogResult.OK
                                         Case "frmCondPag"
                                             frmTela.BeginInvoke(New Action(Sub()
                                                                                Dim cbxVista As Control = frmTela.Controls.Find("cbxVista", True)(0)
                                                                                GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cbxVista, {EventArgs.Empty})
                                                                                ' Index 1 picks two installments. The days are typed
                                                                                ' without padding, as a user would type them.
                                                                                CType(frmTela.Controls.Find("CbmQtdParc", True)(0), ComboBox).SelectedIndex = 1
                                                                                frmTela.Controls.Find("mtbQtdDias", True)(0).Text = CStr(intSabado)
                                                                                frmTela.Controls.Find("mtbQtdDias2", True)(0).Text = CStr(intSabado + 8)
                                                                                CType(frmTela.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                                                            End Sub))
                                         Case "frmOrdemServico"
                                             ' The order screen's Tag is cleared again, so it is
                                             ' handled on every tick where it is on top: first to
                                             ' step through the statuses, then to generate the
                                             ' document, then to be closed.
                                             frmTela.Tag = Nothing
                                             Dim cmbStatus As ComboBox = CType(frmTela.Controls.Find("cmbStatus", True)(0), ComboBox)
                                             ' If the combo does not offer the next status, the
                                             ' queue is left as it is and the screen is closed
                                             ' through the Else branch, so Assert.Empty fails.
                                             If lstStatus.Count > 0 AndAlso cmbStatus.Items.Contains(lstStatus.Peek) Then
                                                 cmbStatus.SelectedItem = lstStatus.Dequeue
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnAlterar", True)(0), Button).PerformClick))
                                             ElseIf lstStatus.Count = 0 AndAlso Not blnGerado Then
                                                 blnGerado = True
                                                 ' Gerar Doc is pressed only once, after the last
                                                 ' status. On the next tick the screen is closed,
                                                 ' which lets fnChamarTelaCadastro return.
                                                 frmTela.BeginInvoke(New Action(AddressOf CType(frmTela.Controls.Find("btnGeraDoc", True)(0), Button).PerformClick))
                                             Else
                                                 frmTela.Close()
                                             End If
                                         Case Else
                                             frmTela.Close()
                                     End Select
                                 End Sub
        tmrTela.Start()
        Try
            negordemServico.fnChamarTelaCadastro(1, "TESTE", CStr(intId))
        Finally
            tmrTela.Stop()
        End Try

        ' An empty queue shows that every status, ORCAMENTO APROVADO included, was offered and
        ' applied in order.
        Assert.Empty(lstStatus)
        Assert.Equal({"500"}, lstTipos.ToArray)
        objDados = New Dados
        Try
            Dim objOrdemGravada As DataRow = objDados.fnExecutaComando("Select STATUS, NUMPEDSERVICO, SEQDOCSERVICO From SATBLOG_ORDEMSERVICO Where IDORDEMSERVICO = " & intId).Tables(0).Rows(0)
            Assert.Equal("FINALIZADA", CStr(objOrdemGravada("STATUS")).Trim)
            ' The order number written into the service order links to the sales order. Its total
            ' must be 150, the item's value, and its movement type 500, the type chosen.
            Dim objPedido As DataRow = objDados.fnExecutaComando("Select VALPED, TPMOV From TBPEV Where EMPRESA = 1 And NUMPED = " & CInt(objOrdemGravada("NUMPEDSERVICO"))).Tables(0).Rows(0)
            Assert.Equal({150.0, 500.0}, {CDbl(objPedido("VALPED")), CDbl(objPedido("TPMOV"))})
            Dim intSeq As Integer = CInt(objOrdemGravada("SEQDOCSERVICO"))
            ' The document linked through SEQDOCSERVICO must have movement type 500, two
            ' installments in TOTDUP and CODFC 10, the same number as the seeded client.
            Dim objDocumento As DataRow = objDados.fnExecutaComando("Select TPMOV, TOTDUP, CODFC From TBDOC Where EMPRESA = 1 And SEQ = " & intSeq).Tables(0).Rows(0)
            Assert.Equal({500.0, 2.0, 10.0}, {CDbl(objDocumento("TPMOV")), CDbl(objDocumento("TOTDUP")), CDbl(objDocumento("CODFC"))})
            Dim objItem As DataRow = objDados.fnExecutaComando("Select CODMAT, VALTOTAL From TBDOCIT Where EMPRESA = 1 And SEQ = " & intSeq).Tables(0).Rows(0)
            Assert.Equal("000100", CStr(objItem("CODMAT")).Trim)
            Assert.Equal(150.0, CDbl(objItem("VALTOTAL")))
            ' Sábado e domingo vão para a segunda-feira seguinte.
            Assert.Equal({Date.Today.AddDays(intSabado + 2).ToString("yyyyMMdd") & "|75", Date.Today.AddDays(intSabado + 9).ToString("yyyyMMdd") & "|75"},
                         objDados.fnExecutaComando("Select DATAPARC, VALPARC From TBCRE Where EMPRESA = 1 And SEQ = " & intSeq & " Order By NUMPARC").Tables(0).Rows.Cast(Of DataRow).
                             Select(Function(r) CStr(r("DATAPARC")).Trim & "|" & CDbl(r("VALPARC"))).ToArray)
        Finally
            ' The connection is closed even when an assertion above fails.
            objDados.sbFechaBanco()
        End Try
        ' No form may be left visible, so no screen opened by the invoicing flow outlives the
        ' test.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f.Visible)
    End Sub

End Class
