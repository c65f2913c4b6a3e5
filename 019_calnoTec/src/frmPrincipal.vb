Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' The window of the point of sale (negNFCE.sbAbreTelaNFCE): it takes a terminal for this machine (frmPDV) and hosts
''' the sale screen in its frame. The sale screen (frmVenda) is not built yet (see calnoTec.vbproj), so the frame shows
''' the terminal taken and its shift.
''' </summary>
Public Class frmPrincipal
    Inherits Window

    Private ReadOnly objNegPdv As sa_pdv_PDV.negPDV
    Private ReadOnly grdConteudo As New Grid

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        objNegPdv = New sa_pdv_PDV.negPDV(p_intEmpresa, p_strUsuario)
        Title = "NFC-e"
        WindowState = WindowState.Maximized
        Content = grdConteudo
        AddHandler Loaded, AddressOf frmPrincipal_Loaded
    End Sub

    ''' <summary>The terminal taken on loading; Nothing until then, or when none was taken.</summary>
    Public ReadOnly Property PdvSelecionado As sa_pdv_PDV.basPDV
        Get
            Return objNegPdv.PdvSelecionado
        End Get
    End Property

    Private Sub frmPrincipal_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            Dim frmSelecao As New frmPDV(objNegPdv) With {.Owner = Me}
            If frmSelecao.ShowDialog() <> True Then
                Close()
                Exit Sub
            End If
            grdConteudo.Children.Add(New TextBlock With {.Text = "PDV " & objNegPdv.PdvSelecionado.Numeropdv & " - Turno " & objNegPdv.PdvSelecionado.Turno,
                                                         .HorizontalAlignment = HorizontalAlignment.Center, .VerticalAlignment = VerticalAlignment.Center, .FontSize = 24})
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao abrir o PDV.", ex, Configuracao.Config.Usuario)
            Close()
        End Try
    End Sub

End Class
