''' <summary>
''' A imagem da primeira página de uma impressão gravada em XML (basImpressao.fnToXml), em A4 a
''' 96 pontos por polegada, para a tela de visualização.
''' </summary>
Public Class NegVisualizar

    Public Function fnVisualizarImage(p_xmlImpressao As XDocument, p_blnTonsDeCinza As Boolean) As Image
        Try
            Dim objImpressao As New basImpressao(p_xmlImpressao)
            Dim objConfiguracao As basConfiguracao = objImpressao.Configuracao
            Dim dblLargura As Double = objConfiguracao.Tamanho.Largura, dblAltura As Double = objConfiguracao.Tamanho.Altura
            ' The sides are swapped when the orientation disagrees with them: landscape with width
            ' below height, or portrait with width not below height. For example, portrait at 297
            ' wide by 210 high becomes 210 by 297.
            If (objConfiguracao.Orientacao = basConfiguracao.enmOrientacao.Paisagem) = (dblLargura < dblAltura) Then
                dblLargura = objConfiguracao.Tamanho.Altura
                dblAltura = objConfiguracao.Tamanho.Largura
            End If

            ' Millimetres become pixels at 96 per inch, so the default A4 of 210 by 297 mm gives a
            ' 794 by 1123 bitmap.
            Dim objImagem As New Bitmap(CInt(dblLargura / 25.4 * 96), CInt(dblAltura / 25.4 * 96))
            objImagem.SetResolution(96, 96)
            Using g As Graphics = Graphics.FromImage(objImagem)
                g.Clear(Color.White)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
                ' Only the first page's data is drawn; with no pages, FirstOrDefault passes
                ' Nothing and only the structure appears.
                Call New NegDesenho(objConfiguracao).sbDesenhaPagina(g, objImpressao.Estrutura, objImpressao.Dados.FirstOrDefault)
            End Using

            If p_blnTonsDeCinza Then
                For y = 0 To objImagem.Height - 1
                    For x = 0 To objImagem.Width - 1
                        Dim objCor = objImagem.GetPixel(x, y)
                        ' The luma weights turn pure red (255, 0, 0) into gray 76, and alpha is
                        ' kept.
                        Dim intCinza As Integer = CInt(objCor.R * 0.299 + objCor.G * 0.587 + objCor.B * 0.114)
                        objImagem.SetPixel(x, y, Color.FromArgb(objCor.A, intCinza, intCinza, intCinza))
                    Next
                Next
            End If
            Return objImagem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
