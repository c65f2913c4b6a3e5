' Searches NCM records by code or by description through negNCM and shows the summary list in a
' grid. From the grid, a row is either opened in the NCM registration screen or, in capture mode,
' copied into a shared basNCM that the form then returns with DialogResult OK. The grid is bound
' directly to objListaNCM, so the index of the selected row is used as the index into that list.
' Event handlers show errors through MostraMsg, while the private sb routines wrap their failures
' in an exception that carries a context message.
Imports sa_glo_Componentes
Imports Configuracao
Imports sa_glo_FuncoesGlobais.Globais


Public Class frmConsultaNCM

    Private objNegocio As negNCM
    ''' <summary>
    ''' Starts as an empty list so the Count checks in sbCapturar and sbAbreNCM are valid before any
    ''' search has run.
    ''' </summary>
    Private objListaNCM As List(Of basNCMResumo)
    Private blnModoCaptura As Boolean
    ''' <summary>
    ''' Shared, so the captured value is common to every instance and outlives the form. A new form
    ''' does not reset it, so after a Cancel the previous capture can still be read.
    ''' </summary>
    Private Shared objNCMSelecionado As basNCM = Nothing

    ''' <summary>
    ''' p_blnModoCaptura decides whether the Capturar button is shown and whether Enter or
    ''' double-click captures the row or opens it.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_blnModoCaptura As Boolean)
        Try
            InitializeComponent()

            objNegocio = New negNCM(p_intEmpresa, p_strUsuario)
            objListaNCM = New List(Of basNCMResumo)

            blnModoCaptura = p_blnModoCaptura

        Catch ex As Exception
            Throw
        End Try
    End Sub

#Region " Controle do Formulário "

    Private Sub frmNCM_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregar()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
            sbSair(False)
        End Try
    End Sub

    Private Sub btnPesquisar_Click(sender As Object, e As EventArgs) Handles btnPesquisar.Click
        Try
            sbPesquisar()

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

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair(False)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub frmNCM_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try

            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair(False)

            ElseIf e.KeyCode = Keys.C And e.Control And Not e.Shift And Not e.Alt And blnModoCaptura Then
                sbCapturar()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Métodos "

    Private Sub txtPesquisa_GotFocus(sender As Object, e As EventArgs) Handles txtPesquisa.GotFocus
        Try
            ' Any error while selecting the text on focus is ignored silently.
            sbSelecionaTudo(sender)

        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPesquisa_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPesquisa.KeyDown
        Try

            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                sbPesquisar()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnNovo_Click(sender As Object, e As EventArgs) Handles btnNovo.Click
        Try
            sbNovoNCM()

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdNCM_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdNCM.CellContentDoubleClick
        Try

            If Not blnModoCaptura Then
                sbAbreNCM()
            Else
                sbCapturar()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub grdNCM_KeyDown(sender As Object, e As KeyEventArgs) Handles grdNCM.KeyDown
        Try

            If e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                If blnModoCaptura Then
                    sbCapturar()
                Else
                    sbAbreNCM()
                End If
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub radGeral_CheckedChanged(sender As Object, e As EventArgs) Handles radCodigo.CheckedChanged, radDescricao.CheckedChanged
        Try

            If radCodigo.Checked Then
                ' Code searches allow 8 characters and description searches allow 100. Changing
                ' MaxLength does not shorten text that is already typed.
                txtPesquisa.MaxLength = 8

            Else
                txtPesquisa.MaxLength = 100

            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub sbCarregar()
        Try
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa

            If blnModoCaptura Then
                btnCapturar.Visible = True
                btnCapturar.Enabled = True
            Else
                btnCapturar.Visible = False
                btnCapturar.Enabled = False
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    Private Sub sbPesquisar()
        Try

            ' Blank or whitespace-only input leaves the grid and the list unchanged.
            If Not txtPesquisa.Text.Trim = "" Then

                ' Non-numeric text forces description mode. For example, typing "cafe" checks
                ' radDescricao, which also raises MaxLength to 100 through
                ' radGeral_CheckedChanged. Numeric text keeps whichever mode is already selected.
                If Not IsNumeric(txtPesquisa.Text) Then
                    radDescricao.Checked = True
                End If

                If radCodigo.Checked Then
                    objListaNCM = objNegocio.fnConsultaResumoParcial(txtPesquisa.Text)

                Else
                    objListaNCM = objNegocio.fnConsultaResumo03(txtPesquisa.Text)

                End If

                ' Setting the source to Nothing before assigning the new list makes the grid
                ' rebuild its columns and rows.
                grdNCM.DataSource = Nothing
                grdNCM.DataSource = objListaNCM
                grdNCM.AutoResizeColumns()

                ' Renames the second bound column, so the list type must expose at least two
                ' columns.
                grdNCM.Columns(1).HeaderText = "Descrição"

            End If

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    Private Sub sbCapturar()
        Try

            ' Both an empty result and no selected row give the same alert. Only whole selected
            ' rows count in SelectedRows.
            If objListaNCM.Count > 0 Then
                If grdNCM.SelectedRows.Count > 0 Then
                    ' Builds a new basNCM from the summary item at the first selected row's index,
                    ' then closes the form with OK.
                    objNCMSelecionado = New basNCM(objListaNCM.Item(grdNCM.SelectedRows(0).Index))
                    sbSair(True)
                Else
                    MostraMsg.sbMsgOk("Nenhum NCM selecionado.", "NCM", ImagemMsg.Alerta)
                End If
            Else
                MostraMsg.sbMsgOk("Nenhum NCM selecionado.", "NCM", ImagemMsg.Alerta)
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao capturar.", ex)
        End Try
    End Sub

    Private Sub sbNovoNCM()
        Try
            ' Called with no argument, which opens the registration screen for a new record.
            objNegocio.sbChamaTelaNCMCadastro()

        Catch ex As Exception
            Throw New Exception("Erro ao crir novo NCM.", ex)
        End Try
    End Sub

    Private Sub sbAbreNCM()
        Try

            ' Unlike capture, this does nothing and shows no message when there is nothing to
            ' open.
            If objListaNCM.Count > 0 Then
                If grdNCM.SelectedRows.Count > 0 Then
                    objNegocio.sbChamaTelaNCMCadastro(objListaNCM.Item(grdNCM.SelectedRows(0).Index))

                End If
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao abrir NCM.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' True sets DialogResult to OK and False sets it to Cancel. Escape, Sair and load failures all
    ''' pass False.
    ''' </summary>
    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try

            If p_blnOk Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

#Region " Propriedades "

    ''' <summary>
    ''' Returns Nothing until the first successful capture in the process. After that it returns the
    ''' most recent capture from any instance.
    ''' </summary>
    Public ReadOnly Property NCMSelecionado() As basNCM
        Get
            Return objNCMSelecionado
        End Get
    End Property

#End Region


End Class
