Partial Class frmManutencao
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtBairro As System.Windows.Forms.TextBox
    Friend WithEvents txtComplemento As System.Windows.Forms.TextBox
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents txtLogradouro As System.Windows.Forms.TextBox
    Friend WithEvents grpInformacoesFiscais As System.Windows.Forms.GroupBox
    Friend WithEvents chkFranquia As System.Windows.Forms.CheckBox
    Friend WithEvents chkEmZonaEspecial As System.Windows.Forms.CheckBox
    Friend WithEvents chkSuperSimples As System.Windows.Forms.CheckBox
    Friend WithEvents txtContaContabil As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents mnuPrincipal As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TesteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SalvarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LimparCamposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbSituacao As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NavegaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrimeiroToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PróximoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AnteriorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UltimoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImprimirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpTelefones As System.Windows.Forms.GroupBox
    Friend WithEvents cmbTipo4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbTipo3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbTipo2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone2 As System.Windows.Forms.MaskedTextBox
End Class
