' Runs a filter dialog in which the user edits a basFiltros object through data binding: supplier,
' product reference, fiscal class, description, four group codes, and two combo boxes for ICMS tax
' situation and product nature. The constructors wrap the filter object in a BindingSource, create
' the supplier and group business objects, and chain the Tags so that each group checkbox points
' to its code box and each code box points to its description box. The Load event then runs
' sbCarregarTela, which adds the bindings, looks up group descriptions and ticks the checkboxes.
' Pressing Right in the supplier or a group box opens a lookup screen, and Validating checks typed
' group codes. OK or Cancel sets DialogResult and closes the form, after which the caller reads
' Filtros.
Imports sa_cad_fornecedor.negFornecedor
Imports sa_cad_Grupo.NegGrupo
Public Class frmFiltros
    ''' <summary>
    ''' Filter object edited through objBindingFiltros and returned by the Filtros property; the
    ''' first constructor creates it and the second takes it from the caller.
    ''' </summary>
    Private objFiltros As basFiltros
    ''' <summary>
    ''' Every control binding goes through this source, and ResetBindings(False) makes the bound
    ''' controls re-read the object's property values.
    ''' </summary>
    Private objBindingFiltros As BindingSource
    ''' <summary>
    ''' Built with the company and user given to the constructor, although its lookups pass
    ''' Configuracao.Config.Empresa.
    ''' </summary>
    Private objNegGrupo As sa_cad_Grupo.NegGrupo
    Private objNegFornecedor As sa_cad_fornecedor.negFornecedor
    ''' <summary>
    ''' Starts from an empty basFiltros; any exception here is passed on to the caller.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        ' This call is required by the designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            objFiltros = New basFiltros
            objBindingFiltros = New BindingSource
            objBindingFiltros.DataSource = objFiltros
            objNegFornecedor = New sa_cad_fornecedor.negFornecedor(p_intEmpresa, p_strUsuario)
            objNegGrupo = New sa_cad_Grupo.NegGrupo(p_intEmpresa, p_strUsuario)
            ' Each checkbox's Tag holds its code text box, so chGeral_CheckedChanged can reach the
            ' box through sender.tag with one handler for all four checkboxes.
            chGrupo1.Tag = txtGrupo1
            chGrupo2.Tag = txtGrupo2
            chGrupo3.Tag = txtGrupo3
            chGrupo4.Tag = txtGrupo4
            ' Each code box's Tag holds its description box, so chGeral_CheckedChanged reaches it
            ' as sender.tag.tag. Both Tag chains must be set before any checkbox changes state.
            txtGrupo1.Tag = txtGrupo1Descricao
            txtGrupo2.Tag = txtGrupo2Descricao
            txtGrupo3.Tag = txtGrupo3Descricao
            txtGrupo4.Tag = txtGrupo4Descricao

            objBindingFiltros.ResetBindings(False)
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same setup as the first constructor but starting from the caller's filter object, so a
    ''' dialog can reopen with earlier choices. It has no Try block and does not call ResetBindings.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFiltros As basFiltros)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        objFiltros = p_objFiltros
        objBindingFiltros = New BindingSource
        objBindingFiltros.DataSource = objFiltros
        objNegFornecedor = New sa_cad_fornecedor.negFornecedor(p_intEmpresa, p_strUsuario)
        objNegGrupo = New sa_cad_Grupo.NegGrupo(p_intEmpresa, p_strUsuario)
        chGrupo1.Tag = txtGrupo1
        chGrupo2.Tag = txtGrupo2
        chGrupo3.Tag = txtGrupo3
        chGrupo4.Tag = txtGrupo4
        txtGrupo1.Tag = txtGrupo1Descricao
        txtGrupo2.Tag = txtGrupo2Descricao
        txtGrupo3.Tag = txtGrupo3Descricao
        txtGrupo4.Tag = txtGrupo4Descricao

    End Sub
    ''' <summary>
    ''' Called only from Load. It binds controls to basFiltros properties by name, fills the combos,
    ''' then uses each bound group code to enable its box and fetch its description. Any failure is
    ''' wrapped as "Erro ao carregar tela.".
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            Dim objGrupos As List(Of sa_cad_Grupo.basGrupo)

            txtFornecedor.DataBindings.Add("Text", objBindingFiltros, "Fornecedor")
            txtReferenciaProduto.DataBindings.Add("Text", objBindingFiltros, "ReferenciaProduto")
            txtClassificacaoFiscal.DataBindings.Add("Text", objBindingFiltros, "ClasseFiscal")
            txtDescricaoProduto.DataBindings.Add("Text", objBindingFiltros, "DescricaoProduto")
            txtGrupo1.DataBindings.Add("Text", objBindingFiltros, "Grupo1")
            txtGrupo2.DataBindings.Add("Text", objBindingFiltros, "Grupo2")
            txtGrupo3.DataBindings.Add("Text", objBindingFiltros, "Grupo3")
            txtGrupo4.DataBindings.Add("Text", objBindingFiltros, "Grupo4")

            ' The list must be in place before the SelectedIndex binding below, because the bound
            ' value is a position in this array. For NATPRO the positions match the codes, so
            ' "11-Garantia" is index 11. Reordering or inserting entries changes what stored
            ' values mean.
            cbNatProd.DataSource = New String() {"00-Outro",
                                                "01-Arma",
                                                "02-Combustível",
                                                "03-Medicamento",
                                                "04-Veículo",
                                                "05-Cigarro",
                                                "06-Bebida Alcoólica",
                                                "07-Recarga Pré-Pago",
                                                "08-Combustível não Derivado de Petróleo",
                                                "09-Balança",
                                                "10-Serviço Integrado.",
                                                "11-Garantia"}
            ' Unlike the list above, the codes here skip numbers: "10 - Tributada..." is index 1
            ' and "90 - Outras" is index 10. CSTICMS therefore holds a position, not the tax code
            ' itself.
            cbSitTrib.DataSource = New String() {"00 - Tributada integralmente",
                                                "10 - Tributada e com cobrança do ICMS por substituição tributária",
                                                "20 - Com redução de base de cálculo",
                                                "30 - Isenta ou não tributada e com cobrança do ICMS por substituição tributária",
                                                "40 - Isenta",
                                                "41 - Não tributada",
                                                "50 - Suspensão",
                                                "51 - Diferimento",
                                                "60 - ICMS cobrado anteriormente por substituição tributária",
                                                "70 - Com redução de base de cálculo e cobrança do ICMS por substituição tributária",
                                                "90 - Outras"}
            cbSitTrib.DataBindings.Add("SelectedIndex", objBindingFiltros, "CSTICMS")
            cbNatProd.DataBindings.Add("SelectedIndex", objBindingFiltros, "NATPRO")
            ' Reads the code the binding just placed in the box. An empty code disables the box;
            ' otherwise fnConsulta01 is queried with group level 1, and only the first match's
            ' Dscgrp is shown. With no match the description is left as it was.
            If txtGrupo1.Text = "" Then
                txtGrupo1.Enabled = False
            Else
                txtGrupo1.Enabled = True
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 1, txtGrupo1.Text)
                If objGrupos.Count > 0 Then
                    txtGrupo1Descricao.Text = objGrupos.First.Dscgrp
                End If
            End If
            ' Same as group 1, using group level 2.
            If txtGrupo2.Text = "" Then
                txtGrupo2.Enabled = False
            Else
                txtGrupo2.Enabled = True
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 2, txtGrupo2.Text)
                If objGrupos.Count > 0 Then
                    txtGrupo2Descricao.Text = objGrupos.First.Dscgrp
                End If
            End If
            ' Same as group 1, using group level 3.
            If txtGrupo3.Text = "" Then
                txtGrupo3.Enabled = False
            Else
                txtGrupo3.Enabled = True
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 3, txtGrupo3.Text)
                If objGrupos.Count > 0 Then
                    txtGrupo3Descricao.Text = objGrupos.First.Dscgrp
                End If
            End If
            ' Same as group 1, using group level 4.
            If txtGrupo4.Text = "" Then
                txtGrupo4.Enabled = False
            Else
                txtGrupo4.Enabled = True
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 4, txtGrupo4.Text)
                If objGrupos.Count > 0 Then
                    txtGrupo4Descricao.Text = objGrupos.First.Dscgrp
                End If
            End If
            ' In VB a Nothing string compares equal to "", so an unset group also leaves its
            ' checkbox unticked. Ticking fires chGeral_CheckedChanged, which enables the code box;
            ' an unticked checkbox keeps its box disabled.
            chGrupo1.Checked = (objFiltros.Grupo1 <> "")
            chGrupo2.Checked = (objFiltros.Grupo2 <> "")
            chGrupo3.Checked = (objFiltros.Grupo3 <> "")
            chGrupo4.Checked = (objFiltros.Grupo4 <> "")
            ' Refreshes every bound control from objFiltros after the checkbox handlers have run.
            objBindingFiltros.ResetBindings(False)
        Catch e As Exception
            Throw New Exception("Erro ao carregar tela.", e)
        End Try
    End Sub
    ''' <summary>
    ''' A confirm gives DialogResult.OK, but a cancel gives DialogResult.No rather than Cancel.
    ''' Callers should therefore test for OK, not for Cancel.
    ''' </summary>
    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            If p_blnOk Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.No
            End If
            Me.Close()
        Catch e As Exception
            Throw New Exception("Erro ao sair.", e)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the supplier lookup screen with the configured company and user, and returns the first
    ''' selected supplier's Codforn. If nothing is chosen it returns "", so cancelling the lookup
    ''' clears the field.
    ''' </summary>
    Private Function fnBuscaFornecedor() As String
        Try
            Dim objFornecedor As List(Of sa_cad_fornecedor.basTBFOR)
            Dim strFornecedor As String
            objFornecedor = sa_cad_fornecedor.negFornecedor.fnChamaTelaCaptura(Configuracao.Config.Empresa, _
                                                    Configuracao.Config.Usuario)
            If objFornecedor.Count > 0 Then
                strFornecedor = objFornecedor.First.Codforn
            Else
                strFornecedor = ""
            End If
            Return strFornecedor
        Catch e As Exception
            Throw New Exception("Erro ao pesquisar fornecedor.", e)
        End Try
    End Function
    ''' <summary>
    ''' p_intTipo has no declared type; values 1 to 4 choose both the group level passed to the
    ''' lookup and which description box is filled. Any other value still returns a code but fills
    ''' no description. If the lookup returns Nothing, "" is returned and the description is left
    ''' untouched.
    ''' </summary>
    Private Function fnBuscaGrupo(ByVal p_intTipo) As String
        Try
            Dim objGrupo As sa_cad_Grupo.basGrupo
            Dim strGrupo As String = ""
            objGrupo = sa_cad_Grupo.NegGrupo.fnAbreTelaCaptura(Configuracao.Config.Empresa, _
                                                    Configuracao.Config.Usuario, p_intTipo)
            If Not objGrupo Is Nothing Then
                strGrupo = objGrupo.Codigo
                If p_intTipo = 1 Then
                    txtGrupo1Descricao.Text = objGrupo.Dscgrp
                ElseIf p_intTipo = 2 Then
                    txtGrupo2Descricao.Text = objGrupo.Dscgrp
                ElseIf p_intTipo = 3 Then
                    txtGrupo3Descricao.Text = objGrupo.Dscgrp
                ElseIf p_intTipo = 4 Then
                    txtGrupo4Descricao.Text = objGrupo.Dscgrp
                End If
            End If
            Return strGrupo
        Catch e As Exception
            Throw New Exception("Erro ao pesquisar grupos.", e)
        End Try
    End Function

    ''' <summary>
    ''' Errors from loading are shown to the user instead of being raised, so the form can still
    ''' open with unbound controls.
    ''' </summary>
    Private Sub frmFiltros_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Right arrow opens the supplier lookup and puts its result in the box through late binding on
    ''' sender. The bound Fornecedor property is updated when the binding next writes the control's
    ''' value.
    ''' </summary>
    Private Sub txtFornecedor_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtFornecedor.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sender.Text = fnBuscaFornecedor()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Right arrow opens the level 1 group lookup; fnBuscaGrupo also fills txtGrupo1Descricao.
    ''' </summary>
    Private Sub txtGrupo1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtGrupo1.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sender.text = fnBuscaGrupo(1)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Checks a typed code against group level 1. An unknown code shows a message and clears both
    ''' the code and its description; e.Cancel is never set, so focus can always leave. An empty
    ''' code just clears the description.
    ''' </summary>
    Private Sub txtGrupo1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGrupo1.Validating
        Try
            Dim objGrupo As sa_cad_Grupo.basGrupo
            Dim objGrupos As List(Of sa_cad_Grupo.basGrupo)
            If txtGrupo1.Text <> "" Then
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 1, txtGrupo1.Text)
                If objGrupos.Count = 0 Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Código de grupo não existente.", "Filtros", sa_glo_Componentes.ImagemMsg.Erro)
                    txtGrupo1.Text = ""
                    txtGrupo1Descricao.Text = ""
                Else
                    objGrupo = objGrupos.First
                    txtGrupo1Descricao.Text = objGrupo.Dscgrp
                End If
            Else
                txtGrupo1Descricao.Text = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Right arrow opens the level 2 group lookup; fnBuscaGrupo also fills txtGrupo2Descricao.
    ''' </summary>
    Private Sub txtGrupo2_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtGrupo2.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sender.text = fnBuscaGrupo(2)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Same check as txtGrupo1_Validating, using group level 2 and the second pair of boxes.
    ''' </summary>
    Private Sub txtGrupo2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGrupo2.Validating
        Try
            Dim objGrupo As sa_cad_Grupo.basGrupo
            Dim objGrupos As List(Of sa_cad_Grupo.basGrupo)
            If txtGrupo2.Text <> "" Then
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 2, txtGrupo2.Text)
                If objGrupos.Count = 0 Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Código de grupo não existente.", "Filtros", sa_glo_Componentes.ImagemMsg.Erro)
                    txtGrupo2.Text = ""
                    txtGrupo2Descricao.Text = ""
                Else
                    objGrupo = objGrupos.First
                    txtGrupo2Descricao.Text = objGrupo.Dscgrp
                End If
            Else
                txtGrupo2Descricao.Text = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Right arrow opens the level 3 group lookup; fnBuscaGrupo also fills txtGrupo3Descricao.
    ''' </summary>
    Private Sub txtGrupo3_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtGrupo3.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sender.text = fnBuscaGrupo(3)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Same check as txtGrupo1_Validating, using group level 3 and the third pair of boxes.
    ''' </summary>
    Private Sub txtGrupo3_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGrupo3.Validating
        Try
            Dim objGrupo As sa_cad_Grupo.basGrupo
            Dim objGrupos As List(Of sa_cad_Grupo.basGrupo)
            If txtGrupo3.Text <> "" Then
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 3, txtGrupo3.Text)
                If objGrupos.Count = 0 Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Código de grupo não existente.", "Filtros", sa_glo_Componentes.ImagemMsg.Erro)
                    txtGrupo3.Text = ""
                    txtGrupo3Descricao.Text = ""
                Else
                    objGrupo = objGrupos.First
                    txtGrupo3Descricao.Text = objGrupo.Dscgrp
                End If
            Else
                txtGrupo3Descricao.Text = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Right arrow opens the level 4 group lookup; fnBuscaGrupo also fills txtGrupo4Descricao.
    ''' </summary>
    Private Sub txtGrupo4_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtGrupo4.KeyDown
        Try
            If e.KeyCode = Keys.Right Then
                sender.text = fnBuscaGrupo(4)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)

        End Try
    End Sub

    ''' <summary>
    ''' Same check as txtGrupo1_Validating, using group level 4 and the fourth pair of boxes.
    ''' </summary>
    Private Sub txtGrupo4_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles txtGrupo4.Validating
        Try
            Dim objGrupo As sa_cad_Grupo.basGrupo
            Dim objGrupos As List(Of sa_cad_Grupo.basGrupo)
            If txtGrupo4.Text <> "" Then
                objGrupos = objNegGrupo.fnConsulta01(Configuracao.Config.Empresa, 4, txtGrupo4.Text)
                If objGrupos.Count = 0 Then
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Código de grupo não existente.", "Filtros", sa_glo_Componentes.ImagemMsg.Erro)
                    txtGrupo4.Text = ""
                    txtGrupo4Descricao.Text = ""
                Else
                    objGrupo = objGrupos.First
                    txtGrupo4Descricao.Text = objGrupo.Dscgrp
                End If
            Else
                txtGrupo4Descricao.Text = ""
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all four group checkboxes through the Tag chains set in the constructors. Ticking
    ''' enables the code box; unticking also clears the description and the code.
    ''' </summary>
    Private Sub chGeral_CheckedChanged(sender As Object, e As EventArgs) Handles chGrupo1.CheckedChanged, chGrupo2.CheckedChanged, chGrupo3.CheckedChanged, chGrupo4.CheckedChanged
        Try
            sender.tag.enabled = sender.checked
            If sender.checked = False Then
                sender.tag.tag.text = ""
                sender.tag.text = ""
                ' A disabled box cannot take focus, so it will not validate and push its value by
                ' itself. Writing the binding here stores "" in the group property at once. This
                ' needs the Text binding added in sbCarregarTela.
                CType(sender.tag, TextBox).DataBindings("Text").WriteValue()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Each typed character is replaced by what fnSoValor returns for this box, with both flags
    ''' False. txtDescricaoProduto is not in the handler list, so its keys pass through unchanged.
    ''' </summary>
    Private Sub txtGeralNumero_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtClassificacaoFiscal.KeyPress, txtFornecedor.KeyPress, txtReferenciaProduto.KeyPress, txtGrupo1.KeyPress, txtGrupo2.KeyPress, txtGrupo3.KeyPress, txtGrupo4.KeyPress
        Try
            e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Confirms the dialog so the caller receives DialogResult.OK.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Try
            sbSair(True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Dismisses the dialog with DialogResult.No, set in sbSair.
    ''' </summary>
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Try
            sbSair(False)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Gives the filter object the bindings edited. Callers read it after the dialog returns OK.
    ''' </summary>
    Public ReadOnly Property Filtros() As basFiltros
        Get
            Return objFiltros
        End Get
    End Property
End Class
