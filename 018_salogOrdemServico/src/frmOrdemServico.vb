<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmOrdemServico
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, so managed components
            ' must not be touched. The Nothing check also covers a container that was never
            ' assigned.
            If disposing AndAlso components IsNot Nothing Then
                ' Releases only the components registered in the container. Child controls are
                ' released by the base Dispose through the Controls collection.
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base Form still releases its window handle and child controls
            ' even when disposing the component container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lbOS As System.Windows.Forms.Label
    Friend WithEvents btnImpressaoSaida As sa_glo_Componentes.Botao
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' This is a plain TextBox, unlike the phone fields, so no mask constrains its content.
    ''' </summary>
    Friend WithEvents txtCNPJCPF As System.Windows.Forms.TextBox
    Friend WithEvents mnuImprimeEntrada As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImprimeSaida As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnItens As sa_glo_Componentes.Botao
    Friend WithEvents txtPrevisao As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents menuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unqualified type names from here on resolve through an import of System.Windows.Forms.
    ''' Removing that import breaks these declarations, while the fully qualified ones above still
    ''' compile.
    ''' </summary>
    Friend WithEvents lblVendedor As Label
    Friend WithEvents txtVendedor As TextBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents txtNomeVendedor As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents txtNomeAtendente As TextBox
    Friend WithEvents Label12 As Label
    Friend WithEvents txtAtendente As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtDDD1 As MaskedTextBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents lblTotGeral As Label
    Friend WithEvents lbltotProd As Label
    Friend WithEvents LbltotServ As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents btnGeraDoc As sa_glo_Componentes.Botao
    Friend WithEvents txtNLacre As TextBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cmbSerie As ComboBox
    Friend WithEvents lblSerie As Label
    Friend WithEvents menuAlteraCliente As ToolStripMenuItem
    Friend WithEvents btnImpressaoIpem As sa_glo_Componentes.Botao
    Friend WithEvents btnInfoIpem As sa_glo_Componentes.Botao
    Friend WithEvents Label21 As Label
    Friend WithEvents txtObservacao As TextBox
    Friend WithEvents txtCCusto As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents lblNomeCCusto As Label
    Friend WithEvents lblOSorigem As Label
    Friend WithEvents txtOSorigem As TextBox

#Region "Declarações"

    ''' <summary>
    ''' Rotina de alterar OS de servico
    ''' </summary>
    Dim strAlteraOS As String

    ''' <summary>
    ''' Declaração do objeto de negócio
    ''' </summary>
    Dim objNegocio As negordemServico

    ''' <summary>
    ''' Declaração do objeto de negócio do item
    ''' </summary>
    Private objNegOSitem As negordemServicoItm


    ''' <summary>
    ''' Declara objeto cliente
    ''' </summary>
    Private objCliente As sa_cad_Cliente.basCliente


    ''' <summary>
    ''' Modo da Tela
    ''' </summary>
    Dim strModo As String

    ''' <summary>
    ''' Informações da OS
    ''' </summary>
    Dim strIdOrdem As String


    ''' <summary>
    ''' Informações da OS
    ''' </summary>
    Dim objOrdemServico As basordemServico



    ''' <summary>
    ''' Declaração das informações dos itens da ordem de serviço
    ''' </summary>
    Dim objOrdemServicoItm As List(Of basordemServicoItmResumo)


    ''' <summary>
    ''' Declaração do objeto Ordem de Serviço Completa
    ''' </summary>
    Dim objOrdemServicoCompleta As basOrdemServicoCompleta

    ''' <summary>
    ''' Binding Source do Item Doc
    ''' </summary>
    Dim objDataBindingItem As BindingSource

    ''' <summary>
    ''' Booleana que indica execução de rotinas
    ''' </summary>
    Dim blnExecutando As Boolean


    ''' <summary>
    ''' objeto do Vendedor
    ''' </summary>
    Private objVendedor As sa_cad_Vendedor.basVendedor


    ''' <summary>
    ''' Declaração das informações resumidas do item da ordem de servico (serve para alteração)
    ''' </summary>
    Dim objOrdemServicoResumo As basordemServicoItm

    ''' <summary>
    ''' Declaração do objeto de Tipo de Movimento
    ''' </summary>
    Dim objTipoMov As sa_cad_TipoMovimento.basTipoMovimento

    ''' <summary>
    ''' Declaração do objeto de negócio do Tipo de Movimento
    ''' </summary>
    Dim objNegTipoMov As sa_cad_TipoMovimento.negTipoMovimento

    ''' <summary>
    ''' Declaração do objeto de Produto
    ''' </summary>
    Dim objProduto As sa_cad_Produto.basProduto

    ''' <summary>
    ''' Declaração do objeto de negócio do Produto
    ''' </summary>
    Dim objNegProduto As sa_cad_Produto.negProduto

    ''' <summary>
    ''' Declaração do objeto de CCusto
    ''' </summary>
    Dim objCapturado As basCentroCusto

    ''' <summary>
    ''' Declaração do objeto de negócio do CCusto
    ''' </summary>
    Dim objNegCentroCusto As negCentroCusto

    ''' <summary>
    ''' Campos que identificam chamada da condição
    ''' </summary>
    Public frmCondPag As sa_log_OrdemServico.frmCondPag


    ''' <summary>
    ''' String com o tipo de movimento selecionado
    ''' </summary>
    Dim strTpSelecionado As String

    ''' <summary>
    ''' String com o tipo de movimento guardado
    ''' </summary>
    Dim strGuardaTpMov As String

    ''' <summary>
    ''' Lista da Itens da tela de OS
    ''' </summary>
    Dim objListaItem As List(Of basItensOS)

    ''' <summary>
    ''' Agrega ValorTotal dos Servicos
    ''' </summary>
    Dim dblServico As Double

    ''' <summary>
    ''' Agrega ValorTotal dos Produtos
    ''' </summary>
    Dim dblProdutos As Double

#End Region

End Class
