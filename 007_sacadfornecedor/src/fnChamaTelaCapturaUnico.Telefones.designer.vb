Partial Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtTelefone3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI3 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbTipo2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI2 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents cmbTipo1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI1 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents grpGeral As System.Windows.Forms.GroupBox
    Friend WithEvents chkSuperSimples As System.Windows.Forms.CheckBox
    Friend WithEvents chkIPISemFrete As System.Windows.Forms.CheckBox
    Friend WithEvents txtContaContabil As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtCodImune As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents txtLimiteCred As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents txtClassABC As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents grpComprador As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtNomeComprador As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtCodigoComprador As System.Windows.Forms.TextBox
    Friend WithEvents grpObservacao As System.Windows.Forms.GroupBox
    Friend WithEvents txtObservacao As System.Windows.Forms.TextBox
    Friend WithEvents btnSalvar As sa_glo_Componentes.Botao
    Friend WithEvents btnComplemento As sa_glo_Componentes.Botao
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmbPessoa As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents btnConsultaCNPJ As sa_glo_Componentes.Botao
End Class
