Imports sa_glo_Componentes

''' <summary>
''' Screen that imports a bank return file for one of the company's accounts, shows a summary grid
''' and prints it.
''' </summary>
Public Class frmRetorno
    ''' <summary>
    ''' Indexed by cbxBanco.SelectedIndex on import and print, so the combo must be filled only from
    ''' this list and in the same order.
    ''' </summary>
    Dim objBancos As List(Of sa_cad_banco.basbanco)
    Dim objNegocio As negFinBoleto
    Dim objListaRetorno As List(Of clsDadosRetornoResumo)
    ''' <summary>
    ''' The grid stays bound to this one BindingSource, and an import only swaps its DataSource, so
    ''' the grid refreshes without being rebound.
    ''' </summary>
    Dim objDataSource As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Construtor da classe
    ''' </summary>
    ''' <param name="p_intEmpresa">Codigo da empresa </param>
    ''' <param name="p_strUsuario">Codigo do usuario </param>
    Public Sub New(p_intEmpresa As Integer, p_strUsuario As String)

        Try
            ' This call is required by the designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            'Cria a classe de negócio
            objNegocio = New negFinBoleto(p_intEmpresa, p_strUsuario)

            ' Starts empty so printing before any import sends an empty list rather than Nothing.
            objListaRetorno = New List(Of clsDadosRetornoResumo)

            'CRIA O BINDING 
            objDataSource = New System.Windows.Forms.BindingSource

            'setar aqui as listas na propriedade datasource
            objDataSource.DataSource = objListaRetorno

            'grdRetorno é o gridview que será preenchido com informações
            grdRetorno.DataSource = objDataSource
            'Atualiza informações
            objDataSource.EndEdit()
            ' Column widths are refit after each rebind so they follow the new contents.
            grdRetorno.AutoResizeColumns()
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Evento de Load da tela
    ''' </summary>
    Private Sub frmRetorno_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            sbCarregar()
        Catch ex As Exception
            ' A load failure shows the error and then closes the screen instead of leaving it half
            ' filled.
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            sbSair()
        End Try
    End Sub

    ''' <summary>
    ''' Evento do teclado
    ''' </summary>
    Private Sub frmRetorno_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' KeyPreview is set on the form, so Escape reaches here even while a child control has
            ' focus; Shift, Ctrl or Alt with Escape does nothing.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnBuscarArquivo_Click(sender As Object, e As System.EventArgs) Handles btnBuscarArquivo.Click
        Try
            sbSelecionarArquivo()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As System.EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImportar_Click(sender As Object, e As System.EventArgs) Handles btnImportar.Click
        Try
            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
            sbImportarArquivo()
            MostraMsg.sbFinalizaMsgAguarde()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As System.EventArgs) Handles btnImprimir.Click
        Try
            MostraMsg.sbIniciaMsgAguarde(-1, -1, "")
            sbImprimirRegistrosDaGrid()
            MostraMsg.sbFinalizaMsgAguarde()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Carrega os valores iniciais
    ''' </summary>
    Sub sbCarregar()
        Try
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa
            sbCarregarComboBancos()
        Catch ex As Exception
            Throw New Exception("Erro ao carregar a tela.", ex)
        End Try
    End Sub

    Private Sub sbCarregarComboBancos()
        Try
            ' The order of this list is the order of the combo items.
            objBancos = objNegocio.NegocioBanco.fnConsultaEmpresa(Configuracao.Config.Empresa)

            cbxBanco.Items.Clear()

            For Each objBco As sa_cad_banco.basbanco In objBancos
                cbxBanco.Items.Add(objBco.Codbco & "-" & objBco.Nombco & " - ag. " & objBco.Codage & " " & objBco.Nomage & " - cta." & objBco.Codcta)
            Next

            ' With no accounts for the company this throws, which reaches the Load handler and
            ' closes the screen.
            cbxBanco.SelectedIndex = 0
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub sbSelecionarArquivo()
        Try
            Dim objOpen As New OpenFileDialog
            objOpen.Title = "Selecione o arquivo para importação."
            If objOpen.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtArquivo.Text = objOpen.FileName
            End If
            objOpen.Dispose()
        Catch ex As Exception
            Throw New Exception("Erro ao Selecionar o arquivo.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every failure ends here as a warning and is not rethrown, so the grid keeps the records from
    ''' the previous import.
    ''' </summary>
    Private Sub sbImportarArquivo()
        Try
            'Pega as informações do banco
            Dim objBanco = objBancos(cbxBanco.SelectedIndex)
            'Importa o arquivo
            Dim objLista = objNegocio.fnTratarRetorno(objBanco.Codbco, objBanco.Codage, objBanco.Codcta, txtArquivo.Text)
            'Converte para uma lista menor de dados(ficar bem trafegada, já que são muitas)
            objListaRetorno = objLista.Select(Function(Retorno) New clsDadosRetornoResumo(Retorno)).ToList
            'setar aqui as listas na propriedade datasource
            objDataSource.DataSource = objListaRetorno
            'atualiza as informações
            objDataSource.EndEdit()
            grdRetorno.AutoResizeColumns()
        Catch ex As IO.FileNotFoundException
            sa_glo_Componentes.MostraMsg.sbMsgOk(ex.Message, "AVISO", ImagemMsg.Alerta)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgOk(ex.Message, "AVISO", ImagemMsg.Alerta)
        End Try
    End Sub


    ''' <summary>
    ''' Prints what the grid holds, using the account and file path selected at the moment of
    ''' printing.
    ''' </summary>
    Private Sub sbImprimirRegistrosDaGrid()
        Try
            'Converte para a lista maior otimizada para ser feito as validações do arquivo de retorno
            Dim objLista = objListaRetorno.Select(Function(Retorno) New clsDadosRetorno(Retorno)).ToList
            'Pega as informações do banco
            Dim objBanco = objBancos(cbxBanco.SelectedIndex)
            'Pede para imprimir
            objNegocio.sbImprimirRetorno(objBanco.Codbco, objBanco.Codage, objBanco.Codcta, txtArquivo.Text, objLista)

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgOk(ex.Message, "AVISO", ImagemMsg.Alerta)
        End Try

    End Sub

    ''' <summary>
    ''' Sair chamando a rotina de fechar
    ''' </summary>
    Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub
End Class
