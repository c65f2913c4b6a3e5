Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' The window of the point of sale (negNFCE.sbAbreTelaNFCE): it takes a terminal for this machine (frmPDV) and hosts
''' the sale screen (frmVenda) of that terminal in its frame; the title tells the terminal, its shift and the state of
''' the NFC-e service the sale screen reports.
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
            Title = "NFC-e - PDV " & objNegPdv.PdvSelecionado.Numeropdv & " - Turno " & objNegPdv.PdvSelecionado.Turno
            Dim objVenda As New frmVenda(objNegPdv)
            AddHandler objVenda.evBtnSair, AddressOf Close
            AddHandler objVenda.evStatusServico, AddressOf objVenda_evStatusServico
            AddHandler objVenda.Loaded, AddressOf objVenda_Loaded
            grdConteudo.Children.Add(objVenda)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao abrir o PDV.", ex, Configuracao.Config.Usuario)
            Close()
        End Try
    End Sub

    Private Sub objVenda_Loaded(sender As Object, e As RoutedEventArgs)
        Try
            RemoveHandler CType(sender, frmVenda).Loaded, AddressOf objVenda_Loaded
            CType(sender, frmVenda).sbCarregaTela()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro("Erro ao abrir o PDV.", ex, Configuracao.Config.Usuario)
            Close()
        End Try
    End Sub

    Private Sub objVenda_evStatusServico(sender As Object, p_blnServicoAtivo As Boolean, p_blnContingencia As Boolean)
        Title = "NFC-e - PDV " & objNegPdv.PdvSelecionado.Numeropdv & " - Turno " & objNegPdv.PdvSelecionado.Turno &
                If(p_blnContingencia, " - Contingência", If(p_blnServicoAtivo, " - Serviço online", " - Serviço offline"))
    End Sub

End Class
