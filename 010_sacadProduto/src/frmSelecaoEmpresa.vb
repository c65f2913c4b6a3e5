' A dialog lets the user choose a subset of the companies configured in "Empresa Gera", leaving
' out the company passed to the constructor, and set two replication checkboxes for price and
' availability. The constructor builds the allowed list and starts with all of it selected. The
' radio buttons switch between "all" and a text box of comma-separated ids. That box is reparsed
' into the selection when it loses focus, after the Right-arrow picker, and on confirm. OK or
' Cancel sets DialogResult, and the read-only properties expose the result.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class frmSelecaoEmpresa

    ''' <summary>
    ''' Allowed company ids, fixed after construction and used as the whitelist every time the text
    ''' box is parsed.
    ''' </summary>
    Dim intEmpresas As List(Of Int32)
    ''' <summary>
    ''' Current selection; replaced by each parse, by the picker and by sbOk, and returned as is by
    ''' Empresas.
    ''' </summary>
    Dim intEmpresasSelecionadas As List(Of Int32)
    Dim strTexto As String
    Dim objNegEmpresa As sa_cad_Empresa.negEmpresa
    Dim objEmpresas As List(Of sa_cad_Empresa.basEmpresa)

    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strTexto As String)
        MyBase.New()
        Try
            ' This call is required by the Windows Form Designer.
            InitializeComponent()
            If Configuracao.Config.IN_EmpresaGera.Count > 0 Then
                ' Each entry is trimmed and converted with CInt, so a non-numeric entry throws
                ' here. For example, entries " 1", "2", "3" with p_intEmpresa 2 give {1, 3}.
                intEmpresas = Configuracao.Config.IN_EmpresaGera.Where(Function(empresa) CInt(empresa.Trim) <> p_intEmpresa).Select(Function(empresa) CInt(empresa.Trim)).ToList
            Else
                Throw New Exception("Não há empresas na configuração 'Empresa Gera'")
            End If
            Me.objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_intEmpresa, Configuracao.Config.Usuario)
            Me.objEmpresas = Me.objNegEmpresa.fnConsulta()
            ' Checked after filtering, so a configuration that lists only the constructor's
            ' company still fails.
            If intEmpresas.Count = 0 Then
                Throw New Exception("Não há empresas na configuração 'Empresa Gera' alem da própria empresa")
            End If
            ' A separate list, so later changes to the selection never alter intEmpresas.
            intEmpresasSelecionadas = New List(Of Integer)
            intEmpresasSelecionadas.AddRange(Me.intEmpresas)
            strTexto = p_strTexto
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "[EVENTOS]"
    Private Sub radGeral_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radTodas.CheckedChanged, radSelecionar.CheckedChanged
        Try
            sbAlterarTipo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSelecaoEmpresa_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape cancels and Enter confirms, but only with no modifier key held.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair(False)
            ElseIf e.KeyCode = Keys.Enter And e.Modifiers = Keys.None Then
                sbOk()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmSelecaoEmpresa_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtEmpresas_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEmpresas.GotFocus
        Try
            sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object,
                            ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            sbOk()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object,
                                  ByVal e As System.EventArgs) Handles btnCancelar.Click
        Try
            sbSair(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtEmpresas_KeyDown(ByVal sender As Object,
                                    ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEmpresas.KeyDown
        Try
            ' Right arrow with no modifier opens the multi-company picker instead of moving the
            ' caret.
            If e.KeyCode = Keys.Right And e.Modifiers = Keys.None Then
                sbCapturaEmpresa()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtEmpresas_LostFocus(ByVal sender As Object,
                                      ByVal e As System.EventArgs) Handles txtEmpresas.LostFocus
        Try
            ' Errors are swallowed, so an unparsable entry leaves the text as typed.
            sbTrataEmpresas()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub txtEmpresas_KeyPress(ByVal sender As Object,
                                     ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtEmpresas.KeyPress
        Try
            ' Each typed character passes through Globais.fnSoValor; if that throws, the key is
            ' kept unchanged.
            e.KeyChar = Globais.fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "[MÉTODOS]"

#Region "SUB"

    Private Sub sbCarregaTela()
        Try
            ' A blank strTexto keeps the label's designer text.
            If strTexto.Trim() <> "" Then
                Me.lblMensagem.Text = strTexto
            End If
            ' The label keeps the full allowed list for reference, while the text box is
            ' normalized right after.
            lblEmpresas.Text = String.Join(", ", intEmpresas)
            txtEmpresas.Text = String.Join(", ", intEmpresas)
            sbTrataEmpresas()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela", ex)
        End Try
    End Sub

    Private Sub sbAlterarTipo()
        Try
            ' In "all" mode the box is disabled and sbOk ignores its contents.
            If radSelecionar.Checked Then
                txtEmpresas.Enabled = True
            Else
                txtEmpresas.Enabled = False
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao alterar tipo.", ex)
        End Try
    End Sub

    Private Sub sbCapturaEmpresa()
        Try
            Dim empresas As List(Of sa_cad_Empresa.basEmpresa)
            ' The picker is called with Configuracao.Config.Empresa, not the constructor's
            ' company. Its results are only limited to intEmpresas when sbTrataEmpresas runs.
            empresas = sa_cad_Empresa.negEmpresa.sbChamaTelaCapturaMultipla(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Me.intEmpresasSelecionadas = empresas.Where(Function(empresa) empresa.Empresa <> Configuracao.Config.Empresa).Select(Function(empresa) empresa.Empresa).ToList
            ' If the picker returns nothing, the text is left as it was. The next call rebuilds
            ' the selection from that text, which undoes the empty list set just above.
            If empresas.Count > 0 Then txtEmpresas.Text = String.Join(", ", Me.intEmpresasSelecionadas)
            sbTrataEmpresas()
        Catch ex As Exception
            Throw New Exception("Erro ao capturar as empreas ")
        End Try
    End Sub

    Private Sub sbTrataEmpresas()
        Try
            ' For example, with allowed ids {1, 3, 5}, the text "3, ,5,9" splits into "3", " ",
            ' "5" and "9". The blank entry is removed, 9 is dropped, and the text becomes "3, 5".
            Dim strEmpresas As List(Of String) = txtEmpresas.Text.Split(",").ToList
            strEmpresas.RemoveAll(Function(empresa) empresa.Trim() = "")
            ' The list is reset before conversion, so a non-numeric entry throws with the
            ' selection left empty.
            intEmpresasSelecionadas = New List(Of Int32)
            intEmpresasSelecionadas.AddRange((From Empresa In strEmpresas Select CType(Empresa, Int32)).ToList)
            ' FindIndex returning -1 means the id is not allowed. Duplicates survive: "3, 3" stays
            ' "3, 3".
            intEmpresasSelecionadas.RemoveAll(Function(empresa) intEmpresas.FindIndex(Function(emp) emp = empresa) = -1)
            txtEmpresas.Text = String.Join(", ", intEmpresasSelecionadas)
        Catch ex As Exception
            Throw New Exception("Erro ao tratar empresas.", ex)
        End Try
    End Sub

    Private Sub sbOk()
        Try
            Dim blnOk As Boolean = False
            If radSelecionar.Checked Then
                ' Empty text or an empty parsed selection blocks confirmation. The text is parsed
                ' again so edits made without leaving the box still count.
                If txtEmpresas.Text.Trim() <> "" Then
                    sbTrataEmpresas()
                    blnOk = intEmpresasSelecionadas.Count > 0
                End If
                If Not blnOk Then
                    MostraMsg.sbMsgOk("Nenhuma empresa selecionada, favor selecionar as empresas.",
                                      "Produto", sa_glo_Componentes.ImagemMsg.Alerta)
                End If
            Else
                ' "All" mode takes every allowed id, whatever the text box holds.
                intEmpresasSelecionadas = New List(Of Integer)
                intEmpresasSelecionadas.AddRange(intEmpresas)
                blnOk = True
            End If
            If blnOk Then
                sbSair(True)
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao confirmar.", ex)
        End Try
    End Sub

    Private Sub sbSair(ByVal p_blnOk As Boolean)
        Try
            If p_blnOk Then
                ' DialogResult tells the caller whether Empresas holds a confirmed selection.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
            End If
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair da tela", ex)
        End Try
    End Sub

#End Region

#End Region

#Region "[FUNÇÕES]"
    ''' <summary>
    ''' Returns the field itself, not a copy. After Cancel it still holds whatever the last parse or
    ''' picker left, which starts as all allowed ids.
    ''' </summary>
    Public ReadOnly Property Empresas As List(Of Int32)
        Get
            Return Me.intEmpresasSelecionadas
        End Get
    End Property

    ''' <summary>
    ''' Read from the checkbox at the moment of the call.
    ''' </summary>
    Public ReadOnly Property ReplicaPreco As Boolean
        Get
            Return Me.chkReplicarPreco.Checked
        End Get
    End Property

    Public ReadOnly Property ReplicaDisponibilidade As Boolean
        Get
            Return Me.chkReplicarDisponibilidade.Checked
        End Get
    End Property
#End Region


End Class
