' Control that shows the total paid and, only when it is positive, the change due. The constructor
' formats both values into the labels once and hides the change grid when there is no change. Each
' SizeChanged event then rescales the fonts from the control's current height.
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports sa_cad_Empresa
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais

Public Class uscTotalTroco

#Region " Construtor "

    Public Sub New(ByVal p_dblValorTotal As Double,
                   ByVal p_dblValorTroco As Double)
        Try
            '---------------------------------------------------------
            'Inicializa componentes do componentes do usuário
            '---------------------------------------------------------
            InitializeComponent()
            lblTotalPago.Content = Globais.fnFormataValorMonetario(p_dblValorTotal, True, False)
            ' Zero or negative change hides grdTroco instead of showing a zero amount; Hidden
            ' still keeps the grid's layout space.
            If p_dblValorTroco > 0 Then
                lblTroco.Content = Globais.fnFormataValorMonetario(p_dblValorTroco, True, False)
            Else
                grdTroco.Visibility = Windows.Visibility.Hidden
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Eventos "

    Private Sub uscTotalTroco_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

#End Region

#Region " Sub-rotinas "

    Private Sub sbCarregarTela()
        Try
            Dim dblTamanhoTextoTitulo As Double
            Dim dblTamanhoTextoValor As Double

            ' The title font is 60% of a band 30% of the height tall, and the value font is 80% of
            ' a band 70% tall; for example, ActualHeight 100 gives 18 and 56.
            dblTamanhoTextoTitulo = (Me.ActualHeight * 0.3) * 0.6
            dblTamanhoTextoValor = (Me.ActualHeight * 0.7) * 0.8

            ' A height of zero, as before the control is measured, would give zero font sizes, so
            ' the fixed sizes 18 and 50 are used instead.
            If dblTamanhoTextoTitulo = 0 OrElse dblTamanhoTextoValor = 0 Then
                dblTamanhoTextoTitulo = 18
                dblTamanhoTextoValor = 50
            End If

            lblTituloTotalPago.FontSize = dblTamanhoTextoTitulo
            lblTituloTroco.FontSize = dblTamanhoTextoTitulo

            lblTotalPago.FontSize = dblTamanhoTextoValor
            lblTroco.FontSize = dblTamanhoTextoValor
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

#End Region

End Class
