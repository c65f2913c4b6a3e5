' Lists orders for a date range, shows the items of the chosen order, prints its picking slip, and
' hands the chosen order back to the caller through evRetorno for NFC-e billing. On first load the
' date pickers are set to today and a single query fills objDocumentos. sbCarregarGrid turns that
' list into uscTarjaPedido cards, each wired to evSelecionarDocumento and evCapturar. Selecting a
' card queries its items and renders them. Typing a number, on the keyboard or on the optional
' on-screen keypad, filters the already loaded list in memory. Cancel and Esc raise evFecharTela
' and leave closing the screen to the subscriber.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_log_Documento.basDocumento
Imports sa_log_Documento.basItemDocumento
Imports sa_log_Documento.negDocumento
Imports sa_log_Documento.negItemDocumento
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Cliente
Imports sa_log_Documento

''' <summary>
''' Holds per-screen state: the last date query result, the selected order with its items, and the
''' cards currently shown. The selection is replaced with an empty object each time the grid is
''' rebuilt.
''' </summary>
Public Class frmPedido

#Region "Variaveis"

    ''' <summary>
    ''' Guarda o documento selecionado pelo usuário.
    ''' </summary>
    ''' <remarks></remarks>
    Private objDocumentoSelecionado As basDocumentoExtendido

    ''' <summary>
    ''' Lista com todos os documentos pesquisados na tabela de Documentos.
    ''' </summary>
    ''' <remarks></remarks>
    Private objDocumentos As List(Of basDocumento)

    ''' <summary>
    ''' Lista de itens pertencentes ao documento selecionado.
    ''' </summary>
    ''' <remarks></remarks>
    Private objItens As List(Of basItemDocumento)

    ''' <summary>
    ''' Manipula a comunicação com o banco para Documentos.
    ''' </summary>
    ''' <remarks></remarks>
    Private objNegDocumento As negDocumento

    ''' <summary>
    ''' Manipula a comunicação com o banco para Itens de Documentos.
    ''' </summary>
    ''' <remarks></remarks>
    Private objNegItem As negItemDocumento

    ''' <summary>
    ''' Lista de Controles de Pedido que vão sendo capturados ao longo do processo
    ''' </summary>
    ''' <remarks></remarks>
    Private objListaPedido As List(Of uscTarjaPedido)

    ''' <summary>
    ''' The keypad control and the window that hosts it are created anew on each
    ''' sbCarregarTecladoNumerico call and set back to Nothing by sbFecharTecladoNumerico.
    ''' </summary>
    Private objTeclado As wpfTecladoNumerico
    Private frmTeclado As frmTecladoNumerico
    ''' <summary>
    ''' IN_TecladoDigital
    ''' </summary>
    ''' <remarks></remarks>
    Private blnTecladoDigital As Boolean

    ''' <summary>
    ''' Stays False until sbCarregarTela has set both dates. This stops sbPesquisar from querying on
    ''' the SelectedDateChanged events those assignments raise, and stops a repeated Loaded event
    ''' from resetting the dates.
    ''' </summary>
    Private blnCarregado As Boolean

    ''' <summary>
    ''' Raised only by sbCapturar once every check passes, with the same instance held in
    ''' objDocumentoSelecionado.
    ''' </summary>
    Public Event evRetorno(objDocumentoSelecionado As basDocumentoExtendido)

#End Region

    ''' <summary>
    ''' Company and user go to both business objects. The selection starts as an empty
    ''' basDocumentoExtendido rather than Nothing, and no query runs until Loaded.
    ''' </summary>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String, p_blnTecladoDigital As Boolean)
        Try

            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            objDocumentos = New List(Of basDocumento)
            objDocumentoSelecionado = New basDocumentoExtendido
            objItens = New List(Of basItemDocumento)
            objListaPedido = New List(Of uscTarjaPedido)
            objNegDocumento = New negDocumento(p_intEmpresa, p_strUsuario)
            objNegItem = New negItemDocumento(p_intEmpresa, p_strUsuario)
            blnTecladoDigital = p_blnTecladoDigital
            blnCarregado = False


        Catch ex As Exception
            Throw
        End Try

    End Sub

#Region "Property"

    ''' <summary>
    ''' Encapsula objDocumentoSelecionado
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Pedido As basDocumentoExtendido
        Get
            Return objDocumentoSelecionado
        End Get
        Set(value As basDocumentoExtendido)
            objDocumentoSelecionado = value
        End Set
    End Property
#End Region

#Region "Botões"

#Region "Separação"

    ''' <summary>
    ''' Chama o evento de imprimir a separação
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnSeparacao_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnSeparacao.Click
        Try
            sbSeparacao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "OK"

    ''' <summary>
    ''' OK and a card's capture event both go through sbCapturar, so the same checks apply to both.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnOk.Click
        Try
            sbCapturar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

