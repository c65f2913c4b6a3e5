' Lets the user query stored NFe XML records by order, document and invoice number ranges, an
' entry date range, status checkboxes, a comma-separated supplier list and an access key. On load,
' the form fills the title bar, resets the filters to the last year and runs a search that stays
' silent when empty. Each search validates the filters, sends them to the NegXmlNfe business
' object and binds the returned array straight to the grid. Because that array is also kept in
' objXmlsNFEs, a grid row index points at the same element when a row is opened in the viewer. The
' grid can also be exported to a CSV file using the separator typed by the user.
Imports Configuracao
Imports Configuracao.Config
Imports sa_glo_Componentes
Imports sa_glo_Componentes.MostraMsg
Imports sa_glo_FuncoesGlobais.Globais

Public Class frmConsultaXml
    ''' <summary>
    ''' Created in the constructor with the company and user passed in; every search goes through
    ''' it.
    ''' </summary>
    Private Negocio As NegXmlNfe

    ''' <summary>
    ''' Last search result and also the grid's DataSource, so grid row n is element n; set to
    ''' Nothing when a search returns nothing.
    ''' </summary>
    Private objXmlsNFEs() As clsXmlNfeExibicao

    'Variáveis globais da tela:

#Region " Métodos privados "

    ''' <summary>
    ''' Negocio is built after InitializeComponent; any failure is rethrown to whoever opens the
    ''' form.
    ''' </summary>
    Public Sub New(p_Empresa As Integer, p_usuario As String)
        Try

            ' Este método é exigido pelo Windows Form Designer.
            InitializeComponent()

            ' Adicione qualquer inicialização após a chamada de InitializeComponent().
            Negocio = New NegXmlNfe(p_Empresa, p_usuario)

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    Private Sub btSair_Click(sender As Object, e As EventArgs) Handles btSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub frmConsultaXml_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the title is filled first, then sbLimpaCampos sets the default one-year
    ''' range, and only then does the first search run, with False so an empty result shows no
    ''' popup.
    ''' </summary>
    Private Sub frmConsultaXml_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            sbCarregaTela()
            sbLimpaCampos()
            sbPesquisar(False)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub btConsultar_Click(sender As Object, e As EventArgs) Handles btConsultar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Each GotFocus handler selects the whole text so typing replaces the old value; failures are
    ''' ignored because they are cosmetic.
    ''' </summary>
    Private Sub txtNumNfInicial_GotFocus(sender As Object, e As EventArgs) Handles txtNumNfInicial.GotFocus
        Try
            sbSelecionaTudo(txtNumNfInicial, True)
        Catch
        End Try
    End Sub

    Private Sub txtNumNfFinal_GotFocus(sender As Object, e As EventArgs) Handles txtNumNfFinal.GotFocus
        Try
            sbSelecionaTudo(txtNumNfFinal, True)
        Catch
        End Try
    End Sub

    Private Sub txtNumDocInicial_GotFocus(sender As Object, e As EventArgs) Handles txtNumDocInicial.GotFocus
        Try
            sbSelecionaTudo(txtNumDocInicial, True)
        Catch
        End Try
    End Sub

    Private Sub txtNumDocFinal_GotFocus(sender As Object, e As EventArgs) Handles txtNumDocFinal.GotFocus
        Try
            sbSelecionaTudo(txtNumDocFinal, True)
        Catch
        End Try
    End Sub

    Private Sub txtNumPedInicial_GotFocus(sender As Object, e As EventArgs) Handles txtNumPedInicial.GotFocus
        Try
            sbSelecionaTudo(txtNumPedInicial, True)
        Catch
        End Try
    End Sub

    Private Sub txtNumPedFinal_GotFocus(sender As Object, e As EventArgs) Handles txtNumPedFinal.GotFocus
        Try
            sbSelecionaTudo(txtNumPedFinal, True)
        Catch
        End Try
    End Sub

    Private Sub txtFornecedores_GotFocus(sender As Object, e As EventArgs) Handles txtFornecedores.GotFocus
        Try
            sbSelecionaTudo(txtFornecedores, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each keystroke is passed to fnVerificaEntradaNumericaComSeparador with a comma, and the
    ''' character it returns replaces the typed one; on error the keystroke is kept unchanged.
    ''' </summary>
    Private Sub txtFornecedores_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFornecedores.KeyPress
        Try
            e.KeyChar = fnVerificaEntradaNumericaComSeparador(e.KeyChar, ",")
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' When the field is left, its text is reformatted with the same comma separator the KeyPress
    ''' filter uses.
    ''' </summary>
    Private Sub txtFornecedores_LostFocus(sender As Object, e As EventArgs) Handles txtFornecedores.LostFocus
        Try
            sbFormataEntradaNumericaComSeparador(txtFornecedores, ",")
        Catch
        End Try
    End Sub

    Private Sub BtLimpar_Click(sender As Object, e As EventArgs) Handles BtLimpar.Click
        Try
            sbLimpaCampos()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub btIgualarData_Click(sender As Object, e As EventArgs) Handles btIgualarData.Click
        Try
            sbIgualaData()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub txtChaveNfe_GotFocus(sender As Object, e As EventArgs) Handles txtChaveNfe.GotFocus
        Try
            sbSelecionaTudo(txtChaveNfe, True)
        Catch
        End Try
    End Sub

    Private Sub txtSeparador_GotFocus(sender As Object, e As EventArgs) Handles txtSeparador.GotFocus
        Try
            sbSelecionaTudo(txtSeparador, True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' The separator box filters keys through fnVerificaSeparador; the trimmed text is later passed
    ''' to the CSV export.
    ''' </summary>
    Private Sub txtSeparador_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSeparador.KeyPress
        Try
            e.KeyChar = fnVerificaSeparador(e.KeyChar)
        Catch

        End Try
    End Sub

    Private Sub btnPlanilha_Click(sender As Object, e As EventArgs) Handles btnPlanilha.Click
        Try
            sbSalvaPlanilha()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub grdXmls_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles grdXmls.CellDoubleClick
        Try
            sbSelecionaXmlNfe(e.RowIndex)
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregaTela()

        Try

            ' Shows the file version of the running assembly, not the version of any referenced
            ' library.
            Titulo1.Versao = FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion
            Titulo1.Usuario = config.Usuario
            Titulo1.Empresa = config.Empresa

        Catch ex As Exception
            Throw New System.Exception("Erro ao carregar tela.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The message flag defaults to True for button searches; only the Load handler passes False.
    ''' </summary>
    Private Sub sbPesquisar(Optional p_blnMensagem As Boolean = True)
        Try

            ' Validation may also write into the final-range boxes, so the values read below
            ' already include those changes.
            If fnValidaCampos() Then

                Dim stcNumPedInicial, stcNumPedFinal As String
                Dim stcNumDocInicial, stcNumDocFinal As String
                Dim stcNumNfInicial, stcNumNfFinal As String
                Dim stcDataInicial, stcDataFinal As String
                Dim stcFornecedores As String
                Dim stcChaveNfe As String

                stcNumPedInicial = txtNumPedInicial.Text.Trim
                stcNumPedFinal = txtNumPedFinal.Text.Trim
                stcNumDocInicial = txtNumDocInicial.Text.Trim
                stcNumDocFinal = txtNumDocFinal.Text.Trim
                stcNumNfInicial = txtNumNfInicial.Text.Trim
                stcNumNfFinal = txtNumNfFinal.Text.Trim

                stcDataInicial = fnConverterData(dtpDataInicial.Value)
                stcDataFinal = fnConverterData(dtpDataFinal.Value)
                stcFornecedores = txtFornecedores.Text.Trim
                stcChaveNfe = txtChaveNfe.Text.Trim

                ' Both status checkboxes are passed as separate flags along with the trimmed texts
                ' and converted dates.
                objXmlsNFEs = Negocio.fnBuscaXmlNfeExibicao(stcDataInicial, stcDataFinal, stcNumNfInicial, stcNumNfFinal, stcNumPedInicial, stcNumPedFinal, stcNumDocInicial, stcNumDocFinal, chkStatusOk.Checked, chkStatusCancelado.Checked, stcFornecedores, stcChaveNfe)

                If Not objXmlsNFEs Is Nothing Then
                    ' DataSource is cleared before Rows.Clear because WinForms does not allow
                    ' clearing rows while the grid is data-bound.
                    grdXmls.DataSource = Nothing
                    grdXmls.Rows.Clear()
                    grdXmls.DataSource = objXmlsNFEs
                    ' Headers are set after binding, since the columns are only created from the
                    ' bound type at that point.
                    sbFormataGrid()
                Else
                    ' A Nothing result empties the grid; the popup appears only for searches the
                    ' user started.
                    grdXmls.DataSource = Nothing
                    grdXmls.Rows.Clear()
                    If p_blnMensagem Then
                        sbMsgOk("Não houve resultados para esta consulta.", "Consulta de Xml NFe.", sa_glo_Componentes.ImagemMsg.Cancelar)
                    End If
                End If

            End If

        Catch ex As Exception
            Throw New System.Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False at the first failed check and focuses the offending final field; later checks
    ''' still run but show no more messages because of the blnOk test.
    ''' </summary>
    Private Function fnValidaCampos() As Boolean

        Try

            Dim blnOk As Boolean = True

            'Validação do pedido:

            If txtNumPedInicial.Text.Trim <> "" And txtNumPedFinal.Text.Trim = "" Then
                txtNumPedFinal.Text = txtNumPedInicial.Text.Trim
            End If

            ' Val reads the leading number, so "12abc" counts as 12 and an empty box as 0; for
            ' example, initial 10 and final 9 fails, while initial empty and final 5 passes.
            If Val(txtNumPedInicial.Text) > Val(txtNumPedFinal.Text) And blnOk Then
                MostraMsg.sbMsgOk("O número do pedido inicial não pode ser maior que o final.", "Consulta de Xml NFe.", sa_glo_Componentes.ImagemMsg.Cancelar)
                txtNumPedFinal.Focus()
                blnOk = False
            End If

            'Validação do documento:

            If txtNumDocInicial.Text.Trim <> "" And txtNumDocFinal.Text.Trim = "" Then
                txtNumDocFinal.Text = txtNumDocInicial.Text.Trim
            End If

            If Val(txtNumDocInicial.Text) > Val(txtNumDocFinal.Text) And blnOk Then
                MostraMsg.sbMsgOk("O número do documento inicial não pode ser maior que o final.", "Consulta de Xml NFe.", sa_glo_Componentes.ImagemMsg.Cancelar)
                txtNumDocFinal.Focus()
                blnOk = False
            End If

            'Validação da nota:

            If txtNumNfInicial.Text.Trim <> "" And txtNumNfFinal.Text.Trim = "" Then
                txtNumNfFinal.Text = txtNumNfInicial.Text.Trim
            End If

            If Val(txtNumNfInicial.Text) > Val(txtNumNfFinal.Text) And blnOk Then
                MostraMsg.sbMsgOk("O número da nota fiscal inicial não pode ser maior que a final.", "Consulta de Xml NFe.", sa_glo_Componentes.ImagemMsg.Cancelar)
                txtNumNfFinal.Focus()
                blnOk = False
            End If

            'Validação da data:

            If dtpDataInicial.Value.Date > dtpDataFinal.Value.Date And blnOk Then
                MostraMsg.sbMsgOk("A data inicial não pode ser maior que a final.", "Consulta de Xml NFe.", sa_glo_Componentes.ImagemMsg.Cancelar)
                dtpDataFinal.Focus()
                blnOk = False
            End If

            Return blnOk

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Private Sub sbLimpaCampos()

        Try
            txtNumDocInicial.Text = ""
            txtNumDocFinal.Text = ""
            txtNumPedInicial.Text = ""
            txtNumPedFinal.Text = ""
            txtNumNfInicial.Text = ""
            txtNumNfFinal.Text = ""
            txtFornecedores.Text = ""
            txtChaveNfe.Text = ""
            ' The default range runs from this moment one year ago to now.
            dtpDataInicial.Value = DateAdd(DateInterval.Year, -1, Now)
            dtpDataFinal.Value = Now

        Catch ex As Exception
            Throw New System.Exception("Erro ao limpar campos.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Columns are labelled by position, so they must follow the property order of
    ''' clsXmlNfeExibicao; if that class changes, the labels shift, and if fewer than twelve columns
    ''' exist the indexing throws.
    ''' </summary>
    Private Sub sbFormataGrid()
        Try
            grdXmls.Columns(0).HeaderText = "Número NFe"
            grdXmls.Columns(1).HeaderText = "Série NFe"
            grdXmls.Columns(2).HeaderText = "Num. Ped."
            grdXmls.Columns(3).HeaderText = "Num. Doc."
            grdXmls.Columns(4).HeaderText = "Chave NFe"
            grdXmls.Columns(5).HeaderText = "Status"
            grdXmls.Columns(6).HeaderText = "Tipo Mov."
            grdXmls.Columns(7).HeaderText = "Fornecedor"
            grdXmls.Columns(8).HeaderText = "Data Entrada"
            grdXmls.Columns(9).HeaderText = "Hora Entrada"
            grdXmls.Columns(10).HeaderText = "Usuário"
            grdXmls.Columns(11).HeaderText = "Conciliação"

            grdXmls.AutoResizeColumns()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbIgualaData()

        Try
            ' Sets the final date to midnight of the initial day, dropping the time;
            ' fnValidaCampos compares dates only, so the pair passes.
            dtpDataFinal.Value = New Date(dtpDataInicial.Value.Year, dtpDataInicial.Value.Month, dtpDataInicial.Value.Day)
        Catch ex As Exception
            Throw New System.Exception("Erro ao igualar data.", ex)
        End Try

    End Sub

    Private Sub sbSelecionaXmlNfe(p_intIndex As Integer)
        Try

            ' Converts the row's element with fnToClsXmlNfe for the viewer and takes the company
            ' and user from the global Config rather than from the constructor arguments.
            Dim frmSel As New frmVisualizar(Configuracao.Config.Empresa, Configuracao.Config.Usuario, objXmlsNFEs(p_intIndex).fnToClsXmlNfe())
            frmSel.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            frmSel.Dispose()

        Catch ex As Exception
            Throw New System.Exception("Erro ao selecionar Xml NFe.", ex)
        End Try
    End Sub

    Private Sub sbSalvaPlanilha()
        Try

            Dim dlgSave As New SaveFileDialog
            With dlgSave
                .Title = "Salvar Planilha."
                .Filter = "Planilha (*.csv)|*.csv"
                .DefaultExt = ".csv"
                .AddExtension = True
                .FileName = "ConsultaXmlNFe.csv"
            End With

            If dlgSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Exports what the grid currently shows, including the relabelled headers, using
                ' the trimmed separator text.
                sbExportartgrid(grdXmls, dlgSave.FileName, txtSeparador.Text.Trim)
                sbMsgOk("Planilha Salva com sucesso.", "Consulta de Xml NFe.")
            End If

            dlgSave = Nothing

        Catch ex As Exception
            Throw New System.Exception("Erro ao salvar planilha.", ex)
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Close is routed through one method so the button and Escape key share the same error
            ' wrapping.
            Close()
        Catch ex As Exception
            Throw New System.Exception("Erro ao sair.", ex)
        End Try
    End Sub

#End Region

End Class
