''' <summary>
''' Builds a cash report from a basRelatorioDeCaixa and either sends it to the Impressao printing
''' layer (to print, preview or PDF) or writes it as a delimited text file. For printing,
''' fnMontaImpressao sets up a portrait page, then takes a fixed structure of lines, titles and
''' header values from fnMontaEstrutura and paged column data from fnMontaDados. fnMontaDados calls
''' fnMontaPagina once for each page to declare the page's columns and number. The public methods
''' share the objImpressao and objNegImpressao fields, which each call reassigns, so calls on one
''' instance must not overlap.
''' </summary>
Public Class negRelatorioRelatorioDeCaixa

#Region "Declaracoes"

    ''' <summary>
    ''' Holds the last assembled print job; it is still set after printing or PDF generation
    ''' finishes.
    ''' </summary>
    Dim objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Created anew at the start of each print or PDF call and set to Nothing after a successful
    ''' hand-off. It keeps its value if that call throws.
    ''' </summary>
    Dim objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum detail rows per page. fnMontaDados opens a new page when this count is reached.
    ''' </summary>
    Private Const CONST_IntQtdLinhas = 29
    ''' <summary>
    ''' Zero margins, so every coordinate in fnMontaEstrutura and fnMontaPagina is measured from the
    ''' page's own origin.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

#End Region

#Region "Metodos Publicos"

    ''' <summary>
    ''' Imprimir relatório
    ''' </summary>
    ''' <param name="p_objRelatorioDeCaixa">Dados do relatório</param>
    Friend Sub sbImprimir(ByVal p_objRelatorioDeCaixa As basRelatorioDeCaixa, ByVal p_blnVisualizar As Boolean)

        Try
            objNegImpressao = New Impressao.NegImprimir

            ' The layout must be fully assembled before the printer object receives it.
            ' p_blnVisualizar only becomes the Preview setting.
            objImpressao = fnMontaImpressao(p_objRelatorioDeCaixa, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Gerar arquivo PDF do relatório
    ''' </summary>
    ''' <param name="p_objRelatorioDeCaixa">Dados do relatório</param>
    ''' <param name="p_strCaminho">Caminho para salvar o arquivo</param>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioDeCaixa As basRelatorioDeCaixa, ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir

            ' Preview is forced off because the output goes to a file. ExibeDialogo is still set
            ' to True inside fnMontaImpressao.
            objImpressao = fnMontaImpressao(p_objRelatorioDeCaixa, False)

            ' The same assembled job as printing is handed to the PDF routine, so the PDF matches
            ' the printed layout.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gera arquivo txt do relatório
    ''' </summary>
    ''' <param name="p_objRelatorioDeCaixa">Dados do relatório</param>
    ''' <param name="p_strCaminho">Local do arquivo</param>
    ''' <param name="p_chrSeparador">Caracter separador do arquivo</param>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioDeCaixa As basRelatorioDeCaixa, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)
        Dim swArquivo As IO.StreamWriter = Nothing
        Dim strTexto As String

        Try

            ' False overwrites any existing file instead of appending. Unicode encoding writes
            ' UTF-16 text.
            swArquivo = New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' The header has ten field names joined by nine separators. Each data row below must
            ' produce the same ten fields, so the column order here and in the loop must stay in
            ' step.
            strTexto = "formaDePagamento" & p_chrSeparador & "valorDoSistema" & p_chrSeparador &
            "valorFisico" & p_chrSeparador & "Pagina" & p_chrSeparador & "valorLiquido" & p_chrSeparador &
            "valorFisicoTotalLiquido" & p_chrSeparador & "valorAtransportar" & p_chrSeparador & "valorFisicoAtransportar" & p_chrSeparador &
            "outrosTotalizadoresDescricao" & p_chrSeparador & "outrosTotalizadoresValor"

            swArquivo.WriteLine(strTexto)

            ' Unlike the printed report, every row carries its own totals and page fields. An
            ' empty Dados list yields a file with only the header line.
            For i = 0 To p_objRelatorioDeCaixa.Dados.Count - 1

                strTexto = p_objRelatorioDeCaixa.Dados(i).formaDePagamento & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorDoSistema & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorFisico & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).Pagina & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorLiquido & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorFisicoTotalLiquido & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorAtransportar & p_chrSeparador

                strTexto += p_objRelatorioDeCaixa.Dados(i).valorFisicoAtransportar & p_chrSeparador

                ' The row's two other-totals fields stay empty; each of its other totals follows on a
                ' line of its own, description and value under their fields, the eight before empty.
                strTexto += p_chrSeparador

                swArquivo.WriteLine(strTexto)
                For Each item In p_objRelatorioDeCaixa.Dados(i).outrosTotalizadores
                    ' With ';' as the separator, a total described "X" with value 5 is written as
                    ' ";;;;;;;;X;5", which puts it under outrosTotalizadoresDescricao and
                    ' outrosTotalizadoresValor.
                    swArquivo.WriteLine(New String(p_chrSeparador, 8) & item.Descicao & p_chrSeparador & item.Valor)
                Next
            Next

        Catch ex As Exception

            Throw ex

        Finally
            ' Runs on success and on failure, so the file handle is released and buffered lines
            ' are flushed even when a write throws.
            If swArquivo IsNot Nothing Then swArquivo.Close()
        End Try
    End Sub
