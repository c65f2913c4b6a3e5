' Declares part of a Windows form class: the disposal override, the buttons, date pickers and cost
' label and text box it shows, and private fields for the current document, its item and item
' list, credits, buyer, supplier, department and movement type. It also holds three binding
' sources, one business-rule object per entity, and two Boolean flags.
Imports sa_glo_Componentes
Imports sa_glo_FuncoesGlobais
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports sa_cad_fornecedor
Imports sa_glo_Componentes.ComboBoxCadastro
Imports sa_cad_Cliente
Imports sa_cad_Vendedor
Imports sa_cad_TipoMovimento
Imports sa_log_Credito
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmImportacao
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form's own disposal runs even if releasing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose call (disposing True) and only
            ' when it was created, so the finalizer path skips managed cleanup.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods with Handles clauses attach to each button's events.
    ''' </summary>
    Friend WithEvents btnDuplicatas As sa_glo_Componentes.Botao
    Friend WithEvents btnObservacao As sa_glo_Componentes.Botao
    Friend WithEvents btnExcluir As sa_glo_Componentes.Botao
    Friend WithEvents btnAlterar As sa_glo_Componentes.Botao
    Friend WithEvents btnFaturar As sa_glo_Componentes.Botao
    Friend WithEvents btnIncluir As sa_glo_Componentes.Botao
    Friend WithEvents btnNovo As sa_glo_Componentes.Botao
    Friend WithEvents dtEmissao As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtEntSaida As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCustoProd As System.Windows.Forms.Label
    Friend WithEvents txtCustoProd As System.Windows.Forms.TextBox

    Dim objDocumento As basDocumentoTela
    Dim objItem As basItemDocumentoTela
    Dim objItens As List(Of basItemDocumentoResumo)
    Dim objCredito As List(Of basCredito)
    Dim objComprador As basVendedor
    Dim objFornecedor As basTBFOR
    Dim objDepartamento As basDepartamentoResumo
    Dim objTipoMovimento As basTipoMovimentoExtendido

    'Variavel Binding
    Dim objBindingItens As BindingSource
    Dim objBindingItem As BindingSource
    Dim objBindingDocumento As BindingSource

    'Variavel para Regra de Negócio
    Dim objNegDocumento As negDocumento
    Dim objNegTipoMovimento As negTipoMovimento
    Dim objNegDepartamento As negDepartamento
    Dim objNegVendedor As negVendedor
    Dim objNegFornecedor As negFornecedor
    Dim objNegProduto As negProduto
    Dim objNegItemDocumento As negItemDocumento
    Dim objNegCredito As negCredito

    'Flags
    Dim blnCarregarDocumento As Boolean

    Dim blnEntrada As Boolean
End Class
