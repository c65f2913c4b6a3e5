Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports System.Diagnostics
Imports System.ComponentModel
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao.Config

Friend Class frmAtualizacao

    ''' <summary>Objeto do banco</summary>
    ''' <remarks>Proprieda que guarda um basbanco</remarks>
    Private objBanco As basbancoCadastro

    ''' <summary>Objeto da negocio</summary>
    ''' <remarks>Propriedade que guarda um negbanco</remarks>
    Private objNegocio As negbanco

    ''' <summary>Objeto de navegação dos botões e DataBinding</summary>
    ''' <remarks>Propriedade que guarda um BindingSource</remarks>
    Private objBinding As BindingSource

    'Contrutores da tela
    ''' <summary>Metodo Construtor da tela</summary>
    ''' <param name="p_intEmpresa">Parâmetro que vai guarda informação da empresa</param>
    ''' <param name="p_strUsuario">Parâmetro que vai guardar informações sobre o usuário logado</param>
    ''' <remarks>Metodo construtor da tela onde, nele serão inicializados todos os componetes da tela bem como a instanciação de 
    ''' objetos necessários para seu funcionamento</remarks>

    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        ' This call is required by the designer.
        Try
            InitializeComponent()
            'Passando para a camada de negocio a Empresa e o usuario logado
            objNegocio = New negbanco(p_intEmpresa, p_strUsuario)

            'pegando da camada de configuração a empresa que esta logada
            objBanco = New basbancoCadastro
            ' The company of a new record comes from Configuracao.Config, not from p_intEmpresa,
            ' which only reaches negbanco.
            objBanco.Empresa = Configuracao.Config.Empresa()

        Catch ex As Exception
            Throw ex
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>Metodo Construtor da tela</summary>
    ''' <param name="p_intEmpresa">Parâmetro que vai guarda informação da empresa</param>
    ''' <param name="p_strUsuario">Parâmetro que vai guardar informações sobre o usuário logado</param>
    ''' <param name="p_objBanco">Parâmetro que vai guardar um banco </param>
    ''' <remarks>Metodo construtor da tela onde, nele serão inicializados todos os componetes da tela bem como a instanciação de 
    ''' objetos necessários para seu funcionamento, caso o usuário precise fazer alguma atualização em objeto</remarks>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_objBanco As basbanco)

        ' This call is required by the designer.
        Try
            InitializeComponent()
            'Passando para a camada de negocio a Empresa e o usuario logado
            objNegocio = New negbanco(p_intEmpresa, p_strUsuario)
            ' When editing, the given basbanco is wrapped in a basbancoCadastro and its own
            ' company is kept.
            objBanco = New basbancoCadastro(p_objBanco)

        Catch ex As Exception
            Throw ex
        End Try

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub SalvarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvarToolStripMenuItem.Click
        Try
            ' Errors from validation or saving are shown with the logged user, so the screen stays
            ' open.
            sbvalidarCampos()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub LimparTelaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LimparTelaToolStripMenuItem.Click
        Try
            sbLimparCampos()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub TelaContatosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TelaContatosToolStripMenuItem.Click
        Try
            sbAbrirTelaContato()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbfecharTela()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub btnContatos_Click(sender As Object, e As EventArgs) Handles btnContatos.Click
        Try
            sbAbrirTelaContato()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub txtGeral_KeyDown(sender As Object, e As KeyEventArgs) Handles cmbConfigDoCheque.KeyDown, cmbIdentDaCobranca.KeyDown, txtContaContabil.KeyDown, txtNumConta2.KeyDown, txtNumConta.KeyDown, txtAgencia2.KeyDown, txtAgencia.KeyDown, txtNomeAg.KeyDown, txtPraca.KeyDown, txtNomeBanco.KeyDown, txtBanco2.KeyDown, txtBanco.KeyDown, cmbConfigDaCopia.KeyDown, cmbTipodaConta.KeyDown, txtIOC.KeyDown, txtCodigoMoeda.KeyDown, txtPrazoDuplicata.KeyDown, txtIntrucao.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter moves focus forward in tab order, wrapping from the last control to the
                ' first. Errors are ignored so typing is never interrupted.
                SelectNextControl(CType(sender, Control), True, True, True, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtGeral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumConta2.KeyPress, txtNumConta.KeyPress, txtCarteira.KeyPress, txtCodigoMoeda.KeyPress, txtPrazoDuplicata.KeyPress, txtBanco2.KeyPress, txtBanco.KeyPress, txtIntrucao.KeyPress, txtIOC.KeyPress, txtAgencia2.KeyPress, txtAgencia2.KeyPress, txtAgencia.KeyPress, txtContaContabil.KeyPress, txtPraca.KeyPress
        Try
            ' Each typed char is replaced by what fnSoValor returns. If it throws, the key passes
            ' unchanged.
            e.KeyChar = fnSoValor(sender, e.KeyChar, True, False)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtAgencia.GotFocus, txtNumConta.GotFocus, txtAgencia2.GotFocus, txtBanco2.GotFocus, txtCodigoMoeda.GotFocus, txtContaContabil.GotFocus, txtEspecie.GotFocus, txtIOC.GotFocus, txtIntrucao.GotFocus, txtNomeAg.GotFocus, txtNumConta2.GotFocus, txtNumeroContrato.GotFocus, txtNossoNumero.GotFocus, txtPraca.GotFocus, txtPrazoDuplicata.GotFocus, txtServico.GotFocus, txtBanco.GotFocus, txtNomeBanco.GotFocus
        Try
            ' Selects the whole content on focus, so typing replaces the old value.
            sbSelecionaTudo(sender)

        Catch ex As Exception

        End Try
    End Sub

    '''<summary>Evento que inclui comandos de teclado</summary>
    '''<remarks>Metodo que inclui subrotinas para que possam ser executadas caso o usuário pressione teclas referentes a estes comandos</remarks>
    Private Sub frmAtualizacao_KeyDown(sender As Object, p_ComandosTeclado As KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview is set on the form, so these keys reach it from any focused field.
        Try

            If p_ComandosTeclado.KeyCode = Keys.Escape Then
                sbfecharTela()
                Exit Sub
            End If
            If p_ComandosTeclado.KeyCode = Keys.F2 Then
                sbvalidarCampos()
                Exit Sub
            End If
            ' Modifiers must equal Control exactly, so Ctrl+Shift+L does not match.
            If p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.L Then
                sbLimparCampos()
                Exit Sub
            End If

            If p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.I Then
                sbvalidarCampos()
                Exit Sub
            End If

            If p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.A Then
                sbvalidarCampos()
                Exit Sub
            End If

        Catch ex As Exception
            sbMsgErro(ex, Usuario)

        End Try

    End Sub

    Private Sub frmAtualizacao_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            ' Unlike the click handlers, a load failure is not shown here but propagates out of
            ' the Load event.
            sbCarregarTela()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        Try
            sbvalidarCampos()
        Catch ex As Exception
            sbMsgErro(ex, Usuario)


        End Try
    End Sub

    Private Sub bntSair_Click(sender As Object, e As EventArgs) Handles bntSair.Click
        Try

            sbfecharTela()

        Catch ex As Exception
            sbMsgErro(ex, Usuario)
        End Try
    End Sub

#Region "Sub Rotinas"

    ''' <summary>Abrir tela de contatos</summary>
    ''' <remarks>Pega os campos que são passados para a tela de contatos</remarks>
    Private Sub sbAbrirTelaContato()
        Try
            ' The contacts screen needs both bank and branch, because its key is built from them.
            If txtBanco.Text = "" Then
                sbMsgOk(" Porfavor  Preencher o campo Banco", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            If txtAgencia.Text = "" Then
                sbMsgOk(" Porfavor  o campo Agência", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            ' Bank is padded to 3 digits and branch to 5, so bank "1" and branch "234" become
            ' "001" and "00234".
            Dim strBanco As String = txtBanco.Text.Trim.PadLeft(3, "0")
            Dim strAgencia As String = txtAgencia.Text.Trim
            strAgencia = strAgencia.PadLeft(5, "0")
            ' The joined digits become a number, so leading zeros are lost: "00100234" gives index
            ' 100234. At most 8 digits fit an Integer. A non-numeric code makes CInt throw, and
            ' that is reported as the contacts error.
            Dim strIndex As String = CStr(CInt(strBanco + strAgencia))
            ' The key keeps the padding and a dash, as in "001-00234", so it stays unique where
            ' the index loses the zeros.
            Dim strChave As String = strBanco + "-" + strAgencia

            ' Opens contacts with the padded key, the numeric index and the bank name.
            sa_cad_CadastroGeral.negContato.sbAbrirTelaContatos(Empresa, Usuario, strChave, CInt(strIndex), txtNomeBanco.Text, CStr(4))
        Catch ex As Exception
            Throw New Exception("Erro ao tentar Abrir tela de Contatos", ex)
        End Try
    End Sub

    Private Sub sbExcluir()

    End Sub

    ''' <summary>Chama a botina de sair da tela</summary>
    ''' <remarks>Pede a confirmação do usuário para fecha a tela</remarks>
    Private Sub sbfecharTela()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar sair da tela ", ex)
        End Try

    End Sub

    ''' <summary>Subrotina de comandos de teclado</summary>
    ''' <remarks>Verifica se o usuário pressionou alguma tecla de comando para que possa executar as subrotinas referentes a cada comando</remarks>
    Private Sub sbcomandosDeTeclado(ByVal p_ComandosTeclado As KeyEventArgs)
        Try

            If p_ComandosTeclado.KeyCode = Keys.Escape Then
                sbfecharTela()
            ElseIf p_ComandosTeclado.KeyCode = Keys.F2 Then
                sbvalidarCampos()

            ElseIf p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.M Then
                sbLimparCampos()
            ElseIf p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.I Then
                sbvalidarCampos()
            ElseIf p_ComandosTeclado.Modifiers = Keys.Control And p_ComandosTeclado.KeyCode = Keys.A Then
                sbvalidarCampos()
            End If


        Catch ex As Exception
            sbMsgErro(ex, Usuario)

        End Try
    End Sub

    ''' <summary>Configurações inicias da tela</summary>
    ''' <remarks>Metodo que tem como função incializar as configurações de menus dos componetes DataBinding</remarks>
    Private Sub sbCarregarTela()
        Try
            Titulo1.Empresa = Configuracao.Config.Empresa
            Titulo1.sbAlteraMensagem(1, "Versão: " + FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo1.sbAlteraMensagem(2, "Operador: " + Configuracao.Config.Usuario)

            'Iniciar as combobox
            sbCarregaInstrucoes(objBanco)

            ' The combos are filled before the SelectedIndex bindings below, so the bound index
            ' has items to select.
            sbcarregarComboboxCobranca()
            sbcarregarComboboxREmessa()
            sbcarregarComboboxConta()
            sbcarregarComboBoxCheque()
            sbcarregarComboBoxCopia()
            sbcarregarComboboxTipoDeMora(objBanco)

            'Jogando no DataBiding
            objBinding = New BindingSource
            objBinding.DataSource = objBanco

            ' Each control reads its value from objBanco when its binding is added. Bound text
            ' boxes therefore show the record and replace any earlier content.
            txtBanco.DataBindings.Add("Text", objBinding, "Codbco", True)
            txtBanco2.DataBindings.Add("Text", objBinding, "Digbco", True)
            txtNomeBanco.DataBindings.Add("Text", objBinding, "Nombco", True)
            txtPraca.DataBindings.Add(New Binding("Text", objBinding, "Praca", True))
            txtAgencia.DataBindings.Add("Text", objBinding, "Codage", True)
            txtAgencia2.DataBindings.Add("Text", objBinding, "Digage", True)
            txtNomeAg.DataBindings.Add("Text", objBinding, "Nomage", True)
            cmbTipodaConta.DataBindings.Add("selectedindex", objBinding, "Tpcta", True)
            txtNumConta.DataBindings.Add("Text", objBinding, "Codcta", True)
            txtNumConta2.DataBindings.Add("Text", objBinding, "Digcta", True)
            txtNossoNumero.DataBindings.Add("Text", objBinding, "Nossonum", True)


            txtInstrucao01.DataBindings.Add("Text", objBinding, "Instrucao01", True)
            txtInstrucao02.DataBindings.Add("Text", objBinding, "Instrucao02", True)
            txtInstrucao03.DataBindings.Add("Text", objBinding, "Instrucao03", True)
            txtInstrucao04.DataBindings.Add("Text", objBinding, "Instrucao04", True)

            txtIOC.DataBindings.Add("Text", objBinding, "Ioc", True)
            txtPrazoDuplicata.DataBindings.Add("Text", objBinding, "Prazoprot", True)
            txtEspecie.DataBindings.Add("Text", objBinding, "Especie", True)
            txtCodigoMoeda.DataBindings.Add("Text", objBinding, "Moeda", True)
            txtServico.DataBindings.Add("Text", objBinding, "Servico", True)
            txtNumeroContrato.DataBindings.Add("Text", objBinding, "Contrato", True)
            txtIntrucao.DataBindings.Add("Text", objBinding, "Instrucao", True)
            txtContaContabil.DataBindings.Add("Text", objBinding, "Ctacontab", True)

            cmbIdentDaCobranca.DataBindings.Add("selectedindex", objBinding, "Idcobr", True)
            cmbConfigDoCheque.DataBindings.Add("selectedindex", objBinding, "Confchq", True)
            cmbConfigDaCopia.DataBindings.Add("selectedindex", objBinding, "Confcopia", True)
            cmbTipoDeMora.DataBindings.Add("selectedindex", objBinding, "TipoDeMora", True)

            txtMulta.DataBindings.Add("Text", objBinding, "Multa", True)
            txtMora.DataBindings.Add("Text", objBinding, "Mora", True)
            txtCarteira.DataBindings.Add("Text", objBinding, "Carteira", True)
            cmbRemessa.DataBindings.Add("selectedindex", objBinding, "TipoRemessa", True)

            objBinding.EndEdit()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbCarregaInstrucoes(ByVal p_objBanco As basbanco)
        Try
            ' The message holds up to four instructions separated by ";". Parts after the fourth
            ' are ignored. With fewer than four parts the next index throws and the catch below
            ' runs.
            p_objBanco.Instrucao01 = objBanco.Mensagem.Split(";")(0).Trim
            p_objBanco.Instrucao02 = objBanco.Mensagem.Split(";")(1).Trim
            p_objBanco.Instrucao03 = objBanco.Mensagem.Split(";")(2).Trim
            p_objBanco.Instrucao04 = objBanco.Mensagem.Split(";")(3).Trim

        Catch ex As System.IndexOutOfRangeException
            ' When there are fewer than four parts, the whole trimmed message goes to the first
            ' instruction, semicolons included. For example, "A;B" becomes Instrucao01 = "A;B".
            p_objBanco.Instrucao01 = objBanco.Mensagem.Trim
            p_objBanco.Instrucao02 = ""
            objBanco.Instrucao03 = ""
            p_objBanco.Instrucao04 = ""
        End Try
    End Sub

    ''' <summary>Salva Clientes</summary>
    ''' <remarks>Metodo que tem como objetivo salvar eventualmente objetivos</remarks>
    Friend Sub sbSalvarBanco()
        Try

            ' Commits the pending edit on the binding before the record is built for saving, so
            ' recent edits are not lost.
            objBinding.EndEdit()

            ' The business layer receives a new basbanco built from objBanco, not the bound object
            ' itself.
            objNegocio.sbPersistir(New basbanco(objBanco))

            ' Reached only if sbPersistir returns without throwing.
            sbMsgOk("Banco salvo com sucesso!", "Elroro", ImagemMsg.Sucesso)
        Catch ex As Exception
            Throw New Exception("Erro ao tentar salvar", ex)
        End Try


    End Sub

    ''' <summary>Carrega o combo Configuração da copia</summary>
    ''' <remarks>Metodo que tem como objetivo preencher o combo configuração da copia</remarks>
    Private Sub sbcarregarComboBoxCopia()

        Try
            ' The copy combo and the cheque combo are each filled by their own call for the same
            ' configuration list.
            Dim lstConfiguracao As List(Of String) = objNegocio.fnConsultarConfiguracaoFiscal(Configuracao.Config.Empresa)

            cmbConfigDaCopia.DataSource = lstConfiguracao

        Catch ex As Exception
            Throw New Exception("Erro ao tentar Preencher combo Copia", ex)
        End Try


    End Sub


    Private Sub sbcarregarComboboxTipoDeMora(p_objBanco As basbanco)
        Try
            'Preenchendo o combo e selecionando um valor(porcentagen é o padrão)
            cmbTipoDeMora.Items.Clear()
            ' TipoDeMora uses position 0 for Porcentagem and 1 for Valor.
            cmbTipoDeMora.Items.Insert(0, "Porcentagem")
            cmbTipoDeMora.Items.Insert(1, "Valor")

            ' Any value other than "V", in either case, selects Porcentagem.
            If p_objBanco.TipoDeMora.ToUpper = "V" Then
                cmbTipoDeMora.SelectedIndex = 1
            Else
                cmbTipoDeMora.SelectedIndex = 0
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao tentar Preencher combo Tipo de moora", ex)
        End Try
    End Sub

    '''<summary>Carrega o cmbConfigDoCheque com as opções</summary>
    '''<remarks>Esta subrotina busca as configurações na camada de negócio para preencher o cmbConfigDoCheque
    '''</remarks>
    '''
    Private Sub sbcarregarComboBoxCheque()

        Try

            Dim lstConfiguracao As List(Of String) = objNegocio.fnConsultarConfiguracaoFiscal(Configuracao.Config.Empresa)

            cmbConfigDoCheque.DataSource = lstConfiguracao

        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher o cambo cheque", ex)
        End Try

    End Sub


    '''<summary>Carrega o CmbCobrança com as opções</summary>
    '''<remarks>Esta subrotina preenche o cmbCobrança com as opções disponiveis, sendo elas:
    ''' Simples, Desconto, Vinculada, Caucionada
    '''</remarks>
    '''
    Private Sub sbcarregarComboboxCobranca()
        Try
            cmbIdentDaCobranca.Items.Clear()
            ' Idcobr stores the position in this list, so "Simples Com Registro" is saved as 4.
            ' Keep the order when adding items.
            cmbIdentDaCobranca.Items.Insert(0, "Simples Sem Registro")
            cmbIdentDaCobranca.Items.Insert(1, "Desconto")
            cmbIdentDaCobranca.Items.Insert(2, "Vinculada")
            cmbIdentDaCobranca.Items.Insert(3, "Caucionada")
            cmbIdentDaCobranca.Items.Insert(4, "Simples Com Registro")

            cmbIdentDaCobranca.SelectedIndex = 0
        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher o cambo cobrança", ex)
        End Try

    End Sub

    ''' <summary>Carrega o cmbConta com as opções </summary>
    ''' <remarks>Esta subrotina carrega o cmbconta com as opções desejadas: Simples, Especial, Aplicação
    '''</remarks>
    Private Sub sbcarregarComboboxConta()
        Try
            cmbTipodaConta.Items.Clear()
            ' Tpcta stores the position in this list, from 0 for Simples to 3 for Outros.
            cmbTipodaConta.Items.Insert(0, "Simples")
            cmbTipodaConta.Items.Insert(1, "Especial")
            cmbTipodaConta.Items.Insert(2, "Aplicacao")
            cmbTipodaConta.Items.Insert(3, "Outros")

            cmbTipodaConta.SelectedIndex = 0
        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher o cambo conta", ex)
        End Try

    End Sub

    Private Sub sbcarregarComboboxREmessa()
        Try
            cmbRemessa.Items.Clear()
            ' The bound value is the list position, not the number at the start of each text.
            ' Position 0 holds code 1 and position 1 holds code 3, so inserting or reordering
            ' items changes what is saved. The combo is hidden but still bound.
            cmbRemessa.Items.Add("1 = Cobrança Simples (Sem Registro e Eletrônica com Registro)")
            cmbRemessa.Items.Add("3 = Cobrança Caucionada (Eletrônica com Registro e Convencional com Registro)")
            cmbRemessa.Items.Add("4 = Cobrança Descontada (Eletrônica com Registro)")
            cmbRemessa.Items.Add("5 = Cobrança Simples (Rápida com Registro)")
            cmbRemessa.Items.Add("6 = Cobrança Caucionada (Rápida com Registro)")
            cmbRemessa.Items.Add("7 = Transferência de Titularidade - Sem Devolução (Cobrança Simples - Eletrônica com Registro e Rápida com Registro)")
            cmbRemessa.Items.Add("8 = Cobrança Cessão (Eletrônica com Registro)")
            cmbRemessa.Items.Add("9 = Transferência de Titularidade - Com Devolução (Cobrança Simples - Eletrônica com Registro e Rápida com Registro")

            cmbRemessa.SelectedIndex = 0
        Catch ex As Exception
            Throw New Exception("Erro ao tentar preencher o cambo conta", ex)
        End Try

    End Sub


    ''' <summary>Limpar campos do formulário</summary>
    ''' <remarks>Código que é executado para dar reset nos campos para que o usuário possa fazer uma nova entrada de dados</remarks>
    Private Sub sbLimparCampos()
        Try

            ' Only these boxes are emptied. Instructions, carteira, contract, the other fields and
            ' all combos keep their values.
            txtAgencia.Text = ""
            txtAgencia2.Text = ""
            txtBanco.Text = ""
            txtBanco2.Text = ""
            txtContaContabil.Text = ""
            txtNomeAg.Text = ""
            txtNomeBanco.Text = ""
            txtNumConta.Text = ""
            txtNumConta2.Text = ""
            txtPraca.Text = ""
            txtMora.Text = ""
            txtMulta.Text = ""

            'Atualiza os dados do banco
            objBinding.EndEdit()
        Catch ex As Exception
            Throw New Exception("Erro ao tentar limpar Campos", ex)
        End Try

    End Sub

    ''' <summary>Validar campos de preenchimento do formulário</summary>
    ''' <remarks>Código responsável pela validação de diversos campos do formulário. Caso o operador não preencha 
    ''' alguma informação será exibido um alerta informando qual campo deve ser preenchido para que o cadastro 
    ''' possa ser concluído</remarks>
    Private Sub sbvalidarCampos()
        ' Fields are checked in this order, and the first empty one stops the save with a message.
        ' Only the fields tested here are required. The comparison is with "" exactly, so a text
        ' of only spaces passes.
        Try


            'Valida se o Agencia foram preenchidas
            If txtAgencia.Text = "" Then
                sbMsgOk("Por favor informar o Número da Agência", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If


            'Valida se o Banco foi preenchido
            If txtBanco.Text = "" Then
                sbMsgOk("Por favor informar o Número do Banco", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If


            'Valida se o Agencia foi preenchido
            If txtNomeAg.Text = "" Then
                sbMsgOk("Por favor informar o Nome do Agência", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            If txtNomeBanco.Text = "" Then
                sbMsgOk("Por favor preencher o campo Nome do Banco", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Valida se o número da conta foi preenchido
            If txtNumConta.Text = "" Then
                sbMsgOk("Por favor informar uma Conta Corrente", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Valida se o número da conta foi preenchido(segundo campo)
            If txtNumConta2.Text = "" Then
                sbMsgOk("Por favor preencher o segundo campo Número da Conta", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Valida se o combo Cobrança foi selecionado
            If cmbIdentDaCobranca.Text = "" Then
                sbMsgOk("Por favor selecionar Cobrança", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Valida se o combo Conta foi selecionado
            If cmbTipodaConta.Text = "" Then
                sbMsgOk("Por favor selecionar uma Opção da Conta", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Valida se o Carteira foi preenchido

            If txtCarteira.Text = "" Then
                sbMsgOk("Por favor informar a Carteira", "Campo vazio", ImagemMsg.Alerta)
                Exit Sub
            End If

            'Colocando o contrato no código Usuário Remessa
            objBanco.CodigoUsuarioRemessa = objBanco.Contrato

            'Caso o usuário preencheu tudo, salva  o banco
            sbSalvarBanco()

        Catch ex As Exception


            ' Validation and save errors are shown by the calling handler through sbMsgErro.
            Throw ex
        End Try
    End Sub

#End Region

End Class
