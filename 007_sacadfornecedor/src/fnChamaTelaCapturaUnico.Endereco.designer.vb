Partial Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

    Friend WithEvents Titulo1 As sa_glo_Componentes.Titulo
    Friend WithEvents grpTelefones As System.Windows.Forms.GroupBox
    Friend WithEvents grpEndereco As System.Windows.Forms.GroupBox
    Friend WithEvents txtNumero As System.Windows.Forms.TextBox
    Friend WithEvents txtCaixaPostal As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbCidade As System.Windows.Forms.ComboBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cmbUF As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbPais As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtBairro As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtComplemento As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtEndereco As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCep As System.Windows.Forms.MaskedTextBox
    Friend WithEvents grpFornecedor As System.Windows.Forms.GroupBox
    Friend WithEvents lblInscricaoMunincipal As System.Windows.Forms.Label
    Friend WithEvents txtInscMunicipal As System.Windows.Forms.TextBox
    Friend WithEvents lblInscricaoRG As System.Windows.Forms.Label
    Friend WithEvents txtInscEstadual As System.Windows.Forms.TextBox
    Friend WithEvents cmbAtividade As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRazaoSocial As System.Windows.Forms.Label
    Friend WithEvents txtRazaoSocial As System.Windows.Forms.TextBox
    Friend WithEvents lblNomeFantasia As System.Windows.Forms.Label
    Friend WithEvents txtNome As System.Windows.Forms.TextBox
    Friend WithEvents txtCNPJCPF As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblCNPJCPF As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtCodigo As System.Windows.Forms.TextBox
    Friend WithEvents cmbTipo4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtTelefone4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDD4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtDDI4 As System.Windows.Forms.MaskedTextBox
    Friend WithEvents cmbTipo3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtRamal3 As System.Windows.Forms.MaskedTextBox
End Class
