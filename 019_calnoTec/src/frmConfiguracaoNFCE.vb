' Edits the NFC-e point-of-sale settings held in Configuracao.Config. On Load, sbCarregarTela
' turns each stored value into combo indexes, checkboxes, radio buttons and text boxes. sbSalvar
' validates the screen, writes every value back and then closes the form. Lookup fields (walk-in
' customer, movement types, tip and miscellaneous-receipt products) are filled by pressing Right
' Arrow, which opens the capture screens of the customer, movement-type and product modules; NFC-e
' movement types are checked for model 65 and the NF-e field for model 55. The flags
' blnEmailAutoNFCE and blnUlitizaWebService are set by combo change events and not read from the
' controls at save time. Event handlers catch exceptions and show them through MostraMsg, while
' the worker methods wrap failures in an exception carrying a short message.
Imports sa_glo_Componentes
Imports System.Windows.Forms
Imports System.ComponentModel
Imports NFE
Imports sa_cad_CadastroGeral
Imports sa_cad_Cliente
Imports sa_cad_TipoMovimento
Imports sa_cad_Produto
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Imports System.Drawing.Printing
Imports sa_fin_Financeiro

Public Class frmConfiguracaoNFCE

    ''' <summary>
    ''' Values parsed from the screen by sbSalvar, validated, and then copied into Config.
    ''' </summary>
    Dim intClienteAvulsoNFCE As Integer
    ''' <summary>
    ''' Set by sbValidarEmailAut whenever cbEmailAuto changes; index 0 ("Sim") means True.
    ''' </summary>
    Dim blnEmailAutoNFCE As Boolean
    Dim objTipoImpressoraNFCE As Configuracao.enm_TipoImpressoraNFCE
    Dim objAmbiente As Configuracao.enm_AmbienteNFCE
    Dim objTipoEmissaoNFCE As Configuracao.enm_TipoEmissaoPadraoNFCE
    Dim strEnderecoWebService As String
    ''' <summary>
    ''' Set by sbValidarCampoEndWebService on each cbUtilizaWebServ change; True unless index 1
    ''' ("Não") is selected. While True, an empty web service address blocks saving.
    ''' </summary>
    Dim blnUlitizaWebService As Boolean
    Dim intTpMovNFCE As Integer
    Dim intTpDevolucaoMovNFCE As Integer
    ''' <summary>
    ''' Combo sources whose order load and save depend on: environment and printer type are saved as
    ''' SelectedIndex + 1, so "1 - Produção" at index 0 is stored as 1, while the emission type is
    ''' saved as the bare index.
    ''' </summary>
    Dim strAmbiente() As String = {"1 - Produção", "2 - Homologação"}
    ''' <summary>
    ''' Entries at indexes 0–2 disable the port and speed boxes in sbValidarCampoImpressora and
    ''' indexes 3–7 enable them; index 6 ("7 - Bematech") also triggers the serial-port setup after
    ''' saving.
    ''' </summary>
    Dim strImpressoras() As String = {"1 - Jato de Tinta / Laser", "2 - Não Fiscal / Térmica", "3 - Matricial", "4 - Outras", "5 - Daruma", "6 - Epson", "7 - Bematech", "8 - Elgin"}
    Dim strTipoEmissaoNFCE() As String = {"1 - Manual", "2 - Completa", "3 - Simplificada"}
    ''' <summary>
    ''' Index 0 is "Sim" in both yes/no lists, and the load and save code rely on that position.
    ''' </summary>
    Dim strSimNaoEmailAut() As String = {"Sim", "Não"}
    Dim strSimNaoWebService() As String = {"Sim", "Não"}
    ''' <summary>
    ''' Allowed decimal places for product quantity, written back as the selected text.
    ''' </summary>
    Dim strCasasDecQtdProd() As String = {"2", "3", "4"}
    Dim intTipoMovimentoNfe As Integer
    ''' <summary>
    ''' Read from Config on load and written back unchanged on save; no control on this form edits
    ''' it.
    ''' </summary>
    Dim blnExigeCliente500NFCE As Boolean
    ''' <summary>
    ''' Company and user for the NF-e movement-type lookups. Most other lookups here read
    ''' Configuracao.Config directly, so the two can differ when the second constructor is used.
    ''' </summary>
    Dim intEmpresa As Integer
    Dim strUsuario As String
    Dim blnQuantidadeFracionada As Boolean
    Dim blnExigeCodigoVendedor As Boolean
    ''' <summary>
    ''' Text of the movement-type box just before a capture replaced it.
    ''' </summary>
    Dim auxTpMovimento As String
    Dim auxTpMovimentoRecebimentoDiverso As String
    ''' <summary>
    ''' Takes the company and user from the global configuration.
    ''' </summary>
    Public Sub New()

        Try

            'Chamada necessária para o Windows Form Designer.
            InitializeComponent()
            intEmpresa = Configuracao.Config.Empresa
            strUsuario = Configuracao.Config.Usuario

            'Adicione qualquer inicialização depois da chamada ao InitializeComponent().

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Lets the caller choose the company and user that the lookups reading intEmpresa and
    ''' strUsuario will use.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)

        Try

            'Chamada necessária para o Windows Form Designer.
            InitializeComponent()
            intEmpresa = p_intEmpresa
            strUsuario = p_strUsuario
            'Adicione qualquer inicialização depois da chamada ao InitializeComponent().

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    Private Sub btnFinanceiro_Click(sender As Object, e As EventArgs) Handles btnFinanceiro.Click
        Try
            sbFinanceiro()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub btnSalvar_Click(sender As System.Object, e As System.EventArgs) Handles btnSalvar.Click
        Try
            sbSalvar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSelecionaCertificado_Click(sender As System.Object, e As System.EventArgs) Handles btnSelecionaCertificado.Click
        Try
            sbSelecionarCertificado()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmConfiguracaoNFCE_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try

            sbCarregarTela()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As System.Object, e As System.EventArgs) Handles btnSair.Click
        Try
            sbsair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Right Arrow is the lookup key for each code box; all other keys are left to the box and its
    ''' KeyPress filter.
    ''' </summary>
    Private Sub txtClienteAvulso_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtClienteAvulso.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarClienteAvulso()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub
    Private Sub txtTipoMov_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTipoMov.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoMov()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub
    Private Sub txtTPMovRecebimentoDiverso_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTPMovRecebimentoDiverso.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoMovRecebimentoDiverso()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub txtTipoMovDev_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTipoMovDev.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoMovDev()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Form-level shortcuts. Escape (only with no modifier held) and Ctrl+A both save, which closes
    ''' the form only when validation passes. Ctrl+C opens certificate selection and Ctrl+S closes
    ''' without saving.
    ''' </summary>
    Private Sub frmConfiguracaoNFCE_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyCode = Keys.Escape AndAlso e.Modifiers = Nothing Then
                sbSalvar()
            ElseIf e.KeyCode = Keys.C AndAlso e.Modifiers = Keys.Control Then
                sbSelecionarCertificado()
            ElseIf e.KeyCode = Keys.A AndAlso e.Modifiers = Keys.Control Then
                sbSalvar()
            ElseIf e.KeyCode = Keys.S AndAlso e.Modifiers = Keys.Control Then
                sbsair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Integer-only filter shared by the code and number boxes; the character returned by fnSoValor
    ''' replaces the one typed. It differs from the decimal variant below only in its third
    ''' argument.
    ''' </summary>
    Private Sub txtGeralNumero_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtTipoMov.KeyPress, txtTPMovRecebimentoDiverso.KeyPress, txtTipoMovDev.KeyPress, txtClienteAvulso.KeyPress, txtVelocidade.KeyPress, txtTipoMovimentoNFe.KeyPress, txtNumPdv.KeyPress
        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same filter with the third argument True, for the discount limit and the customer-value
    ''' threshold, which take decimal values.
    ''' </summary>
    Private Sub txtGeralNumeroVirgula_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescontoMaximo.KeyPress, txtInformaClienteValorNFCE.KeyPress
        Try
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    Private Sub txtEndWebService_Validating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles txtEndWebService.Validating


    End Sub

    ''' <summary>
    ''' Runs on every selection change, including those made by sbCarregarTela, so
    ''' blnUlitizaWebService follows the combo.
    ''' </summary>
    Private Sub cbUtilizaWebServ_SelectedValueChanged(sender As System.Object, e As System.EventArgs) Handles cbUtilizaWebServ.SelectedValueChanged
        Try
            sbValidarCampoEndWebService()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cbEmailAuto_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbEmailAuto.SelectedIndexChanged
        Try
            sbValidarEmailAut()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtTipoMovimentoNFe_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtTipoMovimentoNFe.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarTipoMovimentoNfe()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub cbTipoImpressora_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbTipoImpressora.SelectedIndexChanged
        Try
            sbValidarCampoImpressora()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub txtProdutoGorjeta_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtProdutoGorjeta.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarProdutoGorjeta()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub txtRecebimentosDiversos_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles txtRecebimentosDiversos.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sbCapturarProdutoRecebimento()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#Region "Sub e Funções"

    ''' <summary>
    ''' Copies Config into the controls. The data sources are bound first so the SelectedIndex
    ''' assignments that follow have items to select. Setting the combos fires the change handlers,
    ''' which update blnEmailAutoNFCE and blnUlitizaWebService and clear the web service address.
    ''' </summary>
    Private Sub sbCarregarTela()

        Try
            cbEmailAuto.DataSource = strSimNaoEmailAut
            cbUtilizaWebServ.DataSource = strSimNaoWebService
            cbTipoImpressora.DataSource = strImpressoras
            cbAmbiente.DataSource = strAmbiente
            cbTipoEmissaoNFCE.DataSource = strTipoEmissaoNFCE
            cbCasaDecQtdProd.DataSource = strCasasDecQtdProd
                ' Setting Text selects the matching entry when the stored value is "2", "3" or
                ' "4".
                cbCasaDecQtdProd.Text = Config.IN_CasasDecimaisQtdProduto
                txtTipoMov.Text = Config.IN_TpMovNFCE
                txtTipoMovDev.Text = Config.IN_TpMovDevolucaoNFCE
                txtClienteAvulso.Text = Config.IN_ClienteAvulsoNFCE
                ' Shown with two decimals in the current culture, so a stored 5 appears as "5.00"
                ' or "5,00".
                txtDescontoMaximo.Text = Config.IN_LimiteDescontoNFCE.ToString("0.00")
                txtPorta.Text = Config.IN_PortaImpressoraNFCE
                txtVelocidade.Text = Config.IN_VelocidadeImpressoraNFCE
                txtNumPdv.Text = Config.IN_NumPdvNFCE
                txtProdutoGorjeta.Text = Config.IN_ProdutoGorjetaNFCE
                txtRecebimentosDiversos.Text = Config.IN_ProdutoRecebimentosDiversosNFCE
                ' Index 0 is "Sim" and index 1 is "Não", matching strSimNaoEmailAut.
                If Config.IN_EmailAutoNFCE Then
                    cbEmailAuto.SelectedIndex = 0
                Else
                    cbEmailAuto.SelectedIndex = 1
                End If
                If Config.IN_UtilizaWebServiceNFCE Then
                    cbUtilizaWebServ.SelectedIndex = 0
                Else
                    cbUtilizaWebServ.SelectedIndex = 1
                End If
                ' Only the exact text "SIM" checks the box, and sbSalvar writes "SIM" or "NAO".
                If (Config.IN_ExibeUnidadeProduto = "SIM") Then
                    chkExibeUnidadeNFE.Checked = True
                Else
                    chkExibeUnidadeNFE.Checked = False
                End If

                If (Config.IN_UtilizaSangriaCega = "SIM") Then
                    ChkSangriaSega.Checked = True
                Else
                    ChkSangriaSega.Checked = False
                End If


                ' Assigned only after cbUtilizaWebServ has its selection.
                ' sbValidarCampoEndWebService empties this box on each selection change and would
                ' otherwise wipe the loaded address.
                txtEndWebService.Text = Config.IN_EnderecoWebserviceNFCE
                ' Explicit map from stored printer type to list position; a value outside these
                ' eight cases leaves the selection that binding produced.
                Select Case Config.IN_TipoImpressoraNFCE
                    Case Configuracao.enm_TipoImpressoraNFCE.Jato
                        cbTipoImpressora.SelectedIndex = 0
                    Case Configuracao.enm_TipoImpressoraNFCE.NaoFiscalTermica
                        cbTipoImpressora.SelectedIndex = 1
                    Case Configuracao.enm_TipoImpressoraNFCE.Matricial
                        cbTipoImpressora.SelectedIndex = 2
                    Case Configuracao.enm_TipoImpressoraNFCE.Outras
                        cbTipoImpressora.SelectedIndex = 3
                    Case Configuracao.enm_TipoImpressoraNFCE.Daruma
                        cbTipoImpressora.SelectedIndex = 4
                    Case Configuracao.enm_TipoImpressoraNFCE.Epson
                        cbTipoImpressora.SelectedIndex = 5
                    Case Configuracao.enm_TipoImpressoraNFCE.Bematech
                        cbTipoImpressora.SelectedIndex = 6
                    Case Configuracao.enm_TipoImpressoraNFCE.Elgin
                        cbTipoImpressora.SelectedIndex = 7
                End Select

                ' Index 0 is the "Padrão" entry, which sbSalvar stores as an empty printer name;
                ' installed printers follow from index 1.
                cmbImpressora.Items.Add("Padrão")


                For intCont As Integer = 0 To PrinterSettings.InstalledPrinters.Count - 1
                    cmbImpressora.Items.Add(PrinterSettings.InstalledPrinters(intCont).Trim())
                Next

                ' An empty stored name selects "Padrão". A stored name that is no longer an
                ' installed printer matches no entry, and sbSalvar leaves IN_ImpressoraNFCE
                ' unchanged when neither index 0 nor a positive index is selected.
                If (Config.IN_ImpressoraNFCE.Trim <> "") Then
                    cmbImpressora.SelectedItem = Config.IN_ImpressoraNFCE.Trim()

                Else
                    cmbImpressora.SelectedIndex = 0
                End If

                ' Any environment other than Producao shows as "2 - Homologação".
                If (Config.IN_AmbienteNFCE = Configuracao.enm_AmbienteNFCE.Producao) Then
                    cbAmbiente.SelectedIndex = 0
                Else
                    cbAmbiente.SelectedIndex = 1
                End If
                ' Stored emission types map to indexes 0–2; sbSalvar writes the index back without
                ' adding 1.
                Select Case Config.IN_TipoEmissaoPadraoNFCE
                    Case Configuracao.enm_TipoEmissaoPadraoNFCE.SelecionarManualmente
                        cbTipoEmissaoNFCE.SelectedIndex = 0
                    Case Configuracao.enm_TipoEmissaoPadraoNFCE.ContingenciaCompleta
                        cbTipoEmissaoNFCE.SelectedIndex = 1
                    Case Configuracao.enm_TipoEmissaoPadraoNFCE.ContingenciaSimplificada
                        cbTipoEmissaoNFCE.SelectedIndex = 2
                End Select
                txtTipoMovimentoNFe.Text = Config.IN_TipoMovimentoNFE
                txtTPMovRecebimentoDiverso.Text = Config.IN_TipoMovimentoRecebimentosDiversos
                blnExigeCliente500NFCE = Config.IN_ExigeCliente500NFCE

                ' The stored value is compared with the text "True", so only that exact text
                ' selects "Sim"; the same applies to the salesperson-code setting below.
                If (Config.IN_QuantidadeFracionada = "True") Then
                    rbQuantidadeFracionadaSim.Checked = True
                    rbQuantidadeFracionadaNao.Checked = False
                Else
                    rbQuantidadeFracionadaSim.Checked = False
                    rbQuantidadeFracionadaNao.Checked = True
                End If
                If (Config.IN_ExigeCodigoVendedor = "True") Then
                    rbExigeCodigoVendedorSim.Checked = True
                    rbExigeCodigoVendedorNao.Checked = False
                Else
                    rbExigeCodigoVendedorSim.Checked = False
                    rbExigeCodigoVendedorNao.Checked = True
                End If

                ' A blank stored message leaves the box as the designer set it.
                If (Config.IN_MensagemNFCE.Trim.Length > 0) Then
                    txtMensagemNFCE.Text = Config.IN_MensagemNFCE.Trim
                End If
                txtInformaClienteValorNFCE.Text = Config.IN_ExigeClienteValorNFCE
                ' Unlike the other SIM flags, this one is trimmed and upper-cased before the
                ' comparison, so " sim" also checks the box.
                If (Config.IN_ConfirmacaoNovoCupom.Trim.ToUpper = "SIM") Then
                    chkConfirmacaoNovoCupom.Checked = True

                Else
                    chkConfirmacaoNovoCupom.Checked = False
                End If

                If (Config.IN_EmiteSempreContingencia = "SIM") Then
                    chkEmiteApenasContingencia.Checked = True

                Else
                    chkEmiteApenasContingencia.Checked = False
                End If

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar Tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the screen and, when everything passes, writes every setting to Config and closes
    ''' the form. Each failed check shows a message, focuses the offending control where there is
    ''' one, and exits. Only the printer name is assigned before the later checks run. The whole
    ''' body runs only when the sales movement type is filled; otherwise only a reminder is shown.
    ''' </summary>
    Private Sub sbSalvar()
        Try
            Dim listTipoMov = New List(Of basTipoMovimento)
            Dim listTipoMovReceb = New List(Of basTipoMovimento)
            ' The lookups here use Configuracao.Config.Empresa, not intEmpresa.
            Dim objNegTipoMovimento = New negTipoMovimento(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            ' CInt throws on non-numeric text, and the outer Catch then reports it as "Erro ao
            ' Salvar.".
            If txtTipoMov.Text.Trim <> "" Then listTipoMov = objNegTipoMovimento.fnConsulta01(Configuracao.Config.Empresa, CInt(txtTipoMov.Text))

            If txtTPMovRecebimentoDiverso.Text.Trim <> "" Then listTipoMovReceb = objNegTipoMovimento.fnConsulta01(Configuracao.Config.Empresa, CInt(txtTPMovRecebimentoDiverso.Text))
            If txtTipoMov.Text.Trim <> "" Then
                ' Only a movement type that exists is tested: it must have Nfemiss "65" and
                ' Tipodoc "5". A code with no record leaves the list empty and passes this check.
                If listTipoMov.Count > 0 AndAlso (listTipoMov.First.Nfemiss.Trim <> "65" OrElse listTipoMov.First.Tipodoc.Trim <> "5") Then

                    MostraMsg.sbMsgOk("O tipo de movimento deve ser do tipo NFC-e e ter o modelo de nota 65.", "NFCE", ImagemMsg.Alerta)
                    Exit Sub
                End If


                ' The miscellaneous-receipt movement type gets the same model-65 test, but only
                ' when that box was filled and its code was found.
                If listTipoMovReceb.Count > 0 AndAlso (listTipoMovReceb.First.Nfemiss.Trim <> "65" OrElse listTipoMovReceb.First.Tipodoc.Trim <> "5") Then

                    MostraMsg.sbMsgOk("O tipo de movimento do recebimento diverso deve ser do tipo NFC-e e ter o modelo de nota 65.", "NFCE", ImagemMsg.Alerta)
                    Exit Sub
                End If

                ' IIf evaluates both branches and CInt converts the chosen one. An empty box
                ' compares equal to Nothing and gives 0, which the emptiness checks below reject;
                ' for example, "" becomes 0 and stops the save at the walk-in customer check.
                intClienteAvulsoNFCE = CInt(IIf(txtClienteAvulso.Text <> Nothing, txtClienteAvulso.Text, 0))
                intTpMovNFCE = CInt(IIf(txtTipoMov.Text <> Nothing, txtTipoMov.Text, 0))
                intTpDevolucaoMovNFCE = CInt(IIf(txtTipoMovDev.Text <> Nothing, txtTipoMovDev.Text, 0))
                strEnderecoWebService = CStr(IIf(txtEndWebService.Text <> Nothing, txtEndWebService.Text, ""))
                ' Index + 1 gives the stored printer type: index 6 ("7 - Bematech") is stored as
                ' 7, the number in its label.
                objTipoImpressoraNFCE = cbTipoImpressora.SelectedIndex + 1
                ' Index 0 ("Padrão") is saved as an empty name, and an installed printer is saved
                ' by its trimmed name.
                If cmbImpressora.SelectedIndex > 0 Then
                    Config.IN_ImpressoraNFCE = cmbImpressora.SelectedItem.ToString.Trim


                ElseIf cmbImpressora.SelectedIndex = 0 Then
                    Config.IN_ImpressoraNFCE = ""
                End If
                objAmbiente = cbAmbiente.SelectedIndex + 1
                ' No offset here: "1 - Manual" at index 0 is stored as 0.
                objTipoEmissaoNFCE = cbTipoEmissaoNFCE.SelectedIndex
                intTipoMovimentoNfe = CInt(IIf(txtTipoMovimentoNFe.Text <> Nothing, txtTipoMovimentoNFe.Text, 0))
                If rbQuantidadeFracionadaSim.Checked = True Then
                    blnQuantidadeFracionada = True
                Else
                    blnQuantidadeFracionada = False
                End If
                If rbExigeCodigoVendedorSim.Checked = True Then
                    blnExigeCodigoVendedor = True
                Else
                    blnExigeCodigoVendedor = False
                End If

                ' For an Integer, Nothing is 0, so an empty or zero code fails here.
                If intClienteAvulsoNFCE = Nothing OrElse intClienteAvulsoNFCE = 0 Then
                    MostraMsg.sbMsgOk("O campo Cliente Avulso está vazio.", "Configurações NFCE", ImagemMsg.Alerta)
                    txtClienteAvulso.Focus()
                    Exit Sub
                End If

                If intTpMovNFCE = Nothing OrElse intTpMovNFCE = 0 Then
                    MostraMsg.sbMsgOk("O campo Tipo de Movimento está vazio.", "Configurações NFCE", ImagemMsg.Alerta)
                    txtTipoMov.Focus()
                    Exit Sub
                End If
                If intTpDevolucaoMovNFCE = Nothing OrElse intTpDevolucaoMovNFCE = 0 Then
                    MostraMsg.sbMsgOk("O campo Tipo de Movimento de Devolução está vazio.", "Configurações NFCE", ImagemMsg.Alerta)
                    txtTipoMovDev.Focus()
                    Exit Sub
                End If

                ' The address is required only while the web service is in use, as tracked by
                ' blnUlitizaWebService.
                If blnUlitizaWebService = True AndAlso (strEnderecoWebService = Nothing OrElse strEnderecoWebService = "") Then
                    MostraMsg.sbMsgOk("O campo Endereço WebService está vazio.", "Configurações NFCE", ImagemMsg.Alerta)
                    txtEndWebService.Focus()
                    Exit Sub
                End If

                ' Accepts 0 through 99 inclusive: 99 passes, while 99.5 or -1 is rejected.
                If Globais.fnToDbl(txtDescontoMaximo.Text) > 99 OrElse Globais.fnToDbl(txtDescontoMaximo.Text) < 0 Then
                    MostraMsg.sbMsgOk("Desconto máximno inválido.", "Configurações NFCE", ImagemMsg.Alerta)
                    txtDescontoMaximo.Focus()
                    Exit Sub
                End If

                If intTipoMovimentoNfe = Nothing OrElse intTipoMovimentoNfe = 0 Then
                    MostraMsg.sbMsgOk("O campo Tipo de Movimento Nf-e está vazio.", "Configurações NF-e", ImagemMsg.Alerta)
                    txtTipoMovimentoNFe.Focus()
                    Exit Sub
                End If
                ' sbVerificaTipoMovimentoNfe shows its own message and clears the box when it
                ' fails.
                If sbVerificaTipoMovimentoNfe() = False Then
                    txtTipoMovimentoNFe.Focus()
                    Exit Sub
                End If

                    ' Every check has passed at this point, so all settings are written together.
                    Config.IN_TpMovNFCE = CStr(intTpMovNFCE)
                    Config.IN_TpMovDevolucaoNFCE = CStr(intTpDevolucaoMovNFCE)
                    Config.IN_ClienteAvulsoNFCE = CStr(intClienteAvulsoNFCE)
                    Config.IN_EmailAutoNFCE = blnEmailAutoNFCE
                    Config.IN_UtilizaWebServiceNFCE = blnUlitizaWebService
                    Config.IN_EnderecoWebserviceNFCE = strEnderecoWebService
                    Config.IN_TipoImpressoraNFCE = objTipoImpressoraNFCE
                    Config.IN_AmbienteNFCE = objAmbiente
                    Config.IN_TipoEmissaoPadraoNFCE = objTipoEmissaoNFCE
                    Config.IN_LimiteDescontoNFCE = Globais.fnToDbl(txtDescontoMaximo.Text)
                    ' Stored as the selected text, for example "3".
                    Config.IN_CasasDecimaisQtdProduto = CStr(cbCasaDecQtdProd.SelectedItem)
                    Config.IN_TipoMovimentoNFE = CStr(intTipoMovimentoNfe)
                    Config.IN_ExigeCliente500NFCE = blnExigeCliente500NFCE
                    Config.IN_ExigeClienteValorNFCE = txtInformaClienteValorNFCE.Text
                    Config.IN_ProdutoGorjetaNFCE = txtProdutoGorjeta.Text.Trim
                    ' Assigned as Boolean; sbCarregarTela compares these two settings with the
                    ' text "True" on load.
                    Config.IN_QuantidadeFracionada = blnQuantidadeFracionada
                    Config.IN_ExigeCodigoVendedor = blnExigeCodigoVendedor
                    Config.IN_PortaImpressoraNFCE = txtPorta.Text
                    Config.IN_VelocidadeImpressoraNFCE = txtVelocidade.Text
                    Config.IN_NumPdvNFCE = txtNumPdv.Text
                    Config.IN_TipoMovimentoRecebimentosDiversos = txtTPMovRecebimentoDiverso.Text.Trim
                    Config.IN_ProdutoRecebimentosDiversosNFCE = txtRecebimentosDiversos.Text.Trim
                    ' A blank message is not saved, so clearing the box keeps the message stored
                    ' earlier.
                    If (txtMensagemNFCE.Text.Trim.Length > 0) Then
                        Config.IN_MensagemNFCE = txtMensagemNFCE.Text.Trim.ToUpper
                    End If
                    ' These four flags are stored as the text "SIM" or "NAO", the form that
                    ' sbCarregarTela reads.
                    If chkConfirmacaoNovoCupom.Checked = True Then
                        Config.IN_ConfirmacaoNovoCupom = "SIM"
                    Else

                        Config.IN_ConfirmacaoNovoCupom = "NAO"
                    End If
                    If chkExibeUnidadeNFE.Checked = True Then
                        Config.IN_ExibeUnidadeProduto = "SIM"
                    Else

                        Config.IN_ExibeUnidadeProduto = "NAO"
                    End If

                    If ChkSangriaSega.Checked = True Then
                        Config.IN_UtilizaSangriaCega = "SIM"
                    Else

                        Config.IN_UtilizaSangriaCega = "NAO"
                    End If

                    If chkEmiteApenasContingencia.Checked = True Then
                        Config.IN_EmiteSempreContingencia = "SIM"
                    Else

                        Config.IN_EmiteSempreContingencia = "NAO"
                    End If

                    Try
                        ' For the Bematech type, runs the system mode.com to set the configured
                        ' serial port to 115200 baud, no parity, 8 data bits and 1 stop bit; a
                        ' port "COM3" gives "COM3:115200,n,8,1". Output is redirected and read to
                        ' the end. Any failure here is ignored, so saving still closes the form.
                        If (Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.Bematech) Then

                            Dim Processo As New Process()

                            With Processo.StartInfo

                                .FileName = Environment.GetFolderPath(Environment.SpecialFolder.System) + "\mode.com"
                                .Arguments = Configuracao.Config.IN_PortaImpressoraNFCE + ":115200,n,8,1"
                                .RedirectStandardError = True
                                .RedirectStandardOutput = True
                                .CreateNoWindow = True
                                .UseShellExecute = False

                            End With
                            Processo.Start()
                            Processo.StandardOutput.ReadToEnd()

                            Processo.Close()

                        End If


                    Catch ex As Exception

                    End Try
                    Me.Close()
            Else
                MostraMsg.sbMsgOk("Preencha os campos de Tipo de Movimento", "NFCE", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Salvar.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Positions 0–2 (inkjet/laser, non-fiscal/thermal, dot-matrix) disable the port and speed
    ''' boxes, and positions 3 and above enable them. This runs from the combo's
    ''' SelectedIndexChanged, including during loading.
    ''' </summary>
    Private Sub sbValidarCampoImpressora()
        Try
            If cbTipoImpressora.SelectedIndex < 3 Then
                txtPorta.Enabled = False
                txtVelocidade.Enabled = False
            Else
                txtPorta.Enabled = True
                txtVelocidade.Enabled = True
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao validar.", ex)
        End Try
    End Sub
    Private Function sbVerificaProdutoGorjeta() As Boolean
        Try
            Dim blnValidar As Boolean = False
            If Not txtProdutoGorjeta.Text.Trim = "" Then
                Dim objNegProd = New sa_cad_Produto.negEquivalencia(intEmpresa, strUsuario)
                Dim prodGorjeta As List(Of sa_cad_Produto.basEquivalencia) = objNegProd.fnConsultaCodEquiv(intEmpresa, txtProdutoGorjeta.Text.Trim)
                If prodGorjeta.Count <> 0 Then

                    blnValidar = True
                Else
                    txtTipoMovimentoNFe.Text = ""
                    MostraMsg.sbMsgOk("Produto de gorjeta não encontrado", "NF-e", ImagemMsg.Alerta)
                    blnValidar = False
                End If


            End If
            Return blnValidar
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbsair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the customer capture screen; when it returns Nothing the box is left unchanged.
    ''' </summary>
    Private Sub sbCapturarClienteAvulso()
        Try
            Dim objCliente As basCliente = negCliente.fnChamarTelaCaptura()
            If objCliente IsNot Nothing Then
                txtClienteAvulso.Text = CStr(objCliente.Codcliente)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Cliente Avulso.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the movement-type capture and accepts only an NFC-e type (Nfemiss "65", Tipodoc "5").
    ''' Any other choice shows a warning and leaves the box as it was. The box's previous text is
    ''' kept in auxTpMovimento before it is replaced.
    ''' </summary>
    Private Sub sbCapturarTipoMov()
        Try
            Dim objTipoMov As basTipoMovimento = negTipoMovimento.fnAbreTelaCaptura(Config.Empresa, Config.Usuario, False, True)
            If objTipoMov IsNot Nothing Then
                If objTipoMov.Nfemiss.Trim <> "65" OrElse objTipoMov.Tipodoc.Trim <> "5" Then
                    MostraMsg.sbMsgOk("O tipo de movimento deve ser do tipo NFC-e e ter o modelo de nota 65.", "NFCE", ImagemMsg.Alerta)

                Else
                    auxTpMovimento = txtTipoMov.Text
                    txtTipoMov.Text = CStr(objTipoMov.Codigo)

                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Tipo de Movimento.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as sbCapturarTipoMov, applied to the miscellaneous-receipt movement type; the
    ''' box's previous text goes to auxTpMovimentoRecebimentoDiverso.
    ''' </summary>
    Private Sub sbCapturarTipoMovRecebimentoDiverso()
        Try
            Dim objTipoMov As basTipoMovimento = negTipoMovimento.fnAbreTelaCaptura(Config.Empresa, Config.Usuario, False, True)
            If objTipoMov IsNot Nothing Then
                If objTipoMov.Nfemiss.Trim <> "65" OrElse objTipoMov.Tipodoc.Trim <> "5" Then
                    MostraMsg.sbMsgOk("O tipo de movimento deve ser do tipo NFC-e e ter o modelo de nota 65.", "NFCE", ImagemMsg.Alerta)

                Else
                    auxTpMovimentoRecebimentoDiverso = txtTPMovRecebimentoDiverso.Text
                    txtTPMovRecebimentoDiverso.Text = CStr(objTipoMov.Codigo)

                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Tipo de Movimento.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Capture for the return movement type. The two flags are reversed compared with the other
    ''' movement-type captures, and no model check is made, so any returned type is accepted.
    ''' </summary>
    Private Sub sbCapturarTipoMovDev()
        Try
            Dim objTipoMov As basTipoMovimento = negTipoMovimento.fnAbreTelaCaptura(Config.Empresa, Config.Usuario, True, False)
            If objTipoMov IsNot Nothing Then
                txtTipoMovDev.Text = CStr(objTipoMov.Codigo)

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Tipo de Movimento de Devolução.", ex)
        End Try
    End Sub
    Public Sub sbValidarEnderecoWebService()
        Try
            Dim blnResult As Boolean = txtEndWebService.Text

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Index 1 ("Não") disables the address box and clears the flag, and any other index enables
    ''' it. The box is emptied on every change, so switching the option discards a typed address.
    ''' </summary>
    Private Sub sbValidarCampoEndWebService()
        Try
            If cbUtilizaWebServ.SelectedIndex = 1 Then
                txtEndWebService.Enabled = False
                blnUlitizaWebService = False
            Else
                txtEndWebService.Enabled = True
                blnUlitizaWebService = True

            End If
            txtEndWebService.Text = ""
        Catch ex As Exception
            Throw New Exception("Erro ao validar campo do Endereço Web Service.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 ("Sim") sets the flag; the value reaches Config only when sbSalvar succeeds.
    ''' </summary>
    Private Sub sbValidarEmailAut()
        Try
            If cbEmailAuto.SelectedIndex = 0 Then
                blnEmailAutoNFCE = True
            Else

                blnEmailAutoNFCE = False
            End If

        Catch ex As Exception
            Throw


        End Try
    End Sub

    ''' <summary>
    ''' Delegates to NegAssinar; this form stores nothing about the chosen certificate.
    ''' </summary>
    Private Sub sbSelecionarCertificado()
        Try
            Dim objAssinar = New NegAssinar()
            objAssinar.sbSelecionarCertificado()

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o certificado.", ex)
        End Try
    End Sub
    ' Sub que Captura o Tipo de Movimento NFE
    Private Sub sbCapturarTipoMovimentoNfe()
        ' Accepts only a type with Nfemiss "55", Recemiss "1" and Flges "2", which the warning
        ' describes as model 55, no stock update and outgoing. Otherwise it clears the box and
        ' shows the warning. Uses the intEmpresa and strUsuario given to the constructor.
        Try
            Dim objTipoMov As basTipoMovimento = negTipoMovimento.fnAbreTelaCaptura(intEmpresa, strUsuario, False, True)
            If objTipoMov IsNot Nothing Then
                If (objTipoMov.Nfemiss.Trim = "55" AndAlso objTipoMov.Recemiss.Trim = "1" AndAlso objTipoMov.Flges.Trim = "2") Then
                    txtTipoMovimentoNFe.Text = CStr(objTipoMov.Codigo)

                Else
                    txtTipoMovimentoNFe.Text = ""

                    MostraMsg.sbMsgOk("O tipo de movimento deve ter o modelo de nota 55, Não atualizar estoque e de Saída.", "NF-e", ImagemMsg.Alerta)
                End If


            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar Tipo de Movimento.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Re-checks the typed NF-e movement type at save time with the same three-field rule as the
    ''' capture. On success the box is rewritten from the record's code and True is returned. An
    ''' unknown code or a wrong type clears the box, shows a warning and returns False. sbSalvar
    ''' calls it only after the box is known to be non-zero, so CInt receives a number.
    ''' </summary>
    Private Function sbVerificaTipoMovimentoNfe() As Boolean
        Try
            Dim objNegTipoMovimento = New negTipoMovimento(intEmpresa, strUsuario)
            Dim lTipoMov = New List(Of basTipoMovimento)
            Dim objTipoMov As New basTipoMovimento
            Dim blnValidacao As Boolean = True

            lTipoMov = objNegTipoMovimento.fnConsulta01(intEmpresa, CInt(txtTipoMovimentoNFe.Text.Trim))

            If lTipoMov.Count <> 0 Then
                objTipoMov = lTipoMov.First
                If (objTipoMov.Nfemiss.Trim = "55" AndAlso objTipoMov.Recemiss.Trim = "1" AndAlso objTipoMov.Flges.Trim = "2") Then
                    txtTipoMovimentoNFe.Text = CStr(objTipoMov.Codigo)
                    blnValidacao = True
                Else
                    txtTipoMovimentoNFe.Text = ""
                    MostraMsg.sbMsgOk("O tipo de movimento deve ter o modelo de nota 55, Não atualizar estoque e de Saída.", "NF-e", ImagemMsg.Alerta)
                    blnValidacao = False
                End If
            Else
                txtTipoMovimentoNFe.Text = ""
                MostraMsg.sbMsgOk("Tipo Movimento NF-e não encontrado", "NF-e", ImagemMsg.Alerta)
                blnValidacao = False
            End If
            Return blnValidacao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' Sub que captura produto de gorjeta
    Private Sub sbCapturarProdutoGorjeta()
        ' The capture returns an equivalence record, and its Codequiv goes into the box; when it
        ' returns Nothing the box is left unchanged.
        Try
            Dim objProduto As New negProduto(Config.Empresa, Config.Usuario)
            Dim objProduto2 As sa_cad_Produto.basEquivalencia = negProduto.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

            If Not objProduto2 Is Nothing Then
                txtProdutoGorjeta.Text = objProduto2.Codequiv

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ' Sub que captura produto de recebimentos diversos
    Private Sub sbCapturarProdutoRecebimento()
        ' Same as the tip-product capture, but it fills the miscellaneous-receipt product box.
        Try
            Dim objProduto As New negProduto(Config.Empresa, Config.Usuario)
            Dim objProduto2 As sa_cad_Produto.basEquivalencia = negProduto.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

            If Not objProduto2 Is Nothing Then
                txtRecebimentosDiversos.Text = objProduto2.Codequiv

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Opens the financial module's configuration screen for the current company and user; nothing
    ''' on this form reads its result.
    ''' </summary>
    Private Sub sbFinanceiro()
        Try
            negFinanceiro.sbTelaConfiguracao(Config.Empresa, Config.Usuario)
        Catch ex As Exception
            Throw New Exception("Erro ao abrir configuração do finenceiro.", ex)
        End Try
    End Sub
End Class
