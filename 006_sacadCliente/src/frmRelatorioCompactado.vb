' Collects client filter criteria, runs a filtered client query and prints one compact report row
' per client. The constructor creates the business objects for the given company and user. Load
' fills the screen through sbCarregarTela. The print button or Ctrl+P calls sbImprimir, which
' first runs sbPesquisa to copy the screen choices into objFiltros and fetch clients and contacts,
' then formats each row and hands the rows, with a header, to the report printer. The procedures
' wrap failures in a new exception with a message, and the event handlers show it through
' sbMsgErro.
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais
Imports Configuracao
Imports sa_cad_CadastroGeral
Imports sa_fin_PlanoPagamento

Public Class frmRelatorioCompactado

#Region "Declaração de Variaveis"
    ''' <summary>
    ''' The single binding source over objFiltros, which links the code and name text boxes to the
    ''' filter object.
    ''' </summary>
    Private objBinding As BindingSource
    Private objListaClientes As List(Of basCliente)
    Private objFiltros As basFiltrosCliente
    ''' <summary>
    ''' Kept for the form's lifetime: it feeds the activity combo and is searched again in
    ''' sbImprimir to turn each client's activity code into a description.
    ''' </summary>
    Private objAtividades As List(Of basAtividade)
    Private objPlanoPags As List(Of basPlanoPag)
    Private objRelatorio As basRelatorioCompactadoCliente
    Private objContato As List(Of basContato)

    Private objNegCliente As negCliente
    Private objNegAtividade As negAtividade
    Private objNegPlanoPag As negPlanoPag
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa
    Private objNegRelatorio As negRelatorioRelatorioCompactadoCliente
    Private objNegContato As negContato

    ''' <summary>
    ''' Position i+1 holds payment form code i, and index 0 is the placeholder. The array is both
    ''' the combo's source and the lookup that sbImprimir uses for stored codes, so the order must
    ''' stay aligned with the codes.
    ''' </summary>
    Dim strFormaPag() As String = {"Selecione", "0 - Dinheiro", "1 - Cheque", "2 - Cheque Pre-Datado", "3 - Cartão", "4 - Cartão Pre-Datado", "5 - Convênio", "6 - Ticket", "7 - Cheque Salário", "8 - Outros", "9 - Carteira", "10 - Banco do Brasil", "11 - Banco Itau", "12 - Boleto", "13 - Duplicata", "14 - Boleto/Duplicata", "15 - Licitação/Empenho"}
#End Region

#Region "Construtores"
    ''' <summary>
    ''' Every business object gets the same company and user. Filters, report and lists start empty,
    ''' and any failure is rethrown unchanged to the caller.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)
        Try
            ' This call is required by the designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call. 
            objNegCliente = New negCliente(p_intEmpresa, p_strUsuario)
            objNegAtividade = New negAtividade(p_intEmpresa, p_strUsuario)
            objNegPlanoPag = New negPlanoPag(p_intEmpresa, p_strUsuario)
            objNegEmpresa = New sa_cad_Empresa.negEmpresa(p_intEmpresa, p_strUsuario)
            objNegContato = New negContato(p_intEmpresa, p_strUsuario)
            objNegRelatorio = New negRelatorioRelatorioCompactadoCliente
            objRelatorio = New basRelatorioCompactadoCliente
            objFiltros = New basFiltrosCliente
            objBinding = New BindingSource()
            objAtividades = New List(Of basAtividade)
            objPlanoPags = New List(Of basPlanoPag)

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Procedimentos"
    ''' <summary>
    ''' Must run once per form instance, from Load. A second call would add duplicate data bindings
    ''' to the same Text properties, and AddRange would append the plan and activity entries again.
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            objBinding.DataSource = objFiltros
            Me.txtCodIni.DataBindings.Add("Text", objBinding, "CodigoInicial")
            Me.txtCodFin.DataBindings.Add("Text", objBinding, "CodigoFinal")
            Me.txtCodVendIni.DataBindings.Add("Text", objBinding, "CodigoVendedorInicial")
            Me.txtCodVendFin.DataBindings.Add("Text", objBinding, "CodigoVendedorFinal")
            Me.txtNomeFantIni.DataBindings.Add("Text", objBinding, "ApelidoNomeFantasia")
            Me.txtNomeFantFin.DataBindings.Add("Text", objBinding, "ApelidoNomeFantasiaFinal")
            rbOrdCodigo.Checked = True

            cbFormaPag.DataSource = strFormaPag

            ' Plans are sorted by trimmed, upper-cased description, and only then is the
            ' placeholder inserted at index 0, so it stays first whatever the sort gives.
            objPlanoPags.AddRange(objNegPlanoPag.fnConsultaTodos())
            objPlanoPags.Sort(Function(Atv1, Atv2) Atv1.Descricao.Trim.ToUpper.CompareTo(Atv2.Descricao.Trim.ToUpper))
            objPlanoPags.Insert(0, New basPlanoPag With {.Descricao = "Selecione", .Codigo = 0})
            If objPlanoPags IsNot Nothing Then
                Me.cbPlanoPag.DataSource = objPlanoPags
                Me.cbPlanoPag.DisplayMember = "Descricao"
                Me.cbPlanoPag.ValueMember = "Codigo"
            End If

            ' Activities are queried with Config.Empresa, not the company passed to the
            ' constructor.
            objAtividades.AddRange(objNegAtividade.fnConsulta01(Config.Empresa))
            objAtividades.Sort(Function(Atv1, Atv2) Atv1.Descricao.Trim.ToUpper.CompareTo(Atv2.Descricao.Trim.ToUpper))
            objAtividades.Insert(0, New basAtividade With {.Descricao = "Selecione", .Codigo = 0})
            If objAtividades IsNot Nothing Then
                Me.cbAtividade.DataSource = objAtividades
                Me.cbAtividade.DisplayMember = "Descricao"
                Me.cbAtividade.ValueMember = "Codigo"
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao carregar tela.", ex)
        End Try
    End Sub

    Private Sub sbPesquisa()
        Try
            ' Commits any pending text box edit into objFiltros before the filter is read and sent
            ' to the query.
            Me.objBinding.EndEdit()
            ' SelectedValue is the chosen entry's Codigo, so the placeholder sends "0" and not an
            ' empty string.
            objFiltros.Atividade = CStr(cbAtividade.SelectedValue)
            ' Index 0 is the "Selecione" entry, so the code is the index minus one. Index 3 ("2 -
            ' Cheque Pre-Datado") gives "2", index 1 ("0 - Dinheiro") "0"; index 0 gives "", no filter.
            objFiltros.FormaPag = CStr(IIf(cbFormaPag.SelectedIndex > 0, cbFormaPag.SelectedIndex - 1, ""))
            objFiltros.PlanoPag = CStr(cbPlanoPag.SelectedValue)
            ' Replaces the client list on every search, so each print reflects the filters at that
            ' moment.
            objListaClientes = objNegCliente.fnConsultaFiltros(Config.Empresa, objFiltros, 0)
            ' All contacts are loaded, and sbImprimir matches them to clients in memory.
            objContato = objNegContato.fnConsultaTodos()
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always searches again before printing. Clients are re-sorted only for name order; with code
    ''' order the list keeps the order the query returned.
    ''' </summary>
    Private Sub sbImprimir()
        Dim ldadosAImprimir As New List(Of basDadosRelatorioCompactadoCliente)
        Try
            sbPesquisa()

            If rbOrdNomeFant.Checked Then
                ' Sorts by trimmed, upper-cased Nomefant, so case and surrounding spaces don't
                ' affect the order.
                objListaClientes.Sort(Function(cli As basCliente, cli1 As basCliente) cli.Nomefant.Trim.ToUpper.CompareTo(cli1.Nomefant.Trim.ToUpper))
            End If

            For Each cli As basCliente In objListaClientes
                Dim dadosImprimir As New basDadosRelatorioCompactadoCliente
                Dim strAux As String = ""
                Dim contato As basContato
                ' When the client's activity has no match in the list, Find returns Nothing and
                ' the activity is printed as blank.
                Dim atividade As basAtividade = objAtividades.Find(Function(atv As basAtividade) atv.Codigo = fnToDbl(cli.Atividade))
                strAux = If(atividade IsNot Nothing, atividade.Descricao.Trim, "")
                ' A client whose activity code is 0 matches the placeholder, and this turns that
                ' into a blank.
                dadosImprimir.txtAtividade = IIf(strAux.Trim = "Selecione", "", strAux)
                dadosImprimir.txtCodigo = cli.Codcliente
                dadosImprimir.txtCodRepComercial = cli.Codrepcom
                dadosImprimir.txtCodVendedor = cli.Codvend
                dadosImprimir.txtComplemento = cli.Complemento.Trim
                ' Payment condition is always printed empty.
                dadosImprimir.txtCondicaoPag = ""
                ' Takes the first contact whose Codigo equals the client code, and only Telefone1
                ' is shown.
                contato = objContato.Find(Function(c As basContato) c.Codigo = cli.Codcliente)
                If contato IsNot Nothing Then
                    strAux = contato.Nome.Trim + ",  " + fnFormataTelefone(contato.Telefone1.Trim)
                Else
                    strAux = ""
                End If
                ' The field is kept only when fnRetiraMascara still leaves text in it; otherwise
                ' it prints blank. The address and phone lines below follow the same rule.
                dadosImprimir.txtContato = IIf(fnRetiraMascara(strAux.Trim) = "", "", strAux)
                dadosImprimir.txtCPFCNPJ = fnFormataCPFouCNPJ(cli.Cgccpf)
                ' A street number of "0" is dropped, so the text ends in ", " after the street
                ' name.
                strAux = cli.Endereco.Trim + ", " & IIf(cli.Numero.Trim = "0", "", cli.Numero.Trim)
                dadosImprimir.txtEndereco = IIf(fnRetiraMascara(strAux.Trim) = "", "", strAux)
                strAux = cli.Cidade.Trim + ", " + cli.Bairro.Trim + ". " + cli.Cep.Trim + ", " + cli.Uf.Trim
                dadosImprimir.txtEndereco1 = IIf(fnRetiraMascara(strAux.Trim) = "", "", strAux)
                strAux = fnFormataTelefone(cli.Telefone1.Trim) + " / " + fnFormataTelefone(cli.Ramal1)
                dadosImprimir.txtFoneRamalFax = IIf(fnRetiraMascara(strAux.Trim) = "", "", strAux)
                ' The stored code is offset by one to skip "Selecione", and the entry is printed
                ' without its code prefix: code 12 yields "Boleto". A code outside -1..15 throws
                ' IndexOutOfRangeException and stops the whole print.
                dadosImprimir.txtFormaPag = strFormaPag(cli.Formapgto + 1).Split(New Char() {" "c}, 3).Last
                dadosImprimir.txtInscEstadual = cli.Inscestad
                ' The credit limit is always prefixed with "R$ ", even when it is zero.
                dadosImprimir.txtLimiteCred = "R$ " + fnFormataValorMonetario(cli.Limcred, False, False)
                dadosImprimir.txtNomeFantasia = cli.Nomefant
                dadosImprimir.txtObs = cli.Obs
                dadosImprimir.txtRazaoSocial = cli.Razsocial
                ldadosAImprimir.Add(dadosImprimir)
            Next
            ' The header holds the company code with its fantasy name, today's date and the
            ' current time, taken once per print.
            objRelatorio.Cabecalho = New basCabecalhoRelatorioCompactadoCliente With {
                .txtEmpresa = Config.Empresa & " - " & objNegEmpresa.fnConsulta(Config.Empresa).Nomefant,
                .txtData = fnFormatarData(Date.Today),
                .txtHora = fnFormatarHora(DateTime.Now)
                }
            objRelatorio.Dados = ldadosAImprimir
            objNegRelatorio.sbImprimir(objRelatorio, True)
        Catch ex As Exception
            Throw New Exception("Erro ao imprimir relatório.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Errors from Close are wrapped with a message, and the calling handler shows them.
    ''' </summary>
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao sair.", ex)
        End Try
    End Sub
#End Region

#Region "Eventos"
    Private Sub frmRelatorioCompactado_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Escape with no modifier closes the form, and Ctrl+P runs the same print as the button. Other
    ''' key combinations are ignored.
    ''' </summary>
    Private Sub frmRelatorioCompactado_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.Modifiers = Keys.None AndAlso e.KeyCode = Keys.Escape Then
                sbSair()
            ElseIf e.Modifiers = Keys.Control AndAlso e.KeyCode = Keys.P Then
                sbImprimir()
            End If
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbImprimir()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub
    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sbMsgErro(ex, Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Filters keystrokes in the four numeric code boxes. The character that fnSoValor returns
    ''' replaces the typed one before the text box receives it.
    ''' </summary>
    Private Sub txtSoValor(sender As Object, e As KeyPressEventArgs) Handles txtCodIni.KeyPress _
    , txtCodFin.KeyPress _
    , txtCodVendIni.KeyPress _
    , txtCodVendFin.KeyPress
        Try
            e.KeyChar = fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception
            Throw
        End Try
    End Sub
#End Region

End Class