#Region "Cancelar"

    Public Event evFecharTela()

    ''' <summary>
    ''' Aciona o evento de fechar tela
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnCancelar_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCancelar.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

#End Region

#End Region

#Region "Evento de acionamento da tela"

    ''' <summary>
    ''' Fecha a tela se o ESC for acionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmPedido_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Only a bare Esc closes the screen, so Shift+Esc or Ctrl+Esc is ignored. And
            ' evaluates both sides, which is harmless here.
            If e.Key = Key.Escape And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega a tela com as informações necessárias.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub User_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Loaded can fire again when the control is shown again, and the flag keeps the first
            ' query and the user's chosen dates intact.
            If Not blnCarregado Then
                sbCarregarTela()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


#End Region

#Region "Eventos textbox"

#Region "Code"

    Private Sub txtCodigo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigo.KeyDown
        Try
            ' Enter filters the cards to the typed order number without calling the database.
            If e.Key = Key.Return Then
                sbPesquisarListaPedido()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodigo_PreviewTextInput(sender As Object, e As TextCompositionEventArgs) Handles txtCodigo.PreviewTextInput
        Try
            ' Each typed text chunk that is not numeric is marked handled, so it never reaches the
            ' box.
            If Not IsNumeric(e.Text) Then
                e.Handled = True
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Tecl"

    Private Sub evCancelar()
        Try
            sbFecharTecladoNumerico()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The keypad has already written into txtCodigo through ComponenteAlvo, so filtering runs on
    ''' that text before the keypad window is closed.
    ''' </summary>
    Private Sub evOk()
        Try
            sbPesquisarListaPedido()
            sbFecharTecladoNumerico()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#End Region

#Region "Eventos de mudança de objeto"

    ''' <summary>
    ''' Carrega a lista de itens de acordo com o documento selecionado
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Private Sub evSelecionarDocumento(sender As Object)
        ' The sender is the card that raised the event and is passed on as a uscTarjaPedido.
        Try
            sbSelecionarDocumento(sender)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is ignored, so capture acts on whatever order is currently held in
    ''' objDocumentoSelecionado.
    ''' </summary>
    Private Sub evCapturar(sender As Object)
        Try
            sbCapturar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region "Eventos Grid"

