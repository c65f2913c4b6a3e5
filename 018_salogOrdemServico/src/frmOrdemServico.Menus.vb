' Builds the service-order form and routes its menu, button and field events to the form's own
' routines. The two constructors choose the working mode: one starts a new order ("CADASTRAR",
' empty id) and the other opens an existing order by id ("ALTERAR"). Both create the business
' objects from the same company and user values. strModo is shared state: the constructors set it,
' the Limpar button resets it, and the Info menu passes it on. Every handler catches its
' exceptions and reports them through sbMsgErro with the configured user, so no error escapes the
' event.
Imports sa_glo_Componentes.MostraMsg
Imports sa_log_Documento.basDocumento

Partial Friend Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Constructor for a new order. InitializeComponent runs first so the controls exist before any
    ''' other setup. It then prepares empty order objects, the business classes, the movement-type
    ''' and product helpers, and the item list.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        MyBase.New()
        Try

            '---Chama o sub-rotina
            '--------------------
            InitializeComponent()

            '---Instancia o Negócio
            '----------------------------------
            strModo = "CADASTRAR"
            strIdOrdem = ""
            objOrdemServico = New basordemServico
            objOrdemServicoResumo = New basordemServicoItm
            objOrdemServicoItm = New List(Of basordemServicoItmResumo)
            objNegocio = New negordemServico(p_intEmpresa, p_strUsuario)
            objNegOSitem = New negordemServicoItm(p_intEmpresa, p_strUsuario)
            objOrdemServicoCompleta = New basOrdemServicoCompleta
            ' The executing flag starts cleared, so no operation counts as in progress when the
            ' form opens.
            blnExecutando = False

            objTipoMov = New sa_cad_TipoMovimento.basTipoMovimento
            objNegTipoMov = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            objProduto = New sa_cad_Produto.basProduto
            objNegProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegCentroCusto = New negCentroCusto(p_intEmpresa, p_strUsuario)

            objListaItem = New List(Of basItensOS)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Constructor for an existing order, whose id is kept in strIdOrdem. Unlike the new-order
    ''' constructor, it does not assign objTipoMov, objNegTipoMov, objOrdemServicoCompleta,
    ''' objListaItem or blnExecutando.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_idOrdemServico As String)
        MyBase.New()
        Try

            '---Chama o sub-rotina
            '--------------------
            InitializeComponent()

            '---Instancia o Negócio
            '----------------------------------
            strModo = "ALTERAR"
            strIdOrdem = p_idOrdemServico
            objOrdemServico = New basordemServico
            objOrdemServicoItm = New List(Of basordemServicoItmResumo)
            objNegocio = New negordemServico(p_intEmpresa, p_strUsuario)
            objOrdemServicoResumo = New basordemServicoItm
            objProduto = New sa_cad_Produto.basProduto
            objNegProduto = New sa_cad_Produto.negProduto(p_intEmpresa, p_strUsuario)
            objNegCentroCusto = New negCentroCusto(p_intEmpresa, p_strUsuario)
            objNegOSitem = New negordemServicoItm(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnLimpar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLimpar.Click
        Try
            ' The mode is switched back to registration before the screen is reloaded, so the
            ' reload runs as a new order even if the form was opened to alter one.
            strModo = "CADASTRAR"
            sbCarregarTela()

            ' After the reset, focus goes to the attendant field.
            txtAtendente.Focus()

        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub mnuImprimeEntrada_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImprimeEntrada.Click
        Try
            ' Prints the entry document, the same action as the btnImpressao button.
            sbImprimirEntrada()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub mnuImprimeSaida_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImprimeSaida.Click
        Try
            ' Prints the exit document, the same action as the btnImpressaoSaida button.
            sbImprimirSaida()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuIncluir_Click(sender As Object, e As EventArgs) Handles menuIncluir.Click
        Try
            fnIncluirOS()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuSair_Click(sender As Object, e As EventArgs) Handles menuSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuHistorico_Click(sender As Object, e As EventArgs) Handles menuHistorico.Click
        Try
            sbChamaTelaHistorico()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuItem_Click(sender As Object, e As EventArgs) Handles menuItem.Click
        Try
            ' Passes the status currently selected in cmbStatus, converted to text, to the items
            ' screen.
            sbChamaTelaItens(CStr(Me.cmbStatus.SelectedItem))
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuInfo_Click(sender As Object, e As EventArgs) Handles menuInfo.Click
        Try
            ' Passes the current mode so the information screen knows whether it is registering a
            ' new order or altering an existing one.
            sbChamaTelaInformacao(strModo)
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub menuAlterar_Click(sender As Object, e As EventArgs) Handles menuAlterar.Click
        Try
            sbAlterarOS()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImpressao_Click(sender As Object, e As EventArgs) Handles btnImpressao.Click
        Try
            sbImprimirEntrada()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImpressaoSaida_Click(sender As Object, e As EventArgs) Handles btnImpressaoSaida.Click
        Try
            sbImprimirSaida()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtRetorno_LostFocus(sender As Object, e As EventArgs) Handles txtRetorno.LostFocus
        Try
            ' Runs whenever the return field loses focus, including when the user tabs through it
            ' without typing anything.
            sbPreencheOsRetorno()
        Catch ex As Exception
            sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

End Class
