' Shows a dialog for picking a PDV number from the ones the business object reports as inactive.
' On load it fills the combo box and preselects an entry from fnVerificaPDV. Enter or OK asks the
' business object to claim the chosen number and closes the dialog with True only if the claim
' succeeds. Escape or Cancel closes it with False. Errors from the private methods are wrapped and
' then shown by the event handlers.
Imports sa_glo_Componentes
Imports System.Windows.Forms
Public Class frmPDV

#Region "Atributos e Propriedades"

   Dim objNegocioPDV As sa_pdv_PDV.negPDV
   Dim objPDVS As List(Of sa_pdv_PDV.basPDVAtivo)

#End Region

#Region "Construtor"

   ''' <summary>
   ''' The business object must be set here, before Loaded fires, because sbCarregaTela uses it
   ''' straight away.
   ''' </summary>
   Public Sub New(ByRef p_objNegocio As sa_pdv_PDV.negPDV)
      Try

         InitializeComponent()

         objNegocioPDV = p_objNegocio

      Catch ex As Exception
         Throw ex
      End Try

   End Sub

#End Region

#Region "Eventos Do Controle"

   Private Sub frmPDV_Loaded(sender As Object, e As EventArgs) Handles Me.Loaded
      Try

         Call sbCarregaTela()

      Catch ex As Exception
         MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
      End Try
   End Sub

   Private Sub frmPDV_KeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles Me.KeyDown
      Try

         ' Enter and Escape only act when no modifier key is held.
         If e.Key = System.Windows.Input.Key.Return And e.KeyboardDevice.Modifiers = System.Windows.Input.ModifierKeys.None Then
            Call sbOk()
         ElseIf e.Key = System.Windows.Input.Key.Escape And e.KeyboardDevice.Modifiers = System.Windows.Input.ModifierKeys.None Then
            Call sbSair(False)
         End If

      Catch ex As Exception
         MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
      End Try
   End Sub

   Private Sub btnCancelar_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCancelar.Click
      Try

         sbSair(False)

      Catch ex As Exception
         MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
      End Try
   End Sub

   Private Sub btnOk_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnOk.Click
      Try

         Call sbOk()

      Catch ex As Exception
         MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
      End Try
   End Sub

   Private Sub grdTitulo_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles grdTitulo.MouseDown
      Try

         'Permite mover a tela
         Me.DragMove()

      Catch ex As Exception

      End Try
   End Sub

#End Region

#Region "Métodos Privados"

   Private Sub sbCarregaTela()
      Try
         Dim intPDV As Integer

         objPDVS = objNegocioPDV.fnBuscaPDVSInativos()

         cmbPdvs.Items.Clear()

         For Each objPDV As sa_pdv_PDV.basPDVAtivo In objPDVS

            ' Only the numbers are shown, in the same order as objPDVS.
            cmbPdvs.Items.Add(objPDV.Numeropdv)

         Next

         intPDV = objNegocioPDV.fnVerificaPDV()
         ' The result is used as a 1-based position in the list, so 3 selects the third listed
         ' PDV.
         cmbPdvs.SelectedIndex = intPDV - 1

      Catch ex As Exception
         Throw New Exception("Erro ao carregar a tela.", ex)
      End Try
   End Sub

   Private Sub sbOk()
      Try

         If cmbPdvs.SelectedIndex <> -1 Then

            ' The item text is parsed back to an integer. A False result leaves the dialog open so
            ' the user can pick another PDV.
            If objNegocioPDV.fnDefinePDV(CInt(cmbPdvs.SelectedItem.ToString)) Then

               sbSair(True)

            Else

               MostraMsg.sbMsgOk("O PDV selecionado esta em uso favor selecionar outro PDV", "NFCE", ImagemMsg.Alerta)

            End If

         Else
            MostraMsg.sbMsgOk("Favor selecionar um PDV.", "NFCE", ImagemMsg.Alerta)
         End If

      Catch ex As Exception
         Throw New Exception("Erro ao confirmar PDV", ex)
      End Try
   End Sub

   Private Sub sbSair(ByVal p_blnOk As Boolean)
      Try

         ' The caller gets True only after fnDefinePDV has accepted the number.
         Me.DialogResult = p_blnOk
         Me.Close()

      Catch ex As Exception
         Throw New Exception("Erro ao sair", ex)
      End Try
   End Sub

#End Region

End Class
