Public Class frmObservacao

    Private strObsPedido As String
    Private strObsNota As String

    Public Sub New(ByVal p_strObsPedido As String, ByVal p_strObsNota As String)
        ' Essa chamada é exigida pelo designer.
        Try
            InitializeComponent()

            ' Add qualquer inicialização depois da chamada InitializeComponent().
            strObsPedido = p_strObsPedido
            strObsNota = p_strObsNota

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Property Observacao_Pedido() As String
        Get
            Return strObsPedido
        End Get
        Set(ByVal value As String)
            strObsPedido = value
        End Set
    End Property

    Public Property Observacao_Nota() As String
        Get
            Return strObsNota
        End Get
        Set(ByVal value As String)
            strObsNota = value
        End Set
    End Property

    Private Sub frmObservacao_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        Try
            If Not Me.Visible Then Return
            ' Runs each time the form is shown, so values set through the properties before the form is
            ' shown again are reloaded into the boxes.
            txtObsNota.Text = strObsNota
            ' MaxLength 50 limits only typing, so a longer note passed in is shown in full.
            txtObsPedido.Text = strObsPedido
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btSair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btSair.Click
        Try
            Observacao_Nota = txtObsNota.Text
            Observacao_Pedido = txtObsPedido.Text
            ' Hides rather than closes, so the caller can still read both properties after the
            ' dialog returns.
            Me.Hide()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
