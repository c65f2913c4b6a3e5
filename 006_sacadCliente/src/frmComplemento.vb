' A dialog edits a customer's supplementary data: three e-mail addresses and a URL on a basCAD
' record, plus an immune-authorization code, a discount card and a loyalty card on a basCliente
' object. The constructor keeps both objects in fields. On load, the form clears its text boxes
' and fills them from those objects. Plain Escape calls sbSair, which copies the text boxes back
' into the same fields and then closes. In the code shown, only sbSair writes values back, so
' closing the form any other way leaves the objects unchanged.
#Region "Option"
Option Explicit On
#End Region

#Region "Imports"

Imports System.Windows.Forms
Imports sa_cad_CadastroGeral
Imports sa_cad_fornecedor
Imports Configuracao
Imports sa_glo_Componentes
Imports sa_cad_Empresa
Imports sa_glo_FuncoesGlobais
Imports System.Xml.XPath
Imports sa_glo_PaisesCidades


#End Region

Public Class frmComplemento

#Region "Declaração de Variáveis"

    ''' <summary>
    ''' Holds the e-mail and URL record, which the caller can read through ClienteCAD after the
    ''' dialog closes.
    ''' </summary>
    Private objClienteCAD As basCAD
    Private objNegocio As negCAD
    ''' <summary>
    ''' Holds the authorization code and the two card numbers.
    ''' </summary>
    Private objCliente As basCliente

#End Region

#Region "Propriedades"

    Public ReadOnly Property ClienteCAD() As basCAD
        Get
            Return objClienteCAD
        End Get
    End Property

#End Region

#Region "Metodos"

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByRef p_objCliente As basCliente, _
                  ByVal p_objClienteCAD As basCAD)
        ' InitializeComponent must run first because the other members use the text boxes it
        ' creates. Any failure is rethrown unchanged to the code that builds the dialog.
        Try
            InitializeComponent()

            'Cria Negocio
            objNegocio = New negCAD(p_intEmpresa, p_strUsuario)
            objCliente = p_objCliente
            objClienteCAD = p_objClienteCAD
        Catch ex As Exception
            Throw
        End Try

    End Sub

    Private Sub frmComplemento_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
            ' A failed load closes the dialog without going through sbSair, so fields that were
            ' cleared or only partly filled are not written back into the records.
            Close()
        End Try
    End Sub

    Private Sub frmComplemento_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Because Keys.None is required, Shift+Escape or Ctrl+Escape does nothing, and only a
            ' bare Escape saves and closes.
            If (e.KeyCode = Keys.Escape) And (e.Modifiers = Keys.None) Then
                sbSair()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub txtGeral_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCartaoFidelidade.GotFocus, txtCartaoDesconto.GotFocus, txtCodAutorizaImune.GotFocus, txtURL.GotFocus, txtEmail3.GotFocus, txtEmail2.GotFocus, txtEmail1.GotFocus

        Try
            ' Selecting the whole text on focus means the first keystroke replaces the old value
            ' instead of adding to it.
            sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try

    End Sub

    Private Sub sbTAB_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtCartaoFidelidade.KeyDown, txtCartaoDesconto.KeyDown, txtCodAutorizaImune.KeyDown, txtURL.KeyDown, txtEmail3.KeyDown, txtEmail2.KeyDown, txtEmail1.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter acts like Tab: it moves forward to the next tab stop, searches nested
                ' containers, and wraps from the last control back to the first.
                Me.SelectNextControl(CType(sender, System.Windows.Forms.Control), True, True, True, True)
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub


    Sub sbCarregar()

        Try
            'inicializa o titulo    
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            ' Title message slot 1 shows the assembly file version and slot 2 shows the current
            ' operator.
            Titulo.sbAlteraMensagem(2, "Operador: " & Config.Usuario)

            'carregar titulo
            Titulo.Empresa = Config.IN_CodEmpresa

            ' The fields are emptied first, so if filling stops partway, the later boxes stay
            ' blank and do not show leftover text.
            sbLimparCampos()
            sbPreencherCampos()

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try

    End Sub

    Private Sub sbLimparCampos()

        Try
            txtCodAutorizaImune.Text = ""
            txtCartaoDesconto.Text = ""
            txtCartaoFidelidade.Text = ""

            txtEmail1.Text = ""
            txtEmail2.Text = ""
            txtEmail3.Text = ""
            txtURL.Text = ""

        Catch ex As Exception
            Throw New Exception("Erro ao limpar os campos " & ex.Message, ex)
        End Try

    End Sub

    Private Sub sbPreencherCampos()

        Try
            txtCodAutorizaImune.Text = objCliente.Autorizald
            txtCartaoDesconto.Text = objCliente.Afinidade
            txtCartaoFidelidade.Text = objCliente.Fidelidade

            ' An e-mail or URL value that is Nothing is shown as an empty field. These four
            ' fields are trimmed only when loaded. The code and card fields are
            ' trimmed only when saved.
            txtEmail1.Text = (objClienteCAD.Email1 & "").Trim()
            txtEmail2.Text = (objClienteCAD.Email2 & "").Trim()
            txtEmail3.Text = (objClienteCAD.Email3 & "").Trim()
            txtURL.Text = (objClienteCAD.Url & "").Trim()

        Catch ex As Exception
            Throw New Exception("Erro ao preencher os campos " & ex.Message, ex)
        End Try
    End Sub

    Private Sub sbMontarClienteCAD()
        Try

            objClienteCAD.Email1 = txtEmail1.Text
            objClienteCAD.Email2 = txtEmail2.Text
            objClienteCAD.Email3 = txtEmail3.Text
            objClienteCAD.Url = txtURL.Text
            objCliente.Autorizald = txtCodAutorizaImune.Text.Trim()
            objCliente.Afinidade = txtCartaoDesconto.Text.Trim()
            objCliente.Fidelidade = txtCartaoFidelidade.Text.Trim()

        Catch ex As Exception
            Throw New Exception("Erro ao passar os dados da tela.", ex)
        End Try
    End Sub

    Public Sub sbSair()
        Try
            ' The values are copied back before Close so the objects already hold the edits when
            ' the dialog is gone. When this fails, the wrapped error reaches the KeyDown handler,
            ' which shows it, and the form stays open.
            sbMontarClienteCAD()
            Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

#End Region

End Class
