' Edits one NCM record in a form. A constructor sets up the negNCM business object for the given
' company and user and picks the record to edit: a new empty one, the one passed in, or one built
' from a summary. On load, the record's four fields are copied into text boxes. Saving validates
' the boxes, fills defaults, copies the text back into the same record and hands it to
' sbPersistir. The exit button or Escape closes the form.
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais

Public Class frmCadastroNCM

    ''' <summary>
    ''' Persists records for the company and user given to the constructor; used only by sbSalvar.
    ''' </summary>
    Private objNegocio As negNCM
    ''' <summary>
    ''' Record shown by sbCarregar and overwritten by each sbSalvar, so repeated saves send this
    ''' same object again.
    ''' </summary>
    Private objNCM As basNCM

#Region "Construtor"

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        Try
            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            objNegocio = New negNCM(p_intEmpresa, p_strUsuario)
            ' A fresh record, so every box starts with whatever an empty basNCM holds.
            objNCM = New basNCM

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Construtor para passar um NCM para o cadastro e inclui-lo
    ''' </summary>
    ''' <param name="p_objNCM">NCM que será cadastrado</param>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objNCM As basNCM)

        Try
            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            objNegocio = New negNCM(p_intEmpresa, p_strUsuario)
            objNCM = p_objNCM

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Construtor para passar um NCM resumido para o cadastro e inclui-lo
    ''' </summary>
    ''' <param name="p_objNCM">NCM que será cadastrado</param>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objNCM As basNCMResumo)

        Try
            ' Esta chamada é requerida pelo designer.
            InitializeComponent()

            objNegocio = New negNCM(p_intEmpresa, p_strUsuario)
            ' The summary is converted through basNCM's own constructor before the form uses it.
            objNCM = New basNCM(p_objNCM)

        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

#Region "Form"

#Region "Formulário"
    Private Sub frmCadastroNCM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' If loading fails, the error is shown and the form closes, so it never stays open
            ' half-filled.
            Call sbCarregar()
        Catch ex As Exception
            Call sbMsgErro(ex, Config.Usuario)
            Call sbSair()
        End Try
    End Sub
    ''' <summary>
    ''' Despite its general name, this handler is wired only to the classification box.
    ''' </summary>
    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtClassificacao.GotFocus
        Try
            Call sbSelecionaTudo(sender)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub txtValores_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtClassificacao.KeyPress, txtNCM.KeyPress
        Try
            ' Handles keystrokes in both the classification and NCM boxes, replacing each typed
            ' character with what fnSoValor returns.
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "Botao"
    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Try
            Call sbSalvar()
        Catch ex As Exception
            Call sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()
        Catch ex As Exception
            Call sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Teclas"
    Private Sub frmCadastroNCM_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            ' Reacts to Escape only when no modifier key is held.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                Call sbSair()
            End If
        Catch ex As Exception
            Call sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
#End Region

#End Region

#Region "Rotinas"

#Region "Geral"

    Private Sub sbCarregar()
        Try
            ' The version shown is the file version of the running assembly.
            Titulo.sbAlteraMensagem(1, "Versão: " & System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "" & "Operador: " & Config.Usuario)
            Titulo.Empresa = Config.Empresa

            'Carregando os valores
            txtNCM.Text = objNCM.Ncm
            txtDescricao.Text = objNCM.Descricao
            txtClassificacao.Text = objNCM.Classificacao
            txtUnidade.Text = objNCM.Unidade

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    Private Sub sbSalvar()
        Try
            ' The empty checks use trimmed text, but the record later receives the untrimmed box
            ' contents.
            If txtNCM.Text.Trim() <> "" Then
                If txtDescricao.Text.Trim() <> "" Then
                    If txtClassificacao.Text.Trim() = "" Then
                        ' Uses the first two characters of the trimmed NCM, so " 84713012" gives
                        ' "84". Math.Min keeps a one-character NCM such as "8" from throwing.
                        txtClassificacao.Text = txtNCM.Text.Trim().Substring(0, Math.Min(2, txtNCM.Text.Trim().Length))
                    End If

                    If txtUnidade.Text.Trim() = "" Then
                        ' Default unit when the box is left blank.
                        txtUnidade.Text = "UN"
                    End If


                    objNCM.Ncm = txtNCM.Text
                    objNCM.Descricao = txtDescricao.Text
                    objNCM.Classificacao = txtClassificacao.Text
                    objNCM.Unidade = txtUnidade.Text

                    ' The success message appears only if this call returns normally. A failure is
                    ' wrapped as "Erro ao salvar." and shown by the button handler, and the form
                    ' stays open.
                    objNegocio.sbPersistir(objNCM)

                    sbMsgOk("NCM salvo com sucesso.", "NCM", ImagemMsg.Informacao)
                Else
                    sbMsgOk("Favor preencher o campo descrição.", "NCM", ImagemMsg.Alerta)
                End If
            Else
                sbMsgOk("Favor preencher o campo código NCM.", "NCM", ImagemMsg.Alerta)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao salvar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used by the exit button, the Escape key and a failed load, so all three close the form the
    ''' same way.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

#End Region

End Class
