' Holds the designer-generated part of a Windows Forms form: its Dispose override, the controls
' declared WithEvents so their events can be handled with Handles clauses, and private fields for
' the form's state. The controls include text boxes for one item's values and the note's totals,
' combo boxes for CFOP, associated product and purchase orders, and the grdItens grid with its
' columns. Only Dispose has code here; every field starts at its type's default until assigned.
Imports Configuracao.clsCfgCadastro
Imports Configuracao.clsCfgIntegracao
Imports System.Xml.XPath
Imports BancoDados.TabelasGenericasBD
Imports BancoDados
Imports sa_glo_FuncoesGlobais.FuncoesGlobais
Imports Util
Imports Util.Util_Json
Imports PedidoCompra
Imports sa_cad_Empresa
Imports Impressao
Imports sa_glo_Browser
Imports sa_cad_fornecedor
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_seg_Seguranca
Imports System.Xml.Linq
Imports Util.Util_Xml
Imports Newtonsoft.Json
Imports Calculo

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmImportarXmlSimplificado
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's own handle and resources are still released.
        Try
            ' When disposing is False, Dispose was reached from finalization, so managed
            ' components are left alone; components stays Nothing if no designer component needed
            ' a container.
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
    ''' Each WithEvents field is declared by the designer, so changes to these controls are made
    ''' through the designer to keep declarations and initialization in step.
    ''' </summary>
    Friend WithEvents txCSTItem As TextBox
    Friend WithEvents txValorTotalItem As TextBox
    Friend WithEvents Label57 As Label
    Friend WithEvents txQuantidadeItem As TextBox
    Friend WithEvents Label56 As Label
    Friend WithEvents txValUnitItem As TextBox
    Friend WithEvents Label55 As Label
    Friend WithEvents Label54 As Label
    Friend WithEvents txDescricaoItem As TextBox
    Friend WithEvents Label58 As Label
    Friend WithEvents cbProdAssocItem As ComboBox
    Friend WithEvents Label53 As Label
    Friend WithEvents cbCFOPItem As ComboBox
    Friend WithEvents Label52 As Label
    Friend WithEvents txValorTotalNota As TextBox
    Friend WithEvents Label18 As Label
    Friend WithEvents txAcrescimo As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txDesconto As TextBox
    Friend WithEvents Label16 As Label
    Friend WithEvents txSeguro As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txFrete As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents txQuantidadeTotalItens As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents btConciliacao As sa_glo_Componentes.Botao
    Friend WithEvents btBuscaPedidos As sa_glo_Componentes.Botao
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnObservacao As sa_glo_Componentes.Botao
    Friend WithEvents cbPedidos As ComboBox
    Friend WithEvents Label23 As Label
    Friend WithEvents btnAdicionaCFOP As sa_glo_Componentes.Botao
    Friend WithEvents txValDescPecit As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents chkVerificaDescontos As CheckBox
    Friend WithEvents chkUsoConsumo As CheckBox
    ''' <summary>
    ''' These column fields belong to grdItens, and the order the designer adds them in sets the
    ''' grid's default column order.
    ''' </summary>
    Friend WithEvents Ok As DataGridViewImageColumn
    Friend WithEvents Item As DataGridViewTextBoxColumn
    Friend WithEvents Codigo As DataGridViewTextBoxColumn
    Friend WithEvents CodAsso As DataGridViewTextBoxColumn
    Friend WithEvents Descricao As DataGridViewTextBoxColumn
    Friend WithEvents ValUnit As DataGridViewTextBoxColumn
    Friend WithEvents Quantidade As DataGridViewTextBoxColumn
    Friend WithEvents ValDesc As DataGridViewTextBoxColumn
    Friend WithEvents ValTotal As DataGridViewTextBoxColumn
    Friend WithEvents CFOP As DataGridViewTextBoxColumn
    Friend WithEvents Alíquota As DataGridViewTextBoxColumn
    Friend WithEvents CST As DataGridViewTextBoxColumn
    Friend WithEvents OkAux As DataGridViewTextBoxColumn
    ''' <summary>
    ''' A check box column, so its cell values are Boolean, unlike the text columns around it.
    ''' </summary>
    Friend WithEvents chkRemessaGarantia As DataGridViewCheckBoxColumn
    Friend WithEvents grdItens As DataGridView
    Friend WithEvents btnCalcular As sa_glo_Componentes.Botao

    ''' <summary>
    ''' The private fields below hold reference types, so each is Nothing until something assigns
    ''' it.
    ''' </summary>
    Private Negocio As NegXmlNfe
    Private oPedidoCompra As clsPedidoCompra
    Private ItemSelecionado As Integer
    Private OrdenacaoImagem As Integer
    ''' <summary>
    ''' The purchase order arrays are declared without a size, so they are Nothing rather than empty
    ''' until assigned.
    ''' </summary>
    Private objListaPedidosConcilia() As clsPedidoCompra
    Private objListaPedidosOrigem() As clsPedidoCompra
    Private objTipoMovimento As List(Of basTipoMovimento)
    Private objNegTipoMovimento As negTipoMovimento
    Private objTelaObservacao As frmObservacao
    Private strCaminhoArquivo As String
    ''' <summary>
    ''' Both XDocument fields start as Nothing, so a read before assignment must check for Nothing.
    ''' </summary>
    Private xmlConciliacao As XDocument
    Private auxPedidosConciliacao As clsPedidoCompra()
    Private xmlImportado As XDocument
    Private objNegCalculo As NegCalculo
    ''' <summary>
    ''' Int32 and String fields start as 0 and Nothing.
    ''' </summary>
    Private intEmpresa As Int32
    Private strUsuario As String
    ''' <summary>
    ''' These Double fields start at 0.
    ''' </summary>
    Private auxTxValorPISTotal As Double
    Private auxTxValorCofinsTotal As Double
    ''' <summary>
    ''' Both flags start as False.
    ''' </summary>
    Private blnTarefaVACFOP As Boolean
    Private blnAjusteManualICMSS As Boolean

End Class
