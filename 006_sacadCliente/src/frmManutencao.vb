' Holds the Windows Forms designer half of the customer maintenance form, along with the form's
' working state. Dispose releases the designer's component container before handing off to the
' base form. The WithEvents fields hold the on-screen controls. The Declarações region holds
' business and data objects, lists, an index and flags that the rest of the partial class shares.
Imports BancoDados

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block guarantees that the base form's Dispose still runs even if disposing
        ' the component container throws.
        Try
            ' When disposing is False, the call comes from finalization, so managed components are
            ' left alone. The components field can also be Nothing if the designer never created a
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses. Reassigning
    ''' one of these fields moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents txtDDD2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents cmbTipo1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents chkConsumidorFinal As System.Windows.Forms.CheckBox
    Friend WithEvents txtClasseABC As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents grpComprador As System.Windows.Forms.GroupBox
    Friend WithEvents txtNomeVendedor As System.Windows.Forms.TextBox
    Friend WithEvents txtCodVendedor As System.Windows.Forms.TextBox
    Friend WithEvents txtNomeRepresentante As System.Windows.Forms.TextBox
    Friend WithEvents txtCodRepresentanteCom As System.Windows.Forms.TextBox
    Friend WithEvents btnDuplicata As sa_glo_Componentes.Botao
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
    Friend WithEvents btnComplemento As sa_glo_Componentes.Botao
    Friend WithEvents btnCobranca As sa_glo_Componentes.Botao
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnConsultaCNPJ As sa_glo_Componentes.Botao
    Friend WithEvents btnVisualizarEndereco As sa_glo_Componentes.Botao
    Friend WithEvents btnObservacao As sa_glo_Componentes.Botao
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnContatos As sa_glo_Componentes.Botao
    Friend WithEvents btnAgenda As sa_glo_Componentes.Botao
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents cmbTipoInscricao As System.Windows.Forms.ComboBox
    Friend WithEvents lblTendencia As System.Windows.Forms.Label
    Friend WithEvents pbTendencia As System.Windows.Forms.PictureBox
    Friend WithEvents chkReterISS As System.Windows.Forms.CheckBox
    Friend WithEvents lblDtInc As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lblDtAtuCli As System.Windows.Forms.Label
    Friend WithEvents btnTransportadoras As sa_glo_Componentes.Botao

#Region "Declarações"

    ''' <summary>
    ''' These object references start as Nothing. They must be assigned before first use, or any
    ''' member access on them throws NullReferenceException.
    ''' </summary>
    Private objClienteCB As basClienteCB
    Private objNegocioCB As negClienteCB
    Private objCliente As basCliente
    Private objClienteCAD As basCAD
    Private objNegocioCAD As negCAD
    Private objNegocio As negCliente

    ''' <summary>
    ''' Both lists start as Nothing rather than empty, so callers must create or assign them before
    ''' adding or enumerating.
    ''' </summary>
    Private objClientes As List(Of basClienteResumo)
    Private objAtividades As List(Of sa_cad_CadastroGeral.basAtividade)
    Private objPaisesCidades As sa_glo_PaisesCidades.negPaisesCidades

    ''' <summary>
    ''' The index defaults to 0, which is also the first valid position in a list. Zero alone
    ''' therefore cannot mean that nothing is selected.
    ''' </summary>
    Private intIndiceCliente As Integer

    ''' <summary>
    ''' The string starts as Nothing until it is assigned.
    ''' </summary>
    Private strUltimaAtualizacao As String

    ''' <summary>
    ''' The flag defaults to False until it is set.
    ''' </summary>
    Private blnCadastroRapido As Boolean

#End Region

End Class
