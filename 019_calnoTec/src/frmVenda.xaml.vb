' Runs the sales screen of a point-of-sale terminal. It filters keyboard and touch input on the
' product code, quantity and value boxes, and passes on-screen keyboard and item selection events
' to the matching sale actions. When the screen loads, it builds the logo and shortcut menu tiles,
' then checks for contingency notes and for cash left open from an earlier day. The field
' enmModoTela decides which box keeps focus and what the keyboard's OK and cancel do.
' blnCapturaFeita marks a captured product, so editing the code or the quantity afterwards clears
' that product first. sbCarregaTela must run its steps in order: sbCancelarAbertos, logo, menus,
' sbLimparTela, optional contingency start, contingency check, then the previous-day withdrawal
' check.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Media.Animation
Imports System.Windows.Threading
Imports sa_glo_Componentes
Imports BancoDados
Imports System.Drawing
Imports sa_glo_ImagemProduto
Imports sa_glo_Tarja
Imports Impressao
Imports System.Drawing.BufferedGraphics
Imports NFe.Danfe
Imports System.ServiceModel
Imports System.Data.SqlClient
Imports sa_glo_MenuElroro
Imports sa_pdv_Recebimento
Imports sa_glo_campoextra
Imports sa_pdv_PDV.frmConsultaUsuarioSupervisor
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Windows.Interop
Imports sa_cad_Produto
Imports sa_log_Pagamento
Imports sa_seg_Seguranca.negSeguranca
Imports sa_pdv_Cracha
Imports sa_pdv_PDV
Imports sa_pdv_PDV.frmUsuarioSupervisor
Imports System.Windows.Controls.Control

Imports Newtonsoft

Imports sa_glo_Componentes.MostraMsg
Imports sa_log_Documento
Imports sa_log_Credito
Imports System.Xml
Imports Configuracao


Imports sa_cad_fornecedor
Imports sa_pdv_MotivoCancelamento
Imports sa_gerenciador_svc
Imports sa_log_AtendimentoCliente
Imports NFe.Common.FiscoWS._100.FISCOWS
Imports Newtonsoft.Json

Partial Public Class frmVenda
    Inherits System.Windows.Controls.UserControl

