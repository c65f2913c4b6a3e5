' Searches NFC-e documents and lists them in a grid, either for lookup only or so the caller can
' pick one. The constructor sets the mode: with the company and user it is lookup only; with a
' caller's business object it is capture mode. On load the fields are reset to their defaults and
' a first search runs. A search builds a filter object, replaces the result list and rebinds the
' grid. A capture turns the selected row into a full record through the business object, then
' closes with OK, so the caller reads NFCESelecionado after the dialog returns.
Imports sa_glo_Componentes.Botao
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports System.Windows.Forms.DataGridViewCellEventArgs
Imports BancoDados.TabelasAuxiliares

Public Class frmPagamentoConfirmado

#Region " Declaração "
    'Negócio
    Private objNegocio As negNFCE

    'Campo de estado de tela
    Private blnModoCaptura As Boolean

    'Campo de retorno
    Private objNFCESelecionado As basNFCEExtendida

    'Campos da Grid de pesquisa
    Private objListaNFCE As List(Of basNFCEResumo)
    Private objBiding As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Only the capture-mode constructor sets this, so it stays Nothing in lookup mode.
    ''' </summary>
    Private objNegPdv As sa_pdv_PDV.negPDV
#End Region

#Region " Construtores "


    ''' <summary>
    ''' Lookup-mode constructor: it builds its own business object from company and user, and
    ''' capture stays off, so Ctrl+C, double-click and the capture button do nothing.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            InitializeComponent()

            'Cria uma instância de meu negócio
            objNegocio = New negNFCE(p_intEmpresa, p_strUsuario)

            'Seta o modo de janela (Captura = True) e (Consulta = False)
            blnModoCaptura = False

            'Inicializa campos
            objNFCESelecionado = Nothing

            txtNumNFCE.Focus()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Capture-mode constructor: it reuses the caller's business object rather than creating one,
    ''' and turns capture on.
    ''' </summary>
    Public Sub New(ByVal p_objNegiocio As negNFCE, ByVal p_strLogotipo As String, p_objNegPDV As sa_pdv_PDV.negPDV)
        Try
            InitializeComponent()

            'Seta meu negócio
            objNegocio = p_objNegiocio

            'Seta o modo de janela (Captura = True) e (Consulta = False)
            blnModoCaptura = True

            'Inicializa campos
            objNFCESelecionado = Nothing

            txtNumNFCE.Focus()

            'Guarda objeto de negocio do pdv
            objNegPdv = p_objNegPDV
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region

