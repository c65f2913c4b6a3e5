' A WPF window for entering miscellaneous receipts as a list of item cards. Pressing Enter in the
' document-number box turns the amount, number and selected type into an item and adds its
' uscTarjaItem card to both the list and the stack panel. A card's evCancelar removes it from the
' list. OK raises evRetorno with the list only when it is non-empty. Cancel or Escape raises
' evFecharTela and leaves closing to the subscriber.
Imports System.ComponentModel
Imports System.Windows.Input
Imports sa_glo_Componentes
Imports Configuracao

Public Class frmRecebimentosDiversos

    ''' <summary>
    ''' Items in entry order; RecebimentosDiversos and evRetorno hand out this same list reference,
    ''' so later changes show through to holders.
    ''' </summary>
    Private objItens As New List(Of uscTarjaItem)
    ''' <summary>
    ''' Last item number issued; starting at 0, the first entry gets 1, the next 2, and so on.
    ''' </summary>
    Private intUltimoItem As Integer = 0
    Public ReadOnly Property RecebimentosDiversos As List(Of uscTarjaItem)
        Get
            Return objItens
        End Get
    End Property

#Region " DECLARAÇÂO DE EVENTOS "

    Public Event evRetorno(objItens As List(Of uscTarjaItem))
    Public Event evFecharTela()

#End Region

#Region " CONSTRUTORES "

    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)

        Try

            InitializeComponent()

        Catch ex As Exception
            Throw
        End Try

    End Sub

#End Region

#Region " EVENTOS DE CONTROLES "

    Private Sub User_Loaded(sender As Object, e As Windows.RoutedEventArgs) Handles Me.Loaded

        Try

            Call sbCarregarTela()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnOk_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnOk.Click

        Try

            Call sbRetorno()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub btnCancelar_Click(sender As Object, e As BotaoBlocoClickEventArgs) Handles btnCancelar.Click

        Try

            Call sbSair()

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub frmPedido_PreviewKeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown

        Try

            ' Escape closes only with no modifier held, so Shift+Escape, for example, is ignored.
            If e.Key = Key.Escape And
            e.KeyboardDevice.Modifiers = ModifierKeys.None Then

                sbSair()

            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub txtNumDoc_KeyDown(sender As Object, e As KeyEventArgs) Handles txtNumDoc.KeyDown

        Try

            ' Enter in this box is the only path in this window that adds an entry.
            If e.Key = Key.Enter Then
                Call sbAdicionarRecebimento()
            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

#End Region

#Region " DECLARAÇÂO DE FUNÇÔES "
    Private Sub sbCarregarTela()

    End Sub

    Private Sub sbAdicionarRecebimento()

        Try

            If txtNumDoc.Text <> "" Then
                ' A blank number skips the entry. An amount or type that CDbl or CInt cannot
                ' convert throws, and the Catch shows the error without adding the entry. Item
                ' numbers come from a running counter, so a cancelled entry's number is not reused.
                Dim objItem = New sa_log_Documento.basItemDocumento() With {
                    .Valtotal = CDbl(txtValorDoc.Text),
                    .Item = Threading.Interlocked.Increment(intUltimoItem),
                    .Dscmat = txtNumDoc.Text,
                    .Tpmov = CInt(cbTiposRec.SelectedItem)
                }

                objItens.Add(New uscTarjaItem(objItem))
                ' Attached to the card just added, so each card reports its own cancellation back
                ' here.
                AddHandler objItens.Last.evCancelar, AddressOf evCancelar
                stkRecebimentos.Children.Add(objItens.Last)
            End If

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub evCancelar(sender As Object)

        Try

            sbCancelar(sender)

        Catch ex As Exception

            MostraMsg.sbMsgErro(ex, Config.Usuario)

        End Try

    End Sub

    Private Sub sbCancelar(sender As Object)

        Try

            ' Remove matches by reference and returns False without error for an item not in the
            ' list; a sender that is not a uscTarjaItem makes CType throw, which the empty Catch
            ' absorbs.
            objItens.Remove(CType(sender, uscTarjaItem))

        Catch ex As Exception

        End Try

    End Sub

    Private Sub sbRetorno()

        Try

            ' With no items, OK raises nothing and the window stays as it is.
            If objItens IsNot Nothing AndAlso objItens.Count > 0 Then
                RaiseEvent evRetorno(objItens)
            End If

        Catch ex As Exception
            ' Wraps a subscriber's failure so the OK click handler shows it under this message.
            Throw New Exception("Erro ao retornar itens.", ex)
        End Try

    End Sub

    Private Sub sbSair()

        Try

            ' The window does not close itself; whoever handles evFecharTela decides what happens.
            RaiseEvent evFecharTela()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
#End Region


End Class
