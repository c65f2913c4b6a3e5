' Client lookup window: the filter controls are bound to one filter object, and a search loads
' full client records, adds trend and days-since-last-sale to each from a per-client badge query,
' and shows summary rows in the grid. sbPesquisar builds objClientesResumo from objClientes in the
' same order, so a grid row index is used directly as an index into objClientes for editing,
' capture and the single-client report. The country combo fills the state combo, and the state
' combo fills the city combo. In capture mode the form closes on the chosen client and leaves it
' in ClienteSelecionado for the caller. The list reports are built from the records of the last
' filtered search.
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_cad_CadastroGeral
Imports sa_cad_Vendedor
Imports sa_cad_RepComercial
Imports Configuracao
Imports BancoDados
Imports sa_glo_FuncoesGlobais

Friend Class frmConsulta

#Region "Atributos "

    ''' <summary>
    ''' Company code given to the constructor; badge, company, billing, seller and report lookups
    ''' use it, while the filtered search and the activity combo use Config.Empresa instead.
    ''' </summary>
    Private intEmpresa As Integer
    Private strUsuario As String
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa
    ''' <summary>
    ''' Filter values the search sends to negCliente; the text boxes, combos and date pickers write
    ''' into it through objBindingFiltros, and sbLimparCampos replaces it with a fresh instance.
    ''' </summary>
    Private objFiltros As basFiltrosCliente
    ''' <summary>
    ''' Full records from the last filtered search, in the same order as objClientesResumo; grid row
    ''' indexes are looked up here for capture, editing and most reports.
    ''' </summary>
    Private objClientes As List(Of basCliente)
    Private objVendedor As List(Of basVendedor)
    ''' <summary>
    ''' Rows the grid shows, one basClienteResumo per entry of objClientes, rebuilt by sbPesquisar
    ''' after every search.
    ''' </summary>
    Private objClientesResumo As List(Of basClienteResumo)
    ''' <summary>
    ''' Client picked by a cell click, by capture or through the property setter; the single-client
    ''' report reads it, and the caller reads it through ClienteSelecionado after the form closes.
    ''' </summary>
    Private objClienteSelecionado As basCliente
    ''' <summary>
    ''' The grid stays bound to this source, so a new search only swaps its DataSource and resets it
    ''' instead of rebinding the grid.
    ''' </summary>
    Private objBinding As BindingSource
    ''' <summary>
    ''' All filter controls bind through this source, so pointing it at a new filter object moves
    ''' every control to the new values at once.
    ''' </summary>
    Private objBindingFiltros As BindingSource
    Private objNegCliente As negCliente
    Private objNegClienteCB As negClienteCB
    Private objNegCadastroAuxiliar As sa_cad_CadastroGeral.negCadastroAuxiliar
    Private objNegRepComercial As sa_cad_RepComercial.negRepComercial
    Private objPaisesCidades As sa_glo_PaisesCidades.negPaisesCidades
    Private objNegAtividade As negAtividade
    Private objNegVendedor As sa_cad_Vendedor.negVendedor

    ''' <summary>
    ''' Order matters: sbAlterarMaskCPFCNPJ reads the selected index, where 0 is all, 1 is
    ''' individual (CPF) and 2 is company (CNPJ).
    ''' </summary>
    Private strPessoa As List(Of String) = New List(Of String) From {"Todos", "Física", "Jurídica"}
    ''' <summary>
    ''' Headers are assigned by column position in sbRenomearColunas, so this order must follow the
    ''' grid's column order, and the grid must not have more than these ten columns.
    ''' </summary>
    Private strColunasGrid() As String = {"Código", "Razão Social", "CPF / CNPJ", "UF", "Cidade", "Logradouro", "Telefone",
                                          "Nome Fantasia", "Tendência", "Quantidade de dias da última compra"}

    ''' <summary>
    ''' Country list sorted by name with a blank entry at index 0; it is cmbPais's data source, so a
    ''' combo index is also an index here.
    ''' </summary>
    Private objPais As List(Of sa_glo_PaisesCidades.basPaisExtendida)
    ''' <summary>
    ''' States of the chosen country, sorted by abbreviation with a blank at index 0, in step with
    ''' cmbUF; Nothing when no country is chosen.
    ''' </summary>
    Private objEstados As List(Of sa_glo_PaisesCidades.basEstado)
    ''' <summary>
    ''' Cities of the chosen state, sorted by name with a blank at index 0, in step with cmbCidade;
    ''' Nothing when no state, or a state without cities, is chosen.
    ''' </summary>
    Private objCidades As List(Of sa_glo_PaisesCidades.basCidade)
    ''' <summary>
    ''' Activities with one added entry, sorted by code; cmbAtividade holds display strings built
    ''' from this list in the same order, so sbPesquisar maps the combo index back here.
    ''' </summary>
    Private objAtividades As List(Of basAtividade)
    ''' <summary>
    ''' Copied into the filter's Atendimento property on every search.
    ''' </summary>
    Private blnAtdCliente As Boolean
    ''' <summary>
    ''' When True the Capture menu item is shown, and a double-click or Ctrl+C hands a client back
    ''' and closes the form instead of opening it for editing.
    ''' </summary>
    Private blnModoCaptura As Boolean
#End Region

#Region " Construtor "

    ''' <summary>
    ''' Stores company and user, builds the designer controls, then creates one business object for
    ''' each kind of lookup the screen makes. Everything that sbCarregaTela binds to (objFiltros and
    ''' both BindingSources) is created here, so it must exist before Load runs. The two flags set
    ''' capture behaviour and the Atendimento filter.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, _
                   ByVal p_strUsuario As String, _
                   ByVal p_blnModoCaptura As Boolean, _
                   ByVal p_blnAtdCliente As Boolean)
        MyBase.New()

        Try
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario

            'Este método é necessário para o Windows Form Designer
            InitializeComponent()

            objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_intEmpresa, p_strUsuario)
            objClientes = New List(Of basCliente)
            objVendedor = New List(Of basVendedor)
            objClientesResumo = New List(Of basClienteResumo)
            objNegRepComercial = New sa_cad_RepComercial.negRepComercial(p_intEmpresa, p_strUsuario)
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
            objNegClienteCB = New negClienteCB(p_intEmpresa, p_strUsuario)
            objNegCadastroAuxiliar = New sa_cad_CadastroGeral.negCadastroAuxiliar(p_intEmpresa, p_strUsuario)
            objNegVendedor = New negVendedor(p_intEmpresa, p_strUsuario)
            ' The country and city service comes from a factory and is keyed by Config.Empresa and
            ' Config.Usuario rather than by the constructor's arguments.
            objPaisesCidades = sa_glo_PaisesCidades.negPaisesCidades.fnCriarInstancia(Config.Empresa, Config.Usuario)
            objNegAtividade = New negAtividade(p_intEmpresa, p_strUsuario)
            objFiltros = New basFiltrosCliente
            objBindingFiltros = New BindingSource
            objBinding = New BindingSource
            blnModoCaptura = p_blnModoCaptura
            blnAtdCliente = p_blnAtdCliente

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Métodos Auxiliares "

    ''' <summary>
    ''' Runs once from Load. Fills the title bar, binds the grid and every filter control, runs a
    ''' first search, names the columns, fills the combos, then sets the starting radio and
    ''' date-picker state; the order of these steps matters, as noted below.
    ''' </summary>
    Private Sub sbCarregaTela()

        Try

            Titulo.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.IN_CodEmpresa

            objBinding.DataSource = objClientesResumo
            grdClientes.DataSource = objBinding

            objBindingFiltros.DataSource = objFiltros
            ' Each binding ties a control property to the property of objFiltros with the same
            ' name; sbPesquisar and the location combo methods call objBindingFiltros.EndEdit
            ' before relying on those values.
            txtCPFCNPJ.DataBindings.Add("Text", objBindingFiltros, "CPFCNPJ")
            txtApelidoNomeFantasia.DataBindings.Add("Text", objBindingFiltros, "ApelidoNomeFantasia")
            txtNomeRazaoSocial.DataBindings.Add("Text", objBindingFiltros, "NomeRazaoSocial")
            txtClassificacaoABC.DataBindings.Add("Text", objBindingFiltros, "ClassificacaoABC")
            txtCodigoFinal.DataBindings.Add("Text", objBindingFiltros, "CodigoFinal")
            txtCodigoInicial.DataBindings.Add("Text", objBindingFiltros, "CodigoInicial")
            txtCodigoVendedorInicial.DataBindings.Add("Text", objBindingFiltros, "CodigoVendedorInicial")
            txtCodigoVendedorFinal.DataBindings.Add("Text", objBindingFiltros, "CodigoVendedorFinal")
            txtCodigoRepresentanteInicial.DataBindings.Add("Text", objBindingFiltros, "CodigoRepresentanteInicial")
            txtCodigoRepresentanteFinal.DataBindings.Add("Text", objBindingFiltros, "CodigoRepresentanteFinal")
            txtInscricaoEstadual.DataBindings.Add("Text", objBindingFiltros, "InscricaoEstadual")
            ' The location combos bind their displayed Text, so the filter receives the country
            ' name, state abbreviation and city name rather than their codes.
            cmbPais.DataBindings.Add("Text", objBindingFiltros, "Pais")
            cmbUF.DataBindings.Add("Text", objBindingFiltros, "UF")
            cmbCidade.DataBindings.Add("Text", objBindingFiltros, "Cidade")
            cmbPessoa.DataBindings.Add("Text", objBindingFiltros, "Pessoa")
            ' The date pickers bind Value. They start disabled, only chkDtIni and chkDtAtu enable
            ' them, and HabilitaDataInc and HabilitaDataAtu tell the search whether to apply them.
            dtpDtIncINI.DataBindings.Add("Value", objBindingFiltros, "DataIncINI")
            dtpDtincFim.DataBindings.Add("Value", objBindingFiltros, "DataIncFim")
            dtpDtatuIni.DataBindings.Add("Value", objBindingFiltros, "DataAtuIni")
            dtpDtAtuFim.DataBindings.Add("Value", objBindingFiltros, "DataAtuFim")

            ' This first search passes 100 and runs before sbPrepararComboBox, so cmbAtividade has
            ' no selection yet and the activity filter keeps the value a new basFiltrosCliente
            ' holds.
            sbPesquisar(100)
            ' Renaming comes after the grid has been bound and filled, when its columns exist.
            sbRenomearColunas()
            sbPrepararComboBox()
            If Not blnModoCaptura Then
                mnuPrincipal.Items.Item("CapturarToolStripMenuItem").Visible = False
            Else
                mnuPrincipal.Items.Item("CapturarToolStripMenuItem").Visible = True
            End If

            ' After the combos are filled and cmbPais has moved to its starting country, this
            ' commits pending edits and makes every bound control re-read objFiltros; False keeps
            ' the binding metadata as it is.
            objBindingFiltros.EndEdit()
            objBindingFiltros.ResetBindings(False)

            ' If the radio was not already checked, this raises rbVendedor_CheckedChanged, which
            ' clears the filters and enables only the seller code range.
            rbVendedor.Checked = True
            ' The date ranges start off whatever the designer set; only their checkboxes turn them
            ' on.
            dtpDtatuIni.Enabled = False
            dtpDtincFim.Enabled = False
            dtpDtIncINI.Enabled = False
            dtpDtAtuFim.Enabled = False
        Catch ex As Exception
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the country, person-type and activity combos. The country and activity lists each get
    ''' an added entry so the user can leave them unchosen, and each combo's list stays in the same
    ''' order as its backing list so indexes can be shared.
    ''' </summary>
    Private Sub sbPrepararComboBox()

        Try
            ' sa_glo_PaisesCidades

            objPais = objPaisesCidades.Paises.Select(Function(Pais As sa_glo_PaisesCidades.basPaisExtendida) Pais.Clone).ToList()
            ' Sorts by country name, then puts the blank country (code 0, empty name) at the top
            ' so it is always index 0.
            objPais.Sort(Function(Pais As sa_glo_PaisesCidades.basPaisExtendida, _
                                  Pais1 As sa_glo_PaisesCidades.basPaisExtendida) Pais.Pais.CompareTo(Pais1.Pais))
            objPais.Insert(0, New sa_glo_PaisesCidades.basPaisExtendida(0, ""))

            cmbPais.DataSource = objPais
            cmbPais.DisplayMember = "Pais"
            ' Starts on the entry whose trimmed, upper-cased name is BRASIL; FindIndex gives -1
            ' when there is none, which leaves no country selected. Setting the index raises
            ' cmbPais_SelectedIndexChanged, which loads that country's states.
            cmbPais.SelectedIndex = objPais.FindIndex(Function(n) n.Pais.Trim().ToUpper() = "BRASIL")

            cmbPessoa.DataSource = strPessoa

            objAtividades = objNegAtividade.fnConsulta01(Config.Empresa)
            ' The added activity is inserted before sorting, so where it ends up depends on its
            ' code compared with the real codes.
            objAtividades.Insert(0, New basAtividade)
            objAtividades.Sort(Function(Atividade As basAtividade, _
                                        Atividade1 As basAtividade) Atividade.Codigo.CompareTo(Atividade1.Codigo))

            ' The combo holds strings, not objects: code 7 with description "Varejo " shows "0007
            ' - Varejo", and an entry with code 0 or less shows only its trimmed description.
            ' Building this after the sort keeps it aligned with objAtividades.
            cmbAtividade.DataSource = objAtividades.[Select](Function(x) IIf(x.Codigo > 0, x.Codigo.ToString("0000") & " - " & x.Descricao.Trim(), x.Descricao.Trim())).ToList()

        Catch ex As Exception
            Throw New Exception("Erro ao preparar combo box.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing outside capture mode. An index of zero or more picks the full record at that
    ''' position in objClientes and closes the form without asking, leaving the record in
    ''' ClienteSelecionado; -1 clears the selection and shows a warning instead.
    ''' </summary>
    Private Sub sbCapturar(ByVal p_intIndex As Integer)

        Try
            If blnModoCaptura Then
                If p_intIndex > -1 Then
                    ' Takes the full record from objClientes, not the grid's summary row, relying
                    ' on both lists sharing the same order.
                    objClienteSelecionado = objClientes(p_intIndex)
                    ' False skips the exit confirmation, because a confirmed exit would clear the
                    ' captured client.
                    sbSair(False)
                Else
                    objClienteSelecionado = Nothing
                    MostraMsg.sbMsgOk("Nenhum cliente selecionado.", "Cliente", ImagemMsg.Alerta)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try

    End Sub

    Private Sub sbRenomearColunas()

        Try

            ' Names the headers by position from strColunasGrid, then sizes every column to its
            ' content.
            For i As Integer = 0 To grdClientes.Columns.Count - 1

                grdClientes.Columns(i).HeaderText = strColunasGrid(i)

            Next

            grdClientes.AutoResizeColumns()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Copies form state into objFiltros, runs the filtered query, adds badge data to each client
    ''' and rebinds the grid. p_intLimitador goes straight to fnConsultaFiltros: startup and
    ''' refreshes after edits pass 100, while the search button and Enter pass the default 0.
    ''' </summary>
    Private Sub sbPesquisar(Optional p_intLimitador As Integer = 0)

        Try
            ' A new badge business object is created for each search.
            Dim objNegBadgeCliente As New negCliente_Badge(intEmpresa, strUsuario)
            Dim objBadge As List(Of basCliente_Badge) = New List(Of basCliente_Badge)

            ' Commits pending edits from the bound filter controls before objFiltros is read and
            ' sent.
            objBindingFiltros.EndEdit()

            '*** Ajuste de busca 23/09/2019 ***
            If (cmbAtividade.SelectedIndex >= 0) Then
                ' Any selected index, including the added entry, sends that entry's code; with no
                ' selection at all (-1) the filter keeps its previous Atividade value.
                objFiltros.Atividade = objAtividades.Item(cmbAtividade.SelectedIndex).Codigo
            End If

            '*** Lista Clientes Ativos (Status OK) e Com Restrição ***
            objFiltros.Status = "0','1"

            ' The checkboxes, not the date pickers' enabled state, decide whether the inclusion
            ' and update date ranges are applied.
            If chkDtIni.Checked = True Then
                objFiltros.HabilitaDataInc = True
            Else
                objFiltros.HabilitaDataInc = False
            End If

            If chkDtAtu.Checked = True Then
                objFiltros.HabilitaDataAtu = True
            Else
                objFiltros.HabilitaDataAtu = False
            End If

            objFiltros.Atendimento = blnAtdCliente
            ' Replaces objClientes with a new list, so any index into the previous result no
            ' longer applies.
            objClientes = objNegCliente.fnConsultaFiltros(Config.Empresa, objFiltros, p_intLimitador)

            ' Makes one badge query per client returned, so a search that returns 100 clients
            ' makes 100 further calls. Only the first badge row is used.
            objClientes.ForEach(Sub(Cliente)
                                    'Abre uma consulta para cada cliente do filtro no DW
                                    objBadge = objNegBadgeCliente.fnConsulta00(intEmpresa, Cliente.Codcliente)
                                    ' A client with no badge row keeps Tendencia and
                                    ' Diasdesdeultimavenda as the main query returned them.
                                    If objBadge.Count > 0 Then
                                        Cliente.Tendencia = objBadge.First.Tendencia
                                        Cliente.Diasdesdeultimavenda = objBadge.First.Diasdesdeultimavenda
                                    End If
                                End Sub)

            ' Summary rows are built in the same order as objClientes, which keeps grid row n
            ' pointing at objClientes(n).
            objClientesResumo = objClientes.Select(Function(Cliente) New basClienteResumo(Cliente)).ToList()

            objBinding.DataSource = objClientesResumo
            ' False tells the grid only the rows changed, not the column schema, so the renamed
            ' headers stay.
            objBinding.ResetBindings(False)

            lblRegistros.Text = CStr(objClientesResumo.Count)
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the state combo for the chosen country. When the blank entry (index 0) or nothing
    ''' is selected, it clears and disables both the state and city combos instead.
    ''' </summary>
    Private Sub sbSelecionaPais()

        Try

            If cmbPais.SelectedIndex > 0 Then

                ' DataSource must be cleared before Items.Clear, since WinForms does not allow
                ' Items to be changed while a data source is set.
                cmbUF.DataSource = Nothing
                cmbUF.Items.Clear()
                ' The cmbPais index is used on objPais directly, because objPais is cmbPais's data
                ' source.
                objEstados = objPais(cmbPais.SelectedIndex).Estados.Select(Function(Estado As sa_glo_PaisesCidades.basEstado) Estado.Clone).ToList()
                objEstados.Sort(Function(Estado As sa_glo_PaisesCidades.basEstado, _
                                         Estado1 As sa_glo_PaisesCidades.basEstado) Estado.Sigla.CompareTo(Estado1.Sigla))
                ' The blank state goes in after sorting, so "no state" is always index 0.
                objEstados.Insert(0, New sa_glo_PaisesCidades.basEstado)
                cmbUF.Enabled = True
                cmbUF.DataSource = objEstados
                cmbUF.DisplayMember = "Sigla"
                ' Selecting the blank state raises cmbUF_SelectedIndexChanged, which leaves the
                ' city combo empty and disabled until a real state is picked.
                cmbUF.SelectedIndex = 0

            Else

                ' With no country, the state and city lists are dropped and both combos disabled,
                ' so neither index can reach a stale list.
                cmbUF.Enabled = False
                cmbUF.DataSource = Nothing
                cmbUF.Items.Clear()
                cmbCidade.Enabled = False
                cmbCidade.DataSource = Nothing
                cmbCidade.Items.Clear()
                objEstados = Nothing

            End If

            ' Commits the new combo text into objFiltros.
            objBindingFiltros.EndEdit()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Fills the city combo from the chosen state's cities, with a blank first entry. A blank
    ''' state, or a state with no cities, leaves the combo cleared and disabled and objCidades
    ''' Nothing.
    ''' </summary>
    Private Sub sbSelecionaEstado()

        Try

            If cmbUF.SelectedIndex > 0 Then

                ' An index above 0 reaches objEstados directly, because that list is cmbUF's data
                ' source.
                If objEstados(cmbUF.SelectedIndex).Cidades.Count > 0 Then

                    cmbCidade.DataSource = Nothing
                    cmbCidade.Items.Clear()
                    objCidades = objEstados(cmbUF.SelectedIndex).Cidades.Select(Function(Cidade As sa_glo_PaisesCidades.basCidade) Cidade.Clone).ToList()
                    objCidades.Sort(Function(Cidade As sa_glo_PaisesCidades.basCidade, _
                                             Cidade1 As sa_glo_PaisesCidades.basCidade) Cidade.Nomecidade.CompareTo(Cidade1.Nomecidade))
                    ' The blank city goes in after sorting, so index 0 means no city.
                    objCidades.Insert(0, New sa_glo_PaisesCidades.basCidade)
                    cmbCidade.Enabled = True
                    cmbCidade.DataSource = objCidades
                    ' The combo shows the city name and keeps its code as SelectedValue, but the
                    ' filter binding reads Text, so the search receives the name.
                    cmbCidade.DisplayMember = "Nomecidade"
                    cmbCidade.ValueMember = "CodCIDADE"
                    cmbCidade.SelectedIndex = 0

                Else

                    cmbCidade.Enabled = False
                    cmbCidade.DataSource = Nothing
                    cmbCidade.Items.Clear()
                    objCidades = Nothing

                End If

            Else

                cmbCidade.Enabled = False
                cmbCidade.DataSource = Nothing
                cmbCidade.Items.Clear()
                objCidades = Nothing

            End If

            ' Commits the changed city text into objFiltros.
            objBindingFiltros.EndEdit()

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' Looks clients up by the given text through negCliente and binds the returned list straight
    ''' to the grid, bypassing objBinding; objClientes is left as it was.
    ''' </summary>
    Private Sub sbConsultaRazaoSocial(ByVal p_strConteudo As String)

        Try
            objClientesResumo = objNegCliente.fnConsultaRazaoSocial(Config.Empresa, p_strConteudo)
            grdClientes.DataSource = objClientesResumo
            sbRenomearColunas()
        Catch ex As Exception
            Throw New Exception("Erro ao consultar cliente.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as sbConsultaRazaoSocial, querying by trade name.
    ''' </summary>
    Private Sub sbConsultaNomeFantasia(ByVal p_strConteudo As String)

        Try
            objClientesResumo = objNegCliente.fnConsultaNomeFantasia(Config.Empresa, p_strConteudo)
            grdClientes.DataSource = objClientesResumo
            sbRenomearColunas()
        Catch ex As Exception
            Throw New Exception("Erro ao consultar cliente.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as sbConsultaRazaoSocial, querying by CPF or CNPJ text.
    ''' </summary>
    Private Sub sbConsultaCNPJ(ByVal p_strConteudo As String)

        Try
            objClientesResumo = objNegCliente.fnConsultaCNPJ(Config.Empresa, p_strConteudo)
            grdClientes.DataSource = objClientesResumo
            sbRenomearColunas()
        Catch ex As Exception
            Throw New Exception("Erro ao consultar cliente.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern as sbConsultaRazaoSocial, querying by code text.
    ''' </summary>
    Private Sub sbConsultaCodigo(ByVal p_strConteudo As String)

        Try
            objClientesResumo = objNegCliente.fnConsultaCodigo(Config.Empresa, p_strConteudo)
            grdClientes.DataSource = objClientesResumo
            sbRenomearColunas()
        Catch ex As Exception
            Throw New Exception("Erro ao consultar cliente.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the maintenance screen for one row, passing the full record, the summary list and the
    ''' row index, then searches again so changes show. Nothing happens when the last search
    ''' returned no clients; otherwise the index must be a valid row.
    ''' </summary>
    Private Sub sbChamarTelaAlterar(ByVal e As Integer)

        Try
            If objClientes.Count > 0 Then
                objNegCliente.sbChamarTelaManutencao(objClientes(e), objClientesResumo, e)
                ' The refresh passes 100, as at startup, rather than the default the search button
                ' uses.
                sbPesquisar(100)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao abrir a tela de alteração", ex)
        End Try

    End Sub

    Private Sub sbAlterarMaskCPFCNPJ()

        Try

            If cmbPessoa.SelectedIndex > 0 Then

                If cmbPessoa.SelectedIndex = 1 Then
                    'Pessoa Física
                    lblCPFCNPJ.Text = "       CPF:"
                    txtCPFCNPJ.MaxLength = 11

                Else
                    lblCPFCNPJ.Text = "      CNPJ:"
                    txtCPFCNPJ.MaxLength = 14

                End If

            Else
                lblCPFCNPJ.Text = "CPF / CNPJ:"
                txtCPFCNPJ.MaxLength = 14
            End If

            ' Acts on the grid's BindingSource, not on the filter one.
            objBinding.ResumeBinding()

        Catch ex As Exception
            Throw New Exception("Erro ao alterar mascara.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the maintenance screen through a shared negCliente method given only company and user,
    ''' so it starts without a chosen client.
    ''' </summary>
    Private Sub sbChamarTelaManutencao()

        Try
            negCliente.sbChamarTelaManutencao(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de manutenção.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Excludes by status, not by removal: after confirmation the selected client's Sitcli becomes
    ''' "2" and is saved. The refresh that follows lists only statuses 0 and 1, so the client drops
    ''' out of the grid. With no selection it only warns.
    ''' </summary>
    Private Sub sbExcluir()

        Try
            If objClienteSelecionado IsNot Nothing Then
                If MostraMsg.sbMsgSimNao("Realmente deseja excluir o cliente " & objClienteSelecionado.Nomefant & "?", "Consulta de Clientes", ImagemMsg.Alerta, 0) = MsgBoxResult.Yes Then

                    objClienteSelecionado.Sitcli = "2"
                    objNegCliente.sbPersistir(objClienteSelecionado)
                    sbPesquisar(100)

                End If

            Else
                MostraMsg.sbMsgOk("Favor selecionar um cliente para exclusão.", "Cliente - Consulta", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao excluir.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Resets every filter by swapping in a fresh basFiltrosCliente and rebinding, so all bound
    ''' controls re-read its values; cmbAtividade has no binding and is reset by hand. The seller
    ''' and representative radios and both date checkboxes call this, so toggling any of them clears
    ''' the filters.
    ''' </summary>
    Private Sub sbLimparCampos()

        Try

            objFiltros = New basFiltrosCliente
            objBindingFiltros.DataSource = objFiltros
            objBindingFiltros.ResetBindings(False)
            '*** Ajuste em busca com atividade 23/09/2019 ***
            cmbAtividade.SelectedIndex = 0

        Catch ex As Exception
            Throw New Exception("Erro ao limpar campos.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' True asks first and, when confirmed, clears objClienteSelecionado before closing, so a
    ''' caller reading ClienteSelecionado gets Nothing. False, used by capture, closes at once and
    ''' keeps the selection.
    ''' </summary>
    Private Sub sbSair(ByVal p_blnSair As Boolean)

        Try
            If p_blnSair Then

                If sa_glo_Componentes.MostraMsg.sbMsgSimNao("Deseja realmente sair da tela de Consulta de Clientes?", "Cliente", 1) = MsgBoxResult.Yes Then
                    objClienteSelecionado = Nothing
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Calls a shared negCliente report with only company and user, so this report does not use the
    ''' current filters or grid.
    ''' </summary>
    Private Sub sbImprimeClienteCompactado()

        Try
            negCliente.sbRelatorioCompactado(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de relatório compactado.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the one-client report from ClienteSelecionado together with its billing record,
    ''' seller, representative and auxiliary record of type 1, then prints. A client must be
    ''' selected, since every data field reads from it.
    ''' </summary>
    Private Sub sbGerarRelatorioClienteSelecionado()

        Try
            Dim objCadastoAuxiliar As sa_cad_CadastroGeral.basCadastroAuxiliar
            ' The company record supplies the header's name, state registration and CNPJ.
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            Dim objCliente As basCliente = ClienteSelecionado
            ' First requires the client to have a billing record; a client without seller or
            ' representative prints with those lines blank.
            Dim objClienteCobranca As basClienteCB = objNegClienteCB.fnConsulta01(intEmpresa, objCliente.Codcliente).First
            ' FirstOrDefault leaves Nothing when no seller or representative matches; the Vendedor
            ' and RepresComercial fields below handle that case.
            Dim objVendedor As basVendedor = objNegVendedor.fnConsulta01(intEmpresa, objCliente.Codvend).FirstOrDefault
            Dim objRepresentanteComercial As sa_cad_RepComercial.basRepComercial = objNegRepComercial.fnConsulta01(intEmpresa, objCliente.Codrepcom).FirstOrDefault

            ' Se cliente possui site, se sim, carga de dados no obj
            If objNegCadastroAuxiliar.fnConsulta01(intEmpresa, 1, objCliente.Codcliente).Count > 0 Then
                objCadastoAuxiliar = objNegCadastroAuxiliar.fnConsulta01(intEmpresa, 1, objCliente.Codcliente).First
            Else
                ' With no auxiliary record, a new instance supplies the email and URL fields.
                objCadastoAuxiliar = New sa_cad_CadastroGeral.basCadastroAuxiliar
            End If

            ' relatório com cabeçalho tradicional
            Dim objNegRelatorioClienteSelecionado As New negRelatorioRelatorioClienteSelecionado
            Dim objRelatorioClienteSelecionado As New basRelatorioClienteSelecionado
            Dim objCabecalho As New basCabecalhoRelatorioClienteSelecionado
            Dim objDados As New basDadosRelatorioClienteSelecionado

            ' converter data do formato YY-MM-DD
            If objCliente.Dtcanc.Trim() <> "" Then
                ' The converted date is written back into the selected client itself, and
                ' Cancelamento below reads it from there as dd/MM/yyyy.
                objCliente.Dtcanc = Globais.fnConverterData(objCliente.Dtcanc).ToString("dd/MM/yyyy")
            End If

            ' The header shows company code and name, state registration, formatted CNPJ,
            ' operator, and the time of printing.
            objCabecalho.NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial
            objCabecalho.InscEstad = objEmpresa.Inscestad
            objCabecalho.CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc)
            objCabecalho.Usuario = Config.Usuario
            objCabecalho.DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")

            objDados.Codigo = objCliente.Codcliente
            objDados.NomeFantasia = objCliente.Nomefant.Trim()
            objDados.CNPJCli = Globais.fnFormataCPFouCNPJ(objCliente.Cgccpf)
            objDados.InscMunicipal = objCliente.Inscmun.Trim()
            objDados.InscEstadual = objCliente.Inscestad.Trim()
            objDados.CtaContabil = objCliente.Ctacontab.Trim()
            objDados.EnderecoCli = objCliente.Endereco.Trim()
            objDados.Complemento = objCliente.Complemento.Trim()
            objDados.CidadeCli = objCliente.Cidade.Trim()
            objDados.CEPCli = Globais.fnFormataCEP(objCliente.Cep)
            objDados.Numero = objCliente.Numero
            objDados.BairroCli = objCliente.Bairro.Trim()
            objDados.PaisCli = objCliente.Pais.Trim()
            objDados.CaixaPostalCli = objCliente.Cxapostal.Trim()
            ' Strings.Left keeps the first two characters of Ddd1 and Ddd2, or fewer when they hold fewer.
            ' Ddd3 and Ddd4 are trimmed whole instead.
            objDados.Fone = Globais.fnFormataTelefone(Strings.Left(objCliente.Ddd1, 2) + objCliente.Telefone1)
            objDados.Fone2 = Globais.fnFormataTelefone(Strings.Left(objCliente.Ddd2, 2) + objCliente.Telefone2)
            objDados.Fone3 = Globais.fnFormataTelefone(objCliente.Ddd3.Trim + objCliente.Telefone3.Trim)
            objDados.Fone4 = Globais.fnFormataTelefone(objCliente.Ddd4.Trim + objCliente.Telefone4.Trim)
            objDados.Ramal = objCliente.Ramal1.Trim()
            objDados.Ramal2 = objCliente.Ramal2.Trim()
            objDados.Ramal3 = objCliente.Ramal3.Trim()
            objDados.Ramal4 = objCliente.Ramal4.Trim()
            objDados.Email = objCadastoAuxiliar.Email1.Trim()
            objDados.Email2 = objCadastoAuxiliar.Email2.Trim()
            objDados.Email3 = objCadastoAuxiliar.Email3.Trim()
            objDados.Url = objCadastoAuxiliar.Url.Trim()
            objDados.EndCobranca = objClienteCobranca.Endereco.Trim()
            objDados.CidadeCob = objClienteCobranca.Cidade.Trim()
            objDados.CEPCob = Globais.fnFormataCEP(objClienteCobranca.Cep)
            objDados.Banco = objClienteCobranca.Codbco
            objDados.BairroCob = objClienteCobranca.Bairro.Trim()
            objDados.PaisCob = objClienteCobranca.Pais.Trim()
            objDados.CaixaPostalCob = objClienteCobranca.Cxapostal.Trim()
            objDados.Agencia = objClienteCobranca.Codage
            ' Seller and representative print as "code - name", or blank when the lookup found
            ' none.
            objDados.Vendedor = If(objVendedor Is Nothing, "", objVendedor.Codvend & " - " & objVendedor.Nome.Trim())
            objDados.RepresComercial = If(objRepresentanteComercial Is Nothing, "", objRepresentanteComercial.Codrepcom & " - " & objRepresentanteComercial.Razsocial.Trim())
            objDados.Nascimento = objCliente.Dtnasc.Trim()
            ' Education, situation and marital status codes become text through the three helper
            ' functions below.
            objDados.Escolaridade = fnEscolaridadeCliente(objCliente.Escola)
            objDados.Nacionalidade = objCliente.Nacional.Trim()
            objDados.Classificacao = objCliente.Classabc.Trim()
            objDados.Profissao = objCliente.Profissao.Trim()
            objDados.Situacao = fnSituacaoCliente(objCliente.Sitcli)
            objDados.Naturalidade = objCliente.Natural.Trim()
            objDados.EstadoCivil = fnEstadoCivilCliente(objCliente.Estcivil)
            objDados.Observacao = objCliente.Obs.Trim()
            objDados.Cancelamento = objCliente.Dtcanc.Trim()

            objRelatorioClienteSelecionado.Cabecalho = objCabecalho
            ' The report takes a list of data rows; this one carries a single row.
            objRelatorioClienteSelecionado.Dados.Add(objDados)

            ' mandar gerar
            objNegRelatorioClienteSelecionado.sbImprimir(objRelatorioClienteSelecionado, True)


        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de cliente selecionado.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the client status into report text. sbExcluir stores status "2", which reads
    ''' "Cancelado ". Any code other than 0, 1 or 2 reads "Outros ", and every result ends with a
    ''' space.
    ''' </summary>
    Private Function fnSituacaoCliente(ByVal p_intSituacao As Integer) As String

        Try
            Dim strSituacao As String = ""

            Select Case p_intSituacao
                Case 0
                    strSituacao = "OK "
                Case 1
                    strSituacao = "Com Restricao "
                Case 2
                    strSituacao = "Cancelado "
                Case Else
                    strSituacao = "Outros "
            End Select

            Return strSituacao
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Marital status codes 1 to 4 have their own text; 0 and any other value read "Outros ".
    ''' </summary>
    Private Function fnEstadoCivilCliente(ByVal p_intEstadoCivil As Integer) As String

        Try

            Dim strEstadoCivil As String = ""

            Select Case p_intEstadoCivil
                Case 1
                    strEstadoCivil = "Solteiro "
                Case 2
                    strEstadoCivil = "Casado "
                Case 3
                    strEstadoCivil = "Divorciado "
                Case 4
                    strEstadoCivil = "Viuvo "
                Case Else
                    strEstadoCivil = "Outros "
            End Select

            Return strEstadoCivil
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Education codes 1 to 6 have their own text; the default 0 and any other value read "Outros
    ''' ".
    ''' </summary>
    Private Function fnEscolaridadeCliente(ByVal Optional p_intEscolaridade As Integer = 0) As String

        Try

            Dim strEscolaridade As String = ""

            Select Case p_intEscolaridade
                Case 1
                    strEscolaridade = "1º Grau Incompleto "
                Case 2
                    strEscolaridade = "1º Grau Completo "
                Case 3
                    strEscolaridade = "2º Grau Incompleto "
                Case 4
                    strEscolaridade = "2º Grau Completo "
                Case 5
                    strEscolaridade = "Superior Incompleto "
                Case 6
                    strEscolaridade = "Superior Completo "
                Case Else
                    strEscolaridade = "Outros "
            End Select

            Return strEscolaridade
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Prints every record from the last filtered search (objClientes, which may hold more than the
    ''' grid shows if a lookup method has replaced the grid's list) with code, name, formatted
    ''' document and first phone, under a header of company, operator and time.
    ''' </summary>
    Private Sub sbGerarRelatorioTodosClientes()

        Try

            ' para gerar o relatório de todos os clientes, deve-se carregar os clientes conforme filtro antes chamada
            ' do método, para garantir flexibilidade. Porém, estando nesse método isto não é 
            ' possível pois a tela de manutenção é exiguente na questão dos atributos requeridos ao instanciar (empresa, usuário, e 
            ' componente da lista... sem esse terceiro atributo não é possível criar um cliente para efetuar a manutenção de um
            ' ...cliente escolhido de uma lista.
            '
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            ' This local shares its name with the field but holds the full records from
            ' objClientes, not the summary rows.
            Dim objClientesResumo As List(Of basCliente) = objClientes
            Dim objRelatorioTodosClientes As New negRelatorioRelatorioTodosClientes
            Dim objImpressao As New basRelatorioTodosClientes

            ' preenchimento dos dados da empresa
            objImpressao.Cabecalho = New basCabecalhoRelatorioTodosClientes With {
                                            .NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial,
                                            .Usuario = Config.Usuario,
                                            .CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc),
                                            .DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
                            }

            ' A blank document prints as blank. Phone example: Ddd1 "011" and Telefone1 " 3333
            ' 4444" give "01" & "33334444" = "0133334444" before formatting.
            objImpressao.Dados = objClientesResumo.Select(Function(Cliente) New basDadosRelatorioTodosClientes _
                                                              With {
                                                                    .Codigo = Cliente.Codcliente,
                                                                    .RazaoSocial = Cliente.Razsocial,
                                                                    .CNPJCPF = If(Cliente.Cgccpf.Trim() <> "", Globais.fnFormataCPFouCNPJ(Cliente.Cgccpf.Trim()), ""),
                                                                    .Telefone = Globais.fnFormataTelefone(Strings.Left(Cliente.Ddd1, 2) & Cliente.Telefone1.Trim.Replace(" ", ""))
                                                                   }).ToList()

            objRelatorioTodosClientes.sbImprimir(objImpressao, True)

        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de todos os clientes.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' True when the trimmed text passes either the CNPJ or the CPF check; Or, unlike OrElse, runs
    ''' both checks every time.
    ''' </summary>
    Private Function fnValidaCPFCNPJ(ByVal p_string As String) As Boolean
        Return Globais.fnValidaCNPJ(p_string.Trim()) Or Globais.fnValidaCPF(p_string.Trim())
    End Function

    ''' <summary>
    ''' Lists last-search clients under their seller, using an inner join on company and seller code
    ''' against all sellers of intEmpresa. A client whose seller is not in that list is left out.
    ''' Rows come in seller order, and within each seller in client order.
    ''' </summary>
    Private Sub sbGerarRelatorioClientePorVendedor()

        Try

            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            Dim objClientes As List(Of basCliente) = Me.objClientes
            Dim objVendedores As List(Of sa_cad_Vendedor.basVendedor) = objNegVendedor.fnConsulta01(intEmpresa)  'consulta à base de todos os vendedores
            Dim objRelatorioClientePorVendedor As New negRelatorioClientePorVendedor
            Dim objImpressao As New basRelatorioClientePorVendedor

            ' preenchimento dos dados da empresa
            objImpressao.Cabecalho = New basCabecalhoRelatorioClientePorVendedor With {
                                            .NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial.ToUpper,
                                            .CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc),
                                            .Usuario = Config.Usuario.ToUpper,
                                            .DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
                            }

            ' Every row repeats its seller label, for example "Vend.:  5 - " followed by the
            ' upper-cased name, which the report uses to head each seller's group.
            objImpressao.Dados = (From Vendedor As sa_cad_Vendedor.basVendedor In objVendedores
                           Join Cliente As basCliente In objClientes
                        On Vendedor.Empresa Equals Cliente.Empresa And Vendedor.Codvend Equals Cliente.Codvend
                           Select New basDadosRelatorioClientePorVendedor() With {
                           .Vendedor = "Vend.:  " & CStr(Vendedor.Codvend) & " - " & Vendedor.Nome.ToUpper(),
                           .Codigo = Cliente.Codcliente,
                           .RazaoSocial = Cliente.Razsocial.ToUpper(),
                           .Endereco = Cliente.Endereco.ToUpper(),
                           .Numero = Cliente.Numero,
                           .Complemento = Cliente.Complemento.ToUpper(),
                           .UF = Cliente.Uf.ToUpper(),
                           .Cidade = Cliente.Cidade.ToUpper(),
                           .Bairro = Cliente.Bairro.ToUpper(),
                           .CEP = Globais.fnFormataCEP(Cliente.Cep),
                           .Telefone = Globais.fnFormataTelefone(Strings.Left(Cliente.Ddd1, 2) & Cliente.Telefone1.Trim.Replace(" ", ""))
                   }).ToList()

            objRelatorioClientePorVendedor.sbImprimir(objImpressao, True)

        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de cliente por vendedor.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same layout as the seller report, joined on company and representative code against every
    ''' representative from fnConsultaTodos. Clients without a matching representative are left out.
    ''' </summary>
    Private Sub sbGerarRelatorioPorRepresentante()
        Try
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            Dim objClientes As List(Of basCliente) = Me.objClientes
            Dim objRepComerciais As List(Of sa_cad_RepComercial.basRepComercial) = objNegRepComercial.fnConsultaTodos()  'consulta à base de todos os representantes
            ' The representative report is printed through the seller report classes, so the two
            ' share layout and field names and only the label prefix differs.
            Dim objRelatorioClientePorRepComercial As New negRelatorioClientePorVendedor
            Dim objImpressao As New basRelatorioClientePorVendedor

            ' preenchimento dos dados da empresa
            objImpressao.Cabecalho = New basCabecalhoRelatorioClientePorVendedor With {
                                            .NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial.ToUpper,
                                            .CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc),
                                            .Usuario = Config.Usuario.ToUpper,
                                            .DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
                            }

            objImpressao.Dados = (From RepCompercial In objRepComerciais
                           Join Cliente In objClientes
                           On RepCompercial.Empresa Equals Cliente.Empresa And RepCompercial.Codrepcom Equals Cliente.Codrepcom
                           Select New basDadosRelatorioClientePorVendedor() With {
                           .Vendedor = "Rep.:  " & CStr(RepCompercial.Codrepcom) & " - " & RepCompercial.Razsocial.ToUpper(),
                           .Codigo = Cliente.Codcliente,
                           .RazaoSocial = Cliente.Razsocial.ToUpper(),
                           .Endereco = Cliente.Endereco.ToUpper(),
                           .Numero = Cliente.Numero,
                           .Complemento = Cliente.Complemento.ToUpper(),
                           .UF = Cliente.Uf.ToUpper(),
                           .Cidade = Cliente.Cidade.ToUpper(),
                           .Bairro = Cliente.Bairro.ToUpper(),
                           .CEP = Globais.fnFormataCEP(Cliente.Cep),
                           .Telefone = Globais.fnFormataTelefone(Strings.Left(Cliente.Ddd1, 2) & Cliente.Telefone1.Trim.Replace(" ", ""))
                   }).ToList()

            objRelatorioClientePorRepComercial.sbImprimir(objImpressao, True)

        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de cliente por representante.", ex)
        End Try
    End Sub

    Private Sub sbGerarRelatorioPorAtividade()
        Try
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            Dim objClientes As List(Of basCliente) = Me.objClientes
            ' Activities here are looked up by intEmpresa, while the activity combo was filled
            ' using Config.Empresa.
            Dim objAtividades As List(Of basAtividade) = objNegAtividade.fnConsulta01(intEmpresa)   'consulta à base de todas as atividades
            Dim objRepClientePorAtividade As New negRelatorioClientePorAtividade
            Dim objImpressao As New basRelatorioClientePorAtividade

            ' preenchimento dos dados da empresa
            objImpressao.Cabecalho = New basCabecalhoRelatorioClientePorAtividade With {
                            .NomeEmpresa = Config.Empresa & " - " & objEmpresa.Razsocial.ToUpper,
                            .CNPJ = Globais.fnFormataCPFouCNPJ(objEmpresa.Cgc),
                            .Usuario = Config.Usuario.ToUpper,
                            .DataHora = Date.Now.ToString("dd/MM/yyyy HH:mm:ss")
            }
            ' Group Join keeps every client, and one with no matching activity prints "Ativ.:   -
            ' SEM ATIVIDADE". Keys are compared as text, Atividade trimmed against
            ' Codigo.ToString, so " 12" matches 12 but "012" does not. Only the description is
            ' upper-cased, e.g. "Ativ.:  12 - VAREJO".
            ' Rows go in activity code order, clients without one first, as the report heads each run.
            objImpressao.Dados = (From Cliente In objClientes
                           Group Join Atv In objAtividades On Cliente.Empresa Equals Atv.Empresa And Cliente.Atividade.Trim Equals Atv.Codigo.ToString
                           Into Atividade = Group
                          Order By Atividade.FirstOrDefault?.Codigo
                          Select New basDadosRelatorioClientePorAtividade() With {
                                    .Atividade = CStr("Ativ.:  " & If(Atividade.Count > 0, Atividade.FirstOrDefault.Codigo, "") & " - " & If(Atividade.Count > 0, Atividade.FirstOrDefault.Descricao, "Sem Atividade").ToUpper),
                                    .Codigo = Cliente.Codcliente,
                                    .RazaoSocial = Cliente.Razsocial.ToUpper(),
                                    .Endereco = Cliente.Endereco.ToUpper(),
                                    .Numero = Cliente.Numero,
                                    .Complemento = Cliente.Complemento.ToUpper(),
                                    .UF = Cliente.Uf.ToUpper(),
                                    .Cidade = Cliente.Cidade.ToUpper(),
                                    .Bairro = Cliente.Bairro.ToUpper(),
                                    .CEP = Globais.fnFormataCEP(Cliente.Cep),
                                    .Telefone = Globais.fnFormataTelefone(Strings.Left(Cliente.Ddd1, 2) & Cliente.Telefone1.Trim.Replace(" ", ""))
                           }).ToList()

            objRepClientePorAtividade.sbImprimir(objImpressao, True)

        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de cliente por atividade.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Builds mailing rows from the last search's records, one per client, each with upper-cased
    ''' name, street, a number line, a state-city-CEP line and the first phone; the header is a new,
    ''' unfilled instance.
    ''' </summary>
    Private Sub sbGerarRelatorioMalaDireta()
        Try
            Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(intEmpresa)
            Dim objClientes As List(Of basCliente) = Me.objClientes
            Dim objRelatorioClienteMalaDireta As New negRelatorioRelatorioClienteMalaDireta
            Dim objImpressao As New basRelatorioClienteMalaDireta

            objImpressao.Cabecalho = New basCabecalhoRelatorioClienteMalaDireta

            objImpressao.Dados = objClientes.Select(Function(Cliente)
                                                        Dim dadosMalaDireta As New basDadosRelatorioClienteMalaDireta
                                                        dadosMalaDireta.RazaoSocial = Cliente.Razsocial.Trim.ToUpper
                                                        dadosMalaDireta.Endereco = Cliente.Endereco.Trim.ToUpper
                                                        ' Example: number "120", district "Centro" and
                                                        ' complement "sala 2" give "Nº 120, CENTRO, SALA 2";
                                                        ' with a blank complement the line ends at "CENTRO".
                                                        dadosMalaDireta.NumeroBairroComp = "Nº " & Cliente.Numero.Trim & ", " & If(Cliente.Complemento.Trim = "", Cliente.Bairro.Trim.ToUpper, (Cliente.Bairro.Trim.ToUpper & ", " & Cliente.Complemento.Trim.ToUpper))
                                                        ' Example: UF "sp" and city " Campinas " give "SP /
                                                        ' CAMPINAS, CEP: " followed by the formatted CEP.
                                                        dadosMalaDireta.UFCidadeCEP = Cliente.Uf.ToUpper & " / " & Cliente.Cidade.Trim.ToUpper & ", CEP: " & Globais.fnFormataCEP(Cliente.Cep)
                                                        dadosMalaDireta.Fone = Globais.fnFormataTelefone(Strings.Left(Cliente.Ddd1, 2) & Cliente.Telefone1.Trim.Replace(" ", ""))
                                                        Return dadosMalaDireta
                                                    End Function).ToList()

            objRelatorioClienteMalaDireta.sbImprimir(objImpressao, True)

        Catch ex As Exception
            Throw New Exception("Erro ao gerar relatório de cliente mala direta.", ex)
        End Try
    End Sub
#End Region

#Region " Eventos do Form "

    ''' <summary>
    ''' Any failure while loading the screen is shown to the operator with their user name rather
    ''' than passed on.
    ''' </summary>
    Private Sub frmConsulta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            sbCarregaTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub Titulo_MenuClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Titulo.MenuClick

        Try

            ' Opens the main menu just below the title bar, 5 pixels in from the form's left edge,
            ' in screen coordinates.
            mnuPrincipal.Show(Me.Left + 5, Me.Top + Titulo.Height + 2)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub SairToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SairToolStripMenuItem.Click

        Try

            sbSair(True)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

#Region " Manipulação de Teclado "

    ''' <summary>
    ''' Keyboard shortcuts, each checked separately: Esc exits, Enter searches, Ctrl+M clears,
    ''' Ctrl+C captures, Ctrl+N opens a new client, Ctrl+O edits, F3 prints one client, F4 prints
    ''' all, Shift+F5 prints the mailing list, F5 prints the compact report, F6 prints by seller or
    ''' representative, and F9 prints by activity.
    ''' </summary>
    Private Sub frmConsulta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Try

            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair(True)
            End If

            ' Enter passes no limit, so the search gets 0 rather than the 100 used at startup.
            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                sbPesquisar()
            End If

            '21/06/2018 - Inclusão das teclas de ação de multiplas funções
            ' Status: Resolvido

            If e.Modifiers = Keys.Control And e.KeyCode = Keys.M Then
                sbLimparCampos()
            End If

            If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.C Then
                ' Ctrl+C and Ctrl+O use the grid's current row index, which also indexes
                ' objClientes.
                sbCapturar(grdClientes.CurrentRow.Index)
            End If

            If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.N Then
                sbChamarTelaManutencao()
            End If

            If e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.O Then
                sbChamarTelaAlterar(grdClientes.CurrentRow.Index)
            End If

            ' F3, F4, F6 and F9 are tested without checking modifiers, so they also fire with Ctrl
            ' or Shift held.
            If e.KeyCode = Keys.F3 Then
                sbGerarRelatorioClienteSelecionado()
            End If

            If e.KeyCode = Keys.F4 Then
                sbGerarRelatorioTodosClientes()
            End If


            ' Shift+F5 is tested first, and the ElseIf stops it from also running the compact
            ' report; F5 with any other modifier runs the compact one.
            If e.Modifiers = Keys.Shift AndAlso e.KeyCode = Keys.F5 Then
                sbGerarRelatorioMalaDireta()

            ElseIf e.KeyCode = Keys.F5 Then
                ' relatório compactado de clientes
                sbImprimeClienteCompactado()

            End If

            ' F6 follows the radio choice; with neither radio checked nothing prints.
            If e.KeyCode = Keys.F6 Then
                If rbVendedor.Checked Then
                    sbGerarRelatorioClientePorVendedor()
                ElseIf rbRepresentante.Checked Then
                    sbGerarRelatorioPorRepresentante()
                End If

            End If

            If e.KeyCode = Keys.F9 Then
                ' relatório de clientes por atividade
                sbGerarRelatorioPorAtividade()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Eventos Grid "

    Private Sub btnPesquisar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPesquisar.Click

        Try

            ' The button searches with the default limit, the same as Enter.
            sbPesquisar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub grdClientes_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdClientes.CellClick
        Try

            ' Keeps objClienteSelecionado in step with the clicked row, relying on grid row n
            ' matching objClientes(n).
            If grdClientes.CurrentRow IsNot Nothing Then
                objClienteSelecionado = objClientes(grdClientes.CurrentRow.Index)
            End If

        Catch ex As Exception

            ' Throw on its own passes the exception on with its original stack trace.
            Throw

        End Try
    End Sub
    Private Sub grdClientes_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdClientes.CellDoubleClick
        Try
            ' Outside capture mode a double-click opens the row for editing; in capture mode it
            ' hands the client back. A header double-click gives RowIndex -1, which sbCapturar
            ' answers with its no-selection warning.
            If Not blnModoCaptura Then
                sbChamarTelaAlterar(e.RowIndex)
            Else
                sbCapturar(e.RowIndex)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub CapturarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CapturarToolStripMenuItem.Click
        Try

            ' Uses the first selected row, whereas Ctrl+C uses the current row; with no selected
            ' rows, -1 brings up the warning.
            If grdClientes.SelectedRows.Count > 0 Then
                sbCapturar(grdClientes.SelectedRows.Item(0).Index)
            Else
                sbCapturar(-1)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

#Region " Eventos ComboBox "

    Private Sub cmbUF_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUF.SelectedIndexChanged

        Try

            ' Changing the state reloads the city list.
            sbSelecionaEstado()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub cmbPessoa_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPessoa.SelectedIndexChanged
        Try

            sbAlterarMaskCPFCNPJ()

        Catch ex As Exception
            ' Errors are passed on to whatever raised the event instead of being shown here,
            ' unlike most handlers on this form.
            Throw
        End Try
    End Sub
#End Region

#Region " Eventos TextBox "

    Private Sub GeralNumero_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCodigoFinal.KeyPress, txtCodigoInicial.KeyPress, txtInscricaoEstadual.KeyPress
        Try

            ' Only the code range and state registration boxes are hooked; each typed character is
            ' replaced by whatever fnSoValor returns for it.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region " Eventos Variados "

    Private Sub cmbPais_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbPais.SelectedIndexChanged
        Try

            ' Changing the country reloads the states and, through the state combo, clears the
            ' cities.
            sbSelecionaPais()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub NovoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NovoToolStripMenuItem.Click
        Try

            ' Same as Ctrl+N: opens maintenance with no client chosen.
            sbChamarTelaManutencao()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub SelecionarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelecionarToolStripMenuItem.Click
        Try

            ' Same as Ctrl+O: opens the grid's current row for editing.
            sbChamarTelaAlterar(grdClientes.CurrentRow.Index)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub ClienteSelecionadoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteSelecionadoToolStripMenuItem.Click

        Dim objClientes As New List(Of basCliente)

        Try

            objClientes.Add(objClienteSelecionado)

            ' The report reads ClienteSelecionado, so a row must have been clicked or captured
            ' first.
            sbGerarRelatorioClienteSelecionado()

            objClientes = Nothing

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub TodosOsClientesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TodosOsClientesToolStripMenuItem.Click
        Try
            ' Same as F4.
            sbGerarRelatorioTodosClientes()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub ClienteCompactadoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ClienteCompactadoToolStripMenuItem.Click
        Try
            ' Same as F5 without Shift.
            sbImprimeClienteCompactado()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorVendedorRepComercialToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorVendedorRepComercialToolStripMenuItem.Click
        Try

            ' Same choice as F6: the checked radio decides which report prints.
            If rbVendedor.Checked Then
                sbGerarRelatorioClientePorVendedor()
            ElseIf rbRepresentante.Checked Then
                sbGerarRelatorioPorRepresentante()
            End If


        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub PorAtividadeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PorAtividadeToolStripMenuItem.Click
        Try
            ' Same as F9.
            sbGerarRelatorioPorAtividade()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Private Sub MalaDiretaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MalaDiretaToolStripMenuItem.Click

        Try
            ' Same as Shift+F5.
            Call sbGerarRelatorioMalaDireta()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub rbVendedor_CheckedChanged(sender As Object, e As EventArgs) Handles rbVendedor.CheckedChanged
        Try
            ' Clears all filters on every change of this radio, then enables only the seller code
            ' range when it is checked; the representative handler does the reverse. One switch
            ' fires both handlers, so the filters are cleared twice.
            Call sbLimparCampos()
            If rbVendedor.Checked = True Then
                txtCodigoVendedorInicial.Enabled = True
                txtCodigoVendedorFinal.Enabled = True
                txtCodigoRepresentanteInicial.Enabled = False
                txtCodigoRepresentanteFinal.Enabled = False
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub rbRepresentante_CheckedChanged(sender As Object, e As EventArgs) Handles rbRepresentante.CheckedChanged
        Try
            ' Clears the filters, then enables only the representative code range while this radio
            ' is checked.
            sbLimparCampos()
            If rbRepresentante.Checked = True Then
                txtCodigoRepresentanteInicial.Enabled = True
                txtCodigoRepresentanteFinal.Enabled = True
                txtCodigoVendedorInicial.Enabled = False
                txtCodigoVendedorFinal.Enabled = False

            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Acesso Parâmetro para auxilio fluxo externo "

    ''' <summary>
    ''' The opening code reads this after the form closes to get the captured client; it is Nothing
    ''' after a confirmed exit or a capture with no row. The setter lets the caller preset it.
    ''' </summary>
    Public Property ClienteSelecionado As basCliente
        Get
            Return objClienteSelecionado
        End Get
        Set(value As basCliente)
            objClienteSelecionado = value
        End Set
    End Property
#End Region

    Private Sub chkDtAtu_CheckedChanged(sender As Object, e As EventArgs) Handles chkDtAtu.CheckedChanged

        Try
            ' Toggling the update-date checkbox clears all filters first, then enables the update
            ' date pickers only while checked; sbPesquisar reads the same checkbox into
            ' HabilitaDataAtu.
            sbLimparCampos()
            If chkDtAtu.Checked Then
                '*** Habilita e desabilita campos de acordo com a seleção do usuário ***

                dtpDtatuIni.Enabled = True
                dtpDtAtuFim.Enabled = True
            Else
                dtpDtatuIni.Enabled = False
                dtpDtAtuFim.Enabled = False
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub chkDtIni_CheckedChanged(sender As Object, e As EventArgs) Handles chkDtIni.CheckedChanged

        Try
            ' Same as the update-date checkbox, for the inclusion dates and HabilitaDataInc.
            sbLimparCampos()
            If chkDtIni.Checked Then
                '*** Habilita e desabilita campos de acordo com a seleção do usuário ***

                dtpDtIncINI.Enabled = True
                dtpDtincFim.Enabled = True
            Else
                dtpDtIncINI.Enabled = False
                dtpDtincFim.Enabled = False
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

End Class
