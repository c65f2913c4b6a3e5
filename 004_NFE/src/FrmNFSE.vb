' Windows Forms screen that lists service invoices for a date range in a grid and lets the
' operator send them, fetch their return, cancel them and open printing. The constructor reads the
' company record once to learn its municipality code and city. Those values decide whether the
' next-RPS box is shown, whether an ISS login is asked for, and which cancel call is used.
' sbPesquisar fills the grid from the XML that Neg returns. sbEnviar, sbRetorno and sbCancelar
' read the grid back, build a <ListaSeq> XML of the keys in column 1, pass it to Neg, and re-run
' sbPesquisar in their Finally blocks. Grid columns are addressed only by index, so the designer
' layout must match the indices used here.
Imports sa_glo_Componentes

Public Class FrmNFSE
    ''' <summary>
    ''' Trimmed value of the CodIBGE column from the company record, compared against fixed codes to
    ''' choose the RPS display, the login prompt and the cancel path.
    ''' </summary>
    Private Municipio As String
    ''' <summary>
    ''' Trimmed city name from the company record, passed as the key when the external RPS counter
    ''' is read or updated.
    ''' </summary>
    Private strCidade As String
    ''' <summary>
    ''' Business object for the configured company, created in the constructor. Every search, send,
    ''' return and cancel goes through it, and sbCarregarTela may store the ISS user and password on
    ''' it.
    ''' </summary>
    Private Neg As NegNFSE_FrmNFSE
    ''' <summary>
    ''' Login dialog, created only for one municipality code in sbCarregarTela and disposed right
    ''' after it closes.
    ''' </summary>
    Private objTelaUsuarioSenha As frmSenha

#Region "Construtor"
    ''' <summary>
    ''' The company data is read before InitializeComponent, but the RPS controls are set only after
    ''' it, because the designer controls do not exist until that call.
    ''' </summary>
    Public Sub New(ByVal P_Empresa As Integer, ByVal P_Usuario As String)
        Try

            'Caso não tiver carregado o arquivo de configuração, será carregado.
            If Not Configuracao.Config.LockAtivo Then
                ' The configuration is reset with the given company and user only when it is not
                ' locked. When it is locked, both parameters are ignored and the existing
                ' configuration is used.
                Configuracao.Config.sbLimparConfig(P_Empresa, P_Usuario)
            End If

            'Cria o Objeto Negocio
            Neg = New NegNFSE_FrmNFSE(Configuracao.Config.Empresa)
            'Busca Municipio da empresa
            Dim ds As DataSet
            Dim daoNFe As New RepNFE(Configuracao.Config.Empresa)
            ds = daoNFe.fnBuscaDadosEmpresa

            ' Only the first row of the first table is used for both the municipality code and the
            ' city.
            Municipio = ds.Tables(0).Rows(0).Item("CodIBGE").ToString.Trim
            strCidade = ds.Tables(0).Rows(0).Item("Cidade").ToString.Trim

            InitializeComponent()

            ' For these two municipality codes, the next RPS number comes from the external
            ' counter for the city and is shown so it can be edited and saved with cmdSalvarRPS.
            ' For every other code, both RPS controls are hidden.
            If Municipio = "2111300" Or Municipio = "3170206" Then
                lblProximaRPS.Visible = True
                txtProximaRPS.Visible = True
                txtProximaRPS.Text = daoNFe.fcConsultarRPSExterno(strCidade.Trim)
            Else
                txtProximaRPS.Visible = False
                lblProximaRPS.Visible = False
            End If

            daoNFe = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            ' Database errors are rethrown as plain exceptions: a missing record gets a readable
            ' message and any other error gets its numeric code and message. This path does not
            ' close the form.
            If ex.Codigo = BancoDados.ExcecaoBancoDados.enmCodigoExecao.RegistroNaoEncontrado Then
                Throw New Exception("Empresa não encontrada.")
            Else
                Throw New Exception(CInt(ex.Codigo) & " - " & ex.Mensagem)
            End If
        Catch ex As Exception
            ' Any other error closes the form and is rethrown to the code that was creating it.
            Me.Close()
            Throw ex
        End Try
    End Sub
#End Region

#Region "Form"
    ''' <summary>
    ''' Load errors, including those from the first search, are shown to the user instead of
    ''' escaping the handler.
    ''' </summary>
    Private Sub FrmNFSE_Web_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            sbCarregarTela()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' Draws a 6-pixel border on the form's edge with the colour parsed from the string below,
    ''' using a Graphics taken from the window handle. Any failure is swallowed so painting raises
    ''' nothing.
    ''' </summary>
    Private Sub FrmNFSE_Web_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        Try
            Dim objCor As New ColorConverter
            Dim nCor As System.Drawing.Color = CType(objCor.ConvertFromString("128;128;255"), System.Drawing.Color)
            Using nCanetaCor As New Pen(nCor, 6), gTela As Graphics = Graphics.FromHwnd(Me.Handle)
                gTela.DrawRectangle(nCanetaCor, 0, 0, Me.Width, Me.Height)
            End Using
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Escape with no modifier closes the form. Alt+Down with no Shift or Control opens the main
    ''' menu.
    ''' </summary>
    Private Sub FrmNFSE_Web_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Try
            'Apertou ESC, o sistema deve fechar automaticamente
            If e.KeyCode = Keys.Escape And e.Modifiers = Keys.None Then
                sbSair()
            End If

            'Apertou ALT + Down, mostra o menu
            If e.KeyCode = Keys.Down And e.Shift = False And e.Alt = True And e.Control = False Then
                sbMostraMenu()
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Menu Principal"


    ''' <summary>
    ''' Every menu and button handler from here on only delegates to an sb routine and shows any
    ''' exception through MostraMsg. The routines wrap their errors and rethrow, and only the
    ''' handlers report them.
    ''' </summary>
    Private Sub Titulo_MenuClick(ByVal sender As Object, ByVal e As EventArgs) Handles Titulo.MenuClick

        Try
            sbMostraMenu()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub SairToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SairToolStripMenuItem.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtSair_Click(sender As Object, e As EventArgs) Handles BtSair.Click
        Try
            sbSair()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtImpressao_Click(sender As Object, e As EventArgs) Handles BtImpressao.Click
        Try
            sbImpressao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub PesquisarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PesquisarToolStripMenuItem.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub ImprimirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImprimirToolStripMenuItem.Click
        Try
            sbImpressao()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub EnviarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EnviarToolStripMenuItem.Click
        Try
            sbEnviar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub RetornoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RetornoToolStripMenuItem.Click
        Try
            sbRetorno()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub CancelarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CancelarToolStripMenuItem.Click
        Try
            sbCancelar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtPesquisar_Click(sender As Object, e As EventArgs) Handles BtPesquisar.Click
        Try
            sbPesquisar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtEnviar_Click(sender As Object, e As EventArgs) Handles BtEnviar.Click
        Try
            sbEnviar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtRetorno_Click(sender As Object, e As EventArgs) Handles BtRetorno.Click
        Try
            sbRetorno()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub BtCancelar_Click(sender As Object, e As EventArgs) Handles BtCancelar.Click
        Try
            sbCancelar()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Grid"
    ''' <summary>
    ''' A right click opens the context menu at the click position. Other buttons are ignored.
    ''' </summary>
    Private Sub GrdNotas_MouseClick(sender As Object, e As MouseEventArgs) Handles GrdNotas.MouseClick
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                sbMostraCMenu(e.Location.X, e.Location.Y)
            End If

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    ''' <summary>
    ''' The argument chooses the checkbox column: 0 is column 3 (send selection), 1 is column 5 and
    ''' 2 is column 6, the column sbCancelar reads.
    ''' </summary>
    Private Sub MarcarTodosEnviarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosEnviarToolStripMenuItem.Click
        Try
            sbMarcarTodos(0)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub MarcarTodosConferirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosConferirToolStripMenuItem.Click
        Try
            sbMarcarTodos(1)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub DesmarcarTodosEnviarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosEnviarToolStripMenuItem.Click
        Try
            sbDesmarcarTodos(0)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub DesmarcarTodosConferirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosConferirToolStripMenuItem.Click
        Try
            sbDesmarcarTodos(1)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub MarcarTodosRetornoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarcarTodosRetornoToolStripMenuItem.Click
        Try
            sbMarcarTodos(2)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
    Private Sub DesmarcarTodosRetornoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DesmarcarTodosRetornoToolStripMenuItem.Click
        Try
            sbDesmarcarTodos(2)

        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Opens the print form modally with the current company and user and disposes it after it
    ''' closes.
    ''' </summary>
    Private Sub sbImpressao()
        Try

            Dim Frm As FrmImp

            Frm = New FrmImp(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Frm.ShowDialog()
            Frm.Dispose()

        Catch ex As Exception
            Throw New Exception("Erro ao chamar tela de impressão.", ex)
        End Try
    End Sub
    Private Sub sbPesquisar()
        Try
            Dim x As Integer
            ' Both date boxes are parsed with CDate and rebuilt as year, month and day padded to
            ' 4, 2 and 2 digits, so month 3 becomes "03". Text that does not parse as a date makes
            ' CDate throw, and the search fails as "Erro ao Pesquisar.".
            Dim dDataIni As String = (Format(CDate(DataInicial.Text).Year, "0000") & Format(CDate(DataInicial.Text).Month, "00") & Format(CDate(DataInicial.Text).Day, "00"))
            Dim dDatafim As String = (Format(CDate(DataFinal.Text).Year, "0000") & Format(CDate(DataFinal.Text).Month, "00") & Format(CDate(DataFinal.Text).Day, "00"))

            Dim xDoc As System.Xml.Linq.XDocument
            ' The third argument tells Neg whether the chkNotasOk box is ticked. The reply is read
            ' as a ListaNFSE root holding NFSE elements.
            xDoc = Neg.fnPesquisar(dDataIni, dDatafim, chkNotasOk.Checked)

            ' Old rows are cleared first. RowCount is set only when there is at least one NFSE, so
            ' an empty reply leaves an empty grid.
            GrdNotas.Rows.Clear()

            If xDoc.Elements("ListaNFSE").Elements("NFSE").Count > 0 Then
                GrdNotas.RowCount = xDoc.Elements("ListaNFSE").Elements("NFSE").Count
            End If

            Dim Data As String

            ' NFSE element number x fills grid row x, matched by position in the reply.
            For x = 0 To xDoc.Elements("ListaNFSE").Elements("NFSE").Count - 1
                'Dados da Grid

                GrdNotas.Item(1, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("NumDoc").Value.ToString.Trim
                GrdNotas.Item(2, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("NumNF").Value.ToString.Trim
                ' Checkbox columns 3, 5 and 6 are reset to False on every search. Marks made
                ' before a send, return or cancel are therefore gone once that routine re-runs the
                ' search.
                GrdNotas.Item(3, x).Value = False
                ' Column 4 shows "Pen." for StatusNF 11, "Err." for 13 and "Não" for any other
                ' status.
                If xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "11" Then
                    GrdNotas.Item(4, x).Value = "Pen."
                Else
                    If xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "13" Then
                        GrdNotas.Item(4, x).Value = "Err."
                    Else
                        GrdNotas.Item(4, x).Value = "Não"
                    End If
                End If
                GrdNotas.Item(5, x).Value = False
                GrdNotas.Item(6, x).Value = False
                Data = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("Data").Value.ToString.Trim
                ' Data is read as year, month and day with no separators: characters 0–3, 4–5 and
                ' 6 onward are rearranged into day/month/year.
                Data = Data.Substring(6) & "/" & Data.Substring(4, 2) & "/" & Data.Substring(0, 4)
                GrdNotas.Item(7, x).Value = Data
                ' Column 8 keeps the raw StatusNF, and column 14 is set to "ERRO" below. sbEnviar,
                ' sbRetorno and sbCancelar select rows by comparing these two columns.
                GrdNotas.Item(8, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim
                GrdNotas.Item(9, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusDoc").Value.ToString
                GrdNotas.Item(10, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("NumLote").Value.ToString
                GrdNotas.Item(11, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("NumProtocolo").Value.ToString
                GrdNotas.Item(12, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("Cliente").Value.ToString
                GrdNotas.Item(13, x).Value = xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("Mensagem").Value.ToString
                GrdNotas.Item(14, x).Value = ""

                ' The icon is chosen by precedence. Error comes first (StatusNF 13, or any
                ' StatusErro other than "0"). Attention comes next (StatusNF 11 or 10, or
                ' StatusDoc 2), then ok (StatusNF 12), and the send icon otherwise. For example,
                ' StatusNF 12 with StatusErro 1 gets the error icon and "ERRO", not the ok icon.
                If xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "13" Or xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusErro").Value.ToString.Trim <> "0" Then
                    GrdNotas.Item(0, x).Value = My.Resources.Erro
                    GrdNotas.Item(14, x).Value = "ERRO"
                Else
                    If xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "11" Or xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusDoc").Value.ToString.Trim = "2" Or xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "10" Then
                        GrdNotas.Item(0, x).Value = My.Resources.Atencao
                    Else
                        If xDoc.Elements("ListaNFSE").Elements("NFSE").ElementAtOrDefault(x).Elements("StatusNF").Value.ToString.Trim = "12" Then
                            GrdNotas.Item(0, x).Value = My.Resources.Ok_p
                        Else
                            GrdNotas.Item(0, x).Value = My.Resources.Enviar
                        End If
                    End If
                End If

            Next

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & CInt(ex.Codigo) & " - " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' CLng converts the typed number, so non-numeric or empty text throws before anything is
    ''' saved. After the update, the counter is read back so the box shows the stored value.
    ''' </summary>
    Private Sub sbSalvarRPSExterna()
        Try
            Dim daoNFe As New RepNFE(Configuracao.Config.Empresa)
            daoNFe.sbAtualizaHDRExterno(CLng(txtProximaRPS.Text), strCidade)
            txtProximaRPS.Text = daoNFe.fcConsultarRPSExterno(strCidade.Trim)

            daoNFe = Nothing

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & CInt(ex.Codigo) & " - " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw New Exception("Erro ao Pesquisar.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the checked rows, sends them as one batch through Neg, shows any message it
    ''' returns, refreshes the RPS box and finally re-searches.
    ''' </summary>
    Private Sub sbEnviar()
        Try
            Dim x As Integer
            Dim bTemNota As Boolean = False
            Dim strXml As String = "<ListaSeq>"
            For x = 0 To GrdNotas.RowCount - 1
                ' A row goes into the batch when column 3 is ticked and either its status is not
                ' 11 or column 14 is "ERRO". A ticked row with status 11 and no error is left out,
                ' while a status-11 row flagged ERRO is sent again.
                If GrdNotas.Item(3, x).Value = True And (GrdNotas.Item(8, x).Value <> "11" Or GrdNotas.Item(14, x).Value = "ERRO") Then
                    ' Each value from column 1 is concatenated into the XML text, which
                    ' XDocument.Parse must then accept.
                    strXml = strXml & "<Seq>" & GrdNotas.Item(1, x).Value & "</Seq>"
                    bTemNota = True
                End If
            Next
            strXml = strXml & "</ListaSeq>"


            If bTemNota Then
                Dim xDoc As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(strXml)
                MostraMsg.sbIniciaMsgAguarde(-1, -1, "Enviando Lote NFSE...")
                Dim sRetorno As String = Neg.fnEnviar(xDoc)
                MostraMsg.sbFinalizaMsgAguarde()

                ' An empty reply from Neg means there is nothing to report. Any other text is
                ' shown as an alert.
                If sRetorno <> "" Then
                    MostraMsg.sbFinalizaMsgAguarde()
                    MostraMsg.sbMsgOk(sRetorno, "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Alerta)
                End If

                ' After a send, the next-RPS box is refreshed through Neg for the same two
                ' municipality codes handled in the constructor.
                If Municipio.Trim = "2111300" Or Municipio.Trim = "3170206" Then
                    lblProximaRPS.Visible = True
                    txtProximaRPS.Visible = True
                    txtProximaRPS.Text = Neg.fcConsultarRPSExterno(strCidade.Trim)
                Else
                    txtProximaRPS.Visible = False
                    lblProximaRPS.Visible = False
                End If
            Else
                MostraMsg.sbMsgOk("Não há notas selecionadas aptas para o envio.", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & CInt(ex.Codigo) & " - " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw New Exception("Erro ao enviar.", ex)
        Finally
            ' The wait message is closed again with errors ignored, so the Finally works whether
            ' or not the message is still open. The search then reloads the grid whether the send
            ' succeeded or failed.
            Try
                MostraMsg.sbFinalizaMsgAguarde()
            Catch
            End Try
            sbPesquisar()
        End Try
    End Sub
    ''' <summary>
    ''' Requests the return for every row whose status in column 8 is 11. The checkboxes are not
    ''' consulted, so all pending rows in the grid are included.
    ''' </summary>
    Private Sub sbRetorno()
        Try
            Dim x As Integer
            Dim bTemNota As Boolean = False
            Dim strXml As String = "<ListaSeq>"
            For x = 0 To GrdNotas.RowCount - 1
                If GrdNotas.Item(8, x).Value = "11" Then ' Status pendente
                    strXml = strXml & "<Seq>" & GrdNotas.Item(1, x).Value & "</Seq>"
                    bTemNota = True
                End If
            Next
            strXml = strXml & "</ListaSeq>"


            If bTemNota Then
                Dim xDoc As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(strXml)
                MostraMsg.sbIniciaMsgAguarde(-1, -1, "Consultando Lote NFSE...")
                Neg.sbRetorno(xDoc)
                MostraMsg.sbFinalizaMsgAguarde()
            Else
                MostraMsg.sbMsgOk("Não há notas selecionadas aptas para o retorno.", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & CInt(ex.Codigo) & " - " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw New Exception("Erro ao buscar retorno.", ex)
        Finally
            Try
                MostraMsg.sbFinalizaMsgAguarde()
            Catch
            End Try
            sbPesquisar()
        End Try
    End Sub
    ''' <summary>
    ''' Cancels rows with status 12 whose column 6 is ticked. Answering No exits before any work,
    ''' but the Finally still re-runs the search.
    ''' </summary>
    Private Sub sbCancelar()
        Try

            If MostraMsg.sbMsgSimNao("Deseja realmente cancelar as notas selecionadas?", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Excluir, 0) = MsgBoxResult.No Then Exit Sub

            Dim x As Integer
            Dim bTemNota As Boolean = False
            Dim strXml As String = "<ListaSeq>"
            For x = 0 To GrdNotas.RowCount - 1
                If GrdNotas.Item(8, x).Value = "12" And GrdNotas.Item(6, x).Value = True And GrdNotas.Item(6, x).Value = True Then ' só cancela as notas transmitidas Status 12
                    strXml = strXml & "<Seq>" & GrdNotas.Item(1, x).Value & "</Seq>"
                    bTemNota = True
                End If
            Next
            strXml = strXml & "</ListaSeq>"


            If bTemNota Then
                Dim xDoc As System.Xml.Linq.XDocument = System.Xml.Linq.XDocument.Parse(strXml)
                ' Municipality code 4316907 uses Neg.sbCancelarOff. Every other code uses
                ' Neg.sbCancelar.
                Select Case Municipio
                    Case "4316907"
                        Neg.sbCancelarOff(xDoc)
                    Case Else
                        Neg.sbCancelar(xDoc)
                End Select
            Else
                MostraMsg.sbMsgOk("Não há notas selecionadas aptas para o cancelamento.", "Nota Fiscal Eletrônica de Serviço.", ImagemMsg.Informacao)
            End If

        Catch ex As BancoDados.ExcecaoBancoDados
            Throw New Exception("Erro de banco de dados: " & CInt(ex.Codigo) & " - " & ex.Mensagem, ex)
        Catch ex As Exception
            Throw New Exception("Erro ao cancelar.", ex)
        Finally
            sbPesquisar()
        End Try
    End Sub
    ''' <summary>
    ''' p_Env 0 ticks column 3, 1 ticks column 5, and any other value ticks column 6. Before and
    ''' after the loop, the selection is cleared, the grid repainted and focus moved to BtEnviar.
    ''' </summary>
    Private Sub sbMarcarTodos(ByVal p_Env As Integer)
        Try
            GrdNotas.ClearSelection()
            GrdNotas.Refresh()

            BtEnviar.Focus()

            Dim x As Integer
            For x = 0 To GrdNotas.RowCount - 1
                If p_Env = 0 Then
                    GrdNotas.Item(3, x).Value = True
                Else
                    If p_Env = 1 Then
                        GrdNotas.Item(5, x).Value = True
                    Else
                        GrdNotas.Item(6, x).Value = True
                    End If
                End If
            Next

            GrdNotas.ClearSelection()
            GrdNotas.Refresh()

            BtEnviar.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao marcar todos.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors sbMarcarTodos with the same p_Env mapping, but sets the chosen column to False.
    ''' </summary>
    Private Sub sbDesmarcarTodos(ByVal p_Env As Integer)
        Try
            GrdNotas.ClearSelection()
            GrdNotas.Refresh()

            BtEnviar.Focus()

            Dim x As Integer
            For x = 0 To GrdNotas.RowCount - 1
                If p_Env = 0 Then
                    GrdNotas.Item(3, x).Value = False
                Else
                    If p_Env = 1 Then
                        GrdNotas.Item(5, x).Value = False
                    Else
                        GrdNotas.Item(6, x).Value = False
                    End If
                End If
            Next

            GrdNotas.ClearSelection()
            GrdNotas.Refresh()

            BtEnviar.Focus()

        Catch ex As Exception
            Throw New Exception("Erro ao desmarcar todos.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' The click point is relative to the grid. Adding the grid's location and the form's location
    ''' gives the position passed to the context menu.
    ''' </summary>
    Private Sub sbMostraCMenu(ByVal p_x As Integer, ByVal p_y As Integer)
        Try
            CMenu.Show(p_x + GrdNotas.Location.X + Me.Location.X, p_y + GrdNotas.Location.Y + Me.Location.Y)
        Catch ex As Exception
            Throw New Exception("Erro ao mostrar o menu.", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the main menu 3 pixels in from the form's left edge and 3 pixels below the height of
    ''' the title control.
    ''' </summary>
    Private Sub sbMostraMenu()
        Try
            mnuMenu.Show(Me.Location.X + 3, Me.Location.Y + Titulo.Height + 3)
        Catch ex As Exception
            Throw New Exception("Erro ao mostrar menu.", ex)
        End Try
    End Sub
    Private Sub sbSair()
        Try
            Me.Close()
        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the title control with the text, the file version of the executing assembly, the
    ''' operator and the company. It then asks for the ISS login where required, sets menu and
    ''' column visibility, and runs the first search.
    ''' </summary>
    Private Sub sbCarregarTela()
        Try
            Titulo.Titulo = "Nota Fiscal Eletrônica de Serviço"
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.sbAlteraMensagem(2, "Operador: " & Configuracao.Config.Usuario)
            Titulo.Empresa = Configuracao.Config.Empresa

            'Pede o usuário e senha do ISS da prefeitura
            Select Case Municipio
                ' Only this municipality code asks for the ISS user and password and stores them
                ' on Neg. Cancelling the dialog, or leaving the user empty, calls sbSair.
                Case "4316907"
                    objTelaUsuarioSenha = New frmSenha
                    If objTelaUsuarioSenha.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        Neg.UsuarioIss = objTelaUsuarioSenha.Usuario
                        Neg.SenhaIss = objTelaUsuarioSenha.Senha
                    Else
                        sbSair()
                    End If
                    objTelaUsuarioSenha.Dispose()
                    If Neg.UsuarioIss = "" Then sbSair()
            End Select

            ' Grid column 5 is hidden. Main-menu item 4 is shown and item 5 hidden, and
            ' context-menu items 3 to 5 all end up hidden.
            GrdNotas.Columns(5).Visible = False
            mnuMenu.Items(4).Visible = True
            mnuMenu.Items(5).Visible = False

            CMenu.Items(3).Visible = True
            CMenu.Items(3).Visible = False
            CMenu.Items(4).Visible = False
            CMenu.Items(5).Visible = False

            ' The first search uses whatever dates the two date boxes hold when the form loads.
            sbPesquisar()

        Catch ex As Exception
            Throw New Exception("Erro ao carregar Tela.", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Saves the number typed in txtProximaRPS as the city's external RPS counter and reports any
    ''' error to the user.
    ''' </summary>
    Private Sub cmdSalvarRPS_Click(sender As Object, e As EventArgs) Handles cmdSalvarRPS.Click
        Try
            sbSalvarRPSExterna()
        Catch ex As Exception
            MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub
End Class
