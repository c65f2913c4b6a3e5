''' <summary>
''' A preview window that shows a print job one page at a time as a scaled image, with zoom, paging,
''' PDF export and printing. The constructor keeps a clone of the job. Load calls sbCarregar, which
''' sets zoom to 90 and page to 1 and draws the first view. Buttons and keyboard shortcuts call the
''' same private routines. Each routine changes intZoom or intPaginaAtual, updates its label, then
''' calls sbVisualiza, which renders a one-page copy of the job into pnlVisualizar. Routines wrap
''' failures in a message, and the event handlers show the error through MostraMsg instead of
''' letting it escape.
''' </summary>
Friend Class frmVisualizar

    ''' <summary>
    ''' Working copy of the job, paged through by index into its Dados list; replaced only by the
    ''' constructor or the Impressao property.
    ''' </summary>
    Dim objImpressao As Impressao.basImpressao
    Dim objNegVisualizar As Impressao.NegVisualizar
    ''' <summary>
    ''' Percentage applied to the rendered image's pixel size; it moves in steps of 10 from its
    ''' start of 90, or jumps to 100.
    ''' </summary>
    Dim intZoom As Integer
    ''' <summary>
    ''' One-based page number; sbVisualiza reads Dados(intPaginaAtual - 1).
    ''' </summary>
    Dim intPaginaAtual As Integer

    Public Sub New(p_objImnpressao As Impressao.basImpressao)
        Try
            InitializeComponent()

            ' Keeps the result of Clone rather than the passed reference. A Nothing argument fails
            ' here and is rethrown to the caller.
            objImpressao = p_objImnpressao.Clone

            objNegVisualizar = New Impressao.NegVisualizar

        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Sub frmVisualizar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call sbCarregar()

        Catch ex As Exception
            ' A failed load is reported and the form is then closed, so a window with no preview
            ' is never left open.
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
            Call sbSair()
        End Try
    End Sub

    Private Sub btnSalvarPDF_Click(sender As Object, e As EventArgs) Handles btnSalvarPDF.Click
        Try
            Call sbGerarPdf()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnImprimir_Click(sender As Object, e As EventArgs) Handles btnImprimir.Click
        Try
            Call sbImprimir()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnZoomIn_Click(sender As Object, e As EventArgs) Handles btnZoomIn.Click
        Try
            Call sbZoomIn()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnZoomOut_Click(sender As Object, e As EventArgs) Handles btnZoomOut.Click
        Try
            Call sbZoomOut()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnPaginaVoltar_Click(sender As Object, e As EventArgs) Handles btnPaginaVoltar.Click
        Try
            Call sbPaginaVoltar()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnPaginaAvancar_Click(sender As Object, e As EventArgs) Handles btnPaginaAvancar.Click
        Try
            Call sbPaginaAvancar()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnSair_Click(sender As Object, e As EventArgs) Handles btnSair.Click
        Try
            Call sbSair()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnZoom100_Click(sender As Object, e As EventArgs) Handles btnZoom100.Click
        Try
            Call sbZoom100()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnPaginaPrimeira_Click(sender As Object, e As EventArgs) Handles btnPaginaPrimeira.Click
        Try
            Call sbPaginaPrimeira()

        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub btnPaginaUltima_Click(sender As Object, e As EventArgs) Handles btnPaginaUltima.Click
        Try
            Call sbPaginaUltima()
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub frmVisualizar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            ' Escape with no modifiers, or Ctrl+S alone, closes the form. Modifier checks use Not
            ' on Alt and Shift so that, for example, Ctrl+Shift+S does nothing.
            If (e.KeyCode = Keys.Escape And e.Modifiers = Keys.None) Or (e.KeyCode = Keys.S And e.Control And Not e.Alt And Not e.Shift) Then
                Call sbSair()
            ElseIf e.KeyCode = Keys.A And e.Control And Not e.Alt And Not e.Shift Then
                Call sbGerarPdf()
            ElseIf e.KeyCode = Keys.P And e.Control And Not e.Alt And Not e.Shift Then
                Call sbImprimir()
            ElseIf e.KeyCode = Keys.Oemplus And e.Modifiers = Keys.None Then
                Call sbZoomIn()
            ElseIf e.KeyCode = Keys.OemMinus And e.Modifiers = Keys.None Then
                Call sbZoomOut()
            ElseIf e.KeyCode = Keys.Oemplus And e.Control And Not e.Alt And Not e.Shift Then
                Call sbZoom100()
            ElseIf e.KeyCode = Keys.F7 And e.Modifiers = Keys.None Then
                Call sbPaginaVoltar()
            ElseIf e.KeyCode = Keys.F8 And e.Modifiers = Keys.None Then
                Call sbPaginaAvancar()
            ElseIf e.KeyCode = Keys.F7 And e.Control And Not e.Alt And Not e.Shift Then
                Call sbPaginaPrimeira()
            ElseIf e.KeyCode = Keys.F8 And e.Control And Not e.Alt And Not e.Shift Then
                Call sbPaginaUltima()
            End If
        Catch ex As Exception
            Call sa_glo_Componentes.MostraMsg.sbMsgErro(ex, Configuracao.Config.Usuario)
        End Try
    End Sub

    Private Sub sbCarregar()
        Try
            ' Shows the running assembly's file version in message slot 1 of the title component.
            Titulo.sbAlteraMensagem(1, "Versão: " & FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).FileVersion)
            Titulo.Empresa = Configuracao.Config.Empresa

            ' Start state: 90% zoom on page 1, with the labels set to match. If Dados is empty,
            ' the label reads "1 de 0" and sbVisualiza fails on Dados(0), so Load reports the
            ' error and closes.
            intZoom = 90
            intPaginaAtual = 1

            lblZoom.Text = "90%"
            lblPagina.Text = "1 de " & objImpressao.Dados.Count

            Call sbVisualiza()

        Catch ex As Exception
            Throw New Exception("Erro ao Carregar a Tela", ex)
        End Try
    End Sub

    Private Sub sbGerarPdf()
        Try
            ' Using disposes the dialog whether or not a file is chosen.
            Using fdNomeArquivo As New SaveFileDialog

            fdNomeArquivo.Title = "Salvar PDF."
            fdNomeArquivo.Filter = "PDF|*.pdf"

            ' Cancelling the dialog skips export and shows no message.
            If fdNomeArquivo.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim objPDF As New Impressao.NegImprimir

                ' Exports the whole job, every entry in Dados, not only the page on screen.
                Call objPDF.sbImprimirPdf(objImpressao, fdNomeArquivo.FileName)

                Call sa_glo_Componentes.MostraMsg.sbMsgOk("Pdf gerado com sucesso." & vbNewLine & fdNomeArquivo.FileName, "Veisualizar", sa_glo_Componentes.ImagemMsg.Informacao)
            End If

            End Using

        Catch ex As Exception
            Throw New Exception("Erro ao gerar o PDF.", ex)
        End Try
    End Sub

    Private Sub sbImprimir()
        Try
            Dim objImprimir As New Impressao.NegImprimir

            ' Prints the whole job, not only the current page.
            Call objImprimir.sbImprimir(objImpressao)

        Catch ex As Exception
            Throw New Exception("Erro ao imprimir.", ex)
        End Try
    End Sub

    Private Sub sbPaginaAvancar()
        Try
            ' Stops at the last page. With 3 pages and intPaginaAtual = 3, the test fails and
            ' nothing is redrawn.
            If intPaginaAtual < objImpressao.Dados.Count Then
                intPaginaAtual += 1
                lblPagina.Text = intPaginaAtual & " de " & objImpressao.Dados.Count

                Call sbVisualiza()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Avançar a pagina.", ex)
        End Try
    End Sub

    Private Sub sbPaginaVoltar()
        Try
            ' Stops at page 1; no wrap-around to the last page.
            If intPaginaAtual > 1 Then
                intPaginaAtual -= 1
                lblPagina.Text = intPaginaAtual & " de " & objImpressao.Dados.Count

                Call sbVisualiza()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Voltar a Pagina.", ex)
        End Try
    End Sub

    Private Sub sbZoomIn()
        Try
            ' No upper limit; each press enlarges the image by another 10%.
            intZoom += 10

            lblZoom.Text = intZoom & "%"

            Call sbVisualiza()

        Catch ex As Exception
            Throw New Exception("Erro ao aumentar o Zoom.", ex)
        End Try
    End Sub

    Private Sub sbZoomOut()
        Try
            ' Only zooms out from 60 or more. From 90 the steps are 80, 70, 60, 50, and at 50 the
            ' test fails, so the zoom never goes below 50.
            If intZoom >= 60 Then
                intZoom -= 10

                lblZoom.Text = intZoom & "%"

                Call sbVisualiza()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao diminuir o Zoom.", ex)
        End Try
    End Sub

    Private Sub sbZoom100()
        Try
            ' Skips the redraw when the zoom is already 100.
            If intZoom <> 100 Then
                intZoom = 100

                lblZoom.Text = intZoom & "%"

                Call sbVisualiza()
            End If
        Catch ex As Exception
            Throw New Exception("Erro ao definir zoom.", ex)
        End Try
    End Sub

    Private Sub sbPaginaUltima()
        Try
            ' Jumps straight to Dados.Count; the redraw is skipped when already on the last page.
            If intPaginaAtual <> objImpressao.Dados.Count Then
                intPaginaAtual = objImpressao.Dados.Count
                lblPagina.Text = intPaginaAtual & " de " & objImpressao.Dados.Count

                Call sbVisualiza()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Avançar a pagina.", ex)
        End Try
    End Sub

    Private Sub sbPaginaPrimeira()
        Try
            ' Redraws only when not already on page 1.
            If intPaginaAtual <> 1 Then
                intPaginaAtual = 1
                lblPagina.Text = intPaginaAtual & " de " & objImpressao.Dados.Count

                Call sbVisualiza()
            End If

        Catch ex As Exception
            Throw New Exception("Erro ao Voltar a Pagina.", ex)
        End Try
    End Sub

    Private Sub sbVisualiza()
        Try
            ' Walks the panel's children backwards, because disposing a control removes it from
            ' its parent's collection. Going backwards keeps the remaining indices valid.
            For i As Integer = pnlVisualizar.Controls.Count - 1 To 0 Step -1
                Dim ctlAntigo As Control = pnlVisualizar.Controls(i)
                ' Detaches and disposes each old page image before disposing its PictureBox. This
                ' frees the bitmap each time the view is rebuilt.
                If TypeOf ctlAntigo Is PictureBox AndAlso DirectCast(ctlAntigo, PictureBox).Image IsNot Nothing Then
                    Dim imgAntiga As Image = DirectCast(ctlAntigo, PictureBox).Image
                    DirectCast(ctlAntigo, PictureBox).Image = Nothing
                    imgAntiga.Dispose()
                End If
                ctlAntigo.Dispose()
            Next
            ' Empties the collection of anything still left after the disposal loop.
            pnlVisualizar.Controls.Clear()

            ' Builds a one-page job from the shared configuration and structure plus the current
            ' page's data entry. For example, page 2 copies Dados(1).
            Dim objPagina As New Impressao.basImpressao

            objPagina.Configuracao = objImpressao.Configuracao.Clone
            objPagina.Estrutura = objImpressao.Estrutura.Clone
            objPagina.Dados.Add(objImpressao.Dados(intPaginaAtual - 1).Clone)

            ' The one-page job is serialised with fnToXml and rendered to a single image by
            ' NegVisualizar.
            Dim objImg As Image = objNegVisualizar.fnVisualizarImage(objPagina.fnToXml, False)
            ' Size is scaled from the rendered image. An 800x1100 image at 90% gives a 720x990
            ' box, with CInt rounding fractional results. Zoom mode fits the image inside while
            ' keeping its aspect ratio.
            Dim pctTemp As New PictureBox With {
                .SizeMode = PictureBoxSizeMode.Zoom,
                .Top = 0,
                .Left = 0,
                .Height = CInt((objImg.Height * (intZoom / 100))),
                .Width = CInt((objImg.Width * (intZoom / 100))),
                .Image = objImg
            }

            ' After this, the newly rendered page is the panel's only child.
            pnlVisualizar.Controls.Add(pctTemp)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbSair()
        Try
            ' Close starts the normal form closing sequence; sbSair is reached from the Sair
            ' button, from Escape or Ctrl+S, and after a failed load.
            Call Me.Close()

        Catch ex As Exception
            Throw New Exception("Erro ao Sair", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exposes the working copy. Assigning a new job does not redraw the view or reset the page and
    ''' zoom labels.
    ''' </summary>
    Public Property Impressao() As Impressao.basImpressao
        Get
            Return objImpressao
        End Get
        Set(value As Impressao.basImpressao)
            objImpressao = value
        End Set
    End Property

End Class
