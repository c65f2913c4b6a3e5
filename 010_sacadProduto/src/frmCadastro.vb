' Declares part of the product registration form: it releases designer components on disposal and
' declares the form's menu items and separators as event-capable fields. It also declares fields
' for a negProduto object, two extended product objects, a BindingSource, and lists of units and
' price types. None of these fields are set here, so they stay Nothing until other code in the
' class assigns them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmCadastro
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when the call comes from the finalizer, and managed components
            ' must not be touched then; components stays Nothing when the designer added no
            ' components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base form always releases its handle and controls, even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses elsewhere in the class attach to these items, and assigning
    ''' a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents LimparNovoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PorCódigoDoProdutoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PorDescriçãoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PorDescriçãoAlternativaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PorReferênciaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents PorCódigoDeEquivalênciaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ControleDeLoteToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExivirInformaçõesAtuaisDosLotesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExibirInformaçõesDoHistóricoOsLotesToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CopiarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IncluirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AlterarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents AssociaçãoDeServiçosOuGarantiaToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents CadastroDeGruposToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroDeMetaPorVendedorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroDeDistribuiçãoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroDeProdutoXServiçoToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroDeTipoDePapelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CadastroDePautaFiscalToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents CustoPeloFornecedorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CustoPeloÚltimoFornecedorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AlterarGôndolaToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' Dim at class level makes these fields Private to the form.
    ''' </summary>
    Dim objNegocio As negProduto
    Dim objProdutoTela As basProdutoExtendidoTela
    Dim objProduto As basProdutoExtendido
    Dim objDataBiding As BindingSource
    Dim objUnidades As List(Of basUnidade)
    Dim objTiposDePreco As List(Of basTipoPreco)
End Class
