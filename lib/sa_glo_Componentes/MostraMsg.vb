''' <summary>
''' Mensagens do sistema: caixas de mensagem (Ok, erro, Sim/Não, Ok/Cancelar), pergunta com
''' digitação e a mensagem de espera. As funções devolvem a resposta do usuário.
''' </summary>
Public Module MostraMsg

    Private objTelaAguarde As Form

#Region "Ok"
    Public Sub sbMsgOk(ByVal strMsg As String,
                       Optional ByVal strCriador As String = "",
                       Optional ByVal img As ImagemMsg = ImagemMsg.Nenhuma,
                       Optional ByVal imgBotao As ImagemMsg = ImagemMsg.Sucesso)
        ' A message ends the wait message its caller started (sbIniciaMsgAguarde), as the callers expect.
        sbFinalizaMsgAguarde()
        MessageBox.Show(strMsg, strCriador, MessageBoxButtons.OK, fnIcone(img))
    End Sub
#End Region

#Region "Erro"
    ''' <summary>Mostra o erro e o grava no log (NegLog) com o usuário.</summary>
    Public Sub sbMsgErro(ByVal ex As Exception, ByVal strUsuario As String)
        NegLog.sbGravaLog(strUsuario, ex)
        sbFinalizaMsgAguarde()
        MessageBox.Show(ex.Message, "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub sbMsgErro(ByVal strMsg As String, ByVal strCriador As String, Optional ByVal strUsuario As String = "")
        NegLog.sbGravaLog(strUsuario, strMsg, "", strCriador, "", True)
        MessageBox.Show(strMsg, strCriador, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub sbMsgErro(ByVal strMsg As String, ByVal ex As Exception, ByVal strUsuario As String)
        sbMsgErro(strMsg, "Erro", ex, strUsuario)
    End Sub

    Public Sub sbMsgErro(ByVal strMsg As String, ByVal strCriador As String, ByVal ex As Exception, Optional ByVal strUsuario As String = "")
        NegLog.sbGravaLog(strUsuario, strMsg, strCriador, ex)
        MessageBox.Show(strMsg & vbNewLine & ex.Message, strCriador, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    ''' <summary>Erro com detalhe (por exemplo a mensagem de retorno de um serviço), rotina e código.</summary>
    Public Sub sbMsgErro(ByVal strMsg As String,
                         ByVal strCriador As String,
                         ByVal strDetalhe As String,
                         ByVal strUsuario As String,
                         Optional ByVal strRotina As String = "",
                         Optional ByVal lngCodigo As Long = 0,
                         Optional ByVal strProjeto As String = "")
        NegLog.sbGravaLog(strUsuario, strMsg, strDetalhe, If(strProjeto = "", strCriador, strProjeto), strRotina, True, lngCodigo)
        MessageBox.Show(strMsg & If(strDetalhe = "", "", vbNewLine & strDetalhe), strCriador, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

#Region "Perguntas"
    ''' <summary>Pergunta Sim/Não; intBotaoPadrao 0 deixa o Sim como padrão, 1 o Não.</summary>
    Public Function sbMsgSimNao(ByVal msg As String,
                                Optional ByVal strCriador As String = "",
                                Optional ByVal img As ImagemMsg = ImagemMsg.Pergunta,
                                Optional ByVal intBotaoPadrao As Integer = 0) As MsgBoxResult
        Return CType(MessageBox.Show(msg, strCriador, MessageBoxButtons.YesNo, fnIcone(img), fnBotaoPadrao(intBotaoPadrao)), MsgBoxResult)
    End Function

    Public Function sbMsgSimNao(ByVal msg As String, ByVal strCriador As String, ByVal intBotaoPadrao As Integer) As MsgBoxResult
        Return sbMsgSimNao(msg, strCriador, ImagemMsg.Pergunta, intBotaoPadrao)
    End Function

    Public Function sbMsgOkCancel(ByVal msg As String,
                                  ByVal strCriador As String,
                                  Optional ByVal img As ImagemMsg = ImagemMsg.Pergunta,
                                  Optional ByVal imgBotao As ImagemMsg = ImagemMsg.Sucesso) As MsgBoxResult
        Return CType(MessageBox.Show(msg, strCriador, MessageBoxButtons.OKCancel, fnIcone(img)), MsgBoxResult)
    End Function

    ''' <summary>
    ''' Pede um texto ao usuário e o devolve ("" se cancelar). p_blnNumerico sem p_blnTexto aceita só
    ''' dígitos; p_intTamanho limita o tamanho; p_fnPesquisa, se dada, é chamada pelo botão "..." (ou F2)
    ''' e preenche o campo com o que devolver.
    ''' </summary>
    Public Function sbMsgPrompt(ByVal strMsg As String,
                                ByVal strCriador As String,
                                Optional ByVal p_blnNumerico As Boolean = False,
                                Optional ByVal p_blnTexto As Boolean = True,
                                Optional ByVal p_intTamanho As Integer = 0,
                                Optional ByVal p_fnPesquisa As Func(Of String) = Nothing) As String
        Using objTela As New Form, lblMensagem As New Label, txtResposta As New TextBox,
              btnOk As New Button, btnCancelar As New Button, btnPesquisa As New Button
            objTela.Text = strCriador
            objTela.FormBorderStyle = FormBorderStyle.FixedDialog
            objTela.StartPosition = FormStartPosition.CenterScreen
            objTela.MinimizeBox = False : objTela.MaximizeBox = False : objTela.ShowInTaskbar = False
            objTela.ClientSize = New Size(380, 110)
            objTela.KeyPreview = True

            lblMensagem.Text = strMsg
            lblMensagem.SetBounds(10, 10, 360, 30)
            txtResposta.SetBounds(10, 45, If(p_fnPesquisa Is Nothing, 360, 325), 20)
            If p_intTamanho > 0 Then txtResposta.MaxLength = p_intTamanho
            If p_blnNumerico AndAlso Not p_blnTexto Then
                AddHandler txtResposta.KeyPress, Sub(sender, e) e.Handled = Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar))
            End If
            btnOk.Text = "&Ok" : btnOk.DialogResult = DialogResult.OK : btnOk.SetBounds(214, 75, 75, 25)
            btnCancelar.Text = "&Cancelar" : btnCancelar.DialogResult = DialogResult.Cancel : btnCancelar.SetBounds(295, 75, 75, 25)
            objTela.AcceptButton = btnOk : objTela.CancelButton = btnCancelar
            objTela.Controls.AddRange(New Control() {lblMensagem, txtResposta, btnOk, btnCancelar})

            If p_fnPesquisa IsNot Nothing Then
                Dim sbPesquisa As Action = Sub() txtResposta.Text = p_fnPesquisa()
                btnPesquisa.Text = "..." : btnPesquisa.SetBounds(340, 44, 30, 22)
                AddHandler btnPesquisa.Click, Sub(sender, e) sbPesquisa()
                AddHandler objTela.KeyDown, Sub(sender, e) If e.KeyCode = Keys.F2 Then sbPesquisa()
                objTela.Controls.Add(btnPesquisa)
            End If

            If objTela.ShowDialog() = DialogResult.OK Then Return txtResposta.Text
            Return ""
        End Using
    End Function

    ''' <summary>The same prompt with the search button, and no length limit.</summary>
    Public Function sbMsgPrompt(ByVal strMsg As String, ByVal strCriador As String, ByVal p_blnNumerico As Boolean,
                                ByVal p_blnTexto As Boolean, ByVal p_fnPesquisa As Func(Of String)) As String
        Return sbMsgPrompt(strMsg, strCriador, p_blnNumerico, p_blnTexto, 0, p_fnPesquisa)
    End Function
#End Region

#Region "Mensagem de espera"
    ''' <summary>Mostra a mensagem de espera na posição dada (-1: centro da tela) até sbFinalizaMsgAguarde.</summary>
    Public Sub sbIniciaMsgAguarde(Optional ByVal intX As Integer = -1,
                                  Optional ByVal intY As Integer = -1,
                                  Optional ByVal strMensagem As String = "")
        sbFinalizaMsgAguarde()
        objTelaAguarde = New Form With {.FormBorderStyle = FormBorderStyle.None, .ShowInTaskbar = False, .TopMost = True,
                                        .BackColor = Color.Navy, .ClientSize = New Size(300, 60)}
        objTelaAguarde.Controls.Add(New Label With {.Dock = DockStyle.Fill, .ForeColor = Color.White,
                                                    .Font = New Font("Arial", 10.0!, FontStyle.Bold),
                                                    .TextAlign = ContentAlignment.MiddleCenter,
                                                    .Text = If(String.IsNullOrEmpty(strMensagem), "Aguarde...", strMensagem)})
        If intX < 0 OrElse intY < 0 Then
            objTelaAguarde.StartPosition = FormStartPosition.CenterScreen
        Else
            objTelaAguarde.StartPosition = FormStartPosition.Manual
            objTelaAguarde.Location = New Point(intX, intY)
        End If
        objTelaAguarde.Show()
        objTelaAguarde.Refresh()
    End Sub

    Public Sub sbFinalizaMsgAguarde()
        If objTelaAguarde IsNot Nothing Then
            objTelaAguarde.Close()
            objTelaAguarde.Dispose()
            objTelaAguarde = Nothing
        End If
    End Sub
#End Region

    Private Function fnIcone(ByVal p_img As ImagemMsg) As MessageBoxIcon
        Select Case p_img
            Case ImagemMsg.Nenhuma : Return MessageBoxIcon.None
            Case ImagemMsg.Alerta, ImagemMsg.Excluir, ImagemMsg.Cancelar, ImagemMsg.Sair : Return MessageBoxIcon.Exclamation
            Case ImagemMsg.Erro : Return MessageBoxIcon.Error
            Case ImagemMsg.Pergunta : Return MessageBoxIcon.Question
            Case Else : Return MessageBoxIcon.Information
        End Select
    End Function

    Private Function fnBotaoPadrao(ByVal p_intBotao As Integer) As MessageBoxDefaultButton
        Return If(p_intBotao = 1, MessageBoxDefaultButton.Button2, MessageBoxDefaultButton.Button1)
    End Function

End Module
