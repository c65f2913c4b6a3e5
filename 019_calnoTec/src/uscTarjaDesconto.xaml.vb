' A WPF user control that shows one discount line: the discount amount with a leading minus sign
' and the resulting total. It is built either from an item, whose Valordesconto and Valorfinal are
' read, or from two explicit values for a spread discount. The labels are filled when the control
' loads and again on each sbRefresh call, so later changes to the same item object appear after a
' refresh.
Imports System.Windows.Controls
Imports System.Windows

Partial Public Class uscTarjaDesconto

    Dim objItem As basNFCEITEM
    ''' <summary>
    ''' Set to True only by the two-value constructor, and that constructor never sets objItem.
    ''' </summary>
    Dim blnRateio As Boolean
    Private dblValorDesconto As Double
    Private dblValorFinal As Double


    Public Sub New(p_objItem As basNFCEITEM)

        Try
            InitializeComponent()
            objItem = p_objItem
            blnRateio = False
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub New(p_ValorDesconto As Double, p_ValorFinal As Double)
        Try
            InitializeComponent()
            blnRateio = True
            dblValorDesconto = p_ValorDesconto
            dblValorFinal = p_ValorFinal

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub uscTarjaProduto_Loaded(ByVal sender As System.Object,
                                       ByVal e As System.Windows.RoutedEventArgs) _
     Handles Me.Loaded

        Try
            sbCarregarTela()

        Catch ex As Exception
            ' Errors during loading are shown to the user here instead of being raised further.
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try

    End Sub

    Private Sub sbCarregarTela()
        Try
            ' Explicit values take precedence; with neither mode usable (item is Nothing), the
            ' labels keep their XAML content.
            If blnRateio Then
                Me.lblValorDesconto.Content = "-" & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(Me.dblValorDesconto, False, False)
                Me.lblValorTotal.Content = sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(Me.dblValorFinal, False, False)
            ElseIf Not objItem Is Nothing Then
                lblValorDesconto.Content = "-" & sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(objItem.Valordesconto, False, False)
                lblValorTotal.Content = sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(objItem.Valorfinal, False, False)
            End If


        Catch ex As Exception
            Throw New Exception("Erro ao carregar item.", ex)
        End Try
    End Sub

    Public Sub sbRefresh()
        Try
            sbCarregarTela()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public ReadOnly Property NumItemItem() As Integer
        Get
            Return objItem.Sequencia
        End Get
    End Property

    Public ReadOnly Property Item() As basNFCEITEM
        Get
            Return objItem
        End Get
    End Property

End Class
