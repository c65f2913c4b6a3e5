' Keeps the association items and purchase orders passed to the constructor, reports load errors
' through MostraMsg, and exposes the same association array through Itens, so values changed here,
' such as ItemSelecionado, are seen by the caller.
Imports sa_glo_Componentes
Imports Configuracao
Public Class frmItensPedido
    Private objItens() As clsAssociacoes

    Private objPedidos() As clsPedidoCompra
    Public Sub New(ByVal p_Itens() As clsAssociacoes, ByVal p_Pedidos() As clsPedidoCompra)

        ' Essa chamada é exigida pelo designer.
        Try
            InitializeComponent()
            objItens = p_Itens
            objPedidos = p_Pedidos
        Catch ex As Exception
            Throw ex
        End Try
        ' Adicione qualquer inicialização após a chamada a InitializeComponent().

    End Sub

    Private Sub frmItensPedido_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            sbCarregaTela()
        Catch ex As Exception
            ' A failure while building the screen is shown to the user instead of stopping the
            ' form from opening.
            MostraMsg.sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregaTela()

    End Sub



    Private Sub sbLimpaAssociacoes()
        Try
            ' An empty array makes the loop run zero times; a Nothing array raises an exception,
            ' which is rethrown to the caller.
            For indi As Integer = 0 To objItens.Length - 1
                objItens(indi).ItemSelecionado = -1

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub CarregaGridNota()
        Try
            grdItensNFE.Rows.Clear()

        Catch ex As Exception
            Throw ex
        End Try


    End Sub

    Private Sub sbCarregaGridPedidos()
        Try
            grdItensPedidos.Rows.Clear()

           
        Catch ex As Exception
            Throw

        End Try
    End Sub

    Public ReadOnly Property Itens() As clsAssociacoes()
        Get
            ' Returns the array reference held by the form, not a copy.
            Return objItens
        End Get
    End Property


End Class
