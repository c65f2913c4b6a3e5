' Payment strip that shows a payment type and its value. The constructor only stores both values.
' The labels are filled on every SizeChanged event, which formats the value with
' Globais.fnFormataValorMonetario.
Imports sa_glo_FuncoesGlobais

Public Class uscTarjaPagamento

#Region " Variaveis "

    Dim strTipo As String
    Dim dblValor As Double

#End Region

#Region " Construtor "

    Public Sub New(ByVal p_strTipo As String,
                   ByVal p_dblValor As Double)
        Try
            '---------------------------------------------------------
            'Inicializa componentes do componentes do usuário
            '---------------------------------------------------------
            InitializeComponent()
            Me.strTipo = p_strTipo
            Me.dblValor = p_dblValor
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Eventos "

    Private Sub usrTarjaPagamento_SizeChanged(sender As Object, e As SizeChangedEventArgs) Handles Me.SizeChanged
        ' Any error while filling the labels is swallowed here, so the strip keeps its previous or
        ' empty text.
        Try
            sbCarregarTela()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region " Sub-rotinas "

    Private Sub sbCarregarTela()
        Try
            lblTipo.Content = Me.strTipo
            lblValor.Content = Globais.fnFormataValorMonetario(Me.dblValor, False, False)
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

#End Region

End Class