#Region "Declarações"

    ''' <summary>
    ''' Tiles built by sbCarregaMenus, in the same order they are added to stkBotoes; the list is
    ''' replaced on every call, so it only ever holds the tiles currently shown.
    ''' </summary>
    Dim objMenus As List(Of sa_glo_Componentes.wpfBotaoBloco)

    ''' <summary>
    ''' True while the code, description and value boxes show a captured product; the code and
    ''' quantity handlers clear those boxes and reset it to False on the next edit.
    ''' </summary>
    Dim blnCapturaFeita As Boolean

    ''' <summary>
    ''' Quantity text written back into txtQuantidade when typing a new code discards a captured
    ''' product.
    ''' </summary>
    Dim strUm As String

    ''' <summary>
    ''' While True, a quantity change keeps the captured product instead of clearing it.
    ''' </summary>
    Dim blnSetaProduto As Boolean

#End Region

#Region "Eventos"

    ''' <summary>
    ''' In quantity mode the focus change is cancelled and focus returned, so the operator cannot
    ''' leave the quantity box without changing mode; any exception is ignored.
    ''' </summary>
    Private Sub txtQuantidade_PreviewLostKeyboardFocus(sender As Object, e As KeyboardFocusChangedEventArgs)

        Try
            If enmModoTela = enm_ModoTela.Quantidade Then
                e.Handled = True
                txtQuantidade.Focus()
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With Config.IN_QuantidadeFracionada True, every character IsNumeric rejects is blocked, the
    ''' comma included. Otherwise one comma is allowed and a second is blocked. Example: with the
    ''' setting off and "2,5" already typed, a further "," is refused.
    ''' </summary>
    Private Sub txtQuantidade_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)

        Try

            'Verifica se a configuração da quantidade é fracionada, permite apenas números neste caso     
            If Config.IN_QuantidadeFracionada = True Then
                If Not IsNumeric(e.Text) Then
                    e.Handled = True
                End If
            Else
                If Not IsNumeric(e.Text) Then
                    'Se o texto não for numérico na quantidade e não for a vírgula ou seja parar, anula o que o usuário digitou
                    If e.Text = "," Then
                        If txtQuantidade.Text.Contains(",") Then
                            e.Handled = True
                        End If
                    Else
                        e.Handled = True
                    End If
                End If
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Any typed text that IsNumeric rejects is marked handled so the value box does not take it;
    ''' errors are swallowed.
    ''' </summary>
    Private Sub txtValor_TextInput(sender As Object, e As TextCompositionEventArgs)

        Try

            'Se o texto não for numérico anula o que o usuário digitou         
            If Not IsNumeric(e.Text) Then
                e.Handled = True
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' With fractional quantity on, sbTrataEntradaNumerica handles the text first. Then, unless
    ''' blnSetaProduto is set, a captured product is dropped, so the description and value shown are
    ''' not left over from a different quantity.
    ''' </summary>
    Private Sub txtQuantidade_TextChanged(sender As Object, e As TextChangedEventArgs)

        Try

            If Config.IN_QuantidadeFracionada = True Then
                sbTrataEntradaNumerica(sender)
            End If

            'Se já tem uma busca anterior,ao alterar a quantidade do produto, exclui a captura
            If blnCapturaFeita Then
                If Not blnSetaProduto Then
                    txtCodigo.Text = ""
                    txtDescricao.Text = ""

                    ' Value is reset in comma-decimal form; unlike the code handler, the quantity
                    ' itself is left as typed.
                    txtValor.Text = "0,00"

                    blnCapturaFeita = False
                End If
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Mouse press on the search button opens product capture; failures go to sbMsgErro with the
    ''' current user.
    ''' </summary>
    Private Sub btnBucaProduto_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs)

        Try
            sbCapturarProduto()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Same as the mouse handler; marking the touch handled stops WPF from raising the promoted
    ''' mouse events, which would run the capture a second time.
    ''' </summary>
    Private Sub btnBucaProduto_TouchDown(sender As Object, e As TouchEventArgs)

        Try
            sbCapturarProduto()
            e.Handled = True
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub txtCodigo_KeyDown(sender As Object, e As KeyEventArgs)

        Try

            ' Only a bare Enter looks up the typed code and only a bare Right arrow opens capture;
            ' any modifier held makes the key do nothing here.
            If e.Key = Key.Enter And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                sbBuscaProduto(txtCodigo.Text)
            ElseIf e.Key = Key.Right And e.KeyboardDevice.Modifiers = ModifierKeys.None Then
                sbCapturarProduto()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Runs before the text reaches the box. Non-numeric input is dropped. After a capture, the
    ''' first digit clears the old code, description and value and restores the quantity to strUm,
    ''' so that digit starts a fresh code.
    ''' </summary>
    Private Sub txtCodigo_PreviewTextInput(sender As Object, e As TextCompositionEventArgs)
        Try
            'Só permite digtação se for numerica
            If Not IsNumeric(e.Text) Then
                e.Handled = True
            Else
                'Ao digitar um novo codigo, exclui a captura anterior, se houver
                If blnCapturaFeita Then
                    txtCodigo.Text = ""
                    txtDescricao.Text = ""

                    txtQuantidade.Text = strUm
                    txtValor.Text = "0,00"
                    blnCapturaFeita = False
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Moves the caret to the end after each change through a late-bound call on sender; any
    ''' exception is ignored.
    ''' </summary>
    Private Sub txtCodigo_TextChanged(sender As Object, e As TextChangedEventArgs)

        Try

            'Mantem o curso sempre no final e não permite modifiação no meio do valor
            sender.CaretIndex = sender.Text.Length + 1

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Leaving the screen is delegated to sbSair; errors are shown, not rethrown.
    ''' </summary>
    Private Sub btnSair_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs)

        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Keyboard cancel clears the typed code only in code mode; other modes keep their text, and
    ''' the keyboard closes in every case.
    ''' </summary>
    Private Sub objTeclado_evCancelar(sender As Object, Texto As String)

        Try

            Select Case enmModoTela
                Case enm_ModoTela.Codigo
                    txtCodigo.Text = ""
                Case Else
            End Select

            sbFechaTeclado()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Keyboard OK runs the code lookup in code mode before closing the keyboard; other modes just
    ''' close it.
    ''' </summary>
    Private Sub objTeclado_Ok(sender As Object, p_strTexto As String)

        Try
            Select Case enmModoTela
                Case enm_ModoTela.Codigo
                    sbBuscaProduto(txtCodigo.Text)
                Case Else

            End Select

            sbFechaTeclado()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Same guard as the quantity box: while in code mode, losing focus is cancelled and focus
    ''' returned to the code box.
    ''' </summary>
    Private Sub txtCodigo_LostFocus(sender As Object, e As RoutedEventArgs)

        Try
            If enmModoTela = enm_ModoTela.Codigo Then
                e.Handled = True
                txtCodigo.Focus()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' In waiting mode (Espera) a touch does nothing; otherwise it switches to code mode if needed
    ''' and opens the on-screen keyboard.
    ''' </summary>
    Private Sub txtCodigo_TouchDown(sender As Object, e As TouchEventArgs)

        Try

            If enmModoTela <> enm_ModoTela.Espera Then
                If enmModoTela <> enm_ModoTela.Codigo Then
                    sbMudaModoTela(enm_ModoTela.Codigo, True)
                End If

                sbMostraTeclado()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Mouse counterpart of the touch handler, with the same mode rules.
    ''' </summary>
    Private Sub txtCodigo_PreviewMouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs)

        Try
            If enmModoTela <> enm_ModoTela.Espera Then
                If enmModoTela <> enm_ModoTela.Codigo Then
                    sbMudaModoTela(enm_ModoTela.Codigo, True)
                End If

                sbMostraTeclado()
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' Closing the selection screen after it reports completion.
    ''' </summary>
    Private Sub objTelaSelecao_evFinalizado(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)

        Try
            sbFechaSelecao()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' The item chosen on the selection screen is handed to the cancellation routine.
    ''' </summary>
    Private Sub objTelaSelecao_evCancelar(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)

        Try
            sbFinalizarCancelamento(p_objItem)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    ''' <summary>
    ''' The item chosen on the selection screen is handed to the discount routine.
    ''' </summary>
    Private Sub objTelaSelecao_evDesconto(ByRef sender As Object, ByRef p_objItem As uscTarjaProduto)

        Try
            sbFinalizarDesconto(p_objItem)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Public Delegate Sub evBtnSairEventHandler()

    Public Event evBtnSair As evBtnSairEventHandler

    ''' <summary>
    ''' operacao 0 warns the user and opens turn 1; any other value marks the current turn closed.
    ''' In both cases the terminal record is saved through objNegPdv.sbAlterar, and failures are
    ''' wrapped with a turn-specific message.
    ''' </summary>
    Private Sub sbIniciarTurno(operacao As Integer)

        Try

            If operacao = 0 Then
                sbMsgOk("Não há turno em andamento. Será aberto Turno 1.", "Turno", ImagemMsg.Alerta)

                objNegPdv.PdvSelecionado.Turno = 1
                objNegPdv.PdvSelecionado.StatusTurno = "ABERTO"
            Else
                objNegPdv.PdvSelecionado.StatusTurno = "FECHADO"
            End If

            objNegPdv.sbAlterar(objNegPdv.PdvSelecionado, objNegPdv.PdvSelecionado.Operador, objNegPdv.PdvSelecionado.Numeropdv)

        Catch ex As Exception
            Throw New Exception("Erro ao iniciar o Turno", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Caso o sistema não tenha sido fechado com todos os caixas fechados, ao iniciar um novo dia basta inserir sangria pois não há abertura
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sbVerificaSangriaAnterior()

        Try

            ' Cash records are looked up by company, terminal number and the last movement day in
            ' yyyyMMdd form.
            Dim objDadosCaixa As sa_pdv_Recebimento.negCAIXA

            objDadosCaixa = New sa_pdv_Recebimento.negCAIXA(Config.Empresa, Config.Usuario)

            Dim listCaixaUltimoDia As New List(Of sa_pdv_Recebimento.basCaixa)
            Dim maiorCaixaAnterior As Integer = 0

            Dim dtaUltimaData As String = CDate(objNegPdv.PdvSelecionado.DataUltimoMovimento).ToString("yyyyMMdd")

            'O SA_PDV_CAIXA salva a data e hora local, e já o SA_PDV_VENDA salva a data e hora no UTC
            listCaixaUltimoDia = objDadosCaixa.fnConsultaValorAtualCaixaAnterior(Config.Empresa, objNegPdv.PdvSelecionado.Numeropdv, dtaUltimaData)

            ' Nothing is asked when the last movement was today. For an earlier day, each pass
            ' needs code mode and the SANG permission, or the routine returns at once. Otherwise
            ' the highest turn among the listed records is passed to frmSangria. Example: open
            ' records for turns 1 and 3 give maiorCaixaAnterior = 3.
            If fnFormatarData(dtaUltimaData) < Now.Date() Then
                ' The list is queried again after each pass, so the loop ends when no open cash is
                ' left for that day, or when the withdrawal cannot be made here.
                While listCaixaUltimoDia.Count > 0


                    If enmModoTela = enm_ModoTela.Codigo Then
                        If negSeguranca.fnChecaSeguranca(Config.Empresa, Config.Usuario, "CALNOTEC", "SANG") Then

                            maiorCaixaAnterior = listCaixaUltimoDia.Max(Function(caixa) caixa.Turno)

                            'Solicita que seja feita a sangria do caixa anterior
                            Dim frmSang As New frmSangria(objNegPdv.PdvSelecionado.Numeropdv, maiorCaixaAnterior, dtaUltimaData, False, StrCaminhoLogo, objNegocio.Empresa, True)

                            frmSang.ShowDialog()

                        Else

                            sbMsgOk("Usuário sem permissão.", "NFC-e", ImagemMsg.Erro)
                            Exit Sub

                        End If

                    Else
                        Exit Sub
                    End If

                    ' The requery uses fnConsultaValorAtualCaixa with the terminal's current turn,
                    ' not the first query, so the loop's exit depends on what that query returns
                    ' after the dialog.
                    listCaixaUltimoDia = objDadosCaixa.fnConsultaValorAtualCaixa(Config.Empresa, objNegPdv.PdvSelecionado.Numeropdv, dtaUltimaData, objNegPdv.PdvSelecionado.Turno)

                End While

                ' Reached only when the loop ends with an empty list; the early returns above skip
                ' opening turn 1.
                If objNegPdv.PdvSelecionado.Turno = 0 Then
                    sbIniciarTurno(0)
                End If

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao verificar sangria do dia anterior", ex)
        Finally
            ' The wait message is closed whether the check succeeds, returns early or fails.
            sbFinalizaMsgAguarde()
        End Try

    End Sub

    ''' <summary>
    ''' Solicita para o usuário gerar notas que podem ter sido emitidas em contingência eletrônica, 
    ''' evitando erros nos cálculos, caso este já esteja gerando uma a mais sem estar em contingência
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnSolicitaContingencia() As Boolean

        ' Keeps asking until it can return. Yes returns fnContingencia's result directly. No logs
        ' the refusal and asks for a user holding the CONTINGENCIA permission. An empty strUsuario
        ' repeats the question. A named user is logged and makes the function return True.
        Try

            fnSolicitaContingencia = False

            Do
                If sbMsgSimNao("Deseja emitir as notas que estão em contingência?", "NFCE", 1) = MsgBoxResult.Yes Then
                    fnSolicitaContingencia = fnContingencia() 'Continua a saída do sistema, só sai após as notas serem emitidas
                    Exit Function
                Else
                    NegLog.sbGravaLog(Config.Usuario, "O usuário " & Config.Usuario & " recusou gerar as notas que estão em contingência as " & Now.ToString("yyyy-MM-ddTHH:mm:sszzz"), "Log gerado ao sair do NFCE", "NFCE", "sbSair", False, 0)

                    strUsuario = sa_seg_Seguranca.negSeguranca.fnPermissaoUsuario("CALNOTEC", "CONTINGENCIA")
                End If
            Loop While strUsuario = ""

            NegLog.sbGravaLog(Config.Usuario, "O usuário não gerou as notas com permissão do usuário " & strUsuario & " as " & Now.ToString("yyyy-MM-ddTHH:mm:sszzz"), "Log gerado ao sair do NFCE", "NFCE", "sbSair", False, 0)

            fnSolicitaContingencia = True

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Verifica se existe notas gravadas em contingência sem protocolo de autorização, estas podem ter sido emitidas no modo
    ''' contingência sem permissão do sped que respeite os 8 dias descritos para contingência, 
    ''' evitando problemas futuros com o número gerado no xml
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnVerificaExisteNotasContingencia() As Boolean


        ' Checks only when the always-contingency setting is exactly "NAO". Returns True only when
        ' pending notes exist and fnSolicitaContingencia returned False; with no notes, or any
        ' other setting value, it returns False.
        Try
            Dim blnTeste As Boolean = False

            'Verifica se foi configurado pra sempre emitir modo contingencia
            If Config.IN_EmiteSempreContingencia = "NAO" Then
                blnTeste = objNegocio.fnVerificaExisteNotasContingencia(Config.Empresa, objNegPdv.PdvSelecionado.Numeropdv)

                'Existe notas?
                If blnTeste Then
                    blnTeste = Not (fnSolicitaContingencia())
                End If
            End If
            Return blnTeste

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Public Delegate Sub evStatusServicoEventHandler(sender As Object, p_blnServicoAtivo As Boolean, p_blnContingencia As Boolean)

    ''' <summary>
    ''' The customer is required when the note total reaches Config.IN_ExigeClienteValorNFCE and
    ''' that limit is above zero. Example: limit 200 and total 250 force the dialog to repeat until
    ''' the text is a valid CPF or CNPJ; a limit of 0 never forces it. sbSelecionarCliente runs only
    ''' when the dialog closes with the Windows Forms OK result.
    ''' </summary>
    Private Sub sbInformarCpfCnpf()

        Try

            Dim frmCPFCNPJ As New frmInformaCPFCNPJ(Config.Empresa, Config.Usuario)

            If objNota.Valortotal >= Config.IN_ExigeClienteValorNFCE AndAlso Config.IN_ExigeClienteValorNFCE > 0 Then
                sbMsgOk("Valor superior à " + fnFormataValorMonetario(Config.IN_ExigeClienteValorNFCE, 2, False, False) + " reais. Por favor, informe o Cliente.", "NFCE", ImagemMsg.Erro)

                Do
                    frmCPFCNPJ.ShowDialog()

                    If Not fnValidaCPF(frmCPFCNPJ.CPFCNPJ) And Not fnValidaCNPJ(frmCPFCNPJ.CPFCNPJ) Then

                        sbMsgOk("CPF/CNPJ Inválido digite novamente!", "Erro", ImagemMsg.Erro)

                    Else
                        Exit Do

                    End If
                Loop

            Else
                frmCPFCNPJ.ShowDialog()

            End If


            If frmCPFCNPJ.DialogResult = System.Windows.Forms.DialogResult.OK Then

                sbSelecionarCliente(frmCPFCNPJ.CPFCNPJ)

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao informar cpf/cnpj.", ex)
        End Try

    End Sub

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' carrega a tela do pdv
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbCarregaTela()

        ' sbCancelarAbertos runs first, before any part of the screen is rebuilt.
        Try
            sbCancelarAbertos()

            Dim mstImage As System.IO.MemoryStream
            Dim imagem As BitmapImage
            Dim logo As System.Drawing.Bitmap

            Dim strLogoPersonalizado As String = StrCaminhoLogo
            ' Freezes the description box at its current rendered size, so later text does not
            ' resize it.
            txtDescricao.Width = txtDescricao.ActualWidth
            txtDescricao.Height = txtDescricao.ActualHeight

            ' A custom logo is used only when its path is non-blank and the file exists; otherwise
            ' the embedded resource is shown.
            If strLogoPersonalizado.Trim <> "" AndAlso File.Exists(strLogoPersonalizado) Then
                logo = New Bitmap(strLogoPersonalizado)
            Else
                logo = My.Resources.Logotipo
            End If


            ' The GDI bitmap is written to memory as PNG and rewound to position 0, so the WPF
            ' BitmapImage decodes it from the start.
            mstImage = New IO.MemoryStream()
            logo.Save(mstImage, ImageFormat.Png)
            mstImage.Seek(0, IO.SeekOrigin.Begin)


            imagem = New BitmapImage()
            imagem.BeginInit()
            imagem.StreamSource = mstImage
            imagem.EndInit()

            ' The height comes from the dimensions of the logo that is shown.
            imgProduto.Height = fnAlturaProprocional(logo.Width, imgProduto.Width, logo.Height)
            logo.Dispose()

            imgProduto.Source = imagem

            txtCodigo.Text = ""
            txtDescricao.Text = ""

            sbCarregaMenus()

            sbLimparTela()

            'Se essa configuração estiver como SIM, inicia o modo de contingência offline
            If Config.IN_EmiteSempreContingencia = "SIM" Then
                sbIniciaContingencia()
            End If

            ' Runs after the optional contingency start, so the check sees the configured mode;
            ' the sangria check comes last.
            fnVerificaExisteNotasContingencia()

            sbVerificaSangriaAnterior()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds every menu tile from objNegocio.MenusSelecionados. Shortcut key and modifier names
    ''' are parsed case-insensitively from the stored text; a name that does not parse throws and
    ''' stops the remaining tiles from being built.
    ''' </summary>
    Private Sub sbCarregaMenus()

        Try
            objMenus = New List(Of wpfBotaoBloco)

            stkBotoes.Children.Clear()

            For Each objMenu In objNegocio.MenusSelecionados
                objMenus.Add(New wpfBotaoBloco())

                objMenus.Last.Text = objMenu.Nome
                ' Cor1 must be a colour string BrushConverter accepts, such as "#FF0000", or the
                ' conversion throws.
                objMenus.Last.Background = New BrushConverter().ConvertFromString(objMenu.Cor1)
                ' The menu record is kept in Tag so objMenu_Click can tell which menu was pressed.
                objMenus.Last.Tag = objMenu
                objMenus.Last.TeclaAtalho = [Enum].Parse(GetType(Key), objMenu.Atalho, True)

                objMenus.Last.TeclaAtalhoModificadores = [Enum].Parse(GetType(ModifierKeys), objMenu.Modificadoratalho, True)

                objMenus.Last.FontFamily = New System.Windows.Media.FontFamily("Small Fonts")
                objMenus.Last.FontSize = 12
                objMenus.Last.FontWeight = FontWeights.Light

                Dim img As System.Drawing.Image

                ' The icon is optional; a blank name or a null image leaves the tile with text
                ' only.
                If objMenu.Icone <> "" Then

                    img = negMenuElroro.fnRetornaImagem(objMenu.Icone)


                    ' Save images to memory and read back into BitmapImages
                    If img IsNot Nothing Then

                        Dim msNormal As MemoryStream = New MemoryStream()
                        img.Save(msNormal, ImageFormat.Png)

                        msNormal.Seek(0, SeekOrigin.Begin)

                        Dim imagemNormal As BitmapImage = New BitmapImage()
                        imagemNormal.BeginInit()
                        imagemNormal.StreamSource = msNormal
                        imagemNormal.EndInit()

                        objMenus.Last.Image = imagemNormal

                    End If

                End If

                objMenus.Last.Margin = New Thickness(2)
                objMenus.Last.ImageHorizontalAlignment = Windows.HorizontalAlignment.Stretch
                objMenus.Last.ImageVerticalAlignment = VerticalAlignment.Stretch

                objMenus.Last.HorizontalAlignment = HorizontalAlignment.Center

                AddHandler objMenus.Last.Click, AddressOf objMenu_Click

                ' Tiles are square, sized from the panel's current width. Example: a 300-wide
                ' panel gives 144 by 144 tiles, and with the 2-unit margin on each side each tile
                ' takes 148.
                objMenus.Last.Width = stkBotoes.ActualWidth / 2 - 6
                objMenus.Last.Height = objMenus.Last.Width

                stkBotoes.Children.Add(objMenus.Last)

            Next

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region


End Class
