' Designer-side part of a Windows Forms form that declares its custom buttons, a context menu with
' its items and a combo box, along with private business objects and three Boolean flags. Its only
' logic is Dispose, which releases the designer's component container before the base form cleans
' up.
Imports sa_glo_PaisesCidades

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnVisualizarEndereco As sa_glo_Componentes.Botao
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents AtualizaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MovimentaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AlteraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimpaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InicioToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetornaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AvançaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FinalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnContatos As sa_glo_Componentes.Botao
    Friend WithEvents btnDuplicatas As sa_glo_Componentes.Botao
    Friend WithEvents cmbTipoInscricao As System.Windows.Forms.ComboBox

    Private objFornecedor As basTBFORExtendido
    Private objAtividades As List(Of sa_cad_Atividade.basAtividade)
    Private objPaisesCidades As negPaisesCidades
    Private objNegocio As negFornecedor

    ''' <summary>
    ''' These three flags start out False, and nothing in this part of the class sets them.
    ''' </summary>
    Private blnConsultandoCEP As Boolean
    Private blnConsultandoCPFCNPJ As Boolean
    Private blnCadastroRapido As Boolean

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is checked for Nothing before disposing it, and it is only disposed on
            ' an explicit Dispose call, not when disposing is False.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base Form always releases its own resources, even if
            ' disposing the container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
