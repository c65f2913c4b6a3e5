' Constructors and event handlers for a form that shows the reconciliation between purchase orders
' and an NF-e. One constructor builds it from order objects and an NF-e object and enables OK. The
' other reopens a stored reconciliation from the NF-e record's Conciliacao XML and disables OK.
' Keys and buttons hand off to sbSair or sbImprimir, and errors are shown through MostraMsg.
Imports PedidoCompra

Partial Public Class frmConciliacao
  Inherits System.Windows.Forms.Form

  Public Sub New(ByVal p_Empresa As Integer, ByVal p_usuario As String, ByVal p_Pedidos() As clsPedidoCompra, ByVal p_NFe As clsPedidoCompra)

    Try
      InitializeComponent()

      objNegocio = New NegXmlNfe(p_Empresa, p_usuario)
      objPedidos = p_Pedidos

      strPedidos = ""
      ' Joins the order numbers with ", " between them, so orders 10 and 11 give "10, 11" and an
      ' empty array gives "".
      For x As Integer = 0 To objPedidos.Length - 1
        strPedidos &= objPedidos(x).Pedido.Numped
        If x <> objPedidos.Length - 1 Then
          strPedidos += ", "
        End If
      Next

      btOk.Enabled = True

      ' Cleared here, while the other constructor fills xmlConciliacao from the stored record and
      ' leaves objPedidos and objNFe as Nothing.
      xmlConciliacao = Nothing
      objNFe = p_NFe
      strChaveNFE = objNFe.XmlNfe.Chvnfe
    Catch ex As Exception
      Throw ex
    End Try

  End Sub

  Public Sub New(ByVal p_Empresa As Integer, ByVal p_usuario As String, ByVal p_objXmlNfe As clsXmlNfe)

    Try
      InitializeComponent()

      objNegocio = New NegXmlNfe(p_Empresa, p_usuario)
      objPedidos = Nothing
      objNFe = Nothing
      xmlConciliacao = p_objXmlNfe.Conciliacao
      ' Takes the trimmed text of the Pedidos element under the Conciliacao root as the order
      ' list.
      strPedidos = xmlConciliacao.<Conciliacao>.<Pedidos>.Value.Trim
      ' With OK disabled, only print, preview, Cancel and Escape stay available.
      btOk.Enabled = False
      strChaveNFE = p_objXmlNfe.Chvnfe
    Catch ex As Exception
      Throw ex
    End Try

  End Sub

  Private Sub frmConciliacao_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

    Try
      ' Reacts only to a bare Escape, so Shift, Ctrl or Alt with Escape does nothing; it acts like
      ' Cancel.
      If e.KeyCode = Keys.Escape And e.Shift = False And e.Control = False And e.Alt = False Then
        sbSair(False)
      End If
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

  Private Sub frmRelatorioConciliacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    Try
      sbCarregaTela()
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

  Private Sub btnImprimir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImprimir.Click

    Try
      ' False prints and True previews, matching the Visualizar handler.
      sbImprimir(False)
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

  Private Sub btnVisualizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVisualizar.Click

    Try
      sbImprimir(True)
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

  Private Sub btOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOk.Click

    Try
      ' Only OK passes True to sbSair; Cancel and Escape pass False.
      sbSair(True)
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

  Private Sub btCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btCancelar.Click

    Try
      sbSair(False)
    Catch ex As Exception
      sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
    End Try

  End Sub

End Class
