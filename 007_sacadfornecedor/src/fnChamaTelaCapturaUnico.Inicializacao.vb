' Constructors and setup routines for a supplier entry form. Each constructor builds a
' negFornecedor for the given company and user, plus a working basTBFORExtendido record. That
' record starts empty, is copied from a basTBFOR or basFornecedorResumido, or is filled from a
' basCliente as a quick registration. sbCarregaTela loads the footer, then calls sbCarregaCombos,
' sbLimparCampos and sbPreencherCampos in that order. Both later steps set SelectedIndex on combos
' whose items, and the objPaisesCidades and objAtividades lists, must already be loaded.
' sbPessoaFisica reshapes the form for an individual person, using the same registration helpers
' as the fill.
Imports sa_cad_CadastroGeral
Imports sa_glo_FuncoesGlobais
Imports sa_glo_PaisesCidades
Imports sa_cad_Atividade
Imports Configuracao
Imports sa_cad_Cliente

Partial Public Class fnChamaTelaCapturaUnico
    Inherits System.Windows.Forms.Form

#Region "Atributos"

#End Region

#Region "Contrutores"

    ''' <summary>
    ''' Starts with a blank record, so sbPreencherCampos shows whatever defaults basTBFORExtendido
    ''' carries.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strUsuario As String)

        Try

            ' Necessário para o Windows Form Designer.
            InitializeComponent()

            ''Inicializando objetos
            objNegocio = New negFornecedor(p_intEmpresa, p_strUsuario)
            objFornecedor = New basTBFORExtendido

        Catch e As Exception

            Throw e

        End Try

    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strUsuario As String,
                   ByVal p_objFornecedor As basTBFOR)

        Try

            ' Necessário para o Windows Form Designer.
            InitializeComponent()

            ''Inicializando objetos
            objNegocio = New negFornecedor(p_intEmpresa, p_strUsuario)
            ' Wraps an existing supplier row through basTBFORExtendido's own constructor, so its
            ' fields, including Codforn, drive the locking and enabling done later in
            ' sbPreencherCampos.
            objFornecedor = New basTBFORExtendido(p_objFornecedor)

        Catch e As Exception

            Throw e

        End Try

    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strUsuario As String,
                   ByVal p_objFornecedor As basFornecedorResumido)

        Try

            ' Necessário para o Windows Form Designer.
            InitializeComponent()

            ''Inicializando objetos
            objNegocio = New negFornecedor(p_intEmpresa, p_strUsuario)
            ' Same flow as the basTBFOR overload, starting from the summarized supplier type
            ' instead.
            objFornecedor = New basTBFORExtendido(p_objFornecedor)

        Catch e As Exception

            Throw e

        End Try
    End Sub

    Public Sub New(ByVal p_intEmpresa As Integer,
                   ByVal p_strUsuario As String,
                   ByVal p_objCliente As basCliente)
        Try

            ' Necessário para o Windows Form Designer.
            InitializeComponent()

            ''Inicializando objetos
            objNegocio = New negFornecedor(p_intEmpresa, p_strUsuario)
            ' Copies the client's data field by field. Codforn, Tipo1 to Tipo4, Flagipi, Obs,
            ' Codcompr, Nomecompr and Autorizald are not copied, so they keep basTBFORExtendido's
            ' defaults when the form is filled.
            objFornecedor = New basTBFORExtendido With {
                .Bairro = p_objCliente.Bairro,
                .Cidade = p_objCliente.Cidade,
                .Cep = p_objCliente.Cep,
                .Complemento = p_objCliente.Complemento,
                .Atividade = p_objCliente.Atividade,
                .Cgccpf = p_objCliente.Cgccpf,
                .Classabc = p_objCliente.Classabc,
                .Codcidade = p_objCliente.Codcidade,
                .Ctacontab = p_objCliente.Ctacontab,
                .Cxapostal = p_objCliente.Cxapostal,
                .Telefone1 = p_objCliente.Telefone1,
                .Telefone2 = p_objCliente.Telefone2,
                .Telefone3 = p_objCliente.Telefone3,
                .Telefone4 = p_objCliente.Telefone4,
                .Ddd1 = p_objCliente.Ddd1,
                .Ddd2 = p_objCliente.Ddd2,
                .Ddd3 = p_objCliente.Ddd3,
                .Ddd4 = p_objCliente.Ddd4,
                .Ddi1 = p_objCliente.Ddi1,
                .Ddi2 = p_objCliente.Ddi2,
                .Ddi3 = p_objCliente.Ddi3,
                .Ddi4 = p_objCliente.Ddi4,
                .Ramal1 = p_objCliente.Ramal1,
                .Ramal2 = p_objCliente.Ramal2,
                .Ramal3 = p_objCliente.Ramal3,
                .Ramal4 = p_objCliente.Ramal4,
                .Empresa = p_objCliente.Empresa,
                .Endereco = p_objCliente.Endereco,
                .Fisjurid = p_objCliente.Fisjurid,
                .Inscestad = p_objCliente.Inscestad,
                .Inscestind = p_objCliente.Inscestind,
                .Inscmun = p_objCliente.Inscmun,
                .Inscredcom = p_objCliente.Inscredcom,
                .Inscredind = p_objCliente.Inscredind,
                .Limcred = p_objCliente.Limcred,
                .Razsocial = p_objCliente.Razsocial,
                .Nomefant = p_objCliente.Nomefant,
                .Numero = p_objCliente.Numero,
                .Pais = p_objCliente.Pais,
                .Sttr = p_objCliente.Sttr,
                .Uf = p_objCliente.Uf,
                .Simples = p_objCliente.Simples
            }
            ' Only this constructor sets the quick-registration flag. sbPreencherCampos then locks
            ' the CNPJ/CPF and person-type fields and disables the CNPJ lookup, keeping the
            ' client's document as given.
            blnCadastroRapido = True

        Catch e As Exception
            Throw e
        End Try
    End Sub

#End Region

#Region "Rotinas"

    Private Sub sbCarregaTela()
        Try
            'Carrega as informações do rodapé
            Titulo1.Versao = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly().Location).FileVersion
            Titulo1.Usuario = Config.Usuario
            Titulo1.Empresa = Config.Empresa

            'Carrega os combos
            sbCarregaCombos()

            'Limpar os campos
            sbLimparCampos()

            'Preenche os campos com o resumo selecionado
            sbPreencherCampos()


        Catch ex As Exception
            ' Wraps any failure from the three steps with a generic message, keeping the original
            ' as InnerException.
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

    Private Sub sbLimparCampos()
        Try

            ' Runs here and again at the start of sbPreencherCampos, so both the clear and the
            ' fill begin from the same complementary setup.
            sbCarregaComplemento()

            txtCodigo.Text = "0"
            txtNome.Text = ""
            txtRazaoSocial.Text = ""
            cmbPessoa.SelectedIndex = 0
            txtCNPJCPF.Text = ""
            cmbAtividade.SelectedIndex = -1
            txtInscMunicipal.Text = ""
            txtInscEstadual.Text = ""
            txtEndereco.Text = ""
            txtNumero.Text = ""
            txtComplemento.Text = ""
            txtBairro.Text = ""
            txtCep.Text = ""
            txtCaixaPostal.Text = ""
            ' The country is reset to Brasil only when a country is already selected; with no
            ' selection it stays empty. If "BRASIL" is absent, FindIndex returns -1 and the
            ' selection is cleared.
            If cmbPais.SelectedIndex >= 0 Then
                cmbPais.SelectedIndex = objPaisesCidades.Paises.FindIndex(Function(n) n.Pais.Trim.ToUpper = "BRASIL")
            End If
            cmbUF.SelectedIndex = -1
            cmbCidade.SelectedIndex = -1
            ' Index 0 is the default type for each of the four phone rows.
            cmbTipo1.SelectedIndex = 0
            txtDDI1.Text = ""
            txtDDD1.Text = ""
            txtTelefone1.Text = ""
            txtRamal1.Text = ""
            cmbTipo2.SelectedIndex = 0
            txtDDI2.Text = ""
            txtDDD2.Text = ""
            txtTelefone2.Text = ""
            txtRamal2.Text = ""
            cmbTipo3.SelectedIndex = 0
            txtDDI3.Text = ""
            txtDDD3.Text = ""
            txtTelefone3.Text = ""
            txtRamal3.Text = ""
            cmbTipo4.SelectedIndex = 0
            txtDDI4.Text = ""
            txtDDD4.Text = ""
            txtTelefone4.Text = ""
            txtRamal4.Text = ""
            txtClassABC.Text = ""
            txtLimiteCred.Text = ""
            txtCodImune.Text = ""
            txtContaContabil.Text = ""
            chkIPISemFrete.Checked = False
            chkSuperSimples.Checked = False
            txtCodigoComprador.Text = ""
            txtNomeComprador.Text = ""
            txtObservacao.Text = ""

        Catch eValidacao As Exception
            Throw New Exception("Erro ao preencher os campos.", eValidacao)
        End Try
    End Sub

    Private Sub sbPreencherCampos()
        Try

            sbCarregaComplemento()

            txtCodigo.Text = objFornecedor.Codforn
            ' An existing supplier (nonzero code) whose trimmed document has 11 digits (CPF) or 14
            ' digits (CNPJ) cannot change document or person type. Example: Codforn 15 and
            ' "12345678000199" gives length 14, so both fields are disabled. Quick registration
            ' always disables them.
            If (objFornecedor.Codforn <> 0 AndAlso (objFornecedor.Cgccpf.Trim.Length = 11 OrElse objFornecedor.Cgccpf.Trim.Length = 14)) OrElse blnCadastroRapido Then
                txtCNPJCPF.Enabled = False
                cmbPessoa.Enabled = False
            Else
                txtCNPJCPF.Enabled = True
                cmbPessoa.Enabled = True
            End If

            ' Contacts need a saved supplier, so the button stays off while the code is 0.
            btnContatos.Enabled = objFornecedor.Codforn <> 0

            txtNome.Text = objFornecedor.Nomefant
            txtRazaoSocial.Text = objFornecedor.Razsocial

            ' Only "J", after trimming and uppercasing, selects Jurídica (index 1). Any other
            ' value falls back to Física (index 0).
            If objFornecedor.Fisjurid.Trim.ToUpper = "J" Then
                cmbPessoa.SelectedIndex = 1
            Else
                cmbPessoa.SelectedIndex = 0
            End If

            If objFornecedor.Cgccpf IsNot Nothing Then
                txtCNPJCPF.Text = Globais.fnRetiraMascara(objFornecedor.Cgccpf.Trim.ToUpper)
            End If

            ' FindIndex yields -1 when the stored activity code is not in objAtividades, which
            ' leaves the combo unselected.
            If Not objFornecedor.Atividade.Trim = "" Then cmbAtividade.SelectedIndex = objAtividades.FindIndex(Function(n) n.Codigo = objFornecedor.Atividade) Else cmbAtividade.SelectedIndex = -1
            txtInscMunicipal.Text = Globais.fnRetiraMascara(objFornecedor.Inscmun)
            ' Shows Inscredcom when it holds a real number. It also shows Inscredcom when that
            ' field is ISENTO and Inscestad is blank or "ISENTO", with Inscestad compared without
            ' uppercasing. Otherwise it shows Inscestad. Example: Inscredcom "ISENTO" and
            ' Inscestad "123" gives 123.
            If (Not objFornecedor.Inscredcom.Trim = "" And Not objFornecedor.Inscredcom.Trim.ToUpper = "ISENTO") Or ((objFornecedor.Inscestad.Trim = "" Or objFornecedor.Inscestad.Trim = "ISENTO") And objFornecedor.Inscredcom.Trim.ToUpper = "ISENTO") Then
                txtInscEstadual.Text = Globais.fnRetiraMascara(objFornecedor.Inscredcom.Trim)
            Else
                txtInscEstadual.Text = Globais.fnRetiraMascara(objFornecedor.Inscestad.Trim)
            End If
            ' For Física the registration type is fixed at index 1 and locked, and sbInscEstadual
            ' then adjusts the field.
            If cmbPessoa.SelectedIndex = 0 Then 'Física
                cmbTipoInscricao.SelectedIndex = 1
                cmbTipoInscricao.Enabled = False
                txtInscEstadual.Enabled = True
                sbInscEstadual()
            ElseIf cmbPessoa.SelectedIndex = 1 Then 'Jurídica
                cmbTipoInscricao.Enabled = True
                If Not txtInscEstadual.Text.Trim.ToUpper = "ISENTO" AndAlso Not String.IsNullOrEmpty(txtInscEstadual.Text.Trim) Then
                    cmbTipoInscricao.SelectedIndex = 0
                    txtInscEstadual.Enabled = True
                ElseIf String.IsNullOrEmpty(txtInscEstadual.Text.Trim) Then
                    cmbTipoInscricao.SelectedIndex = 1
                    txtInscEstadual.Enabled = False
                ElseIf txtInscEstadual.Text.Trim.ToUpper = "ISENTO" Then
                    cmbTipoInscricao.SelectedIndex = 2
                    txtInscEstadual.Enabled = False
                End If
            End If
            txtEndereco.Text = objFornecedor.Endereco
            ' A stored "S/N" is shown as "SN". Other values are shown trimmed.
            txtNumero.Text = IIf(objFornecedor.Numero.Trim = "S/N", "SN", objFornecedor.Numero.Trim)
            txtComplemento.Text = objFornecedor.Complemento
            txtBairro.Text = objFornecedor.Bairro

            txtCep.Text = objFornecedor.Cep
            txtCaixaPostal.Text = objFornecedor.Cxapostal
            ' Matches the country by trimmed uppercase name. When nothing matches, Find returns
            ' Nothing, SelectedIndex becomes -1 and the Else branch picks Brasil. In that case
            ' state and city are not set.
            cmbPais.SelectedItem = objPaisesCidades.Paises.Find(Function(Pais) Pais.Pais.Trim.ToUpper = objFornecedor.Pais.Trim.ToUpper)
            If cmbPais.SelectedIndex >= 0 Then
                ' State and city are looked up by SelectedIndex, which assumes each combo lists
                ' items in the same order as the Paises and Estados lists.
                cmbUF.SelectedItem = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados.Find(Function(Estado) Estado.Sigla.Trim.ToUpper = objFornecedor.Uf.Trim.ToUpper)
                If cmbUF.SelectedIndex >= 0 Then
                    cmbCidade.SelectedItem = objPaisesCidades.Paises(cmbPais.SelectedIndex).Estados(cmbUF.SelectedIndex).Cidades.Find(Function(Cidade) Cidade.Nomecidade.Trim.ToUpper = objFornecedor.Cidade.Trim.ToUpper)
                End If
            Else
                cmbPais.SelectedItem = objPaisesCidades.Paises.Find(Function(Pais) Pais.Pais.Trim.ToUpper = "BRASIL")
            End If
            ' The stored type goes through fnToDbl and is used directly as the combo index, except
            ' 9, which maps to index 6. Example: "2" selects index 2 and "9" selects index 6.
            cmbTipo1.SelectedIndex = IIf(Globais.fnToDbl(objFornecedor.Tipo1) = 9.0, 6, Globais.fnToDbl(objFornecedor.Tipo1))
            txtDDI1.Text = objFornecedor.Ddi1
            txtDDD1.Text = objFornecedor.Ddd1
            txtTelefone1.Text = objFornecedor.Telefone1
            txtRamal1.Text = objFornecedor.Ramal1
            cmbTipo2.SelectedIndex = IIf(Globais.fnToDbl(objFornecedor.Tipo2) = 9.0, 6, Globais.fnToDbl(objFornecedor.Tipo2))
            txtDDI2.Text = objFornecedor.Ddi2
            txtDDD2.Text = objFornecedor.Ddd2
            txtTelefone2.Text = objFornecedor.Telefone2
            txtRamal2.Text = objFornecedor.Ramal2
            cmbTipo3.SelectedIndex = IIf(Globais.fnToDbl(objFornecedor.Tipo3) = 9.0, 6, Globais.fnToDbl(objFornecedor.Tipo3))
            txtDDI3.Text = objFornecedor.Ddi3
            txtDDD3.Text = objFornecedor.Ddd3
            txtTelefone3.Text = objFornecedor.Telefone3
            txtRamal3.Text = objFornecedor.Ramal3
            cmbTipo4.SelectedIndex = IIf(Globais.fnToDbl(objFornecedor.Tipo4) = 9.0, 6, Globais.fnToDbl(objFornecedor.Tipo4))
            txtDDI4.Text = objFornecedor.Ddi4
            txtDDD4.Text = objFornecedor.Ddd4
            txtTelefone4.Text = objFornecedor.Telefone4
            txtRamal4.Text = objFornecedor.Ramal4
            txtClassABC.Text = objFornecedor.Classabc
            txtLimiteCred.Text = objFornecedor.Limcred
            txtCodImune.Text = objFornecedor.Autorizald
            txtContaContabil.Text = objFornecedor.Ctacontab

            ' Only the value 1 checks the IPI option. Simples below is compared as the string "1".
            If objFornecedor.Flagipi = 1 Then
                chkIPISemFrete.Checked = True
            Else
                chkIPISemFrete.Checked = False
            End If
            If objFornecedor.Simples = "1" Then
                chkSuperSimples.Checked = True
            Else
                chkSuperSimples.Checked = False
            End If
            txtCodigoComprador.Text = objFornecedor.Codcompr
            txtNomeComprador.Text = objFornecedor.Nomecompr
            txtObservacao.Text = objFornecedor.Obs.Trim

            ' The online CNPJ lookup is offered only outside quick registration.
            btnConsultaCNPJ.Enabled = Not blnCadastroRapido


        Catch eValidacao As Exception
            Throw New Exception("Erro ao preencher os campos.", eValidacao)
        End Try
    End Sub

    ''' <summary>
    ''' Reshapes the form for an individual: relabels fields for CPF and RG, clears and disables the
    ''' municipal registration, activity and Super Simples, and keeps the IPI option enabled but
    ''' unchecked.
    ''' </summary>
    Private Sub sbPessoaFisica()
        Try
            lblRazaoSocial.Text = "Nome Completo *"
            lblNomeFantasia.Text = "Apelido"
            lblCNPJCPF.Text = "CPF *"
            lblInscricaoRG.Text = "RG"
            ' Limits the RG, entered in the state-registration box, to 7 characters.
            txtInscEstadual.MaxLength = 7
            cmbAtividade.Enabled = False
            txtInscEstadual.Text = ""
            txtInscMunicipal.Text = ""
            txtInscMunicipal.Enabled = False
            grpGeral.Enabled = True
            chkSuperSimples.Checked = False
            chkSuperSimples.Enabled = False
            chkIPISemFrete.Checked = False
            chkIPISemFrete.Enabled = True
            btnConsultaCNPJ.Enabled = False
            ' This mask holds 11 digits, matching the CPF length that sbPreencherCampos checks
            ' before locking the document.
            txtCNPJCPF.Mask = "000,000,000-00"
            sbInscEstadual()
            ' The type is set after sbInscEstadual, as in sbPreencherCampos, so the Física state
            ' ends at index 1 and locked.
            cmbTipoInscricao.SelectedIndex = 1
            cmbTipoInscricao.Enabled = False

        Catch ee As Exception
            Throw New Exception("Erro ao configurar Pessoa Fisica", ee)
        End Try

    End Sub

#End Region


End Class