#Region " Eventos de Tela "

    Private Sub frmConsultaNFCE_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape with no modifier, or Ctrl+S, cancels; Ctrl+C captures only in capture mode;
            ' Ctrl+P searches again with the current fields.
            If (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Or (e.Modifiers = Keys.Control And e.KeyCode = Keys.S) Then
                sbSair(False)
            ElseIf blnModoCaptura AndAlso (e.Modifiers = Keys.Control And e.KeyCode = Keys.C) Then
                sbCapturar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.P Then
                sbPesquisar()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmConsultaNFCE_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Resetting comes first so that the first search uses the defaults from sbLimparTela:
            ' yesterday to now, confirmed payments only.
            sbCarregarTela()
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCapturar_Click(sender As Object, e As EventArgs) Handles btnCapturar.Click
        Try
            sbCapturar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtNumericos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtVendedor.KeyPress, txtSEQ.KeyPress, txtNumNFCE.KeyPress
        Try
            ' fnSoValor filters each keystroke in the three numeric boxes; any error is swallowed,
            ' so typing never raises an error dialog.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtVendedor.GotFocus, txtSEQ.GotFocus, txtNumNFCE.GotFocus
        Try
            Globais.sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdNFCE_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdNFCE.CellDoubleClick
        Try
            ' In lookup mode a double-click has no effect.
            If blnModoCaptura Then
                sbCapturar()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Funções Públicas "


    ''' <summary>
    ''' Holds the last record loaded by sbCapturar. It can be filled even when the form did not
    ''' close (a Devolução record), so callers should check DialogResult rather than only test for
    ''' Nothing.
    ''' </summary>
    Public Property NFCESelecionado As basNFCEExtendida
        Get
            Return objNFCESelecionado
        End Get
        Set(value As basNFCEExtendida)
            objNFCESelecionado = value
        End Set
    End Property

#End Region

#Region " Funções Privadas "


    Private Sub sbCarregarTela()
        Try
            '************************
            'Inicializa o Título
            Titulo1.Empresa = Configuracao.Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            'Oculta ações de captura conforme modo de janela
            btnCapturar.Enabled = blnModoCaptura

            'Limpa tela
            sbLimparTela()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbPesquisar()
        Try
            Dim objFiltros As New clsFiltrosNFCE

            objFiltros.Empresa = Configuracao.Config.Empresa


            ' Date and status filters apply only when neither NFC-e number nor sequence was typed.
            ' For example, number "123" sends NumNFCE=123 and leaves the dates and status flags
            ' unset; with both boxes empty the numbers go as 0 and the dates and checkboxes are
            ' used.
            Dim blnFiltramento As Boolean = True

            If txtNumNFCE.Text <> "" Then
                ' CLng converts the box text; the KeyPress filter limits what can be typed into
                ' these boxes.
                objFiltros.NumNFCE = CLng(txtNumNFCE.Text)
                blnFiltramento = False
            Else
                objFiltros.NumNFCE = 0
            End If

            If txtSEQ.Text <> "" Then
                objFiltros.Seq = CLng(txtSEQ.Text)
                blnFiltramento = False
            Else
                objFiltros.Seq = 0
            End If

            If blnFiltramento Then
                objFiltros.DataInicial = Globais.fnConverterData(dtpDataInicial.Value)
                objFiltros.DataFinal = Globais.fnConverterData(dtpDataFinal.Value)
                objFiltros.StatusAguardandoPagamento = chkAguardando.Checked
                objFiltros.StatusPagamentoConfirmado = chkConfirmado.Checked
            End If


            ' The seller filter applies in both cases, whether or not a number or sequence was
            ' given; an empty box sends 0.
            If txtVendedor.Text <> "" Then
                objFiltros.Vendedor = CLng(txtVendedor.Text)
            Else
                objFiltros.Vendedor = 0
            End If

            ' The new list replaces the old one; sbCapturar later indexes this same list by grid
            ' row.
            objListaNFCE = objNegocio.fnPesquisarNFCEPorFiltros(objFiltros)

            sbCarregarGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar.", ex)
        End Try
    End Sub

    Private Sub sbCarregarGrid()
        Try
            'Limpa grid
            grdNFCE.DataSource = Nothing
            ' Rows and columns are cleared so the grid regenerates its columns from the bound
            ' list's item properties on each load.
            grdNFCE.Rows.Clear()
            grdNFCE.Columns.Clear()

            'Carrefa o grid
            objBiding = New BindingSource
            objBiding.DataSource = objListaNFCE

            grdNFCE.DataSource = objBiding

            ' Headers are set by position, so they depend on the property order of basNFCEResumo;
            ' if fewer than twelve columns are generated, these lines throw.
            grdNFCE.Columns(0).HeaderText = "ID"
            grdNFCE.Columns(1).HeaderText = "Num. PDV"
            grdNFCE.Columns(2).HeaderText = "Status"
            grdNFCE.Columns(3).HeaderText = "Num. Doc."
            grdNFCE.Columns(4).HeaderText = "Num. NFC-e"
            grdNFCE.Columns(5).HeaderText = "Série"
            grdNFCE.Columns(6).HeaderText = "Chave"
            grdNFCE.Columns(7).HeaderText = "Vendedor"
            grdNFCE.Columns(8).HeaderText = "Cliente"
            grdNFCE.Columns(9).HeaderText = "Data/Hora"
            grdNFCE.Columns(10).HeaderText = "Val. Total"
            grdNFCE.Columns(11).HeaderText = "Usuário"



            grdNFCE.AutoResizeColumns()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbCapturar()
        Try
            If grdNFCE.SelectedRows.Count > 0 Then
                ' Only the first selected row is used. Its grid index is used directly as the list
                ' index, which relies on the grid showing rows in list order.
                Dim objNFCESelecao As basNFCEResumo = objListaNFCE(grdNFCE.SelectedRows(0).Index)
                ' The summary row gives only Id and PDV; the full record is fetched again through
                ' the business object.
                objNFCESelecionado = objNegocio.fnConsultaExtendido(Configuracao.Config.Empresa, objNFCESelecao.Id, objNFCESelecao.PDV)

                ' For a Devolução record the form stays open, but objNFCESelecionado has already
                ' been replaced.
                If objNFCESelecionado.Status <> enm_StatusNFCE.Devolução Then
                    sbSair(True)
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub

    Private Sub sbBuscaVendedor()
        Try
            ' Opens the seller lookup; picking a seller writes its code into the box, and
            ' cancelling clears the box.
            Dim objVendedorSelecao As sa_cad_Vendedor.basVendedor = sa_cad_Vendedor.negVendedor.fnChamaTelaConsulta(Configuracao.Config.Empresa, Configuracao.Config.Usuario, True)
            If objVendedorSelecao IsNot Nothing Then
                txtVendedor.Text = objVendedorSelecao.Codvend
            Else
                txtVendedor.Text = ""
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar vendedor.", ex)
        End Try
    End Sub


    Private Sub sbLimparTela()
        Try
            'limpa grid
            grdNFCE.DataSource = Nothing
            txtNumNFCE.Text = ""
            txtSEQ.Text = ""
            ' The default range runs from this same time yesterday to now.
            dtpDataInicial.Value = DateAdd(DateInterval.Day, -1, Now)
            dtpDataFinal.Value = Now
            txtVendedor.Text = ""
            chkAguardando.Checked = False
            chkConfirmado.Checked = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair(p_blnOk As Boolean)
        Try
            ' Only a capture passes True, so OK always means a record was loaded; every other exit
            ' returns Cancel.
            If p_blnOk Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

End Class