#End Region

#Region "Metodos Privados"
    ''' <summary>
    ''' Monta os dados do relatório
    ''' </summary>
    ''' <param name="p_objRelatorioDeCaixa">Dados do relatório</param>
    ''' <param name="p_blnVisualizar">Para a impressao ser visualizada antes de imprimir</param>
    ''' <returns>Dados do relatório montado</returns>
    Private Function fnMontaImpressao(p_objRelatorioDeCaixa As basRelatorioDeCaixa, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objRetorno As New Impressao.basImpressao

            With objRetorno

                ' Only Preview depends on the caller. The dialog flag, orientation, size and
                ' margins are the same for every report.
                .Configuracao.Preview = p_blnVisualizar
                .Configuracao.ExibeDialogo = True
                .Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                ' Height 297 and width 210 match the portrait orientation. All drawing coordinates
                ' below stay within 0–210 horizontally and 0–297 vertically.
                .Configuracao.Tamanho.Altura = 297
                .Configuracao.Tamanho.Largura = 210
                .Configuracao.BordaEsquerda = CONST_BordaEsquerda
                .Configuracao.BordaSuperior = CONST_BordaSuperior

                ' The structure is built once per report and holds content that does not vary by
                ' row. Per-page values come separately from fnMontaDados.
                .Estrutura = fnMontaEstrutura(p_objRelatorioDeCaixa)

                .Dados = fnMontaDados(p_objRelatorioDeCaixa)

            End With

            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Monta o cabeçalho o detalhe e o rodapé do relatório
    ''' </summary>
    ''' <param name="p_objRelatorioDeCaixa">Dados do relatório</param>
    ''' <returns>Estrutura do relatório montado</returns>
    Private Function fnMontaEstrutura(p_objRelatorioDeCaixa As basRelatorioDeCaixa) As Impressao.basEstrutura
        Try
            Dim objEstrutura As New Impressao.basEstrutura

            With objEstrutura

                'BORDA DA PAGINA
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 3, 207, 3)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 3, 3, 295)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 295, 207, 295)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 207, 3, 207, 295)
                'OUTROS
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 25, 207, 25)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 32, 207, 32)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 195, 207, 195)
                '------------------------------------------------------------------------------
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 87, 25, 87, 209)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 130, 25, 130, 209)
                '------------------------------------------------------------------------------
                'OUTROS
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 202, 207, 202)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 227, 207, 227)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 234, 207, 234)
                ' The vertical line at x 105 splits the lower section into the other-totals list
                ' on the left and the conference sign-off on the right.
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 105, 227, 105, 295)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 3, 209, 207, 209)
                'linhas de visto
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 110, 280, 150, 280)
                .sbAdicionaLinha(Drawing.Color.Black, 0.5, 160, 280, 200, 280)
                '----------------------------------------------------------------CABEÇALHO--------------------------------------------------------------------------

                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 14, 105, 15, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
                ' Textos.Last refers to the text added by the previous call. Each sbAdicionaTexto
                ' must therefore be followed directly by its sbAdicionaValor, or values attach to
                ' the wrong text.
                .Textos.Last.sbAdicionaValor("RELATÓRIO DE CAIXAS")
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 7, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabEmpresa)
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 12, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabPeriodo)
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 17, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabPDV)
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 22, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabTurno)

                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 160, 7, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabData)
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 160, 12, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor(p_objRelatorioDeCaixa.Cabecalho.cabHora)

                ' The column titles are left-aligned. They start at x 5, 90 (5+25+60) and 162,
                ' just right of the separators at 87 and 130.
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 29, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("FORMA DE PAGAMENTO")
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5 + 25 + 60, 29, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("VALOR DO SISTEMA")
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 162, 29, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("VALOR FÍSICO")

                '--------------------------------------------------OUTROS--------------------------------------------------
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 199, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("VALOR LÍQUIDO")
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 30, 231, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("OUTROS TOTALIZADORES")

                '--------------------------------------------------VISTO--------------------------------------------------
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 130, 231, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("VISTO DE CONFERÊNCIA")
                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 10, 5, 206, Drawing.FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("VALOR A TRANSPORTAR (Valor Liqui. - Sangrias)")

                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 12, 110, 250, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("Confirmo a exatidão dos valores relacionados acima.")

                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 12, 120, 283, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("Operador")

                .sbAdicionaTexto(Drawing.Color.Black, "TIMES NEW ROMAN", 12, 170, 283, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
                .Textos.Last.sbAdicionaValor("Supervisor")

            End With

            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta os dados do detalhe
    ''' </summary>
    ''' <returns>Colecao de paginas do detalhe</returns>
    Private Function fnMontaDados(p_objRelatorioDeCaixa As basRelatorioDeCaixa) As List(Of Impressao.basDadoPagina)
        Dim lstDadosPagina As List(Of Impressao.basDadoPagina)
        Dim intPagina As Integer
        Dim intContaLinha As Integer

        Try
            lstDadosPagina = New List(Of Impressao.basDadoPagina)
            ' Page numbering starts at 1, and the row counter counts rows already placed on the
            ' current page.
            intPagina = 1
            intContaLinha = 0

            ' The first page is created before the loop, so a page exists even when Dados has no
            ' rows. The reads of Dados.Last further down still need at least one row.
            lstDadosPagina.Add(fnMontaPagina(p_objRelatorioDeCaixa, intPagina))

            For i = 0 To p_objRelatorioDeCaixa.Dados.Count - 1
                ' A page break happens before a row is added, and only once the current page
                ' already holds 29 rows. With 30 rows, rows 1–29 go on page 1 and row 30 starts
                ' page 2.
                If intContaLinha >= CONST_IntQtdLinhas Then
                    intPagina += 1
                    lstDadosPagina.Add(fnMontaPagina(p_objRelatorioDeCaixa, intPagina))
                    intContaLinha = 0
                End If
                ' The three values are appended to the same column names on the current page, so
                ' each row adds one entry to each detail column.
                lstDadosPagina.Last.sbAdicionaValorAColuna("FORMADEPAGAMENTO", p_objRelatorioDeCaixa.Dados(i).formaDePagamento)
                lstDadosPagina.Last.sbAdicionaValorAColuna("VALORDOSISTEMA", p_objRelatorioDeCaixa.Dados(i).valorDoSistema)
                lstDadosPagina.Last.sbAdicionaValorAColuna("VALORFISICO", p_objRelatorioDeCaixa.Dados(i).valorFisico)
                intContaLinha += 1
            Next

            ' Other totals and the summary values are read only from the last row and written only
            ' to the last page. Earlier pages carry detail rows and a page number only.
            For Each item In p_objRelatorioDeCaixa.Dados.Last.outrosTotalizadores
                lstDadosPagina.Last.sbAdicionaValorAColuna("OUTROSTOTALIZADORESDESCRICAO", item.Descicao)
                lstDadosPagina.Last.sbAdicionaValorAColuna("OUTROSTOTALIZADORESVALOR", item.Valor)
            Next

            ' Net and carry-forward values are taken from the last row, not summed, so the caller
            ' must store the report totals on that row.
            lstDadosPagina.Last.sbAdicionaValorAColuna("VALORLIQUIDO", p_objRelatorioDeCaixa.Dados.Last.valorLiquido)
            lstDadosPagina.Last.sbAdicionaValorAColuna("VALORFISICOTOTALLIQUIDO", p_objRelatorioDeCaixa.Dados.Last.valorFisicoTotalLiquido)
            lstDadosPagina.Last.sbAdicionaValorAColuna("VALORATRANSPORTAR", p_objRelatorioDeCaixa.Dados.Last.valorAtransportar)
            lstDadosPagina.Last.sbAdicionaValorAColuna("VALORFISICOATRANSPORTAR", p_objRelatorioDeCaixa.Dados.Last.valorFisicoAtransportar)

            Return lstDadosPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Monta as colunas que serão carregadas
    ''' </summary>
    ''' <returns>Dados da página montados</returns>
    Private Function fnMontaPagina(p_objRelatorioDeCaixa As basRelatorioDeCaixa, p_intNumPagina As Integer) As Impressao.basDadoPagina

        Try
            Dim objDadoPagina As New Impressao.basDadoPagina

            With objDadoPagina

                'Colunas do detalhe

                .sbAdicionaColuna("FORMADEPAGAMENTO", Drawing.Color.Black, "ARIAL", 10, 5, 35, Drawing.FontStyle.Regular, 0, 1.5, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                ' Values are right-aligned at x 125 and 205 (25+100 and 25+100+80), so their last
                ' digits line up inside the second and third columns drawn in fnMontaEstrutura.
                .sbAdicionaColuna("VALORDOSISTEMA", Drawing.Color.Black, "ARIAL", 10, 25 + 100, 35, Drawing.FontStyle.Regular, 0, 1.5, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
                .sbAdicionaColuna("VALORFISICO", Drawing.Color.Black, "ARIAL", 10, 25 + 100 + 80, 35, Drawing.FontStyle.Regular, 0, 1.5, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

                ' The page number is placed at x 160, y 17 in the header area, below the date at y
                ' 7 and time at y 12 from fnMontaEstrutura.
                .sbAdicionaColuna("PAGINA", Drawing.Color.Black, "ARIAL", 10, 160, 17, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                ' The page number is filled in right away, because it is the only value known when
                ' the page is created.
                .sbAdicionaValorAColuna("PAGINA", p_intNumPagina.ToString())

                ' Net and carry-forward columns use the same x positions as the detail values, so
                ' they line up under them, at heights 199 and 206.
                .sbAdicionaColuna("VALORLIQUIDO", Drawing.Color.Black, "ARIAL", 10, 25 + 100, 199, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
                .sbAdicionaColuna("VALORFISICOTOTALLIQUIDO", Drawing.Color.Black, "ARIAL", 10, 25 + 100 + 80, 199, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

                .sbAdicionaColuna("VALORATRANSPORTAR", Drawing.Color.Black, "ARIAL", 10, 25 + 100, 206, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
                .sbAdicionaColuna("VALORFISICOATRANSPORTAR", Drawing.Color.Black, "ARIAL", 10, 25 + 100 + 80, 206, Drawing.FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

                ' The other-totals list starts at y 240, below the section title at 231, with
                ' descriptions at x 5 and values right-aligned at x 100 (5+25+70). Both stay left
                ' of the split at x 105.
                .sbAdicionaColuna("OUTROSTOTALIZADORESDESCRICAO", Drawing.Color.Black, "ARIAL", 10, 5, 240, Drawing.FontStyle.Regular, 0, 1.5, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
                .sbAdicionaColuna("OUTROSTOTALIZADORESVALOR", Drawing.Color.Black, "ARIAL", 10, 5 + 25 + 70, 240, Drawing.FontStyle.Regular, 0, 1.5, Impressao.basAlinhamento.enmAlinVertical.Centro, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

            End With

            Return objDadoPagina
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
