' Lets the user view and edit the service-order settings held in
' Configuracao.Config.GLO_ConfiguracaoOS: the workshop flag, the stock location and the delivery
' declaration text. On load, sbCarregar copies those values into the controls. btnSalvar runs
' fnValidaCampos first and writes the controls back only if it passes. Escape or btnSair closes
' the form. Two helpers work with movement types from sa_cad_TipoMovimento: fnBuscaTpMov opens its
' capture screen, and fnVerificaTipoMovimento checks a movement code against the rules for one of
' the four TipoComercioServico kinds.
Imports System.Windows.Forms
Imports System.Reflection
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao
Imports Configuracao.Registro
Imports sa_cad_TipoMovimento.negTipoMovimento

Friend Class frmConfiguracaoOS
    ''' <summary>
    ''' Built in the constructor with the company and user passed in. sbCarregar uses it to ask
    ''' whether multiple stock is in use.
    ''' </summary>
    Private objNegOrdemServico As negordemServico
    Private strTpmov As String
    ''' <summary>
    ''' InitializeComponent must run before the business object is created and before any control is
    ''' touched. Any failure is rethrown to whoever creates the form.
    ''' </summary>
    Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            'essa chamada é exigida pelo Windows Form Designer.
            Me.InitializeComponent()
            'Inicializando as propriedades do Objeto
            objNegOrdemServico = New negordemServico(p_intEmpresa, p_strUsuario)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' If loading fails, the error is shown and the form is closed, so the user never edits a
    ''' half-filled screen.
    ''' </summary>
    Private Sub frmConfiguracaoOS_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
            sbSair()
        End Try
    End Sub
    ''' <summary>
    ''' Closes the form only for a bare Escape. Shift+Escape or Ctrl+Escape does nothing here.
    ''' </summary>
    Private Sub frmConfiguracaoOS_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
                Exit Sub
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the typed character with the character code returned by fnSoValor for
    ''' txtLocalidade. Any exception in the filter is swallowed, so the keystroke goes on unchanged.
    ''' </summary>
    Private Sub ApenasNumeros_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLocalidade.KeyPress
        Try
            e.KeyChar = ChrW(fnSoValor(txtLocalidade, Asc(e.KeyChar), False, False))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Try
            sbSalvar()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtCampos_GotFocus(sender As Object, e As EventArgs) Handles txtLocalidade.GotFocus
        Try
            sbSelecionaTudo(sender)
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' These four handlers share one shape: they react only to a bare Right arrow, and the branch
    ''' body is empty.
    ''' </summary>
    Private Sub txtTpMovComercio_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then


            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtTpMovComercioNFe_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then
            End If

        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtTpMovServico_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then


            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub txtTpMovServicoNFe_KeyDown(sender As Object, e As KeyEventArgs)
        Try
            If e.KeyCode = Keys.Right And Not e.Shift And Not e.Control And Not e.Alt Then

            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub sbCarregar()
        Try
            ' The status bar shows the file version of the running assembly and the operator name
            ' from the shared configuration.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa
            'Carregar Configurações OS

            If Not Configuracao.Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM" Then
                ' Only the exact stored value "SIM" checks the box. Any other stored value leaves
                ' it unchecked, and sbSalvar writes back only "SIM" or "NAO".
                Me.cbxOficina.Checked = False
            Else
                Me.cbxOficina.Checked = True
            End If


            ' With multiple stock the saved location is shown for editing. Otherwise the field is
            ' fixed at "0" and disabled. "0" still passes the numeric check in fnValidaCampos, so
            ' saving works in both cases.
            If objNegOrdemServico.UtilizaMultiploEstoque Then
                Me.txtLocalidade.Text = Config.GLO_ConfiguracaoOS.IdLocalidade
            Else
                Me.txtLocalidade.Text = 0
                Me.txtLocalidade.Enabled = False
            End If

            Me.txtDeclaracaoEntrega.Text = Configuracao.Config.GLO_ConfiguracaoOS.DeclaracaoEntrega

        Catch ex As Exception

            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Close errors are wrapped with the message "Erro ao Sair". The callers then report them
    ''' through sbMsgErro.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception

            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The shared configuration changes only after validation passes. A failed validation leaves
    ''' every setting as it was, and the user sees only the warning raised by fnValidaCampos.
    ''' </summary>
    Private Sub sbSalvar()
        Try

        
        If fnValidaCampos() Then
                ' The location text is assigned as typed. It has already passed IsNumeric, e.g.
                ' "12" or " 12 ".
                Config.GLO_ConfiguracaoOS.IdLocalidade = Me.txtLocalidade.Text

                ' The declaration is stored trimmed, so leading and trailing blanks typed by the
                ' user are dropped.
                Config.GLO_ConfiguracaoOS.DeclaracaoEntrega = Me.txtDeclaracaoEntrega.Text.Trim()

                If Me.cbxOficina.Checked = True Then
                    Config.GLO_ConfiguracaoOS.OficinaSelecionada = "SIM"
                Else
                    Config.GLO_ConfiguracaoOS.OficinaSelecionada = "NAO"
                End If

                sbMsgOk("Configuração salva com sucesso.", "SUCESSO")
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Checks run in order and stop at the first failure, so only one warning appears at a time and
    ''' focus goes to the offending field. The location is checked first, then the declaration.
    ''' </summary>
    Private Function fnValidaCampos() As Boolean
        Try
            Dim blnRetorno As Boolean = True

            ' The location must read as a number after trimming. "abc" fails; "0" passes.
            If Not IsNumeric(txtLocalidade.Text.Trim) Then
                sbMsgOk("Informe uma Localidade", "AVISO", ImagemMsg.Informacao)
                txtLocalidade.Focus()
                Return False
            End If

            If Me.txtDeclaracaoEntrega.Text.Trim = "" Then
                sbMsgOk("Informe a declaração de entrega", "AVISO", ImagemMsg.Informacao)
                Me.txtDeclaracaoEntrega.Focus()

                Return False
            End If

            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Opens the movement-type capture screen with the current code p_strTpmov. It returns the
    ''' chosen type's Codigo, or an empty string when the screen returns Nothing.
    ''' </summary>
    Private Function fnBuscaTpMov(ByVal p_strTpmov As String) As String
        Try
            Dim objRetorno As sa_cad_TipoMovimento.basTipoMovimento = sa_cad_TipoMovimento.negTipoMovimento.fnAbreTelaCaptura(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_strTpmov, False)
            If objRetorno Is Nothing Then
                Return ""
            Else
                Return objRetorno.Codigo
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns True only when the code exists and its fields match the rules for the requested
    ''' kind. Every rejection shows a message and leaves through Exit Function, which returns False,
    ''' the Boolean default. Because VB And does not short-circuit, every field in each long
    ''' condition is trimmed and compared even after an earlier test fails.
    ''' </summary>
    Private Function fnVerificaTipoMovimento(ByVal p_strTipoMovimento As String, ByVal p_tipoComercioServico As TipoComercioServico) As Boolean
        Try
            Dim blnRetorno As Boolean = False
            ' Comercio and Servico go to the first branch. Every other value, ServicoNFe or
            ' ComercioNFe, goes to the NFe branch below.
            If p_tipoComercioServico = TipoComercioServico.Comercio OrElse p_tipoComercioServico = TipoComercioServico.Servico Then
                If Not IsNumeric(p_strTipoMovimento) Then
                    sbMsgOk("Tipo de movimento inválido.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    Exit Function
                Else
                    ' The type is looked up by company and code, and only the first match is used.
                    ' A missing type gives Nothing, which each kind reports as "inexistente".
                    Dim objTpMov As sa_cad_TipoMovimento.basTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, p_strTipoMovimento).FirstOrDefault()
                    If p_tipoComercioServico = TipoComercioServico.Comercio Then
                        If objTpMov Is Nothing Then
                            sbMsgOk("Tipo de movimento de Comércio inexistente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                            Exit Function
                        Else
                            ' For Comercio, Tpsercom must be "2". For Servico it must be "1".
                            If Not objTpMov.Tpsercom.Trim() = "2" Then
                                sbMsgOk("Tipo de movimento inválido para Comércio.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                Exit Function
                            Else
                                ' For Comercio, Flgfc, Tipodoc and Flges must all be "2",
                                ' Tipopedido must be "1", and Recemiss must not be "1". The
                                ' Servico rule below is the same except that it requires Recemiss
                                ' to be "1".
                                If objTpMov.Flgfc.Trim() = "2" And objTpMov.Tipodoc.Trim() = "2" And objTpMov.Flges.Trim() = "2" And Not objTpMov.Recemiss.Trim() = "1" And objTpMov.Tipopedido.Trim() = "1" Then
                                    blnRetorno = True
                                Else
                                    sbMsgOk("Tipo de movimento de Comércio não esta configurado corretamente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                    Exit Function
                                End If
                            End If
                        End If
                    Else
                        If objTpMov Is Nothing Then
                            sbMsgOk("Tipo de movimento de Serviço inexistente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                            Exit Function
                        Else
                            If Not objTpMov.Tpsercom.Trim() = "1" Then
                                sbMsgOk("Tipo de movimento inválido para Serviço.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                Exit Function
                            Else

                                If objTpMov.Flgfc.Trim() = "2" And objTpMov.Tipodoc.Trim() = "2" And objTpMov.Flges.Trim() = "2" And objTpMov.Recemiss.Trim() = "1" And objTpMov.Tipopedido.Trim() = "1" Then
                                    blnRetorno = True
                                Else
                                    sbMsgOk("Tipo de movimento de Serviço não esta configurado corretamente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                End If

            Else
                ' For the NFe kinds, the numeric check and the lookup repeat the non-NFe path.
                If Not IsNumeric(p_strTipoMovimento) Then
                    sbMsgOk("Tipo de movimento inválido.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                    Exit Function
                Else
                    Dim objTpMov As sa_cad_TipoMovimento.basTipoMovimento = New sa_cad_TipoMovimento.negTipoMovimento(Configuracao.Config.Empresa, Configuracao.Config.Usuario).fnConsulta01(Configuracao.Config.Empresa, p_strTipoMovimento).FirstOrDefault()
                    ' Inside this branch, any kind other than ComercioNFe is checked with the
                    ' ServiçoNFe rules.
                    If p_tipoComercioServico = TipoComercioServico.ComercioNFe Then
                        If objTpMov Is Nothing Then
                            sbMsgOk("Tipo de movimento de ComercioNFe inexistente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                            Exit Function
                        Else
                            If Not objTpMov.Tpsercom.Trim() = "2" Then
                                sbMsgOk("Tipo de movimento inválido para ComercioNFe.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                Exit Function
                            Else
                                ' NFe rules differ from the plain ones in one way. Tipodoc must be
                                ' "1" instead of "2", and Emite must be one of 16, 18, 20, 22, 24,
                                ' 48, 50, 52 or 56. Flgfc, Flges, Tipopedido and Recemiss follow
                                ' the Comercio pattern: Recemiss must not be "1".
                                If objTpMov.Flgfc.Trim() = "2" And (objTpMov.Tipodoc.Trim() = "1" And (objTpMov.Emite = 16 Or objTpMov.Emite = 22 Or objTpMov.Emite = 20 Or objTpMov.Emite = 18 Or objTpMov.Emite = 24 Or objTpMov.Emite = 48 Or objTpMov.Emite = 56 Or objTpMov.Emite = 50 Or objTpMov.Emite = 52)) And objTpMov.Flges.Trim() = "2" And Not objTpMov.Recemiss.Trim() = "1" And objTpMov.Tipopedido.Trim() = "1" Then
                                    blnRetorno = True
                                Else
                                    sbMsgOk("Tipo de movimento de ComercioNFe não esta configurado corretamente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                    Exit Function
                                End If
                            End If
                        End If
                    Else
                        If objTpMov Is Nothing Then
                            sbMsgOk("Tipo de movimento de ServiçoNFe inexistente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                            Exit Function
                        Else
                            If Not objTpMov.Tpsercom.Trim() = "1" Then
                                sbMsgOk("Tipo de movimento inválido para ServiçoNFe.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                Exit Function
                            Else

                                ' Same as the ComercioNFe rule except that Recemiss must be "1".
                                ' For example, Emite 30 fails here even when every other field
                                ' matches.
                                If objTpMov.Flgfc.Trim() = "2" And (objTpMov.Tipodoc.Trim() = "1" And (objTpMov.Emite = 16 Or objTpMov.Emite = 22 Or objTpMov.Emite = 20 Or objTpMov.Emite = 18 Or objTpMov.Emite = 24 Or objTpMov.Emite = 48 Or objTpMov.Emite = 56 Or objTpMov.Emite = 50 Or objTpMov.Emite = 52)) And objTpMov.Flges.Trim() = "2" And objTpMov.Recemiss.Trim() = "1" And objTpMov.Tipopedido.Trim() = "1" Then
                                    blnRetorno = True
                                Else
                                    sbMsgOk("Tipo de movimento de ServiçoNFe não esta configurado corretamente.", "Aviso", ImagemMsg.Alerta, ImagemMsg.Nenhuma)
                                    Exit Function
                                End If

                            End If
                        End If
                    End If
                End If

            End If
            ' Reached only when a rule branch set blnRetorno to True, because every failing path
            ' has already exited.
            Return blnRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Servico starts at 1, so Comercio is 2, ServicoNFe is 3 and ComercioNFe is 4.
    ''' </summary>
    Public Enum TipoComercioServico
        Servico = 1
        Comercio
        ServicoNFe
        ComercioNFe
    End Enum
End Class
