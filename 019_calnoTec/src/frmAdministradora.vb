' A modal dialog that links the network name shown in a label to a card administrator the user
' picks from a combo box. The constructor builds the administrator service for the given company
' and user, fills the combo from its list and shows the network. On OK the link is saved through
' the service, the chosen name and code are kept for the caller's two read-only properties, and
' the dialog closes with OK. Cancel closes without saving, so both properties stay empty.
Imports sa_glo_Componentes
Imports Configuracao

Public Class frmAdministradora

    ''' <summary>
    ''' Stays empty unless OK completes; the caller reads it through RazaoSocial.
    ''' </summary>
    Private strRazaoSocial As String = ""
    Private strCodigoAdministradora As String = ""

    Dim objDados As BancoDados.Dados
    Dim objAdministradoraCartao As IAdministradoraCartao
    ''' <summary>
    ''' The list bound to the combo, so cbRedes.SelectedIndex indexes straight into it.
    ''' </summary>
    Dim objListaAdministradoraCartao As List(Of basAdministradoraCartao)

    '############################################################
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal rede As String)

        '############################################################
        Try
            ' Runs first because the following steps use the combo and label controls.
            Me.InitializeComponent()
            objDados = New BancoDados.Dados
            objAdministradoraCartao = facAdministradoraCartao.fnConstruir(CStr(p_intEmpresa), p_strUsuario)
            carregaCombo()
            lbBandeira.Text = rede

        Catch ex As Exception
            Throw
        End Try

    End Sub
    '############################################################
    Private Sub carregaCombo()

        '############################################################
        Try
            objListaAdministradoraCartao = objAdministradoraCartao.retornaListaAdministradoraCartao
            ' Binding whole objects lets later code read both the name and the code of the
            ' selected item.
            cbRedes.DataSource = objListaAdministradoraCartao
            cbRedes.DisplayMember = "RazaoSocial"

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '############################################################
    Private Sub sbSair(ByVal p_blnOk As Boolean)

        '############################################################
        Try

            If p_blnOk Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            End If

            Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try

    End Sub
    '############################################################
    Private Sub sbFazRelacionamento()

        '############################################################
        Try
            ' The link is saved before the fields are set, so a failed save leaves them empty.
            ' With an empty list SelectedIndex is -1 and Item throws, which btnOk_Click shows as
            ' an error.
            objAdministradoraCartao.sbInsereRelacionamentoRedeAdministradora(lbBandeira.Text, objListaAdministradoraCartao.Item(cbRedes.SelectedIndex).CodigoAdministradora)
            strRazaoSocial = objListaAdministradoraCartao.Item(cbRedes.SelectedIndex).RazaoSocial
            strCodigoAdministradora = objListaAdministradoraCartao.Item(cbRedes.SelectedIndex).CodigoAdministradora
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    '############################################################
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        '############################################################
        Try

            sbFazRelacionamento()

            ' Reached only if the link was saved, so OK means the fields are filled.
            sbSair(True)

        Catch ex As Exception
            ' Errors are shown here and the dialog stays open, letting the user retry or cancel.
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub
    '############################################################
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click

        '############################################################
        Try
            sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub
    '############################################################
    Public ReadOnly Property RazaoSocial As String
        Get
            Return Me.strRazaoSocial
        End Get
    End Property
    Public ReadOnly Property CodigoAdministradora As String
        Get
            Return Me.strCodigoAdministradora
        End Get
    End Property

End Class
