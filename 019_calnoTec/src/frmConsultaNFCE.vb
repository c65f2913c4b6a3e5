' Windows form that searches issued NFC-e/NF-e records and acts on the row selected in its grid.
' The filters are key, number, series, sequence, date range, status, seller, customer, PDV and
' note type. The row can be captured or copied back to a calling screen, queried or cancelled at
' SEFAZ, have its number voided, be reissued after an error, be reprinted, or give rise to a new
' document for a return. Each action maps the selected grid row to objListaNFCE by index and
' usually reloads the full record through objNegocio before acting. Most actions end with
' sbPesquisar so the grid shows the new status. The second constructor puts the form in capture
' mode, and the caller reads NFCESelecionado after the form closes with DialogResult.OK.
Imports sa_glo_Componentes
Imports Configuracao
Imports sa_glo_FuncoesGlobais
Imports System.IO
Imports System.Xml

Public Class frmConsultaNFCE
    ''' <summary>
    ''' Both constructors replace this instance, so the argument-less negNFCE created here is not
    ''' the one the actions use.
    ''' </summary>
    Private objNegocio As New negNFCE
    ''' <summary>
    ''' True only with the capture-mode constructor. It gates Ctrl+C and the capture button, and
    ''' sbSelecao may still disable the button for a given row.
    ''' </summary>
    Private blnModoCaptura As Boolean = False
    ''' <summary>
    ''' Full record loaded by capture, copy or reissue. The caller reads it through NFCESelecionado
    ''' after an OK close.
    ''' </summary>
    Private objNFCESelecionado As basNFCEExtendida
    ''' <summary>
    ''' Results of the last search. The grid is bound directly to this list, so every action uses a
    ''' selected row's Index as the index into it. Each sbPesquisar replaces the list.
    ''' </summary>
    Private objListaNFCE As List(Of basNFCEResumo)
    Private objBiding As BindingSource
    ''' <summary>
    ''' Logo file path. When it is blank or the file does not exist, cancelling and reprinting use
    ''' My.Resources.Logotipo instead.
    ''' </summary>
    Private strLogotipo As String
    Private blnReenvio As Boolean
    ''' <summary>
    ''' Caixa data that sbReimprimir loads for the note being printed.
    ''' </summary>
    Private objCaixa As List(Of sa_pdv_Recebimento.basCaixa)
    Private objnegCaixa As sa_pdv_Recebimento.negCAIXA
    Private objNegPdv As sa_pdv_PDV.negPDV
    Private dblTroco As Double
    ''' <summary>
    ''' Standalone constructor: builds negNFCE for the given company and user and leaves capture
    ''' mode off. The logo path is read for Config.Empresa, not p_intEmpresa. objNegPdv is not set
    ''' here, and sbGerarCumpomDevolucaoNFCE reads it.
    ''' </summary>
    Sub New(p_intEmpresa As Integer, p_strUsuario As String)
        Try
            InitializeComponent()

            objNegocio = New negNFCE(p_intEmpresa, p_strUsuario)
            blnModoCaptura = False
            blnReenvio = False
            objNFCESelecionado = Nothing
            Dim objNegLogotipo As New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
            strLogotipo = objNegLogotipo.fnConsultaLogotipo(Config.Empresa)
            objNegLogotipo = Nothing
            Me.txtChaveNFCE.Focus()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Capture-mode constructor: reuses the caller's negNFCE and logo path instead of loading them.
    ''' It keeps the PDV object whose selected PDV number and shift go into the return receipt.
    ''' </summary>
    Sub New(p_objNegiocio As negNFCE, p_strLogotipo As String, p_objNegPDV As sa_pdv_PDV.negPDV)
        Try
            InitializeComponent()
            objNegocio = p_objNegiocio
            blnModoCaptura = True
            blnReenvio = False
            objNFCESelecionado = Nothing
            strLogotipo = p_strLogotipo
            Me.txtChaveNFCE.Focus()
            objNegPdv = p_objNegPDV
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub frmConsultaNFCE_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' VB evaluates And before Or, so this test means Escape with no modifier, or Ctrl+S,
            ' and both close with Cancel. Ctrl+C captures only in capture mode, Ctrl+P searches,
            ' Ctrl+R reprints and Ctrl+E cancels. Errors from any of these are shown in a message
            ' box rather than propagated.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Or e.Modifiers = Keys.Control And e.KeyCode = Keys.S Then
                sbSair(False)
            ElseIf blnModoCaptura AndAlso e.Modifiers = Keys.Control And e.KeyCode = Keys.C Then
                sbCapturar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.P Then
                sbPesquisar()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.R Then
                sbReimprimir()
            ElseIf e.Modifiers = Keys.Control And e.KeyCode = Keys.E Then
                sbCancelar()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub frmConsultaNFCE_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The filters are reset to their defaults before the automatic search, so the first
            ' list covers the last 24 hours with the default status boxes.
            sbCarregarTela()
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnCancelar_Click(sender As Object, e As EventArgs) Handles btnCancelar.Click
        Try
            sbCancelar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnBusca_Click(sender As Object, e As EventArgs) Handles btnBusca.Click
        Try
            sbBuscar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnReimprimir_Click(sender As Object, e As EventArgs) Handles btnReimprimir.Click
        Try
            sbReimprimir()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnCapturar_Click(sender As Object, e As EventArgs) Handles btnCapturar.Click
        Try
            sbCapturar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtNumericos_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSEQ.KeyPress,
                                                                                        txtNumNFCE.KeyPress,
                                                                                        txtSerieNFCE.KeyPress,
                                                                                        txtChaveNFCE.KeyPress,
                                                                                        txtVendedor.KeyPress,
                                                                                        txtNumPdv.KeyPress,
                                                                                        txtCliente.KeyPress
        Try
            ' The typed character is replaced with fnSoValor's result. If that call throws, the
            ' exception is dropped and the key keeps its original character.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtSEQ.GotFocus,
                                                                            txtNumNFCE.GotFocus,
                                                                            txtSerieNFCE.GotFocus,
                                                                            txtChaveNFCE.GotFocus,
                                                                            txtVendedor.GotFocus,
                                                                            txtCliente.GotFocus,
                                                                            txtNumPdv.GotFocus
        Try
            ' Runs sbSelecionaTudo on each filter box as it gains focus. Errors are ignored here.
            sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub grdNFCE_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdNFCE.CellClick
        Try
            ' Re-evaluates whether the clicked row may be captured.
            sbSelecao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnGerarDocumento_Click(sender As Object, e As EventArgs) Handles btnGerarDocumento.Click
        Try
            sbGerarDocumento()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnCopiar_Click(sender As Object, e As EventArgs) Handles btnCopiar.Click
        Try
            sbCopiar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnReenvio_Click(sender As Object, e As EventArgs) Handles btnReenvio.Click
        Try
            sbReenviar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Config.Empresa
            ' The title bar shows the file version of the running assembly and the operator. The
            ' capture button follows the mode, and then the filters are reset.
            Titulo1.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            btnCapturar.Enabled = blnModoCaptura

            sbLimparTela()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
    Private Sub sbSelecao()
        Try
            If grdNFCE.SelectedRows.Count > 0 Then
                Dim objAuxNFCE As basNFCEResumo = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                ' Nothing is read from storage here. The summary row is wrapped in a basNFCE only
                ' to read its Status as the enum.
                Dim objNFCE As New basNFCE(objAuxNFCE)

                ' Capture is disabled for invoices already Ok or Cancelado and enabled for any
                ' other status in capture mode. In standalone mode it stays disabled.
                If objNFCE.Status = enm_StatusNFCE.Ok Or objNFCE.Status = enm_StatusNFCE.Cancelado Then
                    btnCapturar.Enabled = False
                Else
                    btnCapturar.Enabled = blnModoCaptura
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub
    Private Sub sbPesquisar()
        Try

            Dim objFiltros As New clsFiltrosNFCE
            objFiltros.Empresa = Config.Empresa
            ' blnAux stays True only when none of key, number, series or sequence is given. Any
            ' one of those drops the date range and the status boxes, which then keep the filter
            ' object's defaults. Seller, customer and PDV always apply, with 0 when the box is
            ' blank.
            Dim blnAux As Boolean = True


            ' Only a full 44-character key is used. A shorter one is sent as "" and does not count
            ' as an identifying filter. Example: 43 digits typed gives ChaveNFCE "" with blnAux
            ' still True, so dates and statuses apply.
            If txtChaveNFCE.Text.Length = 44 Then
                objFiltros.ChaveNFCE = txtChaveNFCE.Text
                blnAux = False
            Else
                objFiltros.ChaveNFCE = ""
            End If

            If txtNumNFCE.Text <> "" Then
                ' CLng throws on text that is not a whole number or does not fit a Long, and the
                ' error surfaces as "Erro ao Pesquisar.".
                objFiltros.NumNFCE = CLng(txtNumNFCE.Text)
                blnAux = False
            Else
                objFiltros.NumNFCE = 0
            End If

            If txtSerieNFCE.Text <> "" Then
                objFiltros.SerieNFCE = CLng(txtSerieNFCE.Text)
                blnAux = False
            Else
                objFiltros.SerieNFCE = 0
            End If

            If txtSEQ.Text <> "" Then
                objFiltros.Seq = CLng(txtSEQ.Text)
                blnAux = False
            Else
                objFiltros.Seq = 0
            End If

            If blnAux Then
                objFiltros.DataInicial = fnConverterData(dtpDataInicial.Value)
                objFiltros.DataFinal = fnConverterData(dtpDataFinal.Value)

                objFiltros.StatusOk = chkOk.Checked
                objFiltros.StatusErro = chkErro.Checked
                objFiltros.StatusCancelado = chkCancelado.Checked
                objFiltros.StatusOutros = chkOutros.Checked
                objFiltros.StatusAberto = chkAberto.Checked
                objFiltros.StatusContigencia = chkContigencia.Checked
                objFiltros.StatusDevolucao = chkDevolucao.Checked
                objFiltros.StatusOlive = chkOlive.Checked
            End If

            If txtVendedor.Text <> "" Then
                objFiltros.Vendedor = CLng(txtVendedor.Text)
            Else
                objFiltros.Vendedor = 0
            End If

            If txtCliente.Text <> "" Then
                objFiltros.Cliente = CLng(txtCliente.Text)
            Else
                objFiltros.Cliente = 0
            End If

            If txtNumPdv.Text <> "" Then
                objFiltros.PDV = CInt(txtNumPdv.Text)
            Else
                objFiltros.PDV = 0
            End If

            ' Type filter: only NFE checked gives "NFE", only NFCE gives "NFCE", and both give "".
            ' With neither checked, TipoNota is not assigned here.
            If chkNFE.Checked Then
                objFiltros.TipoNota = "NFE"
            ElseIf chkNFCE.Checked Then
                objFiltros.TipoNota = "NFCE"
            End If

            If chkNFE.Checked AndAlso chkNFCE.Checked Then
                objFiltros.TipoNota = ""
            End If

            ' The list is replaced before rebinding, so row indices taken from the grid afterwards
            ' refer to the new results.
            objListaNFCE = objNegocio.fnPesquisarNFCEPorFiltros(objFiltros)
            sbCarregarGrid()
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar.", ex)
        End Try
    End Sub
    Private Sub sbBuscar()
        Try

            If grdNFCE.SelectedRows.Count > 0 Then
                Dim objAuxNFCE As basNFCEResumo = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)


                ' Asks for confirmation first. Declining ends the action without a query.
                If MostraMsg.sbMsgSimNao("Atençao, deseja realmente efetuar a busca da NFCE atual?", "NFCE", 1) = MsgBoxResult.Yes Then

                    Dim objNFCE As basNFCEExtendida
                    ' The full record is loaded before the wait message appears. The protocol is
                    ' then queried for the configured environment.
                    objNFCE = objNegocio.fnConsultaExtendido(Config.Empresa, objAuxNFCE.Id, objAuxNFCE.PDV)

                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Consultando...")

                    Dim XmlRetorno As XDocument = objNegocio.fnConsultaProtocoloNCFe(objNFCE, Config.IN_AmbienteNFCE)

                    ' The wait message is closed before any result box. The Finally closes it
                    ' again, which also covers a throw from the query.
                    MostraMsg.sbFinalizaMsgAguarde()

                    ' SITUACAO is compared with numbers here, so its text is converted and "0" or
                    ' "00" both match 0. 0 reports success with the returned message, 15 a
                    ' homologated cancellation, 16 the returned message as information, and any
                    ' other value an error. Every outcome then refreshes the grid.
                    If XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = 0 Then

                        MostraMsg.sbMsgOk("Consulta efetuada com sucesso. " & XmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value, "NFC-e")
                        sbPesquisar()

                    ElseIf XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = 15 Then

                        MostraMsg.sbMsgOk("Cancelamento de NF-e homologado", "NFC-e", ImagemMsg.Informacao)
                        sbPesquisar()

                    ElseIf XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = 16 Then

                        MostraMsg.sbMsgOk(XmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value, "NFC-e", ImagemMsg.Informacao)
                        sbPesquisar()

                    Else

                        MostraMsg.sbMsgOk("Erro na consulta: " & XmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value, "NFC-e", ImagemMsg.Alerta)
                        sbPesquisar()

                    End If
                End If
            Else
                MostraMsg.sbMsgOk("Nenhuma NFc-e selecionada favor selecionar uma NFc-e.", "NFC-e", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao buscar.", ex)
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub
    Private Sub sbCarregarGrid()
        Try
            grdNFCE.DataSource = Nothing
            grdNFCE.Rows.Clear()
            grdNFCE.Columns.Clear()

            objBiding = New BindingSource
            objBiding.DataSource = objListaNFCE
            grdNFCE.DataSource = objBiding

            grdNFCE.Columns(0).HeaderText = "ID"
            grdNFCE.Columns(1).HeaderText = "Num. PDV"
            grdNFCE.Columns(2).HeaderText = "Status"
            grdNFCE.Columns(3).HeaderText = "Num. Doc."
            grdNFCE.Columns(4).HeaderText = "Num."
            grdNFCE.Columns(5).HeaderText = "Série"
            grdNFCE.Columns(6).HeaderText = "Modelo"
            grdNFCE.Columns(7).HeaderText = "Chave"
            grdNFCE.Columns(8).HeaderText = "Vendedor"
            grdNFCE.Columns(9).HeaderText = "Cliente"
            grdNFCE.Columns(10).HeaderText = "Data/Hora"
            grdNFCE.Columns(11).HeaderText = "Val. Total"
            grdNFCE.Columns(12).HeaderText = "Usuário"
            grdNFCE.Columns(13).HeaderText = "Mensagem"

            grdNFCE.AutoResizeColumns()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub sbCapturar()
        Try
            If grdNFCE.SelectedRows.Count > 0 Then
                Dim objAuxNFCE As basNFCEResumo = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                ' Loads the full record and closes with OK so the caller can read it. A Devolução
                ' record is loaded but the form stays open, and it remains in objNFCESelecionado.
                ' With no row selected nothing happens.
                objNFCESelecionado = objNegocio.fnConsultaExtendido(Config.Empresa, objAuxNFCE.Id, objAuxNFCE.PDV)
                If objNFCESelecionado.Status <> enm_StatusNFCE.Devolução Then
                    sbSair(True)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub
    Private Sub sbCopiar()
        Try
            If grdNFCE.SelectedRows.Count > 0 Then
                Dim objAuxNFCE As basNFCEResumo = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                ' Loads the full record and closes with OK. Before closing it sets Status to Ok
                ' and StatusTela to Codigo on the loaded object only, and nothing is persisted
                ' here. Copying does not depend on capture mode or on the row's status.
                objNFCESelecionado = objNegocio.fnConsultaExtendido(Config.Empresa, objAuxNFCE.Id, objAuxNFCE.PDV)
                objNFCESelecionado.Status = enm_StatusNFCE.Ok
                objNFCESelecionado.StatusTela = enm_ModoTela.Codigo
                sbSair(True)

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub
    Private Function fnVerificarCancelamento(ByVal p_objTBPNF As List(Of sa_cad_TipoMovimento.basTipoMovimento), ByVal objAuxNotaCompleta As basNFCEExtendida) As Boolean
        Try
            ' Uses the first movement type's Nfemiss and the time elapsed from the note's date and
            ' time to now. "65" allows under 30 minutes and "55" under 24 hours; past the window
            ' it warns and returns False. Example: "65" issued 10:00 and checked at 10:20 gives 20
            ' and True, while at 10:45 it gives 45, a warning and False. Any other Nfemiss matches
            ' no branch, so the function returns False without a message. An empty list makes
            ' First throw.
            If p_objTBPNF.First.Nfemiss.Trim = "65" AndAlso DateDiff(DateInterval.Minute, fnConverterData(objAuxNotaCompleta.Data, objAuxNotaCompleta.Hora), Now) < 30 Then
                Return True

            ElseIf p_objTBPNF.First.Nfemiss.Trim = "65" AndAlso DateDiff(DateInterval.Minute, fnConverterData(objAuxNotaCompleta.Data, objAuxNotaCompleta.Hora), Now) >= 30 Then
                MostraMsg.sbMsgOk("Prazo de cancelamento ultrapassado (30 Minutos).", "NFC-e", ImagemMsg.Alerta)
                Return False

            ElseIf p_objTBPNF.First.Nfemiss.Trim = "55" AndAlso DateDiff(DateInterval.Hour, fnConverterData(objAuxNotaCompleta.Data, objAuxNotaCompleta.Hora), Now) < 24 Then

                Return True

            ElseIf p_objTBPNF.First.Nfemiss.Trim = "55" AndAlso DateDiff(DateInterval.Hour, fnConverterData(objAuxNotaCompleta.Data, objAuxNotaCompleta.Hora), Now) >= 24 Then

                MostraMsg.sbMsgOk("Prazo de cancelamento ultrapassado (24 Horas).", "NFE", ImagemMsg.Alerta)
                Return False

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Private Sub sbCancelar()
        Try

            ' Chooses the path from the summary Status text, trimmed and upper-cased. "OK" cancels
            ' through SEFAZ after confirmation, permission and deadline checks. "DEVOLUÇÃO",
            ' "ERRO" and "CONTINGENCIA" are handled locally, and the last two split on whether a
            ' log document exists (Seq <> 0). Any other status gets only a warning.
            ' blnErroCancelamento records that the user declined to void the number, and it
            ' suppresses the final message.
            Dim blnErroCancelamento As Boolean = False

            Dim blnRetorno As Boolean

            Dim objNegDevolucao = New sa_pdv_Recebimento.negDEVOLUCAO(Config.Empresa, Config.Usuario)
            Dim objDEVOLUCAO As List(Of sa_pdv_Recebimento.basDEVOLUCAO)

            Dim objNotaAtual As basNFCEResumo
            Dim objNotaAtualCompleta As basNFCEExtendida
            Dim objDocAux As sa_log_Documento.basDocumentoExtendido
            Dim objLogDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim strMotivo As String
            Dim imgLogotipo As Image
            Dim objTpMovimento = New sa_cad_TipoMovimento.negTipoMovimento(Config.Empresa, Config.Usuario)

            objDEVOLUCAO = New List(Of sa_pdv_Recebimento.basDEVOLUCAO)

            If grdNFCE.SelectedRows.Count > 0 Then
                objNotaAtual = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)

                If objNotaAtual.Status.Trim.ToUpper = "OK" Then

                    If MostraMsg.sbMsgSimNao("Atençao, deseja realmente cancelar o " & objNotaAtual.Modelo.Trim & " atual?", "NFCE", 1) = MsgBoxResult.Yes Then

                        ' The current user needs the CANCNF permission under CALNOTEC; without it
                        ' only a warning is shown.
                        If sa_seg_Seguranca.negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "CALNOTEC", "CANCNF") Then

                            objNotaAtualCompleta = objNegocio.fnConsultaExtendido(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)

                            ' Movement type rows for the note's Tipomovimento.
                            ' fnVerificarCancelamento reads only the first.
                            Dim objAuxTpMovimento As List(Of sa_cad_TipoMovimento.basTipoMovimento) = objTpMovimento.fnConsulta01(Config.Empresa, objNotaAtualCompleta.Tipomovimento)

                            If fnVerificarCancelamento(objAuxTpMovimento, objNotaAtualCompleta) Then

                                strMotivo = MostraMsg.sbMsgPrompt("Motivo do cancelamento.", "NFc-e")

                                ' The logo is a new Bitmap loaded from the file when one exists,
                                ' otherwise the embedded resource. It is disposed after the
                                ' attempt, including on the early exit for rejection 501.
                                If strLogotipo.Trim <> "" AndAlso File.Exists(strLogotipo) Then
                                    imgLogotipo = New Bitmap(strLogotipo)
                                Else
                                    imgLogotipo = My.Resources.Logotipo
                                End If

                                ' A nonblank reason shorter than 30 characters after trimming is
                                ' padded with spaces to 29 characters and given a final period, so
                                ' it reaches at least 30. Example: "Erro" becomes "Erro", then 25
                                ' spaces, then "." (30 characters). A blank reason is passed on
                                ' unchanged.
                                If strMotivo.Trim <> "" AndAlso strMotivo.Trim.Length < 30 Then
                                    strMotivo = strMotivo.PadRight(29, CChar(" ")) & "."
                                End If

                                MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                                ' Records whether the number was voided rather than cancelled.
                                ' This picks which success message is shown.
                                Dim blnInut As Boolean = False
                                Try
                                    Try
                                        ' Runs before the cancel request, and its return value is
                                        ' not used here. If it throws, the handler below asks before
                                        ' voiding the number, as it does for a failed cancel.
                                        objNegocio.fnConsultaProtocoloNCFe(objNotaAtualCompleta, Config.IN_AmbienteNFCE)
                                        ' A True return marks the record Cancelado and persists
                                        ' it. A False return is treated as the note not existing
                                        ' at SEFAZ, and the user is offered voiding of the number
                                        ' instead.
                                        If objNegocio.fnCancelarNFCESefaz(objNotaAtualCompleta, strMotivo, imgLogotipo, True) Then

                                            objNotaAtualCompleta.Status = enm_StatusNFCE.Cancelado

                                            objNegocio.fnPersistir(objNotaAtualCompleta)
                                            blnRetorno = True

                                        Else
                                            If MostraMsg.sbMsgSimNao(objNotaAtual.Modelo.Trim & " não encontrada na base da SEFAZ, deseja inutilizar a numeração?", "", 0) = MsgBoxResult.Yes Then
                                                Try
                                                    ' Voiding path: void the number, mark the record
                                                    ' Cancelado, cancel the log document and persist. If
                                                    ' any step throws, blnRetorno becomes False and the
                                                    ' log message is shown; steps that finished before
                                                    ' the throw stay done.
                                                    objNegocio.fnInutilizarNumeracao(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                                    objNotaAtualCompleta.Status = enm_StatusNFCE.Cancelado
                                                    objNegocio.fnCancelarDocumento(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                                    objNegocio.fnPersistir(objNotaAtualCompleta)
                                                    blnRetorno = True
                                                    blnInut = True
                                                Catch ex2 As Exception
                                                    blnRetorno = False
                                                End Try
                                            Else
                                                blnErroCancelamento = True
                                            End If
                                        End If


                                    Catch ex As Exception
                                        ' The 501 rejection is recognised only by this exact
                                        ' message text. Any other wording, and any other exception
                                        ' from the protocol query or the cancel call, asks before
                                        ' voiding the number. Exit Sub still runs the
                                        ' outer Finally, which closes the wait message.
                                        If ex.Message = "Erro no cancelamento de NFCE 501 - Rejeicao: Prazo de Cancelamento Superior ao Previsto na Legislacao" Then
                                            MostraMsg.sbMsgErro(ex, Config.Usuario)
                                            imgLogotipo.Dispose()
                                            Exit Sub
                                        ElseIf MostraMsg.sbMsgSimNao("Erro no cancelamento: " & ex.Message & vbNewLine & "Deseja inutilizar a numeração?", "", 0) = MsgBoxResult.Yes Then

                                            Try
                                                objNegocio.fnInutilizarNumeracao(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                                objNotaAtualCompleta.Status = enm_StatusNFCE.Cancelado
                                                objNegocio.fnCancelarDocumento(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                                objNegocio.fnPersistir(objNotaAtualCompleta)
                                                blnRetorno = True
                                                blnInut = True
                                            Catch ex2 As Exception
                                                blnRetorno = False
                                            End Try
                                        Else
                                            blnErroCancelamento = True
                                        End If
                                    End Try
                                Catch ex As Exception

                                    ' Reached only when the inner Catch block itself throws, for
                                    ' example from one of its message boxes. This path voids the
                                    ' number without asking the user.
                                    Try
                                        objNegocio.fnInutilizarNumeracao(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                        objNotaAtualCompleta.Status = enm_StatusNFCE.Cancelado
                                        objNegocio.fnCancelarDocumento(objNotaAtualCompleta.Seqdoc, objNotaAtualCompleta.Numnfce, objNotaAtualCompleta.Serienfce)
                                        objNegocio.fnPersistir(objNotaAtualCompleta)
                                        blnRetorno = True
                                        blnInut = True
                                    Catch ex2 As Exception
                                        blnRetorno = False
                                    End Try

                                End Try

                                ' Closes the wait message and releases the logo before reporting.
                                ' The outer Finally closes the message again.
                                MostraMsg.sbFinalizaMsgAguarde()
                                imgLogotipo.Dispose()

                                ' No message is shown when the user declined voiding. Otherwise
                                ' blnRetorno and blnInut select between cancel success, void
                                ' success and the log error, and a success refreshes the grid.
                                If blnErroCancelamento = False Then
                                    If blnRetorno = True Then
                                        If blnInut = False Then
                                            MostraMsg.sbMsgOk("Cancelamento efetuado com sucesso.", "NFC-e")
                                        Else
                                            MostraMsg.sbMsgOk("Inutilização efetuada com sucesso.", "NFC-e")
                                        End If
                                        sbPesquisar()
                                    Else
                                        MostraMsg.sbMsgOk("Erro no cancelamento favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                                    End If
                                End If

                            End If
                        Else
                            MostraMsg.sbMsgOk("Usuário sem permissão.", "NFC-e", ImagemMsg.Alerta)
                        End If
                    End If
                ElseIf objNotaAtual.Status.Trim.ToUpper = "DEVOLUÇÃO" Then

                    ' Devolução branch: runs without the confirmation, permission or deadline
                    ' checks of the Ok branch. It cancels the NFC-e record, sets each linked
                    ' devolution to Status "1" and saves it, cancels the log document, then
                    ' cancels its financial entries. Only fnCancelarDoc's result decides the
                    ' message; fnCancelarNFCE's result is not read.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                    objNegocio.fnCancelarNFCE(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)

                    objDEVOLUCAO = objNegDevolucao.fnConsultaIdNfceDevolucao(Config.Empresa, objNotaAtual.Id)
                    If objDEVOLUCAO.Count > 0 Then
                        objDEVOLUCAO.ForEach(Sub(Devolucao)
                                                 Devolucao.Status = "1"
                                                 objNegDevolucao.sbAlterar(Devolucao)
                                             End Sub)
                    End If

                    blnRetorno = objLogDocumento.fnCancelarDoc(objNotaAtual.Seq)

                    Try
                        ' A financial failure is rethrown with its own message, and the outer
                        ' handler wraps it as "Erro ao cancelar.". The success message is then not
                        ' shown, although the earlier steps have completed.
                        Using objNegFin As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                            objDocAux = objLogDocumento.fnConsultaDocumentoCompleto(Config.Empresa, objNotaAtual.Seq)
                            objNegFin.sbCancelarFinanceiro(objDocAux)
                        End Using
                    Catch ex As Exception
                        Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
                    End Try


                    MostraMsg.sbFinalizaMsgAguarde()
                    If blnRetorno = True Then
                        MostraMsg.sbMsgOk("Cancelamento efetuado com sucesso.", "NFC-e")
                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Erro no cancelamento favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                    End If

                ElseIf objNotaAtual.Status.Trim.ToUpper = "ERRO" AndAlso objNotaAtual.Seq <> 0 Then
                    ' ERRO with a log document: voids the number using the summary's Seq, NumNFCE
                    ' and Serie, and cancels the log document. It then reloads the full record,
                    ' marks it Cancelado with an empty message, persists it and cancels its
                    ' financial entries. fnCancelarDoc's result picks the message.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                    objNegocio.fnInutilizarNumeracao(objNotaAtual.Seq, objNotaAtual.NumNFCE, objNotaAtual.Serie)
                    blnRetorno = objLogDocumento.fnCancelarDoc(objNotaAtual.Seq)
                    objNotaAtualCompleta = objNegocio.fnConsultaExtendido(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)
                    objNotaAtualCompleta.Status = enm_StatusNFCE.Cancelado
                    objNotaAtualCompleta.Mensagem = ""
                    objNegocio.fnPersistir(objNotaAtualCompleta)

                    Try
                        Using objNegFin As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                            objDocAux = objLogDocumento.fnConsultaDocumentoCompleto(Config.Empresa, objNotaAtual.Seq)
                            objNegFin.sbCancelarFinanceiro(objDocAux)
                        End Using
                    Catch ex As Exception
                        Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
                    End Try

                    MostraMsg.sbFinalizaMsgAguarde()
                    If blnRetorno = True Then
                        MostraMsg.sbMsgOk("Inutilização efetuada com sucesso.", "NFC-e")
                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Erro no inutilização favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                    End If

                ElseIf objNotaAtual.Status.Trim.ToUpper = "ERRO" AndAlso objNotaAtual.Seq = 0 Then
                    ' ERRO without a log document (Seq = 0): only the NFC-e record is cancelled,
                    ' with no voiding or financial step. fnCancelarNFCE's result picks the
                    ' message.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                    blnRetorno = objNegocio.fnCancelarNFCE(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)
                    MostraMsg.sbFinalizaMsgAguarde()
                    If blnRetorno = True Then
                        MostraMsg.sbMsgOk("Cancelamento efetuado com sucesso.", "NFC-e")
                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Erro no inutilização favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                    End If

                ElseIf objNotaAtual.Status.Trim.ToUpper = "CONTINGENCIA" AndAlso objNotaAtual.Seq <> 0 Then
                    ' CONTINGENCIA with a log document: voids the number, cancels the log document
                    ' and the NFC-e record, then the financial entries. Only fnCancelarDoc's
                    ' result decides success.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                    objNegocio.fnInutilizarNumeracao(objNotaAtual.Seq, objNotaAtual.NumNFCE, objNotaAtual.Serie)
                    blnRetorno = objLogDocumento.fnCancelarDoc(objNotaAtual.Seq)
                    objNegocio.fnCancelarNFCE(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)

                    Try
                        Using objNegFin As New sa_fin_Financeiro.negFinanceiro(Config.Empresa, Config.Usuario)
                            objDocAux = objLogDocumento.fnConsultaDocumentoCompleto(Config.Empresa, objNotaAtual.Seq)
                            objNegFin.sbCancelarFinanceiro(objDocAux)
                        End Using
                    Catch ex As Exception
                        Throw New Exception("Nota finalizada porém com erro no financeiro faver verificar log.", ex)
                    End Try

                    MostraMsg.sbFinalizaMsgAguarde()
                    If blnRetorno = True Then
                        MostraMsg.sbMsgOk("Inutilização efetuada com sucesso.", "NFC-e")
                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Erro no inutilização favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                    End If

                ElseIf objNotaAtual.Status.Trim.ToUpper = "CONTINGENCIA" AndAlso objNotaAtual.Seq = 0 Then
                    ' CONTINGENCIA without a log document behaves like ERRO with Seq = 0.
                    MostraMsg.sbIniciaMsgAguarde(-1, -1, "Cancelando...")
                    blnRetorno = objNegocio.fnCancelarNFCE(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)
                    MostraMsg.sbFinalizaMsgAguarde()
                    If blnRetorno = True Then
                        MostraMsg.sbMsgOk("Cancelamento efetuado com sucesso.", "NFC-e")
                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Erro no inutilização favor verificar log.", "NFC-e", ImagemMsg.Alerta)
                    End If
                Else
                    ' Reached for statuses such as Cancelado or Aberto.
                    MostraMsg.sbMsgOk("Favor selecionar uma NFc-e com status Ok para cancelar.", "NFC-e", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhuma NFc-e selecionada favor selecionar uma NFc-e.", "NFC-e", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar.", ex)
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub
    Private Sub sbGerarDocumento()
        Try

            Dim objNotaAtual As New basNFCEResumo
            Dim objNotaAtualCompleta As New basNFCEExtendida
            Dim objDevolucao As New List(Of sa_pdv_Recebimento.basDEVOLUCAO)
            Dim objNegDevolucao As New sa_pdv_Recebimento.negDEVOLUCAO(Config.Empresa, Config.Usuario)
            Dim objDocAux As New List(Of sa_log_Documento.basDocumento)
            Dim objLogDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim objItensAux As New List(Of sa_log_Documento.basItemDocumento)
            Dim objLogItemDocumento As New sa_log_Documento.negItemDocumento(Config.Empresa, Config.Usuario)

            If grdNFCE.SelectedRows.Count > 0 Then
                objNotaAtual = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                ' Only Devolução rows go further. The full record and the log documents for the
                ' row's Seq are loaded. Each document that has items and Status "2" gets a new
                ' document from fnFaturarDocumento, whose Seq is stored in the record's Seqdoc and
                ' persisted. With several such documents each one overwrites Seqdoc, so the last
                ' one stays. Documents with any other status report that the document already
                ' exists.
                If objNotaAtual.Status.Trim.ToUpper = "DEVOLUÇÃO" Then
                    objNotaAtualCompleta = objNegocio.fnConsultaExtendido(Config.Empresa, objNotaAtual.Id, objNotaAtual.PDV)

                    objDocAux = objLogDocumento.fnConsulta01(Config.Empresa, objNotaAtual.Seq)
                    If objDocAux.Count > 0 Then

                        objDocAux.ForEach(Sub(Documento)

                                              objItensAux = objLogItemDocumento.fnConsulta01(Config.Empresa, Documento.Seq)

                                              If objItensAux.Count > 0 Then
                                                  If Documento.Status.Trim = "2" Then
                                                      ' The loaded document's Seq is set to 0 before it is
                                                      ' passed to fnFaturarDocumento, which inserts it as
                                                      ' a new document.
                                                      Documento.Seq = 0
                                                      objNotaAtualCompleta.Seqdoc = fnFaturarDocumento(Documento, objItensAux)

                                                      objNegocio.fnPersistir(objNotaAtualCompleta)
                                                      MostraMsg.sbMsgOk("Documento " & objNotaAtualCompleta.Seqdoc & " gerado com sucesso para NFC-e " & objNotaAtualCompleta.Id & ".", "NFC-e")
                                                      ' The grid refresh happens inside the loop. It
                                                      ' replaces objListaNFCE but not objDocAux, which the
                                                      ' loop is walking.
                                                      sbPesquisar()
                                                  Else
                                                      MostraMsg.sbMsgOk("Documento já existente.", "NFC-e", ImagemMsg.Alerta)
                                                  End If
                                              Else
                                                  MostraMsg.sbMsgOk("Itens do Documento referido a Nota não encontrados.", "NFC-e", ImagemMsg.Alerta)
                                              End If
                                          End Sub)
                    Else
                        MostraMsg.sbMsgOk("Documento referido a Nota não encontrado.", "NFC-e", ImagemMsg.Alerta)
                    End If
                Else
                    MostraMsg.sbMsgOk("Só é possível gerar documento de devoluções.", "NFC-e", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhuma NFc-e selecionada favor selecionar uma NFc-e.", "NFC-e", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao gerar documento.", ex)
        End Try
    End Sub
    Private Function fnFaturarDocumento(ByVal p_objDocumento As sa_log_Documento.basDocumento, ByVal p_objItensDocumento As List(Of sa_log_Documento.basItemDocumento)) As Integer
        Try
            Dim ItemAux As sa_log_Documento.basItemDocumento
            Dim objAuxDocumento As sa_log_Documento.basDocumentoExtendido
            Dim objAuxNotaCompleta As sa_log_Documento.basDocumentoExtendido
            Dim objLogDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim objNegCFOP As New sa_cad_CFOP.negCFOP(Config.Empresa, Config.Usuario)

            Dim objAuxTBCFOP As New List(Of sa_cad_CFOP.basCFOP)

            ' Wraps the given document and its items in a basDocumentoExtendido and inserts it to
            ' obtain a new Seq. It then adjusts the header and items, saves the header, and reads
            ' the stored document back to copy item fields and save each item. The new Seq is
            ' returned.
            objAuxDocumento = New sa_log_Documento.basDocumentoExtendido(p_objDocumento)
            objAuxDocumento.Itens = p_objItensDocumento

            ' Seqmat is cleared on every item before the insert. The final loop later copies it
            ' back from the reloaded document.
            For i = 0 To objAuxDocumento.Itens.Count - 1
                objAuxDocumento.Itens.Item(i).Seqmat = 0
            Next

            objAuxDocumento.Seq = objLogDocumento.fnInsereDoc(objAuxDocumento)
            objAuxDocumento.Serienf = ""
            objAuxDocumento.Numnf = ""
            ' Natoper comes from the first item and Nomenop from the last CFOP row found for it.
            ' An empty item list or no matching CFOP makes First or Last throw
            ' InvalidOperationException.
            objAuxDocumento.Natoper = objAuxDocumento.Itens.First.Natoper
            objAuxTBCFOP = objNegCFOP.fnConsulta01(Config.Empresa, objAuxDocumento.Natoper)
            objAuxDocumento.Nomenop = objAuxTBCFOP.Last.Descricao
            objAuxDocumento.Tipofc = 0
            objAuxDocumento.Seqrelacionado = p_objDocumento.Seq


            ' For each item: clear series and number, take the header's Tpmov, set Cstipi "53" and
            ' compute Valorfinal = Valitem - Valdesc + Valacresc. Example: 100, 10 and 2 give 92.
            For i = 0 To objAuxDocumento.Itens.Count - 1
                objAuxDocumento.Itens.Item(i).Serienf = ""
                objAuxDocumento.Itens.Item(i).Numnf = ""
                objAuxDocumento.Itens.Item(i).Tpmov = objAuxDocumento.Tpmov
                objAuxDocumento.Itens.Item(i).Cstipi = "53"
                objAuxDocumento.Itens.Item(i).Valorfinal = (objAuxDocumento.Itens.Item(i).Valitem - objAuxDocumento.Itens.Item(i).Valdesc) + objAuxDocumento.Itens.Item(i).Valacresc
            Next

            ' The header total uses the same rule. Example: Valtotprod 250, Valdesc 20 and
            ' Valacres 5 give Valtotnota 235.
            objAuxDocumento.Valtotnota = (objAuxDocumento.Valtotprod - objAuxDocumento.Valdesc) + objAuxDocumento.Valacres

            ' The header is saved through a basDocumento built from the extended object. The
            ' complete document is then reloaded so the item lookup below sees what was stored.
            objLogDocumento.sbAlterar(New sa_log_Documento.basDocumento(objAuxDocumento))
            objAuxNotaCompleta = objLogDocumento.fnConsultaDocumentoCompleto(Config.Empresa, objAuxDocumento.Seq)

            objAuxDocumento.Itens.ForEach(Sub(ITEM)

                                              ' Matches each in-memory item to the stored one by
                                              ' Empresa, new Seq and Item number; items with no
                                              ' match are left unchanged and not saved. For a
                                              ' match, Seqmat, Flcmes and Qtdest come from the
                                              ' stored item, and the item is saved under the new
                                              ' Seq.
                                              ItemAux = objAuxNotaCompleta.Itens.Find(Function(AuxItem)
                                                                                          Return AuxItem.Empresa = objAuxDocumento.Empresa And
                                                                                               AuxItem.Seq = objAuxDocumento.Seq And
                                                                                               AuxItem.Item = ITEM.Item
                                                                                      End Function)

                                              If Not ItemAux Is Nothing Then
                                                  ITEM.Seqmat = ItemAux.Seqmat
                                                  ITEM.Flcmes = ItemAux.Flcmes
                                                  ITEM.Qtdest = ItemAux.Qtdest
                                                  ITEM.Seq = objAuxDocumento.Seq

                                                  objLogDocumento.NegItens.sbAlterar(ITEM)
                                              End If
                                          End Sub)

            Return objAuxDocumento.Seq

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    Private Sub sbReimprimir()
        Try
            Dim objNotaAtual As basNFCEResumo
            Dim objLogDocumento As sa_log_Documento.negDocumento
            Dim blnModel As Boolean
            Dim imgLogotipo As Image
            Dim objAuxComp As List(Of sa_pdv_Recebimento.basNFCEImpressoes)
            Dim blnCompro As Boolean
            Dim objDevolucao As New List(Of sa_pdv_Recebimento.basDEVOLUCAO)
            Dim objAuxDevolucao As New sa_pdv_Recebimento.basDEVOLUCAO
            Dim objNegDevolucao As New sa_pdv_Recebimento.negDEVOLUCAO(Config.Empresa, Config.Usuario)
            Dim objNegVendedor As New sa_cad_Vendedor.negVendedor(Config.Empresa, Config.Usuario)
            Dim objAuxVendedor As New List(Of sa_cad_Vendedor.basVendedor)

            If grdNFCE.SelectedRows.Count > 0 Then
                objNotaAtual = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                ' Ok, Cancelado and Contingencia rows are reprinted from the stored NF-e XML of
                ' their log document. Devolução rows print the return receipt. Other statuses get
                ' only a warning.
                If objNotaAtual.Status.Trim.ToUpper = "OK" Or objNotaAtual.Status.Trim.ToUpper = "CANCELADO" Or objNotaAtual.Status.Trim.ToUpper = "CONTINGENCIA" Then

                    Dim objNotaSelecionada As New basNFCE(objNotaAtual)
                    Dim objDocumento As sa_log_Documento.basDocumentoExtendido
                    Dim strDataLancamento As String

                    objLogDocumento = New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
                    ' Printing needs both the log document for Seqdoc and its XmlNFE; if either is
                    ' missing, a warning is shown and nothing prints.
                    objDocumento = objLogDocumento.fnConsultaDocumentoCompleto(objNotaSelecionada.Empresa, objNotaSelecionada.Seqdoc)

                    ' Receipt print records for the note. The user is asked about printing them
                    ' only when at least one exists.
                    objAuxComp = New sa_pdv_Recebimento.negNFCEImpressoes(Config.Empresa, Config.Usuario).fnConsulta01(objNotaSelecionada.Empresa, objNotaSelecionada.Id, objNotaSelecionada.Numeropdv)

                    If Not objDocumento Is Nothing Then

                        If Not objDocumento.XmlNFE Is Nothing Then
                            strDataLancamento = fnFormatarData(objDocumento.NotaFiscalEletronica.Datanfe) & " " & fnFormatarHora(objDocumento.NotaFiscalEletronica.Horanfe)
                            Dim objSelImpressao As New frmSelecaoTipoImp
                            ' blnModel takes the dialog result converted to Boolean, where any
                            ' nonzero DialogResult becomes True. It is passed on to sbImprimir.
                            blnModel = objSelImpressao.ShowDialog()


                            blnCompro = False
                            If objAuxComp.Count > 0 AndAlso MostraMsg.sbMsgSimNao("Imprimir Comprovantes?", "NFC-e", 0) = MsgBoxResult.Yes Then
                                blnCompro = True
                            End If

                            If strLogotipo.Trim <> "" AndAlso File.Exists(strLogotipo) Then
                                imgLogotipo = New Bitmap(strLogotipo)
                            Else
                                imgLogotipo = My.Resources.Logotipo
                            End If

                            MostraMsg.sbIniciaMsgAguarde(-1, -1, "Imprimindo...")

                            objnegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
                            objCaixa = objnegCaixa.fnConsulta01(Config.Empresa, objNotaSelecionada.Id_caixa, objNotaSelecionada.Numeropdv)

                            ' Keeps only the change transactions (type 3), each rebuilt as a new
                            ' basCaixa from its XML form, and stores them in the objCaixa field.
                            ' The first one's amount becomes dblTroco, or 0 when there is none.
                            Me.objCaixa = (From caixa In objCaixa
                                           Where caixa.Tipotransacao = 3 'troco
                                           Select New sa_pdv_Recebimento.basCaixa(DirectCast(caixa, sa_pdv_Recebimento.absCaixa).fnToXml)).ToList()

                            If objCaixa.Count > 0 Then
                                dblTroco = objCaixa.First.Valortransacao
                            Else
                                dblTroco = 0
                            End If

                            objAuxVendedor = objNegVendedor.fnConsulta01(Config.Empresa, objNotaSelecionada.Vendedor)

                            Dim strVendedor As String

                            If objAuxVendedor.Count > 0 Then
                                strVendedor = objAuxVendedor.First.Nome
                            Else
                                strVendedor = ""
                            End If

                            ' The fourth argument is True when the log document's Status is "2".
                            ' The seller name is the first match for the record's seller code, or
                            ' "" when none is found.
                            objNegocio.sbImprimir(objDocumento.XmlNFE.Xmlnfe,
                                                        blnModel,
                                                        True,
                                                        IIf(objDocumento.Status = "2", True, False),
                                                        objDocumento.NotaFiscalEletronica.Nprocaninu,
                                                        "",
                                                        strDataLancamento,
                                                        imgLogotipo,
                                                        strVendedor)

                            If blnCompro = True Then
                                objNegocio.sbImprimeComprovantes(objAuxComp, objNotaSelecionada.Numeropdv, imgLogotipo, True, New basNFCEExtendida(objNotaSelecionada))
                            End If
                            ' The logo is released after both prints. The Finally closes the wait
                            ' message even when printing throws.
                            imgLogotipo.Dispose()

                            MostraMsg.sbFinalizaMsgAguarde()
                            MostraMsg.sbMsgOk("Impressão finalizada com sucesso.", "NFC-e")

                        Else
                            MostraMsg.sbMsgOk("Xml da NFc-e não encontrado.", "NFC-e", ImagemMsg.Alerta)
                        End If


                    Else
                        MostraMsg.sbMsgOk("Documento " & objNotaSelecionada.Seqdoc & " não encontrado.", "NFC-e", ImagemMsg.Alerta)
                    End If


                ElseIf objNotaAtual.Status.Trim.ToUpper = "DEVOLUÇÃO" Then
                    Dim objNotaSelecionada As New basNFCE(objNotaAtual)
                    ' Loads every devolution and filters them in memory by the note's company and
                    ' Id. Only the first match is printed.
                    objDevolucao = objNegDevolucao.fnConsultaTodos()

                    objDevolucao = (From Devolucao In objDevolucao
                                   Where Devolucao.Empresa_ncfe = objNotaSelecionada.Empresa AndAlso Devolucao.IdNfceDevolucao = objNotaSelecionada.Id
                                   Select Devolucao).ToList

                    If objDevolucao.Count <> 0 Then
                        objAuxDevolucao = objDevolucao.First
                        sbGerarCumpomDevolucaoNFCE(objNotaSelecionada, objAuxDevolucao)
                    Else
                        MostraMsg.sbMsgOk("Devolução não encontrada", "NFC-e", ImagemMsg.Alerta)
                    End If

                Else
                    MostraMsg.sbMsgOk("Favor selecionar uma NFc-e com status Ok, Cancelada ou Devolução para reimprimir.", "NFC-e", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhuma NFc-e selecionada favor selecionar uma NFc-e.", "NFC-e", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Reimprimir.", ex)
        Finally
            MostraMsg.sbFinalizaMsgAguarde()
        End Try
    End Sub
    Private Sub sbGerarCumpomDevolucaoNFCE(ByVal p_objNfce As basNFCE, ByVal p_objDevolucao As sa_pdv_Recebimento.basDEVOLUCAO)
        Try
            Dim objCupomDevolucao As basCupomDevolucaoNFCE
            Dim objNegCupomDevolucao As negCupomDevolucaoNFCE
            Dim objEmpresa As sa_cad_Empresa.basEmpresa
            Dim objForncedor As sa_cad_fornecedor.basTBFOR
            Dim objAuxDoc As New sa_log_Documento.basDocumento
            Dim objDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim objNFCEITEM As New List(Of basNFCEITEM)
            Dim objNegNFCEITEM As negNFCEITEM
            Dim objNegCupomNFCE As negImpNFCE
            Dim objVendedor As sa_cad_Vendedor.basVendedor
            Dim objNegVendedor As sa_cad_Vendedor.negVendedor

            ' Builds the return receipt. The header comes from the company, the customer found
            ' through negFornecedor by the record's Cliente code, the log document's seller, the
            ' devolution (DAV number, original NFC-e number, value), the current PDV and the
            ' current time. The lines come from the NFC-e items. objNegPdv must be set, and only
            ' the capture-mode constructor sets it; otherwise reading PdvSelecionado throws and
            ' the error is wrapped.
            objNegNFCEITEM = New negNFCEITEM(Config.Empresa, Config.Usuario)
            objNegCupomNFCE = New negImpNFCE
            objCupomDevolucao = New basCupomDevolucaoNFCE
            objNegCupomDevolucao = New negCupomDevolucaoNFCE
            objEmpresa = (New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)).fnConsulta(Config.Empresa)

            Dim objCLiente As New sa_cad_fornecedor.negFornecedor(Config.Empresa, Config.Usuario)
            objForncedor = New sa_cad_fornecedor.basTBFOR
            objForncedor = objCLiente.fnConsultarFornecedor(Config.Empresa, p_objNfce.Cliente)
            objNegVendedor = New sa_cad_Vendedor.negVendedor(Config.Empresa, Config.Usuario)

            ' First throws when no log document exists for Seqdoc. The seller is looked up from
            ' that document, not from the NFC-e record.
            objAuxDoc = objDocumento.fnConsulta01(Config.Empresa, p_objNfce.Seqdoc).First
            objVendedor = objNegVendedor.fnConsultaUnico(Config.Empresa, objAuxDoc.Vendedor)

            objNFCEITEM = objNegNFCEITEM.fnConsulta01(p_objNfce.Empresa, p_objNfce.Id, p_objNfce.Numeropdv).ToList

            objCupomDevolucao.Cabecalho = New basCabecalhoCupomDevolucaoNFCE()
            objCupomDevolucao.Cabecalho.EmpRazaoSocial = objEmpresa.Razsocial
            objCupomDevolucao.Cabecalho.EmpCNPJ = fnFormataCPFouCNPJ(objEmpresa.Cgc)
            objCupomDevolucao.Cabecalho.EmpInscEst = fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf)
            objCupomDevolucao.Cabecalho.EmpEndereco1 = objEmpresa.Endereco & ", " & objEmpresa.Numero & " - " & objEmpresa.Bairro
            objCupomDevolucao.Cabecalho.EmpEndereco2 = objEmpresa.Cidade & " - " & objEmpresa.Uf
            objCupomDevolucao.Cabecalho.NumeroDocumentoAuxiliarVenda = " - Nº " & p_objDevolucao.Numerodav
            objCupomDevolucao.Cabecalho.NomeDestinatario = objForncedor.Razsocial
            ' The customer's CPF/CNPJ is formatted only when it is not blank after trimming. The
            ' seller line is "" when no seller is found.
            objCupomDevolucao.Cabecalho.CpfCpnjDestinatario = If(objForncedor.Cgccpf.Trim <> "", fnFormataCPFouCNPJ(objForncedor.Cgccpf.Trim), "")
            objCupomDevolucao.Cabecalho.NumeroNFCEOriginal = p_objDevolucao.Numeronfce
            objCupomDevolucao.Cabecalho.EmpresaNFCEOriginal = p_objNfce.Empresa
            objCupomDevolucao.Cabecalho.PDVNFCEOriginal = p_objNfce.Numeropdv
            objCupomDevolucao.Cabecalho.DataNFCEOriginal = fnFormatarData(p_objNfce.Datainicio)
            objCupomDevolucao.Cabecalho.CodigoNomeVendedor = If(Not objVendedor Is Nothing, objVendedor.Codvend & " - " & objVendedor.Nome, "")
            objCupomDevolucao.Cabecalho.ValorTotalDAV = p_objDevolucao.Valor
            objCupomDevolucao.Cabecalho.PDV = objNegPdv.PdvSelecionado.Numeropdv
            objCupomDevolucao.Cabecalho.Turno = objNegPdv.PdvSelecionado.Turno
            objCupomDevolucao.Cabecalho.Data = fnFormatarData(Date.Now)
            objCupomDevolucao.Cabecalho.Hora = fnFormatarHora(Date.Now)

            ' When the NFC-e has no items, nothing is printed and only a warning is shown.
            If objNFCEITEM.Count <> 0 Then
                ' Discount and surcharge are applied to the total and, per unit, to the unit value. For
                ' example, Valortotal 30, Valordesconto 3 and Valoracrescimos 1 give ValorTotalItem 28.
                objCupomDevolucao.Dados = (From Item In objNFCEITEM
                                             Select New basDadosCupomDevolucaoNFCE With {
                            .NumItem = Item.Sequencia,
                                                 .CodItem = Item.Codmat,
                                                   .DescricaoItem = Item.Descricao,
                                                   .QuantidadeItem = Item.Quantidade,
                                                   .UnidadeItem = Item.Unidade & " x",
                                                   .ValorUnitItem = Item.Valorunitario - (Item.Valordesconto - Item.Valoracrescimos) / Item.Quantidade,
                                                   .ValorTotalItem = (Item.Valortotal - Item.Valordesconto) + Item.Valoracrescimos}
                            ).ToList()

                ' Prints through two objects: negImpNFCE receives the raw items, the log document
                ' and the PDV object, and negCupomDevolucaoNFCE prints the assembled receipt. For
                ' the unit value, Valorunitario 10, Quantidade 3, Valordesconto 3 and
                ' Valoracrescimos 1 give 10 - 2/3, about 9.33.
                objNegCupomNFCE.sbGerarCumpomDevolucaoNFCE(p_objNfce, objNFCEITEM, objAuxDoc, objNegPdv)
                objNegCupomDevolucao.sbImprimir(objCupomDevolucao, True)
            Else
                MostraMsg.sbMsgOk("NFc-e não contém itens.", "NFC-e", ImagemMsg.Alerta)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao gerar Cumpom de Devolução NFCE.", ex)
        End Try
    End Sub
    Private Sub sbReenviar()
        Try

            If grdNFCE.SelectedRows.Count > 0 Then
                Dim objNotaReenvio As basNFCEResumo
                Dim objNegCaixa As sa_pdv_Recebimento.negCAIXA
                Dim xmlRetorno As XDocument
                ' This local strLogotipo hides the field, so each reissue reads the logo path from
                ' the company again.
                Dim strLogotipo As String


                objNegCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)
                ' Reissues only records with Status Erro whose contingencia is not "SIM"; every
                ' other case gets a warning. With no row selected nothing happens. The full record
                ' gets its caixa transactions attached before emission.
                objNotaReenvio = objListaNFCE.Item(grdNFCE.SelectedRows.Item(0).Index)
                objNFCESelecionado = objNegocio.fnConsultaExtendido(Config.Empresa, objNotaReenvio.Id, objNotaReenvio.PDV)
                objNFCESelecionado.Transacoes = objNegCaixa.fnConsulta01(objNFCESelecionado.Empresa, objNFCESelecionado.Id_caixa, objNFCESelecionado.Numeropdv)
                objNegCaixa.Dispose()
                objNegCaixa = Nothing

                If objNFCESelecionado.contingencia.Trim.ToUpper <> "SIM" Then

                    If objNFCESelecionado.Status = enm_StatusNFCE.Erro Then

                        Dim objNegLogotipo As New sa_cad_Empresa.negEmpresa(Config.Empresa, Config.Usuario)
                        strLogotipo = objNegLogotipo.fnConsultaLogotipo(Config.Empresa)
                        objNegLogotipo.Dispose()


                        MostraMsg.sbIniciaMsgAguarde(-1, -1, "Emitindo.")
                        ' The third argument is True when the configured default emission type is
                        ' ContingenciaCompleta. The record is sent with the label "Reenvio", and
                        ' sbVerificarRetornoEmissaoNFCE interprets the returned XML.
                        xmlRetorno = objNegocio.fnEmitirNFCE(objNFCESelecionado, True, Config.IN_TipoEmissaoPadraoNFCE = Config.enm_TipoEmissaoPadraoNFCE.ContingenciaCompleta, "", strLogotipo, "Reenvio", "")
                        MostraMsg.sbFinalizaMsgAguarde()
                        sbVerificarRetornoEmissaoNFCE(xmlRetorno)

                        sbPesquisar()
                    Else
                        MostraMsg.sbMsgOk("Apenas notas com erro podem ser re-enviadas.", "NFCE", ImagemMsg.Alerta)
                    End If
                Else
                    MostraMsg.sbMsgOk("Notas em contingência devem ser re-enviadas pela tela de contingência.", "NFCE", ImagemMsg.Alerta)
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao re-enviar a NFCE.", ex)
        End Try
    End Sub
    Private Sub sbVerificarRetornoEmissaoNFCE(ByVal p_xmlAuxRetorno As XDocument)
        Try
            Dim XmlRetorno As XDocument = p_xmlAuxRetorno

            ' SITUACAO is compared as text here, unlike sbBuscar, so "00" means issued and "0"
            ' does not match. "23" counts as accepted but shows the returned message as an alert,
            ' "99" points to the system log, and any other code is shown with its message.
            If XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "00" Or XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value = "23" Then
                If XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value <> "23" Then
                    MostraMsg.sbMsgOk("NFCE Emitida com sucesso", "NFCE")
                Else
                    MostraMsg.sbMsgOk(XmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value, "NFCE", ImagemMsg.Alerta)
                End If
            ElseIf XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value <> "99" Then
                MostraMsg.sbMsgOk("Erro na emissão da NFCE: " & vbNewLine & XmlRetorno.Elements("RETORNO").Elements("SITUACAO").Value & " - " & XmlRetorno.Elements("RETORNO").Elements("MENSAGEM").Value, "NFCE")
            Else
                MostraMsg.sbMsgOk("Erro na emissão da NFCE, favor verifica o log de sistema.", "NFCE", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub sbBuscaCliente()
        Try
            Dim objAuxCliente As sa_cad_Cliente.basCliente
            Dim objNegCliente As New sa_cad_Cliente.negCliente(Config.Empresa, Config.Usuario)
            ' Opens the customer capture screen. The chosen customer's code fills the filter box,
            ' and a cancelled pick clears it.
            objAuxCliente = objNegCliente.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

            If Not objAuxCliente Is Nothing Then
                Me.txtCliente.Text = objAuxCliente.Codcliente
            Else
                Me.txtCliente.Text = ""
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar cliente.", ex)
        End Try
    End Sub
    Private Sub sbBuscaVendedor()
        Try
            Dim objAuxVendedor As sa_cad_Vendedor.basVendedor

            ' Same pattern for the seller: the chosen seller's code fills the box, and no choice
            ' clears it.
            objAuxVendedor = sa_cad_Vendedor.negVendedor.fnChamaTelaConsulta(Config.Empresa, Config.Usuario, True)

            If Not objAuxVendedor Is Nothing Then
                txtVendedor.Text = objAuxVendedor.Codvend
            Else
                txtVendedor.Text = ""
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao buscar vendedor.", ex)
        End Try
    End Sub
    Private Sub sbLimparTela()
        Try
            ' Default filters: empty text boxes and a range from 24 hours ago to now. Aberto, Ok,
            ' Erro, Contingência and Olive are checked, while Cancelado, Outros and Devolução are
            ' unchecked. The grid is unbound, but objListaNFCE keeps its old contents.
            grdNFCE.DataSource = Nothing

            txtChaveNFCE.Text = ""
            txtNumNFCE.Text = ""
            txtSerieNFCE.Text = ""
            txtSEQ.Text = ""

            dtpDataInicial.Value = DateAdd(DateInterval.Day, -1, Now)
            dtpDataFinal.Value = Now

            txtCliente.Text = ""
            txtVendedor.Text = ""
            txtNumPdv.Text = ""
            chkAberto.Checked = True
            chkOk.Checked = True
            chkCancelado.Checked = False
            chkErro.Checked = True
            chkContigencia.Checked = True
            chkOutros.Checked = False
            chkDevolucao.Checked = False
            chkOlive.Checked = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            ' OK is set after capture or copy so the caller reads NFCESelecionado; every other
            ' exit sets Cancel.
            If p_blnOk Then
                Me.DialogResult = DialogResult.OK
            Else
                Me.DialogResult = DialogResult.Cancel
            End If

            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The caller reads this after an OK close. It can also be set from outside before the form is
    ''' shown.
    ''' </summary>
    Public Property NFCESelecionado As basNFCEExtendida
        Get
            Return objNFCESelecionado
        End Get
        Set(value As basNFCEExtendida)
            objNFCESelecionado = value
        End Set
    End Property
    ''' <summary>
    ''' Returns blnReenvio, which both constructors set to False.
    ''' </summary>
    Public ReadOnly Property Reenvio As Boolean
        Get
            Return blnReenvio
        End Get
    End Property
    Private Sub txtNumNFCE_TextChanged(sender As Object, e As EventArgs) Handles txtNumNFCE.TextChanged
        ' Typing a number disables the date pickers, matching sbPesquisar ignoring the range when
        ' a number is given. Key, series and sequence also drop the range there, without disabling
        ' the pickers.
        If txtNumNFCE.TextLength > 0 Then
            dtpDataInicial.Enabled = False
            dtpDataFinal.Enabled = False
        Else
            dtpDataInicial.Enabled = True
            dtpDataFinal.Enabled = True
        End If
    End Sub
End Class
