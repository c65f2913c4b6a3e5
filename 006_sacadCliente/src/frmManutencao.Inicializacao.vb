' Builds the maintenance form for a customer created from a supplier record and prepares its
' controls. The constructor copies the supplier's registration data into a new client object,
' creates the business objects for the client and its two related records, and sets the
' quick-registration flag. sbCarregarTela then runs setup in a fixed order: header messages, fixed
' and database-backed combo lists, dropping the related records, blanking every field, and finally
' filling the controls. The lists must be loaded before the fields are cleared, because clearing
' selects index 0 in several combos.
Imports sa_cad_CadastroGeral
Imports sa_glo_PaisesCidades

Partial Friend Class frmManutencao
    Inherits System.Windows.Forms.Form

    'fcabecalho
    '-------------------------------------------------------------------------------------
    ' Procedimento: frmManutencao
    ' Objetivo:     Passagem de parametros
    '-------------------------------------------------------------------------------------
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objFornecedor As sa_cad_fornecedor.basTBFOR)
        ' Any failure while building the form is rethrown to the caller, so no form instance is
        ' produced when initialisation fails.
        Try
            InitializeComponent()

            ' The company and user passed in are given to all three business objects created here
            ' (client, CB and CAD), so they act for the same company and operator.
            objNegocio = New negCliente(p_intEmpresa, p_strUsuario)

            ' The new client starts as a field-by-field copy of the supplier: address, documents,
            ' tax registrations, credit limit, names and all four phone slots (DDI, DDD, number,
            ' extension). Any property not listed keeps the value it has right after basCliente is
            ' constructed.
            objCliente = New basCliente With {.Bairro = p_objFornecedor.Bairro, .Cidade = p_objFornecedor.Cidade, .Cep = p_objFornecedor.Cep,
                                             .Complemento = p_objFornecedor.Complemento, .Atividade = p_objFornecedor.Atividade, .Cgccpf = p_objFornecedor.Cgccpf,
                                             .Classabc = p_objFornecedor.Classabc, .Codcidade = p_objFornecedor.Codcidade, .Ctacontab = p_objFornecedor.Ctacontab,
                                             .Cxapostal = p_objFornecedor.Cxapostal, .Telefone1 = p_objFornecedor.Telefone1, .Telefone2 = p_objFornecedor.Telefone2,
                                             .Telefone3 = p_objFornecedor.Telefone3, .Telefone4 = p_objFornecedor.Telefone4, .Ddd1 = p_objFornecedor.Ddd1,
                                             .Ddd2 = p_objFornecedor.Ddd2, .Ddd3 = p_objFornecedor.Ddd3, .Ddd4 = p_objFornecedor.Ddd4, .Ddi1 = p_objFornecedor.Ddi1,
                                             .Ddi2 = p_objFornecedor.Ddi2, .Ddi3 = p_objFornecedor.Ddi3, .Ddi4 = p_objFornecedor.Ddi4, .Ramal1 = p_objFornecedor.Ramal1,
                                             .Ramal2 = p_objFornecedor.Ramal2, .Ramal3 = p_objFornecedor.Ramal3, .Ramal4 = p_objFornecedor.Ramal4,
                                             .Empresa = p_objFornecedor.Empresa, .Endereco = p_objFornecedor.Endereco, .Fisjurid = p_objFornecedor.Fisjurid,
                                             .Inscestad = p_objFornecedor.Inscestad, .Inscestind = p_objFornecedor.Inscestind, .Inscmun = p_objFornecedor.Inscmun,
                                             .Inscredcom = p_objFornecedor.Inscredcom, .Inscredind = p_objFornecedor.Inscredind, .Limcred = p_objFornecedor.Limcred,
                                             .Razsocial = p_objFornecedor.Razsocial, .Nomefant = p_objFornecedor.Nomefant, .Numero = p_objFornecedor.Numero,
                                             .Pais = p_objFornecedor.Pais, .Sttr = p_objFornecedor.Sttr, .Uf = p_objFornecedor.Uf, .Simples = p_objFornecedor.Simples}

            ' The summary list starts empty.
            objClientes = New List(Of basClienteResumo)

            ' Index 0 points at the first entry of objClientes once it has entries; while the list
            ' is empty it refers to no entry.
            intIndiceCliente = 0

            objNegocioCB = New negClienteCB(p_intEmpresa, p_strUsuario)
            ' The CB and CAD records start as Nothing, so at this point only their business
            ' objects exist.
            objClienteCB = Nothing

            objNegocioCAD = New negCAD(p_intEmpresa, p_strUsuario)
            objClienteCAD = Nothing

            ' This constructor always sets the quick-registration flag to True.
            blnCadastroRapido = True

            ' The tooltip reads Obs from the client just built, so this line must follow the
            ' object initializer above; Trim drops surrounding spaces from the shown text.
            ToolTip1.SetToolTip(btnObservacao, objCliente.Obs.Trim)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    'ffimcabecalho

    'fcabecalho
    '-------------------------------------------------------------------------------------
    ' Procedimento: sbCarregarTela
    ' Objetivo:     Carrega as listas de dados fixas do combo
    '-------------------------------------------------------------------------------------
    Private Sub sbCarregarTela()
        Try

            'fincluirinformacaodaempresa
            Titulo.Empresa = Configuracao.Config.Empresa
            'ffincluirinformacaodaempresa

            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            ' Message slot 1 holds the file version of the running assembly (set just above) and
            ' slot 2 the operator name from the configuration.
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)

            ' Lists come first: sbLimparCampos sets SelectedIndex = 0 on cmbPessoa, cmbSituacao
            ' and cmbTipo1 to cmbTipo4, and a WinForms ComboBox with no items throws
            ' ArgumentOutOfRangeException for that.
            sbCarregarListas()
            ' The related CB and CAD records are dropped before the controls are reset.
            sbLimparObjetos()
            sbLimparCampos()

            ' Filling runs last, on controls already blanked and defaulted by sbLimparCampos.
            sbPreencherCampos()
            'fincluirresto
        Catch ex As Exception
            ' Failures from any step are wrapped in one exception, with the original kept as
            ' InnerException.
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub
    'ffimcabecalho

    'fcabecalho
    '-------------------------------------------------------------------------------------
    ' Procedimento: sbCarregarListas
    ' Objetivo:     Carrega as listas de dados fixas do combo
    '-------------------------------------------------------------------------------------
    Private Sub sbCarregarListas()
        Try
            'Pessoa
            cmbPessoa.Items.Clear()
            ' Item order fixes each index: after sbLimparCampos, index 0 shows 'Fisica' here, 'OK'
            ' in cmbSituacao and 'Fone' in each phone-type combo.
            cmbPessoa.Items.Add("Fisica")
            cmbPessoa.Items.Add("Jurídica")

            'Sexo
            cmbSexo.Items.Clear()
            cmbSexo.Items.Add("Masculino")
            cmbSexo.Items.Add("Feminino")

            'Situação
            cmbSituacao.Items.Clear()
            cmbSituacao.Items.Add("OK")
            cmbSituacao.Items.Add("Com Restrição")
            cmbSituacao.Items.Add("Cancelado")

            'Estado Civil
            cmbEstadoCivil.Items.Clear()
            cmbEstadoCivil.Items.Add("Solteiro")
            cmbEstadoCivil.Items.Add("Casado")
            cmbEstadoCivil.Items.Add("Divorciado")
            cmbEstadoCivil.Items.Add("Viúvo")
            cmbEstadoCivil.Items.Add("Outros")

            'Tipo de Telefone 1
            cmbTipo1.Items.Clear()
            ' The four phone-type combos get the same seven entries in the same order, so one
            ' index means the same type in every slot.
            cmbTipo1.Items.Add("Fone")
            cmbTipo1.Items.Add("Fax")
            cmbTipo1.Items.Add("Fone/Fax")
            cmbTipo1.Items.Add("Pabx")
            cmbTipo1.Items.Add("Telex")
            cmbTipo1.Items.Add("Celular")
            cmbTipo1.Items.Add("Outros")

            'Tipo de Telefone 2
            cmbTipo2.Items.Clear()
            cmbTipo2.Items.Add("Fone")
            cmbTipo2.Items.Add("Fax")
            cmbTipo2.Items.Add("Fone/Fax")
            cmbTipo2.Items.Add("Pabx")
            cmbTipo2.Items.Add("Telex")
            cmbTipo2.Items.Add("Celular")
            cmbTipo2.Items.Add("Outros")

            'Tipo de Telefone 3
            cmbTipo3.Items.Clear()
            cmbTipo3.Items.Add("Fone")
            cmbTipo3.Items.Add("Fax")
            cmbTipo3.Items.Add("Fone/Fax")
            cmbTipo3.Items.Add("Pabx")
            cmbTipo3.Items.Add("Telex")
            cmbTipo3.Items.Add("Celular")
            cmbTipo3.Items.Add("Outros")

            'Tipo de Telefone 4
            cmbTipo4.Items.Clear()
            cmbTipo4.Items.Add("Fone")
            cmbTipo4.Items.Add("Fax")
            cmbTipo4.Items.Add("Fone/Fax")
            cmbTipo4.Items.Add("Pabx")
            cmbTipo4.Items.Add("Telex")
            cmbTipo4.Items.Add("Celular")
            cmbTipo4.Items.Add("Outros")

            'Escolaridade
            cmbEscolaridade.Items.Clear()
            ' Entries run from lowest to highest schooling; sbLimparCampos leaves this combo with
            ' no selection (-1).
            cmbEscolaridade.Items.Add("Primeiro Grau Incompleto")
            cmbEscolaridade.Items.Add("Primeiro Grau Completo")
            cmbEscolaridade.Items.Add("Segundo Grau Incompleto")
            cmbEscolaridade.Items.Add("Segundo Grau Completo")
            cmbEscolaridade.Items.Add("Superior Incompleto")
            cmbEscolaridade.Items.Add("Superior Completo")

            'Atividade
            cmbAtividade.DataSource = Nothing
            ' DataSource is set to Nothing first because WinForms does not allow Items.Clear on a
            ' data-bound ComboBox; this lets the list be reloaded on repeated calls.
            cmbAtividade.Items.Clear()
            Dim objNegAtividade = New negAtividade(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            ' Activities are read for the company in Configuracao.Config.
            objAtividades = objNegAtividade.fnConsulta01(Configuracao.Config.Empresa)
            ' When the query returns Nothing, the combo is left unbound and empty.
            If objAtividades IsNot Nothing Then
                ' Sorting compares trimmed, upper-cased descriptions, so case and padding don't
                ' affect order: ' comércio' and 'Agro' compare as 'COMÉRCIO' and 'AGRO', putting
                ' Agro first.
                objAtividades.Sort(Function(Atv1 As basAtividade, Atv2 As basAtividade) Atv1.Descricao.Trim.ToUpper.CompareTo(Atv2.Descricao.Trim.ToUpper))
                ' Bound after sorting so the combo shows the sorted order; the user sees Descricao
                ' while SelectedValue returns Codigo.
                cmbAtividade.DataSource = objAtividades
                cmbAtividade.DisplayMember = "Descricao"
                cmbAtividade.ValueMember = "Codigo"
            End If

            'Pais
            objPaisesCidades = negPaisesCidades.fnCriarInstancia(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            ' Countries are bound from the instance returned by fnCriarInstancia and show each
            ' entry's Pais property; no ValueMember is set, so SelectedValue yields the whole
            ' entry.
            cmbPais.DataSource = objPaisesCidades.Paises
            cmbPais.DisplayMember = "Pais"

            cmbTipoInscricao.Items.Clear()
            ' Inscription-type entries are plain strings with 'CONTRIBUINTE' at index 0;
            ' sbLimparCampos does not reset this combo.
            cmbTipoInscricao.Items.Add("CONTRIBUINTE")
            cmbTipoInscricao.Items.Add("NÃO CONTRIBUINTE")
            cmbTipoInscricao.Items.Add("ISENTO")

        Catch ex As Exception
            Throw New Exception("Erro ao carregar as listas", ex)
        End Try
    End Sub
    'ffimcabecalho

    'fcabecalho
    '-------------------------------------------------------------------------------------
    ' Procedimento: sbLimparCampos
    ' Objetivo:     Limpa os campos da tela
    '-------------------------------------------------------------------------------------
    Private Sub sbLimparCampos()
        Try
            ' Every text box is emptied, and combos go either to no selection (-1) or to their
            ' first entry, which needs the lists already loaded.
            txtBairro.Text = ""
            txtCaixaPostal.Text = ""
            txtCEP.Text = ""
            txtCodigoCliente.Text = ""
            txtComplemento.Text = ""
            txtContaContabil.Text = ""
            txtCPFCNPJ.Text = ""
            txtInscricaoEstadual.Text = ""
            txtInscricaoMunincipal.Text = ""
            txtLogradouro.Text = ""
            txtNacionalidade.Text = ""
            txtNaturalidade.Text = ""
            txtNomeFantasia.Text = ""
            txtNumero.Text = ""
            txtProfissao.Text = ""
            txtRazSocial.Text = ""

            ' Pessoa defaults to index 0 ('Fisica') and Situação to 0 ('OK'); activity, schooling,
            ' marital status, sex, country, state and city are left unselected.
            cmbPessoa.SelectedIndex = 0
            cmbAtividade.SelectedIndex = -1
            cmbEscolaridade.SelectedIndex = -1
            cmbEstadoCivil.SelectedIndex = -1
            cmbSexo.SelectedIndex = -1
            cmbSituacao.SelectedIndex = 0
            cmbPais.SelectedIndex = -1
            cmbUF.SelectedIndex = -1
            cmbCidade.SelectedIndex = -1

            ' Each phone slot resets its type to 'Fone' and clears DDI, DDD, number and extension.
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

            ' All option flags start unchecked.
            chkEmZonaEspecial.Checked = False
            chkFranquia.Checked = False
            chkSuperSimples.Checked = False
            chkConsumidorFinal.Checked = False

            ' The inclusion and update date labels are blanked rather than given a date.
            lblDtInc.Text = ""
            lblDtAtuCli.Text = ""

            chkReterISS.Checked = False

            ' A DateTimePicker always holds a value, so the birth date cannot be blank; it is
            ' reset to 1 January 1990 instead.
            dtpDataNascimento.Value = New Date(1990, 1, 1)

        Catch ex As Exception
            Throw New Exception("Erro ao limpar os campos", ex)
        End Try
    End Sub
    'ffimcabecalho

    'fcabecalho
    '-------------------------------------------------------------------------------------
    ' Procedimento: sbLimparObjetos
    ' Objetivo:     Destrói os objetos da tela
    '-------------------------------------------------------------------------------------
    Private Sub sbLimparObjetos()
        Try
            ' Only the CB and CAD records are released; objCliente, objClientes and the business
            ' objects keep their values.
            objClienteCAD = Nothing
            objClienteCB = Nothing

        Catch ex As Exception
            Throw New Exception("Erro ao limpar os objetos", ex)
        End Try
    End Sub
    'ffimcabecalho

End Class
