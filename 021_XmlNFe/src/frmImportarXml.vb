' Designer-side declarations for a Windows Forms form: a DataGridView with per-item text columns
' (code, description, unit value, quantity, discount, total, CFOP, rate, CST and OkAux) plus a
' check-box column, a tooltip, and a context menu with three items. Private fields hold the form's
' working state between events: a business object, purchase-order arrays, movement types, an
' observation form, a file path, an XDocument, a flag, a company number and a user name. Dispose
' frees the designer's component container and then the base form.
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports Newtonsoft.Json
Imports sa_cad_fornecedor
Imports sa_cad_Empresa
Imports sa_cad_Produto
Imports PedidoCompra
Imports BancoDados
Imports sa_cad_TipoMovimento
Imports Configuracao.Configuracao

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmImportarXml
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that handlers elsewhere in the partial class can attach to these
    ''' members through Handles clauses.
    ''' </summary>
    Friend WithEvents CodAsso As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Descricao As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValUnit As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Quantidade As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValDesc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ValTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CFOP As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Alíquota As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CST As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OkAux As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents chkRemessaGarantia As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents grdItens As System.Windows.Forms.DataGridView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NFeSimplificadoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CFOPToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Form-level state shared by the event handlers; nothing here initializes it, so each field
    ''' stays Nothing, zero or False until other code assigns it.
    ''' </summary>
    Private Negocio As NegXmlNfe
    Private oPedidoCompra As clsPedidoCompra
    Private ItemSelecionado As Integer
    Private OrdenacaoImagem As Integer
    Private objListaPedidosConcilia() As clsPedidoCompra
    Private objListaPedidosOrigem() As clsPedidoCompra
    Private objTipoMovimento As List(Of basTipoMovimento)
    Private objNegTipoMovimento As negTipoMovimento
    Private objTelaObservacao As frmObservacao
    Private strCaminhoArquivo As String
    Private xmlConciliacao As XDocument
    Private auxPedidosConciliacao() As clsPedidoCompra
    Private blnXmlOnline As Boolean
    Private intEmpresa As Integer
    Private strUsuario As String

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the components throws.
        Try
            ' components stays Nothing when the designer created no container-tracked components,
            ' and disposing is False on the finalizer path, where managed objects are left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
