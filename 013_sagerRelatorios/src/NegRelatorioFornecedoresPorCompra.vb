''' <summary>
''' Builds a supplier-by-purchases report from a basRelatorioFornecedoresPorCompra and sends it to
''' the printer, to a PDF file or to a delimited text file. For printing and PDF, fnMontaImpressao
''' assembles one Impressao.basImpressao from three parts: substitution patterns, a fixed layout
''' from fnMontaEstrutura, and paginated row data from fnMontaDados, which calls fnMontaPagina for
''' each page. The assembled object is held in the objImpressao field and handed to a fresh
''' NegImprimir, which is created and released within each call. The text export bypasses that
''' object model and writes the same rows straight to disk with a header and a totals line.
''' </summary>
Public Class negRelatorioFornecedoresPorCompra

    Private objImpressao As Impressao.basImpressao
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum number of supplier rows placed on one page; fnMontaDados starts a new page only when
    ''' this count is reached and another row remains.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 37
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' p_blnVisualizar becomes the Preview setting, so the same assembled report is either
    ''' previewed or printed directly by NegImprimir.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra, p_blnVisualizar As Boolean)
        Try

            ' A new NegImprimir is created per call and set to Nothing afterwards, so no printer
            ' state carries over between reports.
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedoresPorCompra, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the report with Preview forced to False, since nothing is shown on screen, and has
    ''' NegImprimir render it to the file at p_strCaminho.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra, p_strCaminho As String)
        Try

            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedoresPorCompra, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report as delimited text: a header row, one row per entry in Dados in list order,
    ''' a separator row, then a totals row. Totals are taken from the arguments, not summed from the
    ''' rows.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra, p_strCaminho As String, p_chrSeparador As Char, p_strQtdNotas As Integer, strValorTotal As String)
        Try
            ' The second argument False overwrites any existing file. Encoding.Unicode writes
            ' UTF-16 text, and Using releases the file even if a write throws.
            Using strArquivo As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strLinha As String

            ' The header has five fields in the same order as the values concatenated for each row
            ' below.
            strLinha = "Código" & p_chrSeparador & "Fornecedor" & p_chrSeparador &
                        "Qtd.Notas" & p_chrSeparador & "Valor Total" &
                         p_chrSeparador & "%Compras"

            strArquivo.WriteLine(strLinha)
            For i As Integer = 0 To (p_objRelatorioFornecedoresPorCompra.Dados.Count - 1)

                ' Each field is converted by string concatenation. Unlike the printed report, the
                ' supplier name is written in full here with no truncation.
                strLinha = p_objRelatorioFornecedoresPorCompra.Dados(i).CodFornecedor & p_chrSeparador
                strLinha = strLinha & p_objRelatorioFornecedoresPorCompra.Dados(i).NomeFornecedor & p_chrSeparador
                strLinha = strLinha & p_objRelatorioFornecedoresPorCompra.Dados(i).QtdNotas & p_chrSeparador
                strLinha = strLinha & p_objRelatorioFornecedoresPorCompra.Dados(i).ValTotal & p_chrSeparador
                strLinha = strLinha & p_objRelatorioFornecedoresPorCompra.Dados(i).PorcentagemCompras

                strArquivo.WriteLine(strLinha)
            Next
            ' This row is a literal semicolon whatever p_chrSeparador is, so it only lines up as
            ' an empty row when ';' is the chosen separator.
            strLinha = ";"
            strArquivo.WriteLine(strLinha)

            ' The doubled separator leaves the name column empty, so the note count and the total
            ' value line up under Qtd.Notas and Valor Total. The percentage is always the literal
            ' 100%.
            strLinha = "Totais:" & p_chrSeparador & p_chrSeparador & p_strQtdNotas & p_chrSeparador &
                strValorTotal & p_chrSeparador & "100%"
            strArquivo.WriteLine(strLinha)

            strArquivo.Close()
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Gathers the page setup and the three content parts that NegImprimir needs. Both the printing
    ''' and the PDF paths share this method, so a layout change here affects both.
    ''' </summary>
    Private Function fnMontaImpressao(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try

            Dim objImpressao As New Impressao.basImpressao

            objImpressao.Configuracao.Preview = p_blnVisualizar
            ' ExibeDialogo is always True, whatever value the caller passes for preview.
            objImpressao.Configuracao.ExibeDialogo = True
            objImpressao.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
            ' A height of 297 and a width of 210 in portrait match the A4 sheet size in
            ' millimetres, the same scale as the 201-wide lines and the 287 frame drawn in
            ' fnMontaEstrutura.
            objImpressao.Configuracao.Tamanho.Altura = 297
            objImpressao.Configuracao.Tamanho.Largura = 210

            objImpressao.Configuracao.BordaEsquerda = 5
            objImpressao.Configuracao.BordaSuperior = 5

            ' The substitution patterns must be in place for the "#QtdFornecedores" token in the
            ' title text set by fnMontaEstrutura to be replaced.
            objImpressao.Configuracao.PadroesDeSubstituicao = fnMontaMatrizDeSubstituicao(p_objRelatorioFornecedoresPorCompra)

            objImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioFornecedoresPorCompra)
            objImpressao.Dados = fnMontaDados(p_objRelatorioFornecedoresPorCompra)

            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Registers one key/value pair. The key must match exactly the token written into the title in
    ''' fnMontaEstrutura, or the placeholder text would be printed as it stands.
    ''' </summary>
    Private Function fnMontaMatrizDeSubstituicao(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra) _
                                              As Impressao.basPadroesDeSubstituicao
        Try

            Dim objMatrizSubs As New Impressao.basPadroesDeSubstituicao

            objMatrizSubs.Padrao.Add(New Impressao.basPadrao)
            ' Last refers to the basPadrao just added, so the key and value are set on the new
            ' entry and not on an earlier one.
            objMatrizSubs.Padrao.Last.Chave = "#QtdFornecedores"
            objMatrizSubs.Padrao.Last.Valor = p_objRelatorioFornecedoresPorCompra.Cabecalho.SubsQtdFornecedores

            Return objMatrizSubs

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Defines the fixed elements: logo, outer frame, two horizontal rules, title, header labels
    ''' with their values, and column titles. Per-row values, page numbers and totals come from
    ''' fnMontaDados instead.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra) _
                                   As Impressao.basEstrutura
        Try

            Dim objEstrutura As New Impressao.basEstrutura

            ' Logo at (4,4), 40 wide and 15 high, fully opaque and in colour, which places it in
            ' the top-left header area above the first rule at 32.
            objEstrutura.ImagemFundo = New Impressao.basImagem
            objEstrutura.ImagemFundo.Caminho = "C:\Elroro\Imagem\Logo.Png"
            objEstrutura.ImagemFundo.Posicao.X = 4
            objEstrutura.ImagemFundo.Posicao.Y = 4
            objEstrutura.ImagemFundo.Tamanho.Altura = 15
            objEstrutura.ImagemFundo.Tamanho.Largura = 40
            objEstrutura.ImagemFundo.Opacidade = 100
            objEstrutura.ImagemFundo.TonsDeCinza = False

            ' The outer frame, followed by two full-width rules at y=32 and y=40 that bound the
            ' column-title band. The titles are drawn at y=37, between those rules.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 287, 201, 0, 0)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 32, 201, 32)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 40, 201, 40)

            ' Each sbAdicionaTexto call adds a text element to Textos, and the following
            ' Textos.Last.sbAdicionaValor fills that same element. The two calls must therefore
            ' stay paired and in this order.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 100, 24,
                                         FontStyle.Bold, 0, 0,
                                         Impressao.basAlinhamento.enmAlinVertical.Centro,
                                         Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            ' The title is centred at x=100, near the middle of the 201-wide frame, and holds the
            ' #QtdFornecedores token replaced through the substitution patterns.
            objEstrutura.Textos.Last.sbAdicionaValor("Relatório dos #QtdFornecedores Melhores Fornecedores por Compras")

            ' Left header labels sit at x=3 on rows y=6, 11 and 16. Their values are added further
            ' down at x=19 on the same rows.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 3, 6, FontStyle.Bold, 0, 0,
                                Impressao.basAlinhamento.enmAlinVertical.Centro,
                                Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Empresa:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 3, 11, FontStyle.Bold, 0, 0,
                                        Impressao.basAlinhamento.enmAlinVertical.Centro,
                                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Sistema:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 3, 16, FontStyle.Bold, 0, 0,
                      Impressao.basAlinhamento.enmAlinVertical.Centro,
                      Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Módulo:")

            ' The right-hand label "Pag.:" at (160,16) has no value in this method. Its number
            ' comes from the NUMEROPAGINA column that fnMontaPagina places at (190,16) on every
            ' page.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 160, 16, FontStyle.Regular, 0, 0,
                        Impressao.basAlinhamento.enmAlinVertical.Centro,
                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Pag.:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 160, 11, FontStyle.Regular, 0, 0,
                        Impressao.basAlinhamento.enmAlinVertical.Centro,
                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Hora:")

            ' Value elements for the left labels use regular style, while the labels above are
            ' bold.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 19, 6, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.NomeEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 19, 11, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.Elroro)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 19, 16, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.Modulo)

            ' The time value goes at x=180 on the y=11 row, after the "Hora:" label at x=160.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 180, 11, FontStyle.Regular, 0, 0,
                        Impressao.basAlinhamento.enmAlinVertical.Centro,
                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.Hora)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 160, 6,
                                    FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Data:")

            ' The date value starts at x=177, slightly left of the time value, after the "Data:"
            ' label at (160,6).
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 177, 6,
                                    FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.Data)

            ' The month/year caption and its value are centred at x=90 and x=120 on y=28, just
            ' above the first rule at 32.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 90, 28, FontStyle.Bold, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.lblMesAno)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 10, 120, 28, FontStyle.Bold, 0, 0,
                                   Impressao.basAlinhamento.enmAlinVertical.Centro,
                                   Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorCompra.Cabecalho.MesAno)

            ' The column-title x positions (3, 23, 116, 155, 184) sit near the data column anchors
            ' defined in fnMontaPagina (7, 23, 127, 170, 200). The numeric data columns are
            ' right-aligned, while these titles are left-aligned.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 3, 37, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Código")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 23, 37, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Fornecedor")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 116, 37, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Qtd.Notas")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 155, 37, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("Valor Total")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 184, 37, FontStyle.Regular, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
            objEstrutura.Textos.Last.sbAdicionaValor("% Compras")

            Return objEstrutura

        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Splits Dados into pages of at most CONST_IntQtdLinhas rows, fills each row's column values,
    ''' and adds the totals block to the last page only. intControlePiso tracks the y where the
    ''' totals block starts on the current page.
    ''' </summary>
    Private Function fnMontaDados(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra) _
                    As List(Of Impressao.basDadoPagina)
        Try
            Dim objDadosCol As New List(Of Impressao.basDadoPagina)
            Dim intNumPagina As Integer

            Dim intLinhasPorPagina As Integer
            Dim intControlePiso As Integer

            intNumPagina = 1

            intLinhasPorPagina = 0


            'MONTAGEM DAS COLUNAS DINAMICAS
            intControlePiso = 55
            ' The first page is created before the loop, so an empty Dados still yields one page
            ' carrying the totals block, with its rule at y=55.
            objDadosCol.Add(fnMontaPagina(p_objRelatorioFornecedoresPorCompra, intNumPagina))
            objDadosCol.Last.sbAdicionaValorAColuna("NUMEROPAGINA", intNumPagina)

            For intIndice As Integer = 0 To (p_objRelatorioFornecedoresPorCompra.Dados.Count - 1)

                ' The check runs before a row is added, so exactly 37 rows fit on one page with no
                ' empty second page. A 38th row opens page 2.
                If intLinhasPorPagina >= CONST_IntQtdLinhas Then
                    intNumPagina = intNumPagina + 1
                    objDadosCol.Add(fnMontaPagina(p_objRelatorioFornecedoresPorCompra, intNumPagina))

                    objDadosCol.Last.sbAdicionaValorAColuna("NUMEROPAGINA", intNumPagina)

                    'Começo da linha agora esta dinamico
                    intControlePiso = 48
                    intLinhasPorPagina = 0

                End If

                ' Values are appended to named columns of the current last page. Each name must
                ' match a column created by fnMontaPagina.
                objDadosCol.Last.sbAdicionaValorAColuna("CODFORNECEDOR", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).CodFornecedor)
                ' Names longer than 47 characters are cut to their first 46. For example, a
                ' 50-character name prints as 46 characters, while a 47-character name prints
                ' whole. NomeFornecedor must not be Nothing here, or Length throws.
                If (p_objRelatorioFornecedoresPorCompra.Dados(intIndice).NomeFornecedor.Length > 47) Then
                    objDadosCol.Last.sbAdicionaValorAColuna("NOMEFORNECEDOR", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).NomeFornecedor.Substring(0, 46))
                Else
                    objDadosCol.Last.sbAdicionaValorAColuna("NOMEFORNECEDOR", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).NomeFornecedor)
                End If
                objDadosCol.Last.sbAdicionaValorAColuna("QTDNOTAS", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).QtdNotas)
                objDadosCol.Last.sbAdicionaValorAColuna("VALTOTAL", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).ValTotal)
                objDadosCol.Last.sbAdicionaValorAColuna("PORCENTAGEMCOMPRAS", p_objRelatorioFornecedoresPorCompra.Dados(intIndice).PorcentagemCompras)

                ' Both counters advance once per row. The row count drives page breaks, and the y
                ' counter drives where the totals block is drawn.
                intLinhasPorPagina += 1
                intControlePiso = intControlePiso + 6
            Next

            ' After the loop, intControlePiso is the y just below the last page's rows. A full
            ' first page of 37 rows gives 55+222=277, with totals text at 280 and the closing rule
            ' at 283, inside the 287 frame.
            objDadosCol.Last.sbAdicionaLinha(Color.Black, 0.25, 0, intControlePiso, 201, intControlePiso)

            ' The totals columns are defined only on the last page, 3 units below the rule, so
            ' earlier pages carry no totals.
            objDadosCol.Last.sbAdicionaColuna("TOTAIS", Color.Black, "ARIAL", 8, 3, intControlePiso + 3,
                                    FontStyle.Bold, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objDadosCol.Last.sbAdicionaValorAColuna("TOTAIS", "Totais:")

            objDadosCol.Last.sbAdicionaColuna("QTDTOTALNOTAS", Color.Black, "ARIAL", 8, 120, intControlePiso + 3,
                                    FontStyle.Bold, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' The totals come from Cabecalho as supplied, not from summing the rows above. They
            ' are drawn at x=120, 170 and 200.
            objDadosCol.Last.sbAdicionaValorAColuna("QTDTOTALNOTAS", p_objRelatorioFornecedoresPorCompra.Cabecalho.QtdNotasTotais)

            objDadosCol.Last.sbAdicionaColuna("QTDVALTOTAL", Color.Black, "ARIAL", 8, 170, intControlePiso + 3,
                                    FontStyle.Bold, 0, 0,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadosCol.Last.sbAdicionaValorAColuna("QTDVALTOTAL", p_objRelatorioFornecedoresPorCompra.Cabecalho.QtdValorTotal)


            objDadosCol.Last.sbAdicionaColuna("PERCTOTALCOMPRAS", Color.Black, "ARIAL", 8, 200, intControlePiso + 3,
                                               FontStyle.Bold, 0, 0,
                                               Impressao.basAlinhamento.enmAlinVertical.Centro,
                                               Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadosCol.Last.sbAdicionaValorAColuna("PERCTOTALCOMPRAS", p_objRelatorioFornecedoresPorCompra.Cabecalho.QtdComprasTotal)

            ' The closing rule sits 6 units below the opening one, framing the single totals line.
            objDadosCol.Last.sbAdicionaLinha(Color.Black, 0.25, 0, intControlePiso + 6, 201, intControlePiso + 6)

            Return objDadosCol

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty page holding the six column definitions that fnMontaDados fills by name. It
    ''' is called once per page, so every page gets its own column set; p_intNumPagina is not used
    ''' inside it.
    ''' </summary>
    Private Function fnMontaPagina(p_objRelatorioFornecedoresPorCompra As basRelatorioFornecedoresPorCompra, p_intNumPagina As Integer) _
                                As Impressao.basDadoPagina
        Try

            Dim objPagina As New Impressao.basDadoPagina

            ' The page number column sits at (190,16), right of the "Pag.:" label drawn by
            ' fnMontaEstrutura.
            objPagina.sbAdicionaColuna("NUMEROPAGINA", Color.Black, "ARIAL", 8, 190, 16,
                        FontStyle.Regular, 0, 4,
                        Impressao.basAlinhamento.enmAlinVertical.Centro,
                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' Row columns all start at y=45, below the column-title band. Code and name are
            ' left-aligned at x=7 and x=23.
            objPagina.sbAdicionaColuna("CODFORNECEDOR", Color.Black, "ARIAL", 8, 7, 45,
                                    FontStyle.Regular, 0, 3,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            objPagina.sbAdicionaColuna("NOMEFORNECEDOR", Color.Black, "ARIAL", 8, 23, 45,
                                    FontStyle.Regular, 0, 3,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            ' The numeric columns are right-aligned at x=127, 170 and 200, so their values end at
            ' those positions however long they are.
            objPagina.sbAdicionaColuna("QTDNOTAS", Color.Black, "ARIAL", 8, 127, 45,
                                    FontStyle.Regular, 0, 3,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

            objPagina.sbAdicionaColuna("VALTOTAL", Color.Black, "ARIAL", 8, 170, 45,
                                    FontStyle.Regular, 0, 3,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)

            objPagina.sbAdicionaColuna("PORCENTAGEMCOMPRAS", Color.Black, "ARIAL", 8, 200, 45,
                                    FontStyle.Regular, 0, 3,
                                    Impressao.basAlinhamento.enmAlinVertical.Centro,
                                    Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)


            Return objPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function


End Class
