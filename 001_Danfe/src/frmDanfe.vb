' Lists NF-e documents for a company in a grid and lets the operator preview, print, save as PDF,
' export as XML, or print correction letters for the checked rows, all through the negDanfe
' object. The constructors set the starting filter (a five-day date window, a given start date, or
' a single sequence number) and whether the form runs in direct mode. On load, sbCarregar fills
' the filter controls from those fields and sbPesquisar runs the search. Each grid row keeps its
' basDanfePesq in Tag, and the row actions read the checked colSel cells together with that object
' or the colSeq cell. In direct mode the form previews the found document and closes itself during
' load.
Option Explicit On

Friend Class frmDanfe
    ''' <summary>
    ''' Business object created in every constructor from the company and user; all searches,
    ''' previews, prints, PDF and XML exports go through it.
    ''' </summary>
    Private objNegocio As negDanfe
    ''' <summary>
    ''' Sequence number passed by the sequence constructors, or -1 when none was given; sbCarregar
    ''' copies any other value into both sequence boxes and disables the date pickers.
    ''' </summary>
    Private intSeqInicial As Integer
    ''' <summary>
    ''' Start of the date filter shown in dtpDataInicial; sbCarregar always sets the end of the
    ''' window to the current time.
    ''' </summary>
    Private dtaDataInicial As DateTime
    ''' <summary>
    ''' Result of the last search, replaced by a new list on each sbPesquisar call; the grid rows
    ''' point to its items through Tag.
    ''' </summary>
    Private objNotas As List(Of basDanfePesq)
    Private objNegTpMovimento As sa_cad_TipoMovimento.negTipoMovimento
    ''' <summary>
    ''' Toggle state for the header double click in sbMarcarTodosGrid; after construction only that
    ''' method changes it.
    ''' </summary>
    Private blnTodosMarcados As Boolean
    ''' <summary>
    ''' When True, the load-time search previews the matching document and then closes the form.
    ''' </summary>
    Private blnImpressaoDireta As Boolean
    ''' <summary>
    ''' Passed unchanged to fnBuscaNotas as its last argument; only the four-argument constructor
    ''' sets it, the others leave it False.
    ''' </summary>
    Private blnFSDA As Boolean = False

    ''' <summary>
    ''' Default entry: last five days, no sequence, no direct mode. Example: opened at any moment,
    ''' the filter starts exactly five days earlier at the same time of day and ends at the moment
    ''' of loading.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String)

        Try
            ' Essa chamada é exigida pelo Windows Form Designer.
            Me.InitializeComponent()

            objNegocio = New negDanfe(p_intEmpresa, p_strUsuario)

            dtaDataInicial = DateAdd(DateInterval.Day, -5, Now)
            intSeqInicial = -1

            objNotas = New List(Of basDanfePesq)

            objNegTpMovimento = New sa_cad_TipoMovimento.negTipoMovimento(p_intEmpresa, p_strUsuario)
            blnTodosMarcados = False
            blnImpressaoDireta = False

            ' Adicione qualquer inicialização após a chamada InitializeComponent().

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Direct mode for one sequence: sbCarregar puts p_intSeq into both sequence boxes, and the
    ''' load-time search previews the document and closes the form. Passing 0 shows 0 in the boxes
    ''' and locks the dates, but the search then runs on the five-day window and the form neither
    ''' previews nor closes.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intSeq As Integer)

        Try
            ' Essa chamada é exigida pelo Windows Form Designer.
            Me.InitializeComponent()

            objNegocio = New negDanfe(p_intEmpresa, p_strUsuario)

            dtaDataInicial = DateAdd(DateInterval.Day, -5, Now)
            intSeqInicial = p_intSeq

            objNotas = New List(Of basDanfePesq)

            blnTodosMarcados = False
            blnImpressaoDireta = True

            ' Adicione qualquer inicialização após a chamada InitializeComponent().

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same as the sequence constructor, plus blnFSDA, which the search passes on to fnBuscaNotas.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_intSeq As Integer, ByVal p_blnFSDA As Boolean)

        Try
            ' Essa chamada é exigida pelo Windows Form Designer.
            Me.InitializeComponent()

            objNegocio = New negDanfe(p_intEmpresa, p_strUsuario)

            dtaDataInicial = DateAdd(DateInterval.Day, -5, Now)
            intSeqInicial = p_intSeq

            objNotas = New List(Of basDanfePesq)

            blnFSDA = p_blnFSDA
            blnTodosMarcados = False
            blnImpressaoDireta = True

            ' Adicione qualquer inicialização após a chamada InitializeComponent().

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Non-direct entry with a start date chosen by the caller; the end of the window is still the
    ''' current time.
    ''' </summary>
    Public Sub New(ByVal p_intEmpresa As Integer, ByVal p_strUsuario As String, ByVal p_dtaDataInicial As Date)

        Try
            ' Essa chamada é exigida pelo Windows Form Designer.
            Me.InitializeComponent()

            objNegocio = New negDanfe(p_intEmpresa, p_strUsuario)

            dtaDataInicial = p_dtaDataInicial
            intSeqInicial = -1

            objNotas = New List(Of basDanfePesq)
            blnTodosMarcados = False
            blnImpressaoDireta = False
            ' Adicione qualquer inicialização após a chamada InitializeComponent().

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: sbCarregar must fill the filter controls before sbPesquisar reads them. Any
    ''' failure in either step is shown to the user and the form closes, so a failed load never
    ''' leaves a half-filled form open.
    ''' </summary>
    Private Sub frmDanfe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregar()
            sbPesquisar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            sbSair()
        End Try
    End Sub

    ''' <summary>
    ''' Fires when either radio button loses focus, so the configuration is written when the user
    ''' leaves the option, not on each click.
    ''' </summary>
    Private Sub radCanhoto_LostFocus(sender As Object, e As EventArgs) Handles radCanhotoAcima.LostFocus, radCanhotoAbaixo.LostFocus
        Try
            sbAtualizaPosicaoCanhoto()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            sbSair()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub MarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosToolStripMenuItem.Click
        Try
            ' sbMarcarGrid takes an unmark flag, so False checks every row.
            sbMarcarGrid(False)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub DesmarcarTodosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosToolStripMenuItem.Click
        Try
            ' True unmarks every row.
            sbMarcarGrid(True)
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtGeral_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtNumNfInicial.KeyPress, txtNumNfFinal.KeyPress, txtSeqInicial.KeyPress, txtSeqFinal.KeyPress, txtCodigoCliente.KeyPress
        Try
            ' Each typed character goes through fnSoValor, which may replace it; errors are
            ' swallowed so typing never shows a message.
            e.KeyChar = sa_glo_FuncoesGlobais.Globais.fnSoValor(sender, e.KeyChar, False, False)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtGeral_GotFocus(sender As Object, e As EventArgs) Handles txtSeqInicial.GotFocus, txtSeqFinal.GotFocus, txtNumNfFinal.GotFocus, txtNumNfInicial.GotFocus, txtCodigoCliente.GotFocus
        Try
            ' Selects the whole text of the box on focus; errors are swallowed.
            sa_glo_FuncoesGlobais.Globais.sbSelecionaTudo(sender)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub txtPesquisas_LostFocus(sender As Object, e As EventArgs) Handles txtNumNfFinal.LostFocus, txtNumNfInicial.LostFocus, txtSeqFinal.LostFocus, txtSeqInicial.LostFocus
        Try
            ' Leaving any number or sequence box re-evaluates whether the date pickers apply;
            ' txtCodigoCliente is not listed, so a customer code never disables them.
            sbSelecionaCampos()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnGerarPDF_Click(sender As Object, e As EventArgs) Handles btnGerarPDF.Click
        Try
            sbGerarPdf()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSelecionar_Click(sender As Object, e As EventArgs) Handles btnSelecionar.Click
        Try
            sbSelecionarLogotipo()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnAbrirXml_Click(sender As Object, e As EventArgs) Handles btnAbrirXml.Click
        Try
            sbAbrirXml()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnFiltrar_Click(sender As Object, e As EventArgs) Handles btnFiltrar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnVisualizar_Click(sender As Object, e As EventArgs) Handles btnVisualizar.Click
        Try
            sbVisualizar()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            sbImprimir()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdDocumentos_MouseClick(sender As Object, e As MouseEventArgs) Handles grdDocumentos.MouseClick
        Try
            ' Only the right button opens the menu; e.X and e.Y are relative to the grid.
            If e.Button = Windows.Forms.MouseButtons.Right Then
                sbMostraMenuContexto(e.X, e.Y)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnExportarXml_Click(sender As Object, e As EventArgs) Handles btnExportarXml.Click
        Try
            sbExportarXml()
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmDanfe_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape with no modifier closes the form; combinations such as Shift+Escape are
            ' ignored.
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnCartaCorrecao_Click(sender As Object, e As EventArgs) Handles btnCartaCorrecao.Click
        Try
            ' Prints a correction letter for each checked row using the colSeq cell rather than
            ' the Tag object. An error on one row leaves the loop, so the rows after it are not
            ' printed.
            Dim objEnvioCC As New negEventoCartaDeCorrecao

            For intCont As Integer = 0 To grdDocumentos.Rows.Count - 1
                If grdDocumentos.Rows(intCont).Cells("colSel").Value = True Then
                    objEnvioCC.sbImprimeCartaDeCorrecao(Configuracao.Config.Empresa, CInt(grdDocumentos.Rows(intCont).Cells("colSeq").Value))
                End If
            Next
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub ckb55_CheckedChanged(sender As Object, e As EventArgs) Handles ckb55.CheckedChanged
        Try
            ' Together with the ckb65 handler this keeps the two model filters exclusive: checking
            ' one clears the other, and both may be unchecked to drop the model filter.
            If ckb55.Checked = True Then
                ckb65.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub ckb65_CheckedChanged(sender As Object, e As EventArgs) Handles ckb65.CheckedChanged
        Try
            If ckb65.Checked = True Then
                ckb55.CheckState = CheckState.Unchecked
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub grdDocumentos_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles grdDocumentos.CellContentDoubleClick
        Try
            'Marca todos registros (Linhas) após um duplo clique na coluna marca
            If e.ColumnIndex = grdDocumentos.Columns(0).Index And e.RowIndex = -1 Then
                sbMarcarTodosGrid()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub txtCodigoCliente_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCodigoCliente.KeyDown
        Try
            ' The Right arrow key opens the customer picker.
            If e.KeyCode = Keys.Right Then
                sbCapturarCodigoCliente()
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the header with file version and operator, loads the company logo and resets every
    ''' filter box. Errors are wrapped so the load handler can report them and close the form.
    ''' </summary>
    Private Sub sbCarregar() 'Rotina de Carregamento dos Dados do banco para a tela

        Try
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa

            pctLogotipo.Image = objNegocio.fnBuscaLogotipo(Configuracao.Config.Empresa)

            dtpDataInicial.Value = dtaDataInicial
            dtpDataFinal.Value = Now
            txtNumNfInicial.Text = ""
            txtNumNfFinal.Text = ""
            txtCodigoCliente.Text = ""
            ' -1 means no sequence was passed; any other value, 0 included, goes into both boxes
            ' and locks the date pickers, since a sequence search ignores dates.
            If intSeqInicial = -1 Then
                txtSeqInicial.Text = ""
                txtSeqFinal.Text = ""
            Else
                txtSeqInicial.Text = CStr(intSeqInicial)
                txtSeqFinal.Text = CStr(intSeqInicial)

                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
            End If

            ' Only ACIMA, ignoring case and surrounding spaces, puts the stub above; any other
            ' configured value, empty included, selects below.
            If Configuracao.Config.IN_PosicaoCanhotoDanfe.Trim.ToUpper = "ACIMA" Then
                radCanhotoAcima.Checked = True
            Else
                radCanhotoAbaixo.Checked = True
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the filter from the controls, asks negDanfe for the matching documents and rebuilds
    ''' the grid. Number and sequence ranges take precedence over dates: filling either range sends
    ''' empty date strings.
    ''' </summary>
    Private Sub sbPesquisar()
        Try
            objNotas = New List(Of basDanfePesq)
            ' This local intSeqInicial hides the field of the same name, so from here on the value
            ' comes from the sequence text box, which sbCarregar filled from the field.
            Dim intSeqFinal, intSeqInicial As Integer
            Dim strNumInicial, strNumFinal As String
            Dim strDataInicial, strDataFinal As String
            Dim blnPeriodoValido As Boolean
            Dim strCodCliente, strTipoNota As String
            Dim strTpMov As String
            Dim blnExibirCancelada As Boolean
            blnPeriodoValido = True
            strNumInicial = txtNumNfInicial.Text.Trim
            strNumFinal = txtNumNfFinal.Text.Trim
            intSeqInicial = CInt(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtSeqInicial.Text.Trim))
            intSeqFinal = CInt(Int(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtSeqFinal.Text.Trim)))
            ' The customer code makes a round trip through Integer, becoming a plain digit string,
            ' and is converted back to Integer in the fnBuscaNotas call.
            strCodCliente = CStr(CInt(sa_glo_FuncoesGlobais.Globais.fnToDbl(txtCodigoCliente.Text.Trim)))
            strTipoNota = ""

            'Validação de numeros de NFe e sequencias informados
            If strNumInicial.Trim <> "" And strNumFinal.Trim = "" Then
                strNumFinal = strNumInicial
                blnPeriodoValido = False
            ElseIf strNumFinal.Trim <> "" And strNumInicial.Trim = "" Then
                strNumInicial = strNumFinal
                blnPeriodoValido = False
            ElseIf strNumFinal.Trim <> "" And strNumInicial.Trim <> "" Then
                blnPeriodoValido = False
            End If

            ' Same rule for sequences, with zero counting as blank. Example: start 0 and end 48
            ' becomes 48 to 48; 0 and 0 keeps the date filter.
            If intSeqInicial <> 0 And intSeqFinal = 0 Then
                intSeqFinal = intSeqInicial
                blnPeriodoValido = False
            ElseIf intSeqFinal <> 0 And intSeqInicial = 0 Then
                intSeqInicial = intSeqFinal
                blnPeriodoValido = False
            ElseIf intSeqFinal <> 0 And intSeqInicial <> 0 Then
                blnPeriodoValido = False
            End If

            'Validação de datas informadas
            If blnPeriodoValido Then
                strDataInicial = sa_glo_FuncoesGlobais.Globais.fnConverterData(dtpDataInicial.Value)
                strDataFinal = sa_glo_FuncoesGlobais.Globais.fnConverterData(dtpDataFinal.Value)
            Else
                strDataInicial = ""
                strDataFinal = ""
            End If

            'Valida parametro da pesquisa do modelo de nota.
            If ckb55.Checked = True Then
                strTipoNota = "55"
            ElseIf ckb65.Checked = True Then
                strTipoNota = "65"
            Else
                strTipoNota = ""
            End If
            ' The movement text is passed as it stands, either typed or joined by fnBuscaTpMov as
            ' a comma-separated code list.
            strTpMov = txtTipoMovimento.Text

            If chkCancelado.Checked Then
                blnExibirCancelada = True
            Else
                blnExibirCancelada = False
            End If

            ' The type argument is always enm_TipoDanfe.Saida here; the result replaces objNotas
            ' before the grid is cleared.
            objNotas = objNegocio.fnBuscaNotas(Configuracao.Config.Empresa, intSeqInicial, intSeqFinal, strNumInicial, strNumFinal, strDataInicial, strDataFinal, enm_TipoDanfe.Saida, CInt(strCodCliente), strTipoNota, strTpMov, blnExibirCancelada, blnFSDA)
            lblQtdReg.Text = objNotas.Count
            grdDocumentos.Rows.Clear()

            ' Each row starts unchecked and keeps its basDanfePesq in Tag; the preview, print, PDF
            ' and export routines read the object back from the row, so they act on the grid, not
            ' on objNotas.
            For Each Item As basDanfePesq In objNotas
                'Adiciona a notas na grid
                Dim intLinha As Integer = grdDocumentos.Rows.Add()
                grdDocumentos.Rows(intLinha).Cells("colSel").Value = False
                grdDocumentos.Rows(intLinha).Cells("colSeq").Value = Item.Seq
                grdDocumentos.Rows(intLinha).Cells("colStatus").Value = Item.StatusDoc
                grdDocumentos.Rows(intLinha).Cells("colNumnf").Value = Item.NumeroNota
                grdDocumentos.Rows(intLinha).Cells("colData").Value = sa_glo_FuncoesGlobais.Globais.fnFormatarData(Item.DataEmissao)
                grdDocumentos.Rows(intLinha).Cells("colPart").Value = Item.CodigoParticipante
                grdDocumentos.Rows(intLinha).Cells("colNomePart").Value = Item.NomeParticipante
                grdDocumentos.Rows(intLinha).Tag = Item
                grdDocumentos.Rows(intLinha).Cells("colNFEmiss").Value = Item.NFEmiss
            Next

            ' Direct mode with a nonzero sequence checks every found row and previews it, or warns
            ' that the document was not found; either way the form closes. With sequence zero the
            ' form stays open as a normal search screen.
            If blnImpressaoDireta Then
                If intSeqInicial <> 0 Then
                    If objNotas.Count > 0 Then
                        'Chama funçao que seleciona todos os registros
                        sbMarcarGrid(False)
                        sbVisualizar()
                    Else
                        sa_glo_Componentes.MostraMsg.sbMsgOk("Documento " & intSeqInicial & " não encontrado.", "Danfe NF-e", sa_glo_Componentes.ImagemMsg.Alerta)
                    End If
                    sbSair()
                End If
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Previews any XML file picked from disk with the current logo and sequence 0; fnAlteraData is
    ''' not applied here, so no date change is offered.
    ''' </summary>
    Private Sub sbAbrirXml()
        Try
            Dim openFileDialog1 As OpenFileDialog

            openFileDialog1 = New OpenFileDialog()

            openFileDialog1.Title = "Abrir XML"
            openFileDialog1.Filter = "Xml de NF-e|*.xml"

            If openFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                If IO.File.Exists(openFileDialog1.FileName) Then
                    objNegocio.sbVisualizarImpressao(Xml.Linq.XDocument.Load(openFileDialog1.FileName), pctLogotipo.Image, 0)
                End If
            End If

            openFileDialog1 = Nothing
        Catch ex As Exception
            Throw New Exception("Erro ao abrir o xml.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Previews each checked row in grid order. Rows whose StatusDoc is OK, ignoring case and
    ''' spaces, first pass through fnAlteraData, and the result is stored back on the row's object,
    ''' so a date change made here also applies to later print or PDF of that row while it stays in
    ''' the grid.
    ''' </summary>
    Private Sub sbVisualizar()
        Try
            For intCont As Integer = 0 To grdDocumentos.Rows.Count - 1
                If grdDocumentos.Rows(intCont).Cells("colSel").Value = True Then
                    If CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).StatusDoc.Trim.ToUpper = "OK" Then
                        CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe = fnAlteraData(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe)
                    End If
                    objNegocio.sbVisualizarImpressao(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe, pctLogotipo.Image, CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).Seq)
                End If
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao visualizar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Offers to change the entry/exit date before the document is rendered, but only when the
    ''' cStat under nfeProc, protNFe, infProt reads 100. It reads the emission and current
    ''' entry/exit dates, asks the user, opens the date screen in negDanfe and writes the chosen day
    ''' back into the XML.
    ''' </summary>
    Private Function fnAlteraData(ByVal p_xmlNFE As Xml.Linq.XDocument) As Xml.Linq.XDocument
        Try
            Dim xDoc As Xml.Linq.XDocument
            ' xDoc is the same object as the parameter, so the edits below change the caller's
            ' document in place and the returned value is that same document.
            xDoc = p_xmlNFE

            Dim xNameSpace As Xml.Linq.XNamespace

            xNameSpace = "http://www.portalfiscal.inf.br/nfe"

            ' If an element higher in this chain is missing, Element returns Nothing and the next
            ' call throws; the catch then returns the document untouched, so such a file is
            ' rendered as it is.
            If xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "protNFe").Element(xNameSpace + "infProt").Element(xNameSpace + "cStat") IsNot Nothing Then
                'Verifica se o documento está OK
                If CDbl(xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "protNFe").Element(xNameSpace + "infProt").Element(xNameSpace + "cStat").Value) = 100 Then
                    Dim datDataEmissao, datDataEntradaSaida, datNovaData As Date

                    ' Emission date comes from dEmi if present, otherwise dhEmi; if neither exists
                    ' it stays at the default Date value and is still handed to the date screen.
                    If xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dEmi") IsNot Nothing Then
                        datDataEmissao = CDate(xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dEmi").Value)
                    ElseIf xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhEmi") IsNot Nothing Then
                        datDataEmissao = CDate(xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhEmi").Value)
                    End If

                    ' Entry/exit date prefers dhSaiEnt over dSaiEnt, the reverse of the order used
                    ' for the emission date.
                    If xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhSaiEnt") IsNot Nothing Then
                        datDataEntradaSaida = CDate(xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhSaiEnt").Value)
                    ElseIf xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dSaiEnt") IsNot Nothing Then
                        datDataEntradaSaida = CDate(xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dSaiEnt").Value)
                    End If

                    ' The question is asked for every checked row, so printing several rows asks
                    ' once per row.
                    If sa_glo_Componentes.MostraMsg.sbMsgSimNao("Deseja alterar a Data de Entrada / Saída?", "Danfe", 0) = vbYes Then
                        datNovaData = negDanfe.fnAbreTelaSelecaoDataEntradaSaida(datDataEmissao, datDataEntradaSaida)
                        ' MinValue from the date screen means no date was chosen, and the XML is
                        ' left as it was.
                        If datNovaData <> DateTime.MinValue Then
                            ' The new value goes into whichever element already exists; none is
                            ' created. For dhSaiEnt the chosen day is joined with the current
                            ' clock time and offset, e.g. a chosen day D at 14:05:09 in offset
                            ' -03:00 yields D followed by T14:05:09-03:00; dSaiEnt receives the
                            ' day only.
                            If xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhSaiEnt") IsNot Nothing Then
                                xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dhSaiEnt").Value = datNovaData.ToString("yyyy-MM-ddT") & Now.ToString("HH:mm:sszzz")
                            ElseIf xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dSaiEnt") IsNot Nothing Then
                                xDoc.Element(xNameSpace + "nfeProc").Element(xNameSpace + "NFe").Element(xNameSpace + "infNFe").Element(xNameSpace + "ide").Element(xNameSpace + "dSaiEnt").Value = datNovaData.ToString("yyyy-MM-dd")
                            End If
                        End If
                    End If
                End If
            End If

            Return xDoc

        Catch ex As Exception
            ' Any failure, such as a non-numeric cStat or an unreadable date, falls back to the
            ' input document.
            Return p_xmlNFE
        End Try
    End Function

    ''' <summary>
    ''' Same flow as sbVisualizar, but each checked row goes to negDanfe.sbImprimir with False as
    ''' the second argument.
    ''' </summary>
    Private Sub sbImprimir()
        Try
            For intCont As Integer = 0 To grdDocumentos.Rows.Count - 1
                If grdDocumentos.Rows(intCont).Cells("colSel").Value = True Then
                    If CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).StatusDoc.Trim.ToUpper = "OK" Then
                        CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe = fnAlteraData(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe)
                    End If
                    objNegocio.sbImprimir(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe, False, pctLogotipo.Image, CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).Seq)
                End If
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao imprimir.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a file name per checked row before touching that row; cancelling any dialog ends
    ''' the loop, so later rows get no PDF while files already written stay. The date question only
    ''' comes after a name is chosen.
    ''' </summary>
    Private Sub sbGerarPdf()
        Try
            Dim saveFileDialog1 As SaveFileDialog
            For intCont As Integer = 0 To grdDocumentos.Rows.Count - 1
                If grdDocumentos.Rows(intCont).Cells("colSel").Value = True Then
                    saveFileDialog1 = New SaveFileDialog()
                    saveFileDialog1.Title = "Salvar PDF"
                    saveFileDialog1.Filter = "Pdf|*.pdf"
                    If saveFileDialog1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Exit For
                    End If
                    If CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).StatusDoc.Trim.ToUpper = "OK" Then
                        CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe = fnAlteraData(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe)
                    End If
                    objNegocio.sbGerarPDF(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).XmlNfe, saveFileDialog1.FileName, pctLogotipo.Image, CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq).Seq)
                    saveFileDialog1 = Nothing
                End If
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao gerar PDF.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The picture is copied into a new Bitmap inside the Using blocks so it no longer depends on
    ''' the file stream once that closes; the previous logo is disposed only after the new one is in
    ''' place. The logo is used for this form's previews, prints and PDFs; nothing here stores it.
    ''' </summary>
    Private Sub sbSelecionarLogotipo()
        Try
            Dim openFileDialog1 As OpenFileDialog

            openFileDialog1 = New OpenFileDialog()

            openFileDialog1.Title = "Abrir Imagem"
            openFileDialog1.Filter = "Imagens|*.png; *.bmp; *.jpg"

            If openFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
                If IO.File.Exists(openFileDialog1.FileName) Then
                    Dim imgAnterior As Image = pctLogotipo.Image
                    Using fsArquivo As New IO.FileStream(openFileDialog1.FileName, IO.FileMode.Open, IO.FileAccess.Read)
                        Using imgArquivo As Image = Image.FromStream(fsArquivo)
                            pctLogotipo.Image = New Bitmap(imgArquivo)
                        End Using
                    End Using
                    If imgAnterior IsNot Nothing Then
                        imgAnterior.Dispose()
                    End If
                End If
            End If

            openFileDialog1 = Nothing

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar o logotipo.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' True clears every colSel cell and False checks every one; blnTodosMarcados is not touched,
    ''' so the header double click keeps its own toggle state.
    ''' </summary>
    Private Sub sbMarcarGrid(ByVal p_blnDesmarcar As Boolean)
        Try
            For intCont As Integer = 0 To grdDocumentos.RowCount - 1
                If Not p_blnDesmarcar Then
                    grdDocumentos.Rows(intCont).Cells("colSel").Value = True
                Else
                    grdDocumentos.Rows(intCont).Cells("colSel").Value = False
                End If
            Next
        Catch ex As Exception
            Throw New Exception("Erro ao Marcar/Desmarcar todos.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns the grid-relative click point into the menu position by adding the form's and the
    ''' grid's Left and Top.
    ''' </summary>
    Private Sub sbMostraMenuContexto(ByVal p_intX As Integer, ByVal p_intY As Integer)
        Try
            mnuMenuContexto.Show(Left + grdDocumentos.Left + p_intX, Top + grdDocumentos.Top + p_intY)
        Catch ex As Exception
            Throw New Exception("Erro ao exibir o menu.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the date pickers, then disables them when a number or sequence range is in use. A
    ''' range counts as in use unless both boxes are blank or both are 0: for example 0 and 0 keeps
    ''' the dates enabled, while 0 and blank disables them.
    ''' </summary>
    Private Sub sbSelecionaCampos()
        Try
            dtpDataInicial.Enabled = True
            dtpDataFinal.Enabled = True

            'Caso haja algum preenchimento nos números de nota ou nos de Seq, a data tem que ser IGNORADA!!!
            If (txtNumNfInicial.Text.Trim <> "" Or txtNumNfFinal.Text.Trim <> "") And (txtNumNfInicial.Text.Trim <> "0" Or txtNumNfFinal.Text.Trim <> "0") Then
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
            End If
            If (txtSeqInicial.Text.Trim <> "" Or txtSeqFinal.Text.Trim <> "") And (txtSeqInicial.Text.Trim <> "0" Or txtSeqFinal.Text.Trim <> "0") Then
                dtpDataInicial.Enabled = False
                dtpDataFinal.Enabled = False
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao selecionar campos.")
        End Try
    End Sub

    ''' <summary>
    ''' Collects the checked rows' objects into a local list, which hides the objNotas field, and
    ''' hands them to negDanfe with the chosen folder. With no checked row nothing happens and no
    ''' message appears; cancelling the folder dialog shows a warning.
    ''' </summary>
    Private Sub sbExportarXml()
        Try
            Dim objNotas As New List(Of basDanfePesq)
            For intCont As Integer = 0 To grdDocumentos.Rows.Count - 1
                If grdDocumentos.Rows(intCont).Cells("colSel").Value = True Then
                    objNotas.Add(CType(grdDocumentos.Rows(intCont).Tag, basDanfePesq))
                End If
            Next

            If objNotas.Count > 0 Then
                Dim fdFolder As New FolderBrowserDialog
                fdFolder.Description = "Selecione a pasta para salvar o(s) Xml(s)."
                If fdFolder.ShowDialog() = DialogResult.OK Then
                    objNegocio.sbExportarXml(objNotas, fdFolder.SelectedPath)
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Exportação concluída na pasta: " & fdFolder.SelectedPath, "Danfe", sa_glo_Componentes.ImagemMsg.Informacao)
                Else
                    sa_glo_Componentes.MostraMsg.sbMsgOk("Exportação não concluída.", "Danfe", sa_glo_Componentes.ImagemMsg.Alerta)
                End If
                fdFolder = Nothing
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao exportar.", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes ABAIXO or ACIMA to the shared configuration that sbCarregar reads on load; if neither
    ''' button is checked the setting is left as it was.
    ''' </summary>
    Private Sub sbAtualizaPosicaoCanhoto()
        Try
            If radCanhotoAbaixo.Checked Then
                Configuracao.Config.IN_PosicaoCanhotoDanfe = "ABAIXO"
            ElseIf radCanhotoAcima.Checked Then
                Configuracao.Config.IN_PosicaoCanhotoDanfe = "ACIMA"
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao alterar configuração.", ex)
        End Try
    End Sub

    Private Sub sbSair() 'Rotina de saida do programa
        Try
            ' Used by the exit button, Escape, a failed load and the end of direct mode.
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks all rows when blnTodosMarcados is False and unchecks them otherwise; the flag flips
    ''' only when the loop reaches the last row, so an empty grid leaves it unchanged. Example:
    ''' three rows with the flag False get checked and the flag is set at row 2; the next double
    ''' click clears them.
    ''' </summary>
    Private Sub sbMarcarTodosGrid()
        Try
            For intCont As Integer = 0 To grdDocumentos.RowCount - 1
                If Not blnTodosMarcados Then
                    grdDocumentos.Rows(intCont).Cells("colSel").Value = True
                    If intCont = grdDocumentos.RowCount - 1 Then
                        blnTodosMarcados = True
                    End If
                Else
                    grdDocumentos.Rows(intCont).Cells("colSel").Value = False
                    If intCont = grdDocumentos.RowCount - 1 Then
                        blnTodosMarcados = False
                    End If
                End If
            Next
            ' Commits the pending checkbox edit, then moves focus to the next control after the
            ' grid.
            grdDocumentos.CommitEdit(DataGridViewDataErrorContexts.Commit)
            SelectNextControl(grdDocumentos, True, True, True, True)

        Catch ex As Exception
            Throw New Exception("Erro ao Marcar/Desmarcar todos.", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the multiple selection screen for movement types, passing p_blnEntrada and its
    ''' negation as the two flags, and joins the chosen codes. Example: codes 3 and 12 give "3, 12";
    ''' an empty selection gives an empty string, which clears the box.
    ''' </summary>
    Private Function fnBuscaTpMov(p_blnEntrada As Boolean) As String
        Try
            Dim objTipoMovimento As List(Of sa_cad_TipoMovimento.basTipoMovimento)
            objTipoMovimento = sa_cad_TipoMovimento.negTipoMovimento.fnAbreTelaCapturaMultipla(Configuracao.Config.Empresa, Configuracao.Config.Usuario, p_blnEntrada, Not p_blnEntrada)
            Dim strLista As String

            If objTipoMovimento.Count > 0 Then
                Dim lstTipos As List(Of String)
                lstTipos = objTipoMovimento.Select(Function(Tipo) New String(Tipo.Codigo.ToString)).ToList
                strLista = String.Join(", ", lstTipos)
            Else
                strLista = ""
            End If

            Return strLista

        Catch ex As Exception
            Throw New Exception("Erro ao pesquisar tipo de movimento.", ex)
        End Try

    End Function

    ''' <summary>
    ''' Fills the customer box from the picker's result; when the picker returns Nothing, a code
    ''' typed earlier is erased.
    ''' </summary>
    Private Sub sbCapturarCodigoCliente()
        Try
            Dim objCliente As sa_cad_Cliente.basCliente
            objCliente = negDanfe.fnCapturarCliente

            If objCliente IsNot Nothing Then
                txtCodigoCliente.Text = CStr(objCliente.Codcliente)
            Else
                txtCodigoCliente.Text = CStr(Nothing)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub txtTipoMovimento_KeyDown(sender As Object, e As KeyEventArgs) Handles txtTipoMovimento.KeyDown
        Try
            ' Right arrow replaces the whole box with the codes picked through
            ' fnBuscaTpMov(False), discarding what was typed.
            If e.KeyCode = Keys.Right Then
                txtTipoMovimento.Text = fnBuscaTpMov(False)
            End If
        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub txtTipoMovimento_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtTipoMovimento.KeyPress
        Try
            Dim txtTextBox As TextBox

            txtTextBox = DirectCast(sender, System.Windows.Forms.TextBox)

            ' Typed input allows only digits, commas and control keys such as Backspace, never a
            ' leading comma, and never a comma right after another. Example: with "12," a second
            ' comma is dropped while "5" gives "12,5". Spaces cannot be typed, though the list
            ' built by fnBuscaTpMov contains them.
            If (txtTextBox.TextLength = 0 AndAlso (e.KeyChar.Equals(CType(",", Char)))) OrElse ((Not Char.IsNumber(e.KeyChar)) And (Not e.KeyChar.Equals(CType(",", Char))) And (Not Char.IsControl(e.KeyChar))) Then
                e.KeyChar = ChrW(0)
            ElseIf txtTextBox.TextLength > 0 Then
                If txtTextBox.Text.Last.Equals(CType(",", Char)) Then
                    If e.KeyChar.Equals(txtTextBox.Text.Last) Then
                        e.KeyChar = ChrW(0)
                    End If
                End If
            End If

        Catch ex As Exception
            sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub chkCancelado_CheckedChanged(sender As Object, e As EventArgs) Handles chkCancelado.CheckedChanged

    End Sub

    Private Sub Label11_Click(sender As Object, e As EventArgs) Handles lblQtdReg.Click

    End Sub
End Class
