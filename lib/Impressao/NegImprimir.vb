Imports System.Drawing.Printing
Imports System.IO

''' <summary>
''' Imprime uma basImpressao num PrintDocument (na impressora da configuração, ou na padrão), com a
''' visualização e o diálogo de impressão quando a configuração pede, ou a grava em PDF.
''' </summary>
Public Class NegImprimir

    Public Sub sbImprimir(p_objImpressao As basImpressao)
        Try
            Using objDocumento As PrintDocument = fnDocumento(p_objImpressao)
                If Not String.IsNullOrEmpty(p_objImpressao.Configuracao.Impressora) Then
                    objDocumento.PrinterSettings.PrinterName = p_objImpressao.Configuracao.Impressora
                End If

                If p_objImpressao.Configuracao.ExibeDialogo Then
                    Using objDialogo As New PrintDialog
                        objDialogo.Document = objDocumento
                        objDialogo.UseEXDialog = True
                        If objDialogo.ShowDialog() <> DialogResult.OK Then Exit Sub
                    End Using
                End If

                If p_objImpressao.Configuracao.Preview Then
                    Using objVisualizacao As New PrintPreviewDialog
                        objVisualizacao.Document = objDocumento
                        objVisualizacao.WindowState = FormWindowState.Maximized
                        objVisualizacao.ShowDialog()
                    End Using
                Else
                    objDocumento.Print()
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Grava a impressão, sem visualização nem diálogo, no arquivo PDF p_strCaminho.
    ''' </summary>
    Public Sub sbImprimirPdf(p_objImpressao As basImpressao, p_strCaminho As String)
        Try
            Using objDocumento As PrintDocument = fnDocumento(p_objImpressao)
                objDocumento.PrinterSettings.PrintToFile = True
                If Environment.OSVersion.Platform = PlatformID.Unix Then
                    ' Aqui o PrintDocument grava PostScript, que o ps2pdf (Ghostscript) converte; o ps2pdf
                    ' recebe o caminho com as barras daqui (o MONO_IOMAP não alcança outro processo).
                    Dim strPostScript As String = Path.GetTempFileName()
                    Try
                        ' O Mono manda o arquivo também à impressora das PrinterSettings (cupsPrintFile): estas não
                        ' nomeiam nenhuma, e o CUPS recusa o trabalho; o papel segue nas DefaultPageSettings.
                        objDocumento.PrinterSettings = New PrinterSettings With {.PrinterName = "", .PrintToFile = True, .PrintFileName = strPostScript}
                        objDocumento.Print()
                        Using objProcesso As Process = Process.Start(New ProcessStartInfo("ps2pdf", """" & strPostScript & """ """ & p_strCaminho.Replace("\"c, Path.DirectorySeparatorChar) & """") With {.UseShellExecute = False, .RedirectStandardError = True})
                            Dim strErro As String = objProcesso.StandardError.ReadToEnd()
                            objProcesso.WaitForExit()
                            If objProcesso.ExitCode <> 0 Then Throw New IOException("ps2pdf: " & strErro)
                        End Using
                    Finally
                        File.Delete(strPostScript)
                    End Try
                Else
                    objDocumento.PrinterSettings.PrinterName = "Microsoft Print to PDF"
                    objDocumento.PrinterSettings.PrintFileName = p_strCaminho
                    objDocumento.Print()
                End If
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' O documento que desenha uma página de p_objImpressao.Dados por folha (só a estrutura, quando
    ''' não há dados), no papel e na orientação da configuração.
    ''' </summary>
    Private Function fnDocumento(p_objImpressao As basImpressao) As PrintDocument
        Dim objDocumento As New PrintDocument
        Dim objConfiguracao As basConfiguracao = p_objImpressao.Configuracao
        Dim intPagina As Integer = 0

        objDocumento.DocumentName = "Impressao"
        objDocumento.PrintController = New StandardPrintController
        objDocumento.OriginAtMargins = False
        objDocumento.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
        Dim blnPaisagem As Boolean = (objConfiguracao.Orientacao = basConfiguracao.enmOrientacao.Paisagem)
        If objConfiguracao.Tamanho IsNot Nothing AndAlso objConfiguracao.Tamanho.Altura > 0 AndAlso objConfiguracao.Tamanho.Largura > 0 Then
            ' O papel já tem a forma da página (em paisagem, o maior lado como largura), sem girá-la: no Mono a
            ' orientação vai ao CUPS, que gira e corta na largura do retrato cada página depois da primeira.
            Dim intMenor As Integer = CInt(Math.Min(objConfiguracao.Tamanho.Altura, objConfiguracao.Tamanho.Largura) / 25.4 * 100)
            Dim intMaior As Integer = CInt(Math.Max(objConfiguracao.Tamanho.Altura, objConfiguracao.Tamanho.Largura) / 25.4 * 100)
            objDocumento.DefaultPageSettings.PaperSize = New PaperSize("Personalizado", If(blnPaisagem, intMaior, intMenor), If(blnPaisagem, intMenor, intMaior))
        Else
            objDocumento.DefaultPageSettings.Landscape = blnPaisagem
        End If

        AddHandler objDocumento.BeginPrint, Sub(sender, e) intPagina = 0
        AddHandler objDocumento.PrintPage,
            Sub(sender, e)
                Dim objPagina As basDadoPagina = If(intPagina < p_objImpressao.Dados.Count, p_objImpressao.Dados(intPagina), Nothing)
                Call New NegDesenho(objConfiguracao, fnEscalaFonte(objDocumento.PrintController)).sbDesenhaPagina(e.Graphics, p_objImpressao.Estrutura, objPagina)
                intPagina += 1
                e.HasMorePages = intPagina < p_objImpressao.Dados.Count
            End Sub
        Return objDocumento
    End Function

    ''' <summary>
    ''' O fator do tamanho das fontes ao escrever pelo controlador dado: no Mono a impressora (PostScript do libgdiplus)
    ''' escreve as fontes 96/72 maiores, e ali elas vão a 72/96 do tamanho; a visualização não.
    ''' </summary>
    Public Shared Function fnEscalaFonte(p_objControlador As PrintController) As Single
        Return If(Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not p_objControlador.IsPreview, 72.0F / 96, 1)
    End Function

End Class