#Region "Pedido"

    ''' <summary>
    ''' Touch and mouse presses on the number area or the text box all open the keypad. When
    ''' blnTecladoDigital is False, each of these does nothing.
    ''' </summary>
    Private Sub grdNumero_TouchDown(sender As Object, e As TouchEventArgs) Handles grdNumero.TouchDown
        Try
            sbCarregarTecladoNumerico()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdNumero_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles grdNumero.PreviewMouseDown
        Try
            If e.ButtonState = MouseButtonState.Pressed Then
                sbCarregarTecladoNumerico()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodigo_TouchDown(sender As Object, e As TouchEventArgs) Handles txtCodigo.TouchDown
        Try
            sbCarregarTecladoNumerico()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtCodigo_PreviewMouseDown(sender As Object, e As MouseButtonEventArgs) Handles txtCodigo.PreviewMouseDown
        Try
            If e.ButtonState = MouseButtonState.Pressed Then
                sbCarregarTecladoNumerico()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' A change to either date runs the query again. sbPesquisar skips it until loading has
    ''' finished or while either date is empty.
    ''' </summary>
    Private Sub datas_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs) Handles dtRegistrosDe.SelectedDateChanged, dtRegistrosAte.SelectedDateChanged
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Carrega a tela com as informações necessárias.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarTela()
        Try

            ' These assignments raise datas_SelectedDateChanged, but blnCarregado is still False,
            ' so no query runs yet.
            dtRegistrosDe.SelectedDate = Date.Today
            dtRegistrosAte.SelectedDate = Date.Today

            blnCarregado = True

            ' This is the single initial query, for today to today.
            sbPesquisar()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os dados nas listas do grid.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarGrid(p_objDoc As List(Of basDocumento))
        Try
            ' Every rebuild empties both panels and drops the selection. After any search or
            ' filter, no order is selected and no items are shown.
            Me.stkPedidos.Children.Clear()
            Me.stkItens.Children.Clear()
            objDocumentoSelecionado = New basDocumentoExtendido

            ' A new list replaces the old one, so the previous cards and their handlers are no
            ' longer referenced here.
            objListaPedido = New List(Of uscTarjaPedido)

            ' Shows the size of the list passed in, so a filter that matches 1 of 20 orders shows
            ' 1.
            txtTotPedidos.Content = p_objDoc.Count

            For Each Item As basDocumento In p_objDoc
                objListaPedido.Add(New uscTarjaPedido(Item))
                ' Last is the card just added in this iteration.
                AddHandler objListaPedido.Last.evSelecionar, AddressOf evSelecionarDocumento
                AddHandler objListaPedido.Last.evCapturar, AddressOf evCapturar
                stkPedidos.Children.Add(objListaPedido.Last)
            Next

        Catch ex As Exception
            Throw New Exception("Erro ao carregar grid.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os itens correspondentes ao Documento selecionado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCarregarItens()
        Try
            stkItens.Children.Clear()

            ' objItens points at the selected order's own item list, so the discount adjustment
            ' below also changes the items inside objDocumentoSelecionado.
            objItens = objDocumentoSelecionado.Itens

            For Each Item As basItemDocumento In objItens

                ' Discount is taken out of the item total before display. For example, Valtotal
                ' 100 with Valdesc 10 is shown and kept as 90. Items are queried again on each
                ' selection, so each freshly loaded list is adjusted once.
                If Not Item.Valdesc = 0 Then
                    Item.Valtotal -= Item.Valdesc
                End If

                stkItens.Children.Add(New uscTarjaItem(Item))

            Next

        Catch ex As Exception
            Throw New Exception("Erro ao carregar Itens.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Pesquisa o pedido pelo número informado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbPesquisarListaPedido()
        Try

            ' An empty box leaves the grid as it is. Getting the full list back needs another date
            ' query.
            If Not txtCodigo.Text = "" Then

                ' The filter works on objDocumentos from the last date query and keeps only exact
                ' matches, so 123 does not match 1234.
                Dim ListaDoc As List(Of basDocumento) = objDocumentos.FindAll(Function(Item) Item.Numped = txtCodigo.Text)


                sbCarregarGrid(ListaDoc)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar Pedido.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Imprime a separação do pedido selecionado
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbSeparacao()
        Try

            ' An order with zero items gets the same message as no selection at all.
            If Not objDocumentoSelecionado Is Nothing Then

                If objDocumentoSelecionado.Itens.Count <> 0 Then
                    Dim objNeg As New negImpNFCE
                    objNeg.sbImprimirSeparacao(objDocumentoSelecionado, 0)
                Else
                    MostraMsg.sbMsgOk("Nenhum pedido selecionado.", "NFC-e", ImagemMsg.Informacao)
                End If

            Else
                MostraMsg.sbMsgOk("Nenhum pedido selecionado.", "NFC-e", ImagemMsg.Informacao)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao imprimir separação.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os itens respectivos do documento selecionado
    ''' </summary>
    ''' <param name="p_objTarja"></param>
    ''' <remarks></remarks>
    Private Sub sbSelecionarDocumento(ByVal p_objTarja As uscTarjaPedido)
        Try
            ' Wraps the card's document in the extended type, then loads its items by company and
            ' the document's Seq.
            objDocumentoSelecionado = New basDocumentoExtendido(p_objTarja.Documento)

            objDocumentoSelecionado.Itens = objNegItem.fnConsulta01(Config.Empresa, objDocumentoSelecionado.Seq)

            ' Writes the order number back into the box, so a later Enter filter finds this order.
            txtCodigo.Text = objDocumentoSelecionado.Numped
            sbCarregarItens()
        Catch ex As Exception
            Throw New Exception("Erro ao selecionar Documento.", ex)
        End Try
    End Sub

    Private Sub sbCarregarTecladoNumerico()
        Try
            ' When the digital keypad is disabled, nothing opens and the user types on the
            ' physical keyboard.
            If blnTecladoDigital Then

                objTeclado = New wpfTecladoNumerico
                objTeclado.ComponenteAlvo = txtCodigo

                AddHandler objTeclado.evOk, AddressOf evOk
                AddHandler objTeclado.evCancelar, AddressOf evCancelar

                frmTeclado = New frmTecladoNumerico

                frmTeclado.Margin = New Thickness(2)
                frmTeclado.SetValue(Grid.ColumnProperty, 0)

                frmTeclado.TelaCentro.Children.Add(objTeclado)

                ' ShowDialog blocks until evOk or evCancelar closes the window through
                ' sbFecharTecladoNumerico.
                frmTeclado.ShowDialog()

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar teclado nummérico.", ex)
        End Try
    End Sub

    Private Sub sbFecharTecladoNumerico()
        Try
            ' The check lets both keypad events, or a repeated close, call this without failing
            ' once the window is already cleared.
            If Not frmTeclado Is Nothing Then

                frmTeclado.Close()

                objTeclado = Nothing
                frmTeclado = Nothing

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao fechar teclado numérico.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Captura o pedido para ser faturado pela NFC-e
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbCapturar()
        Try
            ' The customer business object is created even on paths that never open the customer
            ' capture.
            Dim objCliente As New negCliente(Config.Empresa, Config.Usuario)

            ' Checks run in order: an order is selected, it has items, it has at most 300 items,
            ' its total is positive, then the customer rule. When the selection is Nothing,
            ' nothing happens and no message is shown.
            If Not objDocumentoSelecionado Is Nothing Then

                If objDocumentoSelecionado.Itens.Count <> 0 Then

                    ' The limit includes 300: 300 items pass and 301 are rejected.
                    If objDocumentoSelecionado.Itens.Count <= 300 Then

                        If objDocumentoSelecionado.Valtotnota > 0 Then

                            ' The customer is required only when the configuration flag is on and
                            ' the total is at least 500. A total of 500.00 needs a customer,
                            ' 499.99 does not.
                            If objDocumentoSelecionado.Valtotnota >= 500 AndAlso Config.IN_ExigeCliente500NFCE Then

                                ' Only the configured walk-in customer code triggers the prompt.
                                ' Any other customer already on the order passes straight through.
                                If objDocumentoSelecionado.Codfc = Config.IN_ClienteAvulsoNFCE Then
                                    MostraMsg.sbMsgOk("Valor superior à 500,00 reais. Por favor, informe o Cliente.", "NFCE", ImagemMsg.Informacao)
                                    Dim objResultadoCliente As basCliente = objCliente.fnChamarTelaCaptura(Config.Empresa, Config.Usuario)

                                    If Not objResultadoCliente Is Nothing Then
                                        objDocumentoSelecionado.Codfc = objResultadoCliente.Codcliente
                                        objDocumentoSelecionado.CPFCNPJFC = objResultadoCliente.Cgccpf
                                        objDocumentoSelecionado.Nomefc = objResultadoCliente.Razsocial
                                        objDocumentoSelecionado.Endereco = objResultadoCliente.Endereco
                                        objDocumentoSelecionado.Bairro = objResultadoCliente.Bairro
                                        objDocumentoSelecionado.Cidade = objResultadoCliente.Cidade
                                        objDocumentoSelecionado.Codcidade = objResultadoCliente.Codcidade
                                        objDocumentoSelecionado.Uf = objResultadoCliente.Uf
                                        objDocumentoSelecionado.Pais = objResultadoCliente.Pais
                                        objDocumentoSelecionado.Cep = objResultadoCliente.Cep
                                        objDocumentoSelecionado.Cxapostal = objResultadoCliente.Cxapostal
                                        ' The chosen customer is saved to the document record
                                        ' before evRetorno is raised, so the stored document and
                                        ' the returned object carry the same customer.
                                        objNegDocumento.sbAlterar(New basDocumento(objDocumentoSelecionado))
                                        RaiseEvent evRetorno(objDocumentoSelecionado)
                                    Else
                                        ' When the capture screen returns Nothing, evRetorno is
                                        ' not raised and the order stays selected, so the user can
                                        ' try again.
                                        MostraMsg.sbMsgErro("Cliente deve, obrigatoriamente, ser informado.", "NFCE", Config.Usuario)
                                    End If
                                Else
                                    RaiseEvent evRetorno(objDocumentoSelecionado)
                                End If
                            Else
                                RaiseEvent evRetorno(objDocumentoSelecionado)
                            End If

                        Else
                            MostraMsg.sbMsgOk("Valor da nota inválida.", "NFC-e", ImagemMsg.Informacao)
                        End If
                    Else
                        MostraMsg.sbMsgOk("A quantidade de itens deste pedido ultrapassa o limite permitido para NFC-e (300), favor selecionar outro pedido.", "NFC-e", ImagemMsg.Informacao)
                    End If

                Else
                    MostraMsg.sbMsgOk("Nenhum pedido selecionado.", "NFC-e", ImagemMsg.Informacao)
                End If

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao capturar pedido.", ex)

        End Try
    End Sub

    ''' <summary>
    ''' Retorna todos os documentos para a datagrid de acordo com os dados informados.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbPesquisar()
        Try

            ' The query needs the screen loaded and both dates filled.
            If blnCarregado AndAlso dtRegistrosDe.SelectedDate.HasValue AndAlso dtRegistrosAte.SelectedDate.HasValue Then

                ' Both dates go through fnConverterData before the query. The result replaces
                ' objDocumentos, which is also the source for the order-number filter.
                objDocumentos = objNegDocumento.fnConsultaPedidoNFCE(Config.Empresa, fnConverterData(dtRegistrosDe.SelectedDate.Value), fnConverterData(dtRegistrosAte.SelectedDate.Value))

                sbCarregarGrid(objDocumentos)

            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar", ex)
        End Try
    End Sub

#Region "Sair"

    ''' <summary>
    ''' Cancel and Esc both end here. Only the event is raised, and the subscriber decides how the
    ''' screen closes.
    ''' </summary>
    Private Sub sbSair()
        Try
            RaiseEvent evFecharTela()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region

End Class
