' Declares the controls of a Windows Forms form, its private state fields and its Dispose
' override. The form has two DataGridViews, labels, picture boxes, a title and three buttons. The
' state fields hold a business object, purchase-order objects, an item array, an XDocument and two
' strings. Dispose releases the designer's component container before the base form disposes
' itself.
Imports BancoDados.TabelasTableAdapters
Imports System.Data.SqlClient
Imports PedidoCompra.clsPecIt
Imports sa_glo_FuncoesGlobais.clsFuncoesGlobais
Imports Impressao
Imports clsLocais = sa_cad_TipoMovimento.clsLocais
Imports sa_cad_Empresa.clsEmpresa
Imports Newtonsoft.Json
Imports System.Xml.Linq

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmConciliacao
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles attach to these controls, and the first
    ''' grid's column fields allow typed access to each column by field rather than by index.
    ''' </summary>
    Friend WithEvents grdConcilia As System.Windows.Forms.DataGridView
    Friend WithEvents colStatus As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents colCodigoItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDescItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadePed As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValorUnitPedido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValorTotalPedido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colQuantidadeRecebida As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValorUnitarioRecebido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValorTotalRecebido As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAuxStatus As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents grdSobra As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents btCancelar As sa_glo_Componentes.Botao
    Friend WithEvents btnImprimir As sa_glo_Componentes.Botao
    Friend WithEvents btnVisualizar As sa_glo_Componentes.Botao
    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents Label6 As Label
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents PictureBox5 As PictureBox
    Friend WithEvents Label7 As Label
    Friend WithEvents PictureBox6 As PictureBox

    ''' <summary>
    ''' These fields have no initializers, so each one, including the unsized arrays, stays Nothing
    ''' until code assigns it, and any use before then raises a NullReferenceException.
    ''' </summary>
    Private objNegocio As NegXmlNfe
    Private objPedidos() As clsPedidoCompra
    Private objNFe As clsPedidoCompra
    Private ObjItens() As PedidoCompra.clsPecIt
    Private xmlConciliacao As XDocument
    Private strPedidos As String
    Private strChaveNFE As String

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even when disposing the components container
        ' throws, so the form's own resources are still released.
        Try
            ' Managed components are disposed only on an explicit Dispose call, where disposing is
            ' True, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs on both the disposing and finalizer paths so the base Form always completes its
            ' own cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
